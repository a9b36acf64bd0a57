<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBRIDEVIK_Baseline
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBRIDEVIK_Baseline))
        Me.btnRun = New System.Windows.Forms.Button()
        Me.picbxBRIDEVIK_Logo_BSL = New System.Windows.Forms.PictureBox()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.tsslStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        CType(Me.picbxBRIDEVIK_Logo_BSL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnRun
        '
        Me.btnRun.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRun.Location = New System.Drawing.Point(12, 12)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(212, 35)
        Me.btnRun.TabIndex = 12
        Me.btnRun.Text = "Import"
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'picbxBRIDEVIK_Logo_BSL
        '
        Me.picbxBRIDEVIK_Logo_BSL.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picbxBRIDEVIK_Logo_BSL.Image = CType(resources.GetObject("picbxBRIDEVIK_Logo_BSL.Image"), System.Drawing.Image)
        Me.picbxBRIDEVIK_Logo_BSL.Location = New System.Drawing.Point(85, 212)
        Me.picbxBRIDEVIK_Logo_BSL.Name = "picbxBRIDEVIK_Logo_BSL"
        Me.picbxBRIDEVIK_Logo_BSL.Size = New System.Drawing.Size(63, 30)
        Me.picbxBRIDEVIK_Logo_BSL.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picbxBRIDEVIK_Logo_BSL.TabIndex = 21
        Me.picbxBRIDEVIK_Logo_BSL.TabStop = False
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslStatus})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 64)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(238, 22)
        Me.StatusStrip.TabIndex = 22
        Me.StatusStrip.Text = "khglkg"
        '
        'tsslStatus
        '
        Me.tsslStatus.Name = "tsslStatus"
        Me.tsslStatus.Size = New System.Drawing.Size(0, 17)
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 17)
        '
        'frmBRIDEVIK_Baseline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(238, 86)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.picbxBRIDEVIK_Logo_BSL)
        Me.Controls.Add(Me.btnRun)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBRIDEVIK_Baseline"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BRIDEVIK Import Baseline EV Data"
        CType(Me.picbxBRIDEVIK_Logo_BSL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents picbxBRIDEVIK_Logo_BSL As System.Windows.Forms.PictureBox
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsslStatus As System.Windows.Forms.ToolStripStatusLabel
End Class

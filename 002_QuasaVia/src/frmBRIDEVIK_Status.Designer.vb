<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBRIDEVIK_Status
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBRIDEVIK_Status))
        Me.ckSetPhyPC = New System.Windows.Forms.CheckBox()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.txtErrors = New System.Windows.Forms.TextBox()
        Me.lblProcessErr = New System.Windows.Forms.Label()
        Me.lblStatus_DONOTUSE = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.tsslStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cbExpFormat = New System.Windows.Forms.ComboBox()
        Me.lblExpFmt = New System.Windows.Forms.Label()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ckSetPhyPC
        '
        Me.ckSetPhyPC.AutoSize = True
        Me.ckSetPhyPC.Location = New System.Drawing.Point(94, 8)
        Me.ckSetPhyPC.Name = "ckSetPhyPC"
        Me.ckSetPhyPC.Size = New System.Drawing.Size(199, 17)
        Me.ckSetPhyPC.TabIndex = 14
        Me.ckSetPhyPC.Text = "Set Physical %Compl = CAM %Compl"
        Me.ckSetPhyPC.UseVisualStyleBackColor = True
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(94, 36)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(195, 32)
        Me.btnRun.TabIndex = 15
        Me.btnRun.Text = "Import Status"
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'txtErrors
        '
        Me.txtErrors.Location = New System.Drawing.Point(12, 99)
        Me.txtErrors.Multiline = True
        Me.txtErrors.Name = "txtErrors"
        Me.txtErrors.Size = New System.Drawing.Size(353, 218)
        Me.txtErrors.TabIndex = 18
        '
        'lblProcessErr
        '
        Me.lblProcessErr.AutoSize = True
        Me.lblProcessErr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcessErr.Location = New System.Drawing.Point(9, 74)
        Me.lblProcessErr.Name = "lblProcessErr"
        Me.lblProcessErr.Size = New System.Drawing.Size(89, 13)
        Me.lblProcessErr.TabIndex = 19
        Me.lblProcessErr.Text = "Process Errors"
        '
        'lblStatus_DONOTUSE
        '
        Me.lblStatus_DONOTUSE.Name = "lblStatus_DONOTUSE"
        Me.lblStatus_DONOTUSE.Size = New System.Drawing.Size(0, 17)
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslStatus})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 73)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(379, 22)
        Me.StatusStrip.TabIndex = 20
        '
        'tsslStatus
        '
        Me.tsslStatus.Name = "tsslStatus"
        Me.tsslStatus.Size = New System.Drawing.Size(0, 17)
        '
        'cbExpFormat
        '
        Me.cbExpFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExpFormat.FormattingEnabled = True
        Me.cbExpFormat.Items.AddRange(New Object() {"MPM", "BRIDEVIK"})
        Me.cbExpFormat.Location = New System.Drawing.Point(172, 9)
        Me.cbExpFormat.MaxDropDownItems = 2
        Me.cbExpFormat.Name = "cbExpFormat"
        Me.cbExpFormat.Size = New System.Drawing.Size(117, 21)
        Me.cbExpFormat.TabIndex = 21
        Me.cbExpFormat.Visible = False
        '
        'lblExpFmt
        '
        Me.lblExpFmt.AutoSize = True
        Me.lblExpFmt.Location = New System.Drawing.Point(91, 12)
        Me.lblExpFmt.Name = "lblExpFmt"
        Me.lblExpFmt.Size = New System.Drawing.Size(75, 13)
        Me.lblExpFmt.TabIndex = 22
        Me.lblExpFmt.Text = "Export Format:"
        '
        'frmBRIDEVIK_Status
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(379, 95)
        Me.Controls.Add(Me.lblExpFmt)
        Me.Controls.Add(Me.cbExpFormat)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.lblProcessErr)
        Me.Controls.Add(Me.txtErrors)
        Me.Controls.Add(Me.btnRun)
        Me.Controls.Add(Me.ckSetPhyPC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBRIDEVIK_Status"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import/Export Utility"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ckSetPhyPC As System.Windows.Forms.CheckBox
    Friend WithEvents btnRun As System.Windows.Forms.Button
    Friend WithEvents txtErrors As System.Windows.Forms.TextBox
    Friend WithEvents lblProcessErr As System.Windows.Forms.Label
    Friend WithEvents lblStatus_DONOTUSE As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cbExpFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblExpFmt As System.Windows.Forms.Label
End Class

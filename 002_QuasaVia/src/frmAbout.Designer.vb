<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lnklblWikiHelp = New System.Windows.Forms.LinkLabel()
        Me.lbl3 = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblQuasaVia = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.PictureBox = New System.Windows.Forms.PictureBox()
        Me.lnklbl_Email = New System.Windows.Forms.LinkLabel()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 27)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Version:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Product:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(1, 43)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 3, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Online Help:"
        '
        'lnklblWikiHelp
        '
        Me.lnklblWikiHelp.AutoSize = True
        Me.lnklblWikiHelp.Location = New System.Drawing.Point(74, 43)
        Me.lnklblWikiHelp.Margin = New System.Windows.Forms.Padding(1, 0, 3, 0)
        Me.lnklblWikiHelp.Name = "lnklblWikiHelp"
        Me.lnklblWikiHelp.Size = New System.Drawing.Size(62, 13)
        Me.lnklblWikiHelp.TabIndex = 3
        Me.lnklblWikiHelp.TabStop = True
        Me.lnklblWikiHelp.Text = "BRIDEVIK Utilities"
        '
        'lbl3
        '
        Me.lbl3.AutoSize = True
        Me.lbl3.Location = New System.Drawing.Point(74, 29)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(0, 13)
        Me.lbl3.TabIndex = 4
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(74, 27)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(20, 13)
        Me.lblVersion.TabIndex = 5
        Me.lblVersion.Text = "[V]"
        '
        'lblQuasaVia
        '
        Me.lblQuasaVia.AutoSize = True
        Me.lblQuasaVia.Location = New System.Drawing.Point(74, 11)
        Me.lblQuasaVia.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lblQuasaVia.Name = "lblQuasaVia"
        Me.lblQuasaVia.Size = New System.Drawing.Size(62, 13)
        Me.lblQuasaVia.TabIndex = 6
        Me.lblQuasaVia.Text = "BRIDEVIK Utilities"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 59)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Company:"
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Location = New System.Drawing.Point(74, 59)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(68, 13)
        Me.lblCompany.TabIndex = 8
        Me.lblCompany.Text = "OBTEREL, Inc."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(27, 75)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Phone:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(33, 91)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Email:"
        '
        'lblPhone
        '
        Me.lblPhone.AutoSize = True
        Me.lblPhone.Location = New System.Drawing.Point(74, 75)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(73, 13)
        Me.lblPhone.TabIndex = 15
        Me.lblPhone.Text = "555-555-0100"
        '
        'PictureBox
        '
        Me.PictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PictureBox.Image = CType(resources.GetObject("PictureBox.Image"), System.Drawing.Image)
        Me.PictureBox.Location = New System.Drawing.Point(0, 116)
        Me.PictureBox.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.PictureBox.Name = "PictureBox"
        Me.PictureBox.Padding = New System.Windows.Forms.Padding(15, 0, 0, 0)
        Me.PictureBox.Size = New System.Drawing.Size(187, 48)
        Me.PictureBox.TabIndex = 16
        Me.PictureBox.TabStop = False
        '
        'lnklbl_Email
        '
        Me.lnklbl_Email.AutoSize = True
        Me.lnklbl_Email.Location = New System.Drawing.Point(74, 91)
        Me.lnklbl_Email.Margin = New System.Windows.Forms.Padding(1, 0, 3, 0)
        Me.lnklbl_Email.Name = "lnklbl_Email"
        Me.lnklbl_Email.Size = New System.Drawing.Size(106, 13)
        Me.lnklbl_Email.TabIndex = 17
        Me.lnklbl_Email.TabStop = True
        Me.lnklbl_Email.Text = "support@obterel.example"
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(187, 164)
        Me.Controls.Add(Me.lnklbl_Email)
        Me.Controls.Add(Me.PictureBox)
        Me.Controls.Add(Me.lblPhone)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblQuasaVia)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lbl3)
        Me.Controls.Add(Me.lnklblWikiHelp)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(203, 202)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(203, 202)
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lnklblWikiHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl3 As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblQuasaVia As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents lnklbl_Email As System.Windows.Forms.LinkLabel
End Class

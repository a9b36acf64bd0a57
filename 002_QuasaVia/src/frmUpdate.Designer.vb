<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdate))
        Me.chkForUpdates = New System.Windows.Forms.CheckBox
        Me.btnDownload = New System.Windows.Forms.Button
        Me.lnklblWikiHelp = New System.Windows.Forms.LinkLabel
        Me.txtUpdate = New System.Windows.Forms.TextBox
        Me.txtURL = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'chkForUpdates
        '
        Me.chkForUpdates.AutoSize = True
        Me.chkForUpdates.Location = New System.Drawing.Point(109, 113)
        Me.chkForUpdates.Margin = New System.Windows.Forms.Padding(0)
        Me.chkForUpdates.Name = "chkForUpdates"
        Me.chkForUpdates.Size = New System.Drawing.Size(177, 17)
        Me.chkForUpdates.TabIndex = 1
        Me.chkForUpdates.Text = "Automatically check for updates"
        Me.chkForUpdates.UseVisualStyleBackColor = True
        '
        'btnDownload
        '
        Me.btnDownload.Location = New System.Drawing.Point(147, 138)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(90, 25)
        Me.btnDownload.TabIndex = 2
        Me.btnDownload.Text = "Download Now"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'lnklblWikiHelp
        '
        Me.lnklblWikiHelp.AutoSize = True
        Me.lnklblWikiHelp.Location = New System.Drawing.Point(167, 89)
        Me.lnklblWikiHelp.Margin = New System.Windows.Forms.Padding(1, 0, 3, 0)
        Me.lnklblWikiHelp.Name = "lnklblWikiHelp"
        Me.lnklblWikiHelp.Size = New System.Drawing.Size(46, 13)
        Me.lnklblWikiHelp.TabIndex = 4
        Me.lnklblWikiHelp.TabStop = True
        Me.lnklblWikiHelp.Text = "Website"
        '
        'txtUpdate
        '
        Me.txtUpdate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtUpdate.Location = New System.Drawing.Point(8, 8)
        Me.txtUpdate.Multiline = True
        Me.txtUpdate.Name = "txtUpdate"
        Me.txtUpdate.ReadOnly = True
        Me.txtUpdate.Size = New System.Drawing.Size(375, 48)
        Me.txtUpdate.TabIndex = 5
        Me.txtUpdate.Text = " A new update is available. Please use the button below to download it now."
        '
        'txtURL
        '
        Me.txtURL.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtURL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtURL.Location = New System.Drawing.Point(7, 66)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.ReadOnly = True
        Me.txtURL.Size = New System.Drawing.Size(375, 13)
        Me.txtURL.TabIndex = 6
        Me.txtURL.Text = "www.vendor.example/bridevikWiki/doku.php?id=msproject_addin"
        Me.txtURL.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(389, 173)
        Me.Controls.Add(Me.txtURL)
        Me.Controls.Add(Me.txtUpdate)
        Me.Controls.Add(Me.lnklblWikiHelp)
        Me.Controls.Add(Me.btnDownload)
        Me.Controls.Add(Me.chkForUpdates)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdate"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Update BRIDEVIK Utilities"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkForUpdates As System.Windows.Forms.CheckBox
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents lnklblWikiHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents txtUpdate As System.Windows.Forms.TextBox
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
End Class

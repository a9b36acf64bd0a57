<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBRIDEVIK_Settings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBRIDEVIK_Settings))
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbExemptions = New System.Windows.Forms.ComboBox()
        Me.cbBaseWBS = New System.Windows.Forms.ComboBox()
        Me.cbMileWgt = New System.Windows.Forms.ComboBox()
        Me.cbWorkPackage = New System.Windows.Forms.ComboBox()
        Me.cbMileID = New System.Windows.Forms.ComboBox()
        Me.cbEVT = New System.Windows.Forms.ComboBox()
        Me.cbNWMilestoneFld = New System.Windows.Forms.ComboBox()
        Me.cbCAMPC = New System.Windows.Forms.ComboBox()
        Me.lblNonWgtMlStn = New System.Windows.Forms.Label()
        Me.lblCAMPctComp = New System.Windows.Forms.Label()
        Me.cbTag = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cbCONTGRPING = New System.Windows.Forms.ComboBox()
        Me.lblContractGroup = New System.Windows.Forms.Label()
        Me.btnSaveSettings = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtSettingsProf = New System.Windows.Forms.TextBox()
        Me.cbChangeCtrl = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbCA = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cbMjrEvents = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbRiskID = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox_FieldSets = New System.Windows.Forms.GroupBox()
        Me.GroupBox_FieldSets.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(7, 157)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Exemptions:"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 130)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 13)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "Base WBS:"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Milestone Weight:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(123, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Weighted Milestone ID:"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 18)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Work/Planning Package:"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Earned Value Technique:"
        '
        'cbExemptions
        '
        Me.cbExemptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbExemptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbExemptions.FormattingEnabled = True
        Me.cbExemptions.Location = New System.Drawing.Point(145, 154)
        Me.cbExemptions.MaxDropDownItems = 60
        Me.cbExemptions.Name = "cbExemptions"
        Me.cbExemptions.Size = New System.Drawing.Size(255, 21)
        Me.cbExemptions.TabIndex = 7
        '
        'cbBaseWBS
        '
        Me.cbBaseWBS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBaseWBS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBaseWBS.FormattingEnabled = True
        Me.cbBaseWBS.Location = New System.Drawing.Point(145, 127)
        Me.cbBaseWBS.MaxDropDownItems = 60
        Me.cbBaseWBS.Name = "cbBaseWBS"
        Me.cbBaseWBS.Size = New System.Drawing.Size(255, 21)
        Me.cbBaseWBS.TabIndex = 6
        '
        'cbMileWgt
        '
        Me.cbMileWgt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMileWgt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMileWgt.FormattingEnabled = True
        Me.cbMileWgt.Location = New System.Drawing.Point(145, 101)
        Me.cbMileWgt.MaxDropDownItems = 60
        Me.cbMileWgt.Name = "cbMileWgt"
        Me.cbMileWgt.Size = New System.Drawing.Size(255, 21)
        Me.cbMileWgt.TabIndex = 5
        '
        'cbWorkPackage
        '
        Me.cbWorkPackage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbWorkPackage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbWorkPackage.FormattingEnabled = True
        Me.cbWorkPackage.Location = New System.Drawing.Point(145, 47)
        Me.cbWorkPackage.MaxDropDownItems = 60
        Me.cbWorkPackage.Name = "cbWorkPackage"
        Me.cbWorkPackage.Size = New System.Drawing.Size(255, 21)
        Me.cbWorkPackage.TabIndex = 3
        '
        'cbMileID
        '
        Me.cbMileID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMileID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMileID.FormattingEnabled = True
        Me.cbMileID.Location = New System.Drawing.Point(145, 74)
        Me.cbMileID.MaxDropDownItems = 60
        Me.cbMileID.Name = "cbMileID"
        Me.cbMileID.Size = New System.Drawing.Size(255, 21)
        Me.cbMileID.TabIndex = 4
        '
        'cbEVT
        '
        Me.cbEVT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbEVT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEVT.FormattingEnabled = True
        Me.cbEVT.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cbEVT.Location = New System.Drawing.Point(145, 20)
        Me.cbEVT.MaxDropDownItems = 60
        Me.cbEVT.Name = "cbEVT"
        Me.cbEVT.Size = New System.Drawing.Size(255, 21)
        Me.cbEVT.TabIndex = 2
        '
        'cbNWMilestoneFld
        '
        Me.cbNWMilestoneFld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbNWMilestoneFld.FormattingEnabled = True
        Me.cbNWMilestoneFld.Location = New System.Drawing.Point(687, 684)
        Me.cbNWMilestoneFld.MaxDropDownItems = 60
        Me.cbNWMilestoneFld.Name = "cbNWMilestoneFld"
        Me.cbNWMilestoneFld.Size = New System.Drawing.Size(199, 21)
        Me.cbNWMilestoneFld.TabIndex = 27
        '
        'cbCAMPC
        '
        Me.cbCAMPC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCAMPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCAMPC.FormattingEnabled = True
        Me.cbCAMPC.Location = New System.Drawing.Point(145, 182)
        Me.cbCAMPC.MaxDropDownItems = 60
        Me.cbCAMPC.Name = "cbCAMPC"
        Me.cbCAMPC.Size = New System.Drawing.Size(255, 21)
        Me.cbCAMPC.TabIndex = 8
        '
        'lblNonWgtMlStn
        '
        Me.lblNonWgtMlStn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNonWgtMlStn.Location = New System.Drawing.Point(502, 687)
        Me.lblNonWgtMlStn.Name = "lblNonWgtMlStn"
        Me.lblNonWgtMlStn.Size = New System.Drawing.Size(158, 13)
        Me.lblNonWgtMlStn.TabIndex = 25
        Me.lblNonWgtMlStn.Text = "*Non-Weighted Milestones:"
        '
        'lblCAMPctComp
        '
        Me.lblCAMPctComp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCAMPctComp.Location = New System.Drawing.Point(7, 185)
        Me.lblCAMPctComp.Name = "lblCAMPctComp"
        Me.lblCAMPctComp.Size = New System.Drawing.Size(113, 13)
        Me.lblCAMPctComp.TabIndex = 24
        Me.lblCAMPctComp.Text = "CAM % Complete:"
        '
        'cbTag
        '
        Me.cbTag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTag.FormattingEnabled = True
        Me.cbTag.Location = New System.Drawing.Point(145, 208)
        Me.cbTag.MaxDropDownItems = 60
        Me.cbTag.Name = "cbTag"
        Me.cbTag.Size = New System.Drawing.Size(255, 21)
        Me.cbTag.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(7, 211)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(132, 13)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Empty Text Column:"
        '
        'cbCONTGRPING
        '
        Me.cbCONTGRPING.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCONTGRPING.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCONTGRPING.FormattingEnabled = True
        Me.cbCONTGRPING.Location = New System.Drawing.Point(145, 235)
        Me.cbCONTGRPING.MaxDropDownItems = 60
        Me.cbCONTGRPING.Name = "cbCONTGRPING"
        Me.cbCONTGRPING.Size = New System.Drawing.Size(255, 21)
        Me.cbCONTGRPING.TabIndex = 10
        '
        'lblContractGroup
        '
        Me.lblContractGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContractGroup.Location = New System.Drawing.Point(7, 238)
        Me.lblContractGroup.Name = "lblContractGroup"
        Me.lblContractGroup.Size = New System.Drawing.Size(118, 13)
        Me.lblContractGroup.TabIndex = 30
        Me.lblContractGroup.Text = "Cost Contract Code:"
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveSettings.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSaveSettings.Location = New System.Drawing.Point(157, 432)
        Me.btnSaveSettings.Margin = New System.Windows.Forms.Padding(5)
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(128, 37)
        Me.btnSaveSettings.TabIndex = 17
        Me.btnSaveSettings.Text = "Save Settings"
        Me.btnSaveSettings.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(18, 12)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(133, 20)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "BRIDEVIK Profile Name:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSettingsProf
        '
        Me.txtSettingsProf.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSettingsProf.Location = New System.Drawing.Point(157, 14)
        Me.txtSettingsProf.MaxLength = 10
        Me.txtSettingsProf.Name = "txtSettingsProf"
        Me.txtSettingsProf.Size = New System.Drawing.Size(199, 20)
        Me.txtSettingsProf.TabIndex = 1
        Me.txtSettingsProf.WordWrap = False
        '
        'cbChangeCtrl
        '
        Me.cbChangeCtrl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbChangeCtrl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbChangeCtrl.FormattingEnabled = True
        Me.cbChangeCtrl.Location = New System.Drawing.Point(145, 262)
        Me.cbChangeCtrl.MaxDropDownItems = 60
        Me.cbChangeCtrl.Name = "cbChangeCtrl"
        Me.cbChangeCtrl.Size = New System.Drawing.Size(255, 21)
        Me.cbChangeCtrl.TabIndex = 11
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(7, 265)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(118, 13)
        Me.Label9.TabIndex = 39
        Me.Label9.Text = "Change Control:"
        '
        'cbCA
        '
        Me.cbCA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbCA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCA.FormattingEnabled = True
        Me.cbCA.Location = New System.Drawing.Point(145, 289)
        Me.cbCA.MaxDropDownItems = 60
        Me.cbCA.Name = "cbCA"
        Me.cbCA.Size = New System.Drawing.Size(255, 21)
        Me.cbCA.TabIndex = 12
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(7, 292)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(118, 13)
        Me.Label10.TabIndex = 41
        Me.Label10.Text = "Control Account:"
        '
        'cbMjrEvents
        '
        Me.cbMjrEvents.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMjrEvents.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMjrEvents.FormattingEnabled = True
        Me.cbMjrEvents.Location = New System.Drawing.Point(145, 316)
        Me.cbMjrEvents.MaxDropDownItems = 60
        Me.cbMjrEvents.Name = "cbMjrEvents"
        Me.cbMjrEvents.Size = New System.Drawing.Size(255, 21)
        Me.cbMjrEvents.TabIndex = 13
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(7, 319)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(118, 13)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "Major Events:"
        '
        'cbRiskID
        '
        Me.cbRiskID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbRiskID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbRiskID.FormattingEnabled = True
        Me.cbRiskID.Location = New System.Drawing.Point(145, 343)
        Me.cbRiskID.MaxDropDownItems = 60
        Me.cbRiskID.Name = "cbRiskID"
        Me.cbRiskID.Size = New System.Drawing.Size(255, 21)
        Me.cbRiskID.TabIndex = 14
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(7, 346)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(118, 13)
        Me.Label12.TabIndex = 45
        Me.Label12.Text = "Risk ID:"
        '
        'GroupBox_FieldSets
        '
        Me.GroupBox_FieldSets.Controls.Add(Me.Label1)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbRiskID)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbEVT)
        Me.GroupBox_FieldSets.Controls.Add(Me.Label12)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbMileID)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbMjrEvents)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbWorkPackage)
        Me.GroupBox_FieldSets.Controls.Add(Me.Label11)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbMileWgt)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbCA)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbBaseWBS)
        Me.GroupBox_FieldSets.Controls.Add(Me.Label10)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbExemptions)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbChangeCtrl)
        Me.GroupBox_FieldSets.Controls.Add(Me.Label2)
        Me.GroupBox_FieldSets.Controls.Add(Me.Label9)
        Me.GroupBox_FieldSets.Controls.Add(Me.Label3)
        Me.GroupBox_FieldSets.Controls.Add(Me.Label4)
        Me.GroupBox_FieldSets.Controls.Add(Me.Label5)
        Me.GroupBox_FieldSets.Controls.Add(Me.Label6)
        Me.GroupBox_FieldSets.Controls.Add(Me.lblCAMPctComp)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbCONTGRPING)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbCAMPC)
        Me.GroupBox_FieldSets.Controls.Add(Me.lblContractGroup)
        Me.GroupBox_FieldSets.Controls.Add(Me.Label7)
        Me.GroupBox_FieldSets.Controls.Add(Me.cbTag)
        Me.GroupBox_FieldSets.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_FieldSets.Location = New System.Drawing.Point(12, 50)
        Me.GroupBox_FieldSets.Name = "GroupBox_FieldSets"
        Me.GroupBox_FieldSets.Size = New System.Drawing.Size(412, 374)
        Me.GroupBox_FieldSets.TabIndex = 47
        Me.GroupBox_FieldSets.TabStop = False
        Me.GroupBox_FieldSets.Text = "Field Settings"
        '
        'frmBRIDEVIK_Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(436, 479)
        Me.Controls.Add(Me.GroupBox_FieldSets)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtSettingsProf)
        Me.Controls.Add(Me.btnSaveSettings)
        Me.Controls.Add(Me.cbNWMilestoneFld)
        Me.Controls.Add(Me.lblNonWgtMlStn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(381, 390)
        Me.Name = "frmBRIDEVIK_Settings"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BRIDEVIK Utilities Settings"
        Me.GroupBox_FieldSets.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbExemptions As System.Windows.Forms.ComboBox
    Friend WithEvents cbBaseWBS As System.Windows.Forms.ComboBox
    Friend WithEvents cbMileWgt As System.Windows.Forms.ComboBox
    Friend WithEvents cbWorkPackage As System.Windows.Forms.ComboBox
    Friend WithEvents cbMileID As System.Windows.Forms.ComboBox
    Friend WithEvents cbEVT As System.Windows.Forms.ComboBox
    Friend WithEvents cbNWMilestoneFld As System.Windows.Forms.ComboBox
    Friend WithEvents cbCAMPC As System.Windows.Forms.ComboBox
    Friend WithEvents lblNonWgtMlStn As System.Windows.Forms.Label
    Friend WithEvents lblCAMPctComp As System.Windows.Forms.Label
    Friend WithEvents cbTag As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cbCONTGRPING As System.Windows.Forms.ComboBox
    Friend WithEvents lblContractGroup As System.Windows.Forms.Label
    Private WithEvents btnSaveSettings As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSettingsProf As System.Windows.Forms.TextBox
    Friend WithEvents cbChangeCtrl As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbCA As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cbMjrEvents As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cbRiskID As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GroupBox_FieldSets As System.Windows.Forms.GroupBox
End Class

' Designer half of the Inspect Schedule form: it holds the form's shared state and builds its
' controls. The constructor runs the field initializers and then InitializeComponent, which
' creates a checklist list view with two groups, a profile drop-down, a Checklists menu, an
' exemption checkbox, a status-date label with a warning icon, a run button and a status strip.
' Fields such as the two MSP.Project references and the DCMA and DECM divisors start empty or at
' zero.
#Region "Imports"
Imports MSP = Microsoft.Office.Interop.MSProject
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

#Region "Initialization"

#Region "Declarations"

    'Form level declaration of application object
    Dim objProject As Object

    'Constants
    Private Const sApp As String = "Other Utilities - Inspect Schedule"
    Private Const OTHSETTINGS_SAVE As String = "SharedFlds_OthUtils"
    Private Const PROFTAG As String = "Profile: "
    'Special case constants
    Const ALLCFG_BRIDEVIK As Int32 = 30  'BRIDEVIK
    Const ALLCFG_DCMA As Int32 = 0 'DCMA
    Const ALLCFG_DECM As Int32 = 14 'DECM

    'DCMA specific
    ''' <summary>
    ''' Both start at zero. Dividing a Double by them before they are set gives Infinity or NaN
    ''' rather than raising an error.
    ''' </summary>
    Dim dDcmaDivNAF As Double = 0, dDcmaDivTOT As Double = 0

    'DECM specific
    Dim dDECMDiv As Double = 0
    Const GENGROUP As String = "grpGen"

    'Date format modified to meet BRIDEVIK 06A506 requirement
    Const EXPDATEFMT As String = "yyyy-MM-dd"

    'Form width constant
    Const DEFAULTFORMWIDTH As Int32 = 660

    'User selected filter
    Private UserFilter As String

    'Array to hold all listview items
    Private ItemArr(100) As lvItemInfo

    'Form level var for saving
    Private CurrentConfig As String = "BRIDEVIK"
    ''' <summary>
    ''' No initializer is given, so all six strings start as Nothing until code elsewhere assigns
    ''' them.
    ''' </summary>
    Private TagFLD, PcFLD, MjEvFLD, EmptyDateFLD, EVTFLD, ExemptFLD As String
    Private iDefaultCalc As Int32

    'Form level declarations
    Dim imsPrior As MSP.Project = Nothing
    ''' <summary>
    ''' Both project references start as Nothing, so code must test them before reading any
    ''' property.
    ''' </summary>
    Dim imsCurr As MSP.Project = Nothing
    ''' <summary>
    ''' This tooltip is created outside the components container, unlike tipStatWarn, so
    ''' components.Dispose in Dispose does not reach it.
    ''' </summary>
    Dim tp As New ToolTip
    Private lWindowIndex As Long
    Dim bScrollBar As Boolean = False
    Private bUseExempt As Boolean = True
    Private IgnoreEvents As Boolean = False
    Dim bForceClose As Boolean = False
    Dim bRestoreFilter As Boolean = True
    Dim bProj10Pro As Boolean = True
    Dim bFirstRun_RemoveTags As Boolean = True
#End Region

    ''' <summary>
    ''' Field initializers have already run by this point, so InitializeComponent sees their
    ''' starting values.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components is Nothing only if InitializeComponent never ran.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this sits in Finally, the base form is still disposed even if
            ' components.Dispose throws.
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
        Me.components = New System.ComponentModel.Container()
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("General", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Status", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInspectSched))
        Me.ck_SelectAll = New System.Windows.Forms.CheckBox()
        Me.lvwChecks = New System.Windows.Forms.ListView()
        Me.colChecks = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colPercent = New System.Windows.Forms.ColumnHeader()
        Me.colGoal = New System.Windows.Forms.ColumnHeader()
        Me.colExempt = New System.Windows.Forms.ColumnHeader()
        Me.btn_RunChecks = New System.Windows.Forms.Button()
        Me.lblStatus_DONOTUSE = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.lblStatusDate = New System.Windows.Forms.Label()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.tsslStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslStatus_INVISIBLE = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSettingsProf = New System.Windows.Forms.Label()
        Me.cbProfile = New System.Windows.Forms.ComboBox()
        Me.mnuStrip = New System.Windows.Forms.MenuStrip()
        Me.mnusChecks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuiAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuiBRIDEVIK = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuiDCMA = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuiDECM = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkExempt = New System.Windows.Forms.CheckBox()
        Me.picbxStatWarn = New System.Windows.Forms.PictureBox()
        Me.tipStatWarn = New System.Windows.Forms.ToolTip(Me.components)
        Me.StatusStrip.SuspendLayout()
        Me.mnuStrip.SuspendLayout()
        CType(Me.picbxStatWarn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ck_SelectAll
        '
        Me.ck_SelectAll.AutoSize = True
        Me.ck_SelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck_SelectAll.Location = New System.Drawing.Point(16, 67)
        Me.ck_SelectAll.Name = "ck_SelectAll"
        Me.ck_SelectAll.Size = New System.Drawing.Size(76, 19)
        Me.ck_SelectAll.TabIndex = 1
        Me.ck_SelectAll.Text = "Select All"
        Me.ck_SelectAll.UseVisualStyleBackColor = True
        '
        'lvwChecks
        '
        Me.lvwChecks.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvwChecks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwChecks.AutoArrange = False
        Me.lvwChecks.BackColor = System.Drawing.SystemColors.Window
        Me.lvwChecks.CheckBoxes = True
        Me.lvwChecks.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colChecks, Me.colCount, Me.colPercent, Me.colGoal, Me.colExempt})
        Me.lvwChecks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwChecks.FullRowSelect = True
        ListViewGroup1.Header = "General"
        ListViewGroup1.Name = "lvgrp_General"
        ListViewGroup1.Tag = "lvgrp_General"
        ListViewGroup2.Header = "Status"
        ListViewGroup2.Name = "lvgrp_Status"
        ListViewGroup2.Tag = "lvgrp_Status"
        Me.lvwChecks.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2})
        Me.lvwChecks.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwChecks.HideSelection = False
        Me.lvwChecks.LabelWrap = False
        Me.lvwChecks.Location = New System.Drawing.Point(16, 90)
        Me.lvwChecks.MultiSelect = False
        Me.lvwChecks.Name = "lvwChecks"
        Me.lvwChecks.ShowItemToolTips = True
        Me.lvwChecks.Size = New System.Drawing.Size(616, 482)
        Me.lvwChecks.TabIndex = 11
        Me.lvwChecks.UseCompatibleStateImageBehavior = False
        Me.lvwChecks.View = System.Windows.Forms.View.Details
        '
        'colChecks
        '
        Me.colChecks.Text = "Check Name"
        Me.colChecks.Width = 311
        '
        'colCount
        '
        Me.colCount.Tag = "NumIssues"
        Me.colCount.Text = "Count"
        Me.colCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colCount.Width = 75
        '
        'colPercent
        '
        Me.colPercent.Text = "%"
        Me.colPercent.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colPercent.Width = 75
        '
        'colGoal
        '
        Me.colGoal.Text = "Goal"
        Me.colGoal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colGoal.Width = 75
        '
        'colExempt
        '
        Me.colExempt.Text = "Exempt"
        Me.colExempt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colExempt.Width = 75
        '
        'btn_RunChecks
        '
        Me.btn_RunChecks.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_RunChecks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RunChecks.Location = New System.Drawing.Point(243, 589)
        Me.btn_RunChecks.Name = "btn_RunChecks"
        Me.btn_RunChecks.Size = New System.Drawing.Size(153, 33)
        Me.btn_RunChecks.TabIndex = 7
        Me.btn_RunChecks.Text = "Run Selected"
        Me.btn_RunChecks.UseVisualStyleBackColor = True
        '
        'lblStatus_DONOTUSE
        '
        Me.lblStatus_DONOTUSE.Enabled = False
        Me.lblStatus_DONOTUSE.Name = "lblStatus_DONOTUSE"
        Me.lblStatus_DONOTUSE.Size = New System.Drawing.Size(23, 23)
        '
        'lbl1
        '
        Me.lbl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl1.AutoSize = True
        Me.lbl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1.Location = New System.Drawing.Point(434, 68)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(73, 15)
        Me.lbl1.TabIndex = 14
        Me.lbl1.Text = "Status Date:"
        '
        'lblStatusDate
        '
        Me.lblStatusDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatusDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusDate.Location = New System.Drawing.Point(505, 67)
        Me.lblStatusDate.Name = "lblStatusDate"
        Me.lblStatusDate.Size = New System.Drawing.Size(128, 19)
        Me.lblStatusDate.TabIndex = 15
        Me.lblStatusDate.Text = "-"
        Me.lblStatusDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslStatus})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 641)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(644, 22)
        Me.StatusStrip.TabIndex = 16
        '
        'tsslStatus
        '
        Me.tsslStatus.Name = "tsslStatus"
        Me.tsslStatus.Size = New System.Drawing.Size(0, 17)
        Me.tsslStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsslStatus_INVISIBLE
        '
        Me.tsslStatus_INVISIBLE.Name = "tsslStatus_INVISIBLE"
        Me.tsslStatus_INVISIBLE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsslStatus_INVISIBLE.Size = New System.Drawing.Size(0, 17)
        Me.tsslStatus_INVISIBLE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSettingsProf
        '
        Me.lblSettingsProf.AutoSize = True
        Me.lblSettingsProf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSettingsProf.Location = New System.Drawing.Point(13, 39)
        Me.lblSettingsProf.Name = "lblSettingsProf"
        Me.lblSettingsProf.Size = New System.Drawing.Size(92, 15)
        Me.lblSettingsProf.TabIndex = 17
        Me.lblSettingsProf.Text = "Settings Profile:"
        '
        'cbProfile
        '
        Me.cbProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbProfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbProfile.FormattingEnabled = True
        Me.cbProfile.Location = New System.Drawing.Point(111, 36)
        Me.cbProfile.Name = "cbProfile"
        Me.cbProfile.Size = New System.Drawing.Size(222, 23)
        Me.cbProfile.TabIndex = 18
        '
        'mnuStrip
        '
        Me.mnuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnusChecks})
        Me.mnuStrip.Location = New System.Drawing.Point(0, 0)
        Me.mnuStrip.Name = "mnuStrip"
        Me.mnuStrip.Size = New System.Drawing.Size(644, 24)
        Me.mnuStrip.TabIndex = 19
        Me.mnuStrip.Text = "View"
        '
        'mnusChecks
        '
        Me.mnusChecks.CheckOnClick = True
        Me.mnusChecks.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuiAll, Me.mnuiBRIDEVIK, Me.mnuiDCMA, Me.mnuiDECM})
        Me.mnusChecks.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnusChecks.Name = "mnusChecks"
        Me.mnusChecks.ShowShortcutKeys = False
        Me.mnusChecks.Size = New System.Drawing.Size(74, 20)
        Me.mnusChecks.Text = "Checklists"
        '
        'mnuiAll
        '
        Me.mnuiAll.CheckOnClick = True
        Me.mnuiAll.Name = "mnuiAll"
        Me.mnuiAll.Size = New System.Drawing.Size(121, 22)
        Me.mnuiAll.Text = "Show All"
        '
        'mnuiBRIDEVIK
        '
        Me.mnuiBRIDEVIK.CheckOnClick = True
        Me.mnuiBRIDEVIK.Name = "mnuiBRIDEVIK"
        Me.mnuiBRIDEVIK.Size = New System.Drawing.Size(121, 22)
        Me.mnuiBRIDEVIK.Text = "BRIDEVIK"
        '
        'mnuiDCMA
        '
        Me.mnuiDCMA.CheckOnClick = True
        Me.mnuiDCMA.Name = "mnuiDCMA"
        Me.mnuiDCMA.Size = New System.Drawing.Size(121, 22)
        Me.mnuiDCMA.Text = "DCMA"
        '
        'mnuiDECM
        '
        Me.mnuiDECM.CheckOnClick = True
        Me.mnuiDECM.Name = "mnuiDECM"
        Me.mnuiDECM.Size = New System.Drawing.Size(121, 22)
        Me.mnuiDECM.Text = "DECM"
        '
        'chkExempt
        '
        Me.chkExempt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkExempt.AutoSize = True
        Me.chkExempt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExempt.Location = New System.Drawing.Point(517, 40)
        Me.chkExempt.Name = "chkExempt"
        Me.chkExempt.Size = New System.Drawing.Size(116, 19)
        Me.chkExempt.TabIndex = 20
        Me.chkExempt.Text = "Use Exemptions"
        Me.chkExempt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkExempt.UseVisualStyleBackColor = True
        '
        'picbxStatWarn
        '
        Me.picbxStatWarn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picbxStatWarn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picbxStatWarn.Image = Global.QuasaVia.My.Resources.Resources.StatusDateWarning
        Me.picbxStatWarn.Location = New System.Drawing.Point(416, 68)
        Me.picbxStatWarn.Name = "picbxStatWarn"
        Me.picbxStatWarn.Size = New System.Drawing.Size(19, 19)
        Me.picbxStatWarn.TabIndex = 21
        Me.picbxStatWarn.TabStop = False
        '
        'tipStatWarn
        '
        Me.tipStatWarn.SetToolTip(Me.picbxStatWarn, "It is recommended to set the Status Date time to the end of the day ('Default end " & _
        "time' in your Project settings).")
        '
        'frmInspectSched
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(644, 663)
        Me.Controls.Add(Me.chkExempt)
        Me.Controls.Add(Me.cbProfile)
        Me.Controls.Add(Me.lblSettingsProf)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.mnuStrip)
        Me.Controls.Add(Me.lblStatusDate)
        Me.Controls.Add(Me.ck_SelectAll)
        Me.Controls.Add(Me.lvwChecks)
        Me.Controls.Add(Me.btn_RunChecks)
        Me.Controls.Add(Me.picbxStatWarn)
        Me.Controls.Add(Me.lbl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuStrip
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInspectSched"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inspect Schedule"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.mnuStrip.ResumeLayout(False)
        Me.mnuStrip.PerformLayout()
        CType(Me.picbxStatWarn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btn_RunChecks As System.Windows.Forms.Button
    Friend WithEvents colCount As ColumnHeader
    Friend WithEvents colChecks As ColumnHeader
    Friend WithEvents ck_SelectAll As CheckBox
    Friend WithEvents lblStatus_DONOTUSE As ToolStripStatusLabel
    ''' <summary>
    ''' The list view shows checkboxes with one-click activation and no multi-select, and it holds
    ''' items in the General and Status groups under five columns.
    ''' </summary>
    Friend WithEvents lvwChecks As ListView
    Friend WithEvents lbl1 As Label
    Friend WithEvents lblStatusDate As Label
    Friend WithEvents StatusStrip As StatusStrip
    Friend WithEvents tsslStatus_INVISIBLE As ToolStripStatusLabel
    Friend WithEvents lblSettingsProf As Label
    Friend WithEvents cbProfile As ComboBox
    Friend WithEvents tsslStatus As ToolStripStatusLabel
    Friend WithEvents mnuStrip As MenuStrip
    Friend WithEvents mnusChecks As ToolStripMenuItem
    Friend WithEvents mnuiAll As ToolStripMenuItem
    Friend WithEvents mnuiBRIDEVIK As ToolStripMenuItem
    Friend WithEvents mnuiDCMA As ToolStripMenuItem
    Friend WithEvents mnuiDECM As ToolStripMenuItem
    Friend WithEvents colGoal As ColumnHeader
    Friend WithEvents colPercent As ColumnHeader
    Friend WithEvents colExempt As ColumnHeader
    ''' <summary>
    ''' The designer sets no Checked value, so the box starts unchecked while bUseExempt starts
    ''' True.
    ''' </summary>
    Friend WithEvents chkExempt As CheckBox
    Friend WithEvents picbxStatWarn As PictureBox
    Friend WithEvents tipStatWarn As ToolTip

End Class

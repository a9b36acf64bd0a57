' Adds a Microsoft Project add-in built on Add-in Express whose commands exist three times: as
' ribbon buttons (rbnbtn_), as toolbar buttons (cmdbtn_) and in a temporary main-menu popup
' (btn_). Each copy has its own click handler with the same body. Feature handlers check
' bActivated and, while it is False, call CheckActivation, which asks a late-bound COM activation
' object, may offer an update and sets bActivated; a feature opens only once that flag is True.
' Dialog tools run modally through ShowDialog, while Find UID, Navigate Tasks, Inspect Schedule
' and Export BCR are single modeless windows kept in private form fields and steered by public
' open flags. Calendar export, project initialization and the profile and custom-property helpers
' act directly on the active project through HostApplication. Project events enable the commands
' only while the active project has tasks, and close every open form before Project exits.
Option Explicit On
Option Strict Off
Imports System.Runtime.InteropServices
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.MSProject
Imports System.IO
Imports Microsoft.VisualBasic

''' <summary>
''' The GUID and ProgId identify this class to COM when AddinRegister runs. Changing either
''' registers what the host sees as a different add-in, so the old registration is no longer
''' matched.
''' </summary>
<GuidAttribute("25D4459A-362E-4BB6-A145-7D56CB8E7C88"), ProgIdAttribute("BRIDEVIK.AddinModule")> _
Public Class AddinModule
    Inherits AddinExpress.MSO.ADXAddinModule

#Region " ADX Generated Code"

    ''' <summary>
    ''' This class only reads the flag. When it is False, a Find UID click creates a new frmUID;
    ''' when True, it calls Activate on oUIDForm. It must be True only while oUIDForm holds a shown
    ''' form, or Activate is called on Nothing.
    ''' </summary>
    Public bUIDOpen As Boolean = False
    ''' <summary>
    ''' Read by every Inspect Schedule handler to choose between creating a new frmInspectSched and
    ''' activating oSchedForm. The same rule applies: True only while oSchedForm is a shown form.
    ''' </summary>
    Public bInspectSchedOpen As Boolean = False
    ''' <summary>
    ''' Read by the Navigate Tasks handlers in the same way, paired with oNavForm.
    ''' </summary>
    Public bNavTaskOpen As Boolean = False
    ''' <summary>
    ''' Read by the Export BCR handlers in the same way, paired with oBCRForm.
    ''' </summary>
    Public bExportBCROpen As Boolean = False
    ''' <summary>
    ''' The modeless Navigate Tasks window last created; meaningful only while bNavTaskOpen is True.
    ''' </summary>
    Private oNavForm As frmNavTasks
    ''' <summary>
    ''' The modeless Inspect Schedule window last created. Its Configuration is set only when it is
    ''' created, never when an open one is activated.
    ''' </summary>
    Private oSchedForm As frmInspectSched
    ''' <summary>
    ''' The modeless Find UID window last created, shared by the ribbon, toolbar, menu and
    ''' Ctrl+Shift+F handlers.
    ''' </summary>
    Private oUIDForm As frmUID
    ''' <summary>
    ''' The modeless Export BCR window last created; meaningful only while bExportBCROpen is True.
    ''' </summary>
    Private oBCRForm As frmBRIDEVIK_ExportBCR

    ''' <summary>
    ''' This is a late-bound object, and Option Strict Off is what allows the member calls on it in
    ''' CheckActivation. It is released and cleared at the end of a successful check, so it is
    ''' non-Nothing only when an earlier check stopped between creation and release, and then the
    ''' old object is reused.
    ''' </summary>
    Private objActv As Object
    ''' <summary>
    ''' Starts False and is set only inside CheckActivation. Once True it stays True for the
    ''' session, so later clicks skip the activation object entirely. The Help, About and Check for
    ''' Update handlers never consult it.
    ''' </summary>
    Private bActivated As Boolean = False
    ''' <summary>
    ''' Opened by LaunchHelp through Process.Start. CheckActivation also hands it to frmUpdate as
    ''' the URL when UpdateAvailable answers "QuasaVia2014.exe".
    ''' </summary>
    Public HELPURL As String = "http://help.example/bridevikWiki/doku.php?id=msproject_addin"
    ''' <summary>
    ''' Application name for GetSetting, which reads the per-user Visual Basic settings area of the
    ''' registry. CheckActivation reads ShowUpdateReminder here and offers an update only when the
    ''' value is "Show". "Show" is also the default when the value is absent.
    ''' </summary>
    Const IPMSETTINGS_SAVE As String = "SharedFlds_BRIDEVIKUtils"
    ''' <summary>
    ''' Section name used with IPMSETTINGS_SAVE when CheckActivation reads ShowUpdateReminder.
    ''' </summary>
    Const ALLPROFILE As String = "AllProfiles"
    ''' <summary>
    ''' Passed to the activation object as ApplicationName on every check.
    ''' </summary>
    Const UtilsAppName As String = "QuasaVia2014"
    ''' <summary>
    ''' Compared with the HResult of the exception thrown by CreateObject in CheckActivation. On a
    ''' match the session is marked activated and the check stops; any other HResult is rethrown to
    ''' the outer handler.
    ''' </summary>
    Public HRES_ACTOBJ64 As Integer = -2146233088

    ''' <summary>
    ''' Visual styles are switched on before InitializeComponent creates any control. Windows Forms
    ''' applies them only to windows created after the call, so moving it later would leave earlier
    ''' controls unthemed.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        System.Windows.Forms.Application.EnableVisualStyles()
        'This call is required by the ADX designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Owns every component InitializeComponent creates. GetContainer builds it lazily if the
    ''' designer asks before it exists.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' The custom ribbon tab for Project only, placed after the built-in TabFormat tab. It holds
    ''' the rbngrp_BRIDEVIK, rbngrp_OtherUtils and AdxRibbonGroup1 groups.
    ''' </summary>
    Friend WithEvents AdxRibbonTab As AddinExpress.MSO.ADXRibbonTab
    ''' <summary>
    ''' The toolbar holding AdxCommandBarPopup6, AdxCommandBarPopup5 and AdxCommandBarPopup7.
    ''' adxProjectEvents_WindowActivate enables or disables it as a whole rather than button by
    ''' button.
    ''' </summary>
    Friend WithEvents AdxCommandBar1 As AddinExpress.MSO.ADXCommandBar
    Friend WithEvents rbngrp_BRIDEVIK As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents rbngrp_OtherUtils As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents rbnbtn_BRIDEVIK_ImportBaselineEV As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents rbnbtn_BRIDEVIK_ExportCalendars As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents rbnbtn_BRIDEVIK_ImportStatus As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents rbnbtn_BRIDEVIK_ExportStatus As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents rbnbtn_OPD_SetReleaseMilestones As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents rbnbtn_OPD_FindUID As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents rbnbtn_OPD_InitializeProject As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdbtn_BRIDEVIK_ImportStatus As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdbtn_BRIDEVIK_ExportCalendars As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdbtn_BRIDEVIK_ExportStatus As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdbtn_BRIDEVIK_ImportBaselineEV As AddinExpress.MSO.ADXCommandBarButton
    ''' <summary>
    ''' Toolbar popup with the cmdbtn_OPD_ buttons, from Other Utility Settings down to Initialize
    ''' Schedule.
    ''' </summary>
    Friend WithEvents AdxCommandBarPopup5 As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents cmdbtn_OPD_SetReleaseMilestones As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdbtn_OPD_FindUID As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdbtn_OPD_InitializeSchedule As AddinExpress.MSO.ADXCommandBarButton
    ''' <summary>
    ''' Toolbar popup with the cmdbtn_BRIDEVIK_ buttons, from Settings down to Export Calendars.
    ''' </summary>
    Friend WithEvents AdxCommandBarPopup6 As AddinExpress.MSO.ADXCommandBarPopup
    ''' <summary>
    ''' Source of the WindowActivate and ApplicationBeforeClose handlers near the end of the class.
    ''' </summary>
    Friend WithEvents adxProjectEvents As AddinExpress.MSO.ADXProjectAppEvents
    ''' <summary>
    ''' Icons for the command bar buttons, which refer to them by index through their Image
    ''' property. For example, index 10 is Settings.ico for both settings buttons, so reordering the
    ''' list changes which icon each button shows.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Ctrl+Shift+F opens or activates the Find UID window through AdxShortcut_Ctrl_Shift_F_Action.
    ''' It fires only because HandleShortcuts is set True in InitializeComponent.
    ''' </summary>
    Friend WithEvents AdxShortcut_Ctrl_Shift_F As AddinExpress.MSO.ADXKeyboardShortcut
    Friend WithEvents rbnbtn_BRIDEVIK_Settings As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdbtn_BRIDEVIK_Settings As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdbtn_OPD_InspSched As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents rbnbtn_Help As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdbtn_Help As AddinExpress.MSO.ADXCommandBarButton
    ''' <summary>
    ''' The temporary "&amp;BRIDEVIK" main-menu popup, placed through BeforeID. It holds the
    ''' btn_BRIDEVIK_ buttons plus the nested AdxCommandBarPopup3 and AdxCommandBarPopup2.
    ''' </summary>
    Friend WithEvents AdxCommandBarPopup1 As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents btn_Help As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_BRIDEVIK_Settings As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_BRIDEVIK_ImportStatus As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_BRIDEVIK_ExportStatus As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_OPD_InspSched As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_BRIDEVIK_ImportBaselineEV As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_BRIDEVIK_ExportCalendars As AddinExpress.MSO.ADXCommandBarButton
    ''' <summary>
    ''' Nested menu popup with the btn_OPD_ buttons; Initialize Project comes before Set/Release
    ''' Milestones here, unlike on the toolbar.
    ''' </summary>
    Friend WithEvents AdxCommandBarPopup3 As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents btn_OPD_FindUID As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_OPD_InitializeSchedule As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_OPD_SetReleaseMilestones As AddinExpress.MSO.ADXCommandBarButton
    ''' <summary>
    ''' Attaches AdxCommandBarPopup1 to Project's "Menu Bar". It is marked Temporary, like every
    ''' control under it.
    ''' </summary>
    Friend WithEvents AdxMainMenu As AddinExpress.MSO.ADXMainMenu
    Friend WithEvents rbnbtn_OPD_NavTasks As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdbtn_OPD_NavTasks As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_OPD_NavTasks As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents AdxRibbonGroup1 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents rbnbtn_About As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents rbnbtn_Update As AddinExpress.MSO.ADXRibbonButton
    ''' <summary>
    ''' Nested menu popup with the btn_Help, btn_About and btn_Update entries.
    ''' </summary>
    Friend WithEvents AdxCommandBarPopup2 As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents btn_About As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_Update As AddinExpress.MSO.ADXCommandBarButton
    ''' <summary>
    ''' Toolbar popup with the cmdbtn_Help, cmdbtn_About and cmdbtn_Update buttons.
    ''' </summary>
    Friend WithEvents AdxCommandBarPopup7 As AddinExpress.MSO.ADXCommandBarPopup
    Friend WithEvents cmdbtn_About As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents cmdbtn_Update As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents rbnbtn_BRIDEVIK_ExportBCR As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdbtn_BRIDEVIK_ExportBCR As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_BRIDEVIK_ExportBCR As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents rbnbtn_BRIDEVIK_MLtoPNG As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdbtn_BRIDEVIK_MLtoPNG As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_BRIDEVIK_MLtoPNG As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents rbnbtn_OPD_OthSettings As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents cmdbtn_OPD_OthSettings As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents btn_OPD_OthSettings As AddinExpress.MSO.ADXCommandBarButton
    ''' <summary>
    ''' Split button: a click on its main part runs rbnbtn_OPD_InspSched_OnClick. Its drop-down is
    ''' AdxRibbonMenu1, whose four buttons pick a Configuration.
    ''' </summary>
    Friend WithEvents rbnbtn_OPD_InspSched As AddinExpress.MSO.ADXRibbonSplitButton
    ''' <summary>
    ''' Menu under the Inspect Schedule split button, holding the BRIDEVIK, DCMA 14-Point, DECM and
    ''' ALL buttons.
    ''' </summary>
    Friend WithEvents AdxRibbonMenu1 As AddinExpress.MSO.ADXRibbonMenu
    Friend WithEvents rbnbtn_OPD_InspSched_BRIDEVIK As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents rbnbtn_OPD_InspSched_DCMA As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents rbnbtn_OPD_InspSched_DECM As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents rbnbtn_OPD_InspSched_ALL As AddinExpress.MSO.ADXRibbonButton

    'NOTE: The following procedure is required by the ADX Add-in Designer
    'It can be modified using the ADX Add-in Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinModule))
        Me.AdxRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.rbngrp_BRIDEVIK = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.rbnbtn_BRIDEVIK_Settings = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_BRIDEVIK_ImportStatus = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_BRIDEVIK_ExportStatus = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_BRIDEVIK_ExportBCR = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_BRIDEVIK_MLtoPNG = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_BRIDEVIK_ImportBaselineEV = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_BRIDEVIK_ExportCalendars = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbngrp_OtherUtils = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.rbnbtn_OPD_OthSettings = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_OPD_InspSched = New AddinExpress.MSO.ADXRibbonSplitButton(Me.components)
        Me.AdxRibbonMenu1 = New AddinExpress.MSO.ADXRibbonMenu(Me.components)
        Me.rbnbtn_OPD_InspSched_BRIDEVIK = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_OPD_InspSched_DCMA = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_OPD_InspSched_DECM = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_OPD_InspSched_ALL = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_OPD_NavTasks = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_OPD_FindUID = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_OPD_SetReleaseMilestones = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_OPD_InitializeProject = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxRibbonGroup1 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.rbnbtn_Help = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_About = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.rbnbtn_Update = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.AdxCommandBar1 = New AddinExpress.MSO.ADXCommandBar(Me.components)
        Me.AdxCommandBarPopup6 = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdbtn_BRIDEVIK_Settings = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_BRIDEVIK_ImportStatus = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_BRIDEVIK_ExportStatus = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_BRIDEVIK_ExportBCR = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_BRIDEVIK_MLtoPNG = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_BRIDEVIK_ImportBaselineEV = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_BRIDEVIK_ExportCalendars = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.AdxCommandBarPopup5 = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdbtn_OPD_OthSettings = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_OPD_InspSched = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_OPD_NavTasks = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_OPD_FindUID = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_OPD_SetReleaseMilestones = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_OPD_InitializeSchedule = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.AdxCommandBarPopup7 = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.cmdbtn_Help = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_About = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.cmdbtn_Update = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.adxProjectEvents = New AddinExpress.MSO.ADXProjectAppEvents(Me.components)
        Me.AdxShortcut_Ctrl_Shift_F = New AddinExpress.MSO.ADXKeyboardShortcut(Me.components)
        Me.AdxCommandBarPopup1 = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.btn_BRIDEVIK_Settings = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_BRIDEVIK_ImportStatus = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_BRIDEVIK_ExportStatus = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_BRIDEVIK_ExportBCR = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_BRIDEVIK_MLtoPNG = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_BRIDEVIK_ImportBaselineEV = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_BRIDEVIK_ExportCalendars = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.AdxCommandBarPopup3 = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.btn_OPD_OthSettings = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_OPD_InspSched = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_OPD_NavTasks = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_OPD_FindUID = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_OPD_InitializeSchedule = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_OPD_SetReleaseMilestones = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.AdxCommandBarPopup2 = New AddinExpress.MSO.ADXCommandBarPopup(Me.components)
        Me.btn_Help = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_About = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.btn_Update = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.AdxMainMenu = New AddinExpress.MSO.ADXMainMenu(Me.components)
        '
        'AdxRibbonTab
        '
        Me.AdxRibbonTab.Caption = "OBTEREL"
        Me.AdxRibbonTab.Controls.Add(Me.rbngrp_BRIDEVIK)
        Me.AdxRibbonTab.Controls.Add(Me.rbngrp_OtherUtils)
        Me.AdxRibbonTab.Controls.Add(Me.AdxRibbonGroup1)
        Me.AdxRibbonTab.Id = "adxRibbonTab_9eefbd9c90a0499bb32d17946b19ccfd"
        Me.AdxRibbonTab.InsertAfterIdMso = "TabFormat"
        Me.AdxRibbonTab.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        Me.AdxRibbonTab.Shared = True
        '
        'rbngrp_BRIDEVIK
        '
        Me.rbngrp_BRIDEVIK.Caption = "BRIDEVIK Utilities"
        Me.rbngrp_BRIDEVIK.Controls.Add(Me.rbnbtn_BRIDEVIK_Settings)
        Me.rbngrp_BRIDEVIK.Controls.Add(Me.rbnbtn_BRIDEVIK_ImportStatus)
        Me.rbngrp_BRIDEVIK.Controls.Add(Me.rbnbtn_BRIDEVIK_ExportStatus)
        Me.rbngrp_BRIDEVIK.Controls.Add(Me.rbnbtn_BRIDEVIK_ExportBCR)
        Me.rbngrp_BRIDEVIK.Controls.Add(Me.rbnbtn_BRIDEVIK_MLtoPNG)
        Me.rbngrp_BRIDEVIK.Controls.Add(Me.rbnbtn_BRIDEVIK_ImportBaselineEV)
        Me.rbngrp_BRIDEVIK.Controls.Add(Me.rbnbtn_BRIDEVIK_ExportCalendars)
        Me.rbngrp_BRIDEVIK.Id = "adxRibbonGroup_78a5fc2498ea42bba392e80aa2d0a0a7"
        Me.rbngrp_BRIDEVIK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbngrp_BRIDEVIK.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'rbnbtn_BRIDEVIK_Settings
        '
        Me.rbnbtn_BRIDEVIK_Settings.Caption = "BRIDEVIK Settings"
        Me.rbnbtn_BRIDEVIK_Settings.Id = "adxRibbonButton_ba338e5b4a3049b0b502262b5adbf49b"
        Me.rbnbtn_BRIDEVIK_Settings.ImageMso = "PageMenu"
        Me.rbnbtn_BRIDEVIK_Settings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_BRIDEVIK_Settings.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        Me.rbnbtn_BRIDEVIK_Settings.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'rbnbtn_BRIDEVIK_ImportStatus
        '
        Me.rbnbtn_BRIDEVIK_ImportStatus.Caption = "Import Status"
        Me.rbnbtn_BRIDEVIK_ImportStatus.Id = "adxRibbonButton_2ac765fab78b452a9499dc5a3f7b8a2b"
        Me.rbnbtn_BRIDEVIK_ImportStatus.ImageMso = "CopyToPersonalTaskList"
        Me.rbnbtn_BRIDEVIK_ImportStatus.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_BRIDEVIK_ImportStatus.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        Me.rbnbtn_BRIDEVIK_ImportStatus.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'rbnbtn_BRIDEVIK_ExportStatus
        '
        Me.rbnbtn_BRIDEVIK_ExportStatus.Caption = "Export Status"
        Me.rbnbtn_BRIDEVIK_ExportStatus.Id = "adxRibbonButton_a6298da4c5a6426d9e58665de48c7409"
        Me.rbnbtn_BRIDEVIK_ExportStatus.ImageMso = "ReturnToTaskList"
        Me.rbnbtn_BRIDEVIK_ExportStatus.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_BRIDEVIK_ExportStatus.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        Me.rbnbtn_BRIDEVIK_ExportStatus.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'rbnbtn_BRIDEVIK_ExportBCR
        '
        Me.rbnbtn_BRIDEVIK_ExportBCR.Caption = "Export BCR"
        Me.rbnbtn_BRIDEVIK_ExportBCR.Id = "adxRibbonButton_46a33351f8554cbaad1904e3b8ad744e"
        Me.rbnbtn_BRIDEVIK_ExportBCR.ImageMso = "ReadingViewTrackChanges"
        Me.rbnbtn_BRIDEVIK_ExportBCR.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_BRIDEVIK_ExportBCR.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        Me.rbnbtn_BRIDEVIK_ExportBCR.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'rbnbtn_BRIDEVIK_MLtoPNG
        '
        Me.rbnbtn_BRIDEVIK_MLtoPNG.Caption = "MilestonesPro to PNG"
        Me.rbnbtn_BRIDEVIK_MLtoPNG.Id = "adxRibbonButton_58d6377006b041d5aa577f0804fc7ad7"
        Me.rbnbtn_BRIDEVIK_MLtoPNG.ImageMso = "PictureSwapMenu"
        Me.rbnbtn_BRIDEVIK_MLtoPNG.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_BRIDEVIK_MLtoPNG.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        Me.rbnbtn_BRIDEVIK_MLtoPNG.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'rbnbtn_BRIDEVIK_ImportBaselineEV
        '
        Me.rbnbtn_BRIDEVIK_ImportBaselineEV.Caption = "Import Baseline EV Data"
        Me.rbnbtn_BRIDEVIK_ImportBaselineEV.Id = "adxRibbonButton_0028addfa8d441f3ad195dd980925202"
        Me.rbnbtn_BRIDEVIK_ImportBaselineEV.ImageMso = "PivotTableGrandTotalsOnForRowsOnly"
        Me.rbnbtn_BRIDEVIK_ImportBaselineEV.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_BRIDEVIK_ImportBaselineEV.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        Me.rbnbtn_BRIDEVIK_ImportBaselineEV.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'rbnbtn_BRIDEVIK_ExportCalendars
        '
        Me.rbnbtn_BRIDEVIK_ExportCalendars.Caption = "Export Calendars"
        Me.rbnbtn_BRIDEVIK_ExportCalendars.Id = "adxRibbonButton_92316677c48244fda5355d54630735ba"
        Me.rbnbtn_BRIDEVIK_ExportCalendars.ImageMso = "CopyToPersonalCalendar"
        Me.rbnbtn_BRIDEVIK_ExportCalendars.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_BRIDEVIK_ExportCalendars.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        Me.rbnbtn_BRIDEVIK_ExportCalendars.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'rbngrp_OtherUtils
        '
        Me.rbngrp_OtherUtils.Caption = "Other Utilities"
        Me.rbngrp_OtherUtils.Controls.Add(Me.rbnbtn_OPD_OthSettings)
        Me.rbngrp_OtherUtils.Controls.Add(Me.rbnbtn_OPD_InspSched)
        Me.rbngrp_OtherUtils.Controls.Add(Me.rbnbtn_OPD_NavTasks)
        Me.rbngrp_OtherUtils.Controls.Add(Me.rbnbtn_OPD_FindUID)
        Me.rbngrp_OtherUtils.Controls.Add(Me.rbnbtn_OPD_SetReleaseMilestones)
        Me.rbngrp_OtherUtils.Controls.Add(Me.rbnbtn_OPD_InitializeProject)
        Me.rbngrp_OtherUtils.Id = "adxRibbonGroup_dd37fcb1b6404877b9ee4415f4a970a0"
        Me.rbngrp_OtherUtils.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbngrp_OtherUtils.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'rbnbtn_OPD_OthSettings
        '
        Me.rbnbtn_OPD_OthSettings.Caption = "Other Utility Settings"
        Me.rbnbtn_OPD_OthSettings.Id = "adxRibbonButton_a94ddf7b81004156b6bb2f4715fa1a83"
        Me.rbnbtn_OPD_OthSettings.ImageMso = "DefinePrintStyles"
        Me.rbnbtn_OPD_OthSettings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_OPD_OthSettings.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        Me.rbnbtn_OPD_OthSettings.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'rbnbtn_OPD_InspSched
        '
        Me.rbnbtn_OPD_InspSched.Caption = "Inspect Schedule"
        Me.rbnbtn_OPD_InspSched.Controls.Add(Me.AdxRibbonMenu1)
        Me.rbnbtn_OPD_InspSched.Id = "adxRibbonSplitButton_83bc52443437429ab475f6622c24833c"
        Me.rbnbtn_OPD_InspSched.ImageMso = "FileWorkflowTasks"
        Me.rbnbtn_OPD_InspSched.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_OPD_InspSched.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        Me.rbnbtn_OPD_InspSched.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'AdxRibbonMenu1
        '
        Me.AdxRibbonMenu1.Caption = "Inspect Schedule Options"
        Me.AdxRibbonMenu1.Controls.Add(Me.rbnbtn_OPD_InspSched_BRIDEVIK)
        Me.AdxRibbonMenu1.Controls.Add(Me.rbnbtn_OPD_InspSched_DCMA)
        Me.AdxRibbonMenu1.Controls.Add(Me.rbnbtn_OPD_InspSched_DECM)
        Me.AdxRibbonMenu1.Controls.Add(Me.rbnbtn_OPD_InspSched_ALL)
        Me.AdxRibbonMenu1.Id = "adxRibbonMenu_6c5dd7536cc44e38a37176f860acd0ec"
        Me.AdxRibbonMenu1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonMenu1.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'rbnbtn_OPD_InspSched_BRIDEVIK
        '
        Me.rbnbtn_OPD_InspSched_BRIDEVIK.Caption = "BRIDEVIK"
        Me.rbnbtn_OPD_InspSched_BRIDEVIK.Id = "adxRibbonButton_ca01dc77a3ee45ed9199734a8e485b5e"
        Me.rbnbtn_OPD_InspSched_BRIDEVIK.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_OPD_InspSched_BRIDEVIK.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'rbnbtn_OPD_InspSched_DCMA
        '
        Me.rbnbtn_OPD_InspSched_DCMA.Caption = "DCMA 14-Point"
        Me.rbnbtn_OPD_InspSched_DCMA.Id = "adxRibbonButton_a55bb61f7f0c4ad38f36ac3584a1567b"
        Me.rbnbtn_OPD_InspSched_DCMA.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_OPD_InspSched_DCMA.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'rbnbtn_OPD_InspSched_DECM
        '
        Me.rbnbtn_OPD_InspSched_DECM.Caption = "DECM"
        Me.rbnbtn_OPD_InspSched_DECM.Id = "adxRibbonButton_8448b1f9c4c54a108e47a163ee720431"
        Me.rbnbtn_OPD_InspSched_DECM.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_OPD_InspSched_DECM.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'rbnbtn_OPD_InspSched_ALL
        '
        Me.rbnbtn_OPD_InspSched_ALL.Caption = "ALL"
        Me.rbnbtn_OPD_InspSched_ALL.Id = "adxRibbonButton_85d76445d29345bba783ed94d32f51dc"
        Me.rbnbtn_OPD_InspSched_ALL.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_OPD_InspSched_ALL.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'rbnbtn_OPD_NavTasks
        '
        Me.rbnbtn_OPD_NavTasks.Caption = "Navigate Tasks"
        Me.rbnbtn_OPD_NavTasks.Id = "adxRibbonButton_e3c863cd142f42a5bba4d053ec9e8b78"
        Me.rbnbtn_OPD_NavTasks.ImageMso = "ProjectManageDependenciesOnDeliverables"
        Me.rbnbtn_OPD_NavTasks.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_OPD_NavTasks.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        Me.rbnbtn_OPD_NavTasks.Size = AddinExpress.MSO.ADXRibbonXControlSize.adxRibbonXControlSizeLarge
        '
        'rbnbtn_OPD_FindUID
        '
        Me.rbnbtn_OPD_FindUID.Caption = "Find UID"
        Me.rbnbtn_OPD_FindUID.Id = "adxRibbonButton_7ee1776555ca410e9c98330798e029de"
        Me.rbnbtn_OPD_FindUID.ImageMso = "FindDialog"
        Me.rbnbtn_OPD_FindUID.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_OPD_FindUID.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'rbnbtn_OPD_SetReleaseMilestones
        '
        Me.rbnbtn_OPD_SetReleaseMilestones.Caption = "Set/Release Milestones"
        Me.rbnbtn_OPD_SetReleaseMilestones.Id = "adxRibbonButton_3aa49eca2198473f818666d42fde2957"
        Me.rbnbtn_OPD_SetReleaseMilestones.ImageMso = "OrganizationChartLayoutLeftHanging"
        Me.rbnbtn_OPD_SetReleaseMilestones.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_OPD_SetReleaseMilestones.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'rbnbtn_OPD_InitializeProject
        '
        Me.rbnbtn_OPD_InitializeProject.Caption = "Initialize Project"
        Me.rbnbtn_OPD_InitializeProject.Id = "adxRibbonButton_dc8369258e464bda80d2bde8b612c911"
        Me.rbnbtn_OPD_InitializeProject.ImageMso = "PivotExpandField"
        Me.rbnbtn_OPD_InitializeProject.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_OPD_InitializeProject.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroup1
        '
        Me.AdxRibbonGroup1.Caption = "Utilities Info"
        Me.AdxRibbonGroup1.Controls.Add(Me.rbnbtn_Help)
        Me.AdxRibbonGroup1.Controls.Add(Me.rbnbtn_About)
        Me.AdxRibbonGroup1.Controls.Add(Me.rbnbtn_Update)
        Me.AdxRibbonGroup1.Id = "adxRibbonGroup_3cfe9c3d6c6c485594f6d77d9c21e0d8"
        Me.AdxRibbonGroup1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup1.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'rbnbtn_Help
        '
        Me.rbnbtn_Help.Caption = "Help"
        Me.rbnbtn_Help.Id = "adxRibbonButton_bcd5a308bcff4e199d75b035add7ac1e"
        Me.rbnbtn_Help.ImageMso = "Help"
        Me.rbnbtn_Help.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_Help.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        Me.rbnbtn_Help.ScreenTip = "Launches the BRIDEVIK Wiki in your default browser."
        '
        'rbnbtn_About
        '
        Me.rbnbtn_About.Caption = "About"
        Me.rbnbtn_About.Id = "adxRibbonButton_665fc5f9844041c28eef63540b39ecb4"
        Me.rbnbtn_About.ImageMso = "Info"
        Me.rbnbtn_About.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_About.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'rbnbtn_Update
        '
        Me.rbnbtn_Update.Caption = "Check for Update"
        Me.rbnbtn_Update.Id = "adxRibbonButton_9f2cc855299a4f37a98005e2b5e81b95"
        Me.rbnbtn_Update.ImageMso = "ProductUpdates"
        Me.rbnbtn_Update.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.rbnbtn_Update.Ribbons = CType((AddinExpress.MSO.ADXRibbons.adxRbMsProject), AddinExpress.MSO.ADXRibbons)
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "About.ico")
        Me.ImageList1.Images.SetKeyName(1, "ExportCalendars.ico")
        Me.ImageList1.Images.SetKeyName(2, "ExportStatus.ico")
        Me.ImageList1.Images.SetKeyName(3, "ImportStatus.ico")
        Me.ImageList1.Images.SetKeyName(4, "DownloadUpdate.ico")
        Me.ImageList1.Images.SetKeyName(5, "Help.ico")
        Me.ImageList1.Images.SetKeyName(6, "NavigateTasks.ico")
        Me.ImageList1.Images.SetKeyName(7, "FindUID.ico")
        Me.ImageList1.Images.SetKeyName(8, "InspectSchedule.ico")
        Me.ImageList1.Images.SetKeyName(9, "SetRelMS.ico")
        Me.ImageList1.Images.SetKeyName(10, "Settings.ico")
        Me.ImageList1.Images.SetKeyName(11, "NewTask.ico")
        Me.ImageList1.Images.SetKeyName(12, "IniProj.ico")
        Me.ImageList1.Images.SetKeyName(13, "ImportBSLEV.ico")
        Me.ImageList1.Images.SetKeyName(14, "ExportBCR.ico")
        Me.ImageList1.Images.SetKeyName(15, "MilestonesProtoPNG.ico")
        Me.ImageList1.Images.SetKeyName(16, "DefinePrintStyles.ico")
        '
        'AdxCommandBar1
        '
        Me.AdxCommandBar1.CommandBarName = "OBTEREL BRIDEVIK"
        Me.AdxCommandBar1.CommandBarTag = "85e07188-42b1-440a-a6ee-cc9770be240f"
        Me.AdxCommandBar1.Controls.Add(Me.AdxCommandBarPopup6)
        Me.AdxCommandBar1.Controls.Add(Me.AdxCommandBarPopup5)
        Me.AdxCommandBar1.Controls.Add(Me.AdxCommandBarPopup7)
        Me.AdxCommandBar1.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaMSProject
        Me.AdxCommandBar1.UpdateCounter = 28
        '
        'AdxCommandBarPopup6
        '
        Me.AdxCommandBarPopup6.BeginGroup = True
        Me.AdxCommandBarPopup6.Caption = "BRIDEVIK"
        Me.AdxCommandBarPopup6.Controls.Add(Me.cmdbtn_BRIDEVIK_Settings)
        Me.AdxCommandBarPopup6.Controls.Add(Me.cmdbtn_BRIDEVIK_ImportStatus)
        Me.AdxCommandBarPopup6.Controls.Add(Me.cmdbtn_BRIDEVIK_ExportStatus)
        Me.AdxCommandBarPopup6.Controls.Add(Me.cmdbtn_BRIDEVIK_ExportBCR)
        Me.AdxCommandBarPopup6.Controls.Add(Me.cmdbtn_BRIDEVIK_MLtoPNG)
        Me.AdxCommandBarPopup6.Controls.Add(Me.cmdbtn_BRIDEVIK_ImportBaselineEV)
        Me.AdxCommandBarPopup6.Controls.Add(Me.cmdbtn_BRIDEVIK_ExportCalendars)
        Me.AdxCommandBarPopup6.ControlTag = "9e4085fe-e2d6-4a27-9613-45851dee54a6"
        Me.AdxCommandBarPopup6.UpdateCounter = 2
        '
        'cmdbtn_BRIDEVIK_Settings
        '
        Me.cmdbtn_BRIDEVIK_Settings.Caption = "Settings"
        Me.cmdbtn_BRIDEVIK_Settings.ControlTag = "02b1bb3a-3cb8-4b0a-8b49-5b71e0a1c9d0"
        Me.cmdbtn_BRIDEVIK_Settings.Image = 10
        Me.cmdbtn_BRIDEVIK_Settings.ImageList = Me.ImageList1
        Me.cmdbtn_BRIDEVIK_Settings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_BRIDEVIK_Settings.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_BRIDEVIK_Settings.UpdateCounter = 6
        '
        'cmdbtn_BRIDEVIK_ImportStatus
        '
        Me.cmdbtn_BRIDEVIK_ImportStatus.Caption = "Import Status"
        Me.cmdbtn_BRIDEVIK_ImportStatus.ControlTag = "9d36ea1d-19fc-4838-a0be-4bba2f859b3c"
        Me.cmdbtn_BRIDEVIK_ImportStatus.Image = 3
        Me.cmdbtn_BRIDEVIK_ImportStatus.ImageList = Me.ImageList1
        Me.cmdbtn_BRIDEVIK_ImportStatus.ImageTransparentColor = System.Drawing.Color.White
        Me.cmdbtn_BRIDEVIK_ImportStatus.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_BRIDEVIK_ImportStatus.UpdateCounter = 25
        '
        'cmdbtn_BRIDEVIK_ExportStatus
        '
        Me.cmdbtn_BRIDEVIK_ExportStatus.Caption = "Export Status"
        Me.cmdbtn_BRIDEVIK_ExportStatus.ControlTag = "7e919335-99ad-4561-b25e-011f4d55ff58"
        Me.cmdbtn_BRIDEVIK_ExportStatus.Image = 2
        Me.cmdbtn_BRIDEVIK_ExportStatus.ImageList = Me.ImageList1
        Me.cmdbtn_BRIDEVIK_ExportStatus.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_BRIDEVIK_ExportStatus.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_BRIDEVIK_ExportStatus.UpdateCounter = 11
        '
        'cmdbtn_BRIDEVIK_ExportBCR
        '
        Me.cmdbtn_BRIDEVIK_ExportBCR.Caption = "Export BCR"
        Me.cmdbtn_BRIDEVIK_ExportBCR.ControlTag = "8c6cf500-94e1-48eb-a7e0-8edb1fe05dac"
        Me.cmdbtn_BRIDEVIK_ExportBCR.Image = 14
        Me.cmdbtn_BRIDEVIK_ExportBCR.ImageList = Me.ImageList1
        Me.cmdbtn_BRIDEVIK_ExportBCR.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_BRIDEVIK_ExportBCR.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_BRIDEVIK_ExportBCR.UpdateCounter = 6
        '
        'cmdbtn_BRIDEVIK_MLtoPNG
        '
        Me.cmdbtn_BRIDEVIK_MLtoPNG.Caption = "MilestonesPro to PNG"
        Me.cmdbtn_BRIDEVIK_MLtoPNG.ControlTag = "eb3f46d9-d639-4b48-879e-a88630509688"
        Me.cmdbtn_BRIDEVIK_MLtoPNG.Image = 15
        Me.cmdbtn_BRIDEVIK_MLtoPNG.ImageList = Me.ImageList1
        Me.cmdbtn_BRIDEVIK_MLtoPNG.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_BRIDEVIK_MLtoPNG.UpdateCounter = 5
        '
        'cmdbtn_BRIDEVIK_ImportBaselineEV
        '
        Me.cmdbtn_BRIDEVIK_ImportBaselineEV.Caption = "Import Baseline EV Data"
        Me.cmdbtn_BRIDEVIK_ImportBaselineEV.ControlTag = "f39b8398-a78b-495a-81e8-f5dc0417743f"
        Me.cmdbtn_BRIDEVIK_ImportBaselineEV.Image = 13
        Me.cmdbtn_BRIDEVIK_ImportBaselineEV.ImageList = Me.ImageList1
        Me.cmdbtn_BRIDEVIK_ImportBaselineEV.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_BRIDEVIK_ImportBaselineEV.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_BRIDEVIK_ImportBaselineEV.UpdateCounter = 16
        '
        'cmdbtn_BRIDEVIK_ExportCalendars
        '
        Me.cmdbtn_BRIDEVIK_ExportCalendars.Caption = "Export Calendars"
        Me.cmdbtn_BRIDEVIK_ExportCalendars.ControlTag = "f2586e4f-8263-41b3-accd-fbdce6aa0d20"
        Me.cmdbtn_BRIDEVIK_ExportCalendars.Image = 1
        Me.cmdbtn_BRIDEVIK_ExportCalendars.ImageList = Me.ImageList1
        Me.cmdbtn_BRIDEVIK_ExportCalendars.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_BRIDEVIK_ExportCalendars.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_BRIDEVIK_ExportCalendars.UpdateCounter = 14
        '
        'AdxCommandBarPopup5
        '
        Me.AdxCommandBarPopup5.BeginGroup = True
        Me.AdxCommandBarPopup5.Caption = "Other Utilities"
        Me.AdxCommandBarPopup5.Controls.Add(Me.cmdbtn_OPD_OthSettings)
        Me.AdxCommandBarPopup5.Controls.Add(Me.cmdbtn_OPD_InspSched)
        Me.AdxCommandBarPopup5.Controls.Add(Me.cmdbtn_OPD_NavTasks)
        Me.AdxCommandBarPopup5.Controls.Add(Me.cmdbtn_OPD_FindUID)
        Me.AdxCommandBarPopup5.Controls.Add(Me.cmdbtn_OPD_SetReleaseMilestones)
        Me.AdxCommandBarPopup5.Controls.Add(Me.cmdbtn_OPD_InitializeSchedule)
        Me.AdxCommandBarPopup5.ControlTag = "315138b0-68f4-46f0-a885-a4fe7ec0047d"
        Me.AdxCommandBarPopup5.UpdateCounter = 4
        '
        'cmdbtn_OPD_OthSettings
        '
        Me.cmdbtn_OPD_OthSettings.Caption = "Other Utility Settings"
        Me.cmdbtn_OPD_OthSettings.ControlTag = "dc4f0caf-36b7-46c5-8a08-05a7f7f154f9"
        Me.cmdbtn_OPD_OthSettings.Image = 16
        Me.cmdbtn_OPD_OthSettings.ImageList = Me.ImageList1
        Me.cmdbtn_OPD_OthSettings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_OPD_OthSettings.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_OPD_OthSettings.UpdateCounter = 5
        '
        'cmdbtn_OPD_InspSched
        '
        Me.cmdbtn_OPD_InspSched.Caption = "Inspect Schedule"
        Me.cmdbtn_OPD_InspSched.ControlTag = "54650318-638c-4c28-95cf-53a3299a72e9"
        Me.cmdbtn_OPD_InspSched.Image = 8
        Me.cmdbtn_OPD_InspSched.ImageList = Me.ImageList1
        Me.cmdbtn_OPD_InspSched.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_OPD_InspSched.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_OPD_InspSched.UpdateCounter = 14
        '
        'cmdbtn_OPD_NavTasks
        '
        Me.cmdbtn_OPD_NavTasks.Caption = "Navigate Tasks"
        Me.cmdbtn_OPD_NavTasks.ControlTag = "8a2f3f44-755a-430b-9655-484e6ff7f9be"
        Me.cmdbtn_OPD_NavTasks.Image = 6
        Me.cmdbtn_OPD_NavTasks.ImageList = Me.ImageList1
        Me.cmdbtn_OPD_NavTasks.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_OPD_NavTasks.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_OPD_NavTasks.UpdateCounter = 7
        '
        'cmdbtn_OPD_FindUID
        '
        Me.cmdbtn_OPD_FindUID.Caption = "Find UID"
        Me.cmdbtn_OPD_FindUID.ControlTag = "c03173da-68b6-4774-b4b3-37b5bc9ecfc9"
        Me.cmdbtn_OPD_FindUID.Image = 7
        Me.cmdbtn_OPD_FindUID.ImageList = Me.ImageList1
        Me.cmdbtn_OPD_FindUID.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_OPD_FindUID.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_OPD_FindUID.UpdateCounter = 6
        '
        'cmdbtn_OPD_SetReleaseMilestones
        '
        Me.cmdbtn_OPD_SetReleaseMilestones.Caption = "Set/Release Milestones"
        Me.cmdbtn_OPD_SetReleaseMilestones.ControlTag = "6f21ec7c-5cb5-4b6a-ba90-16c25d9a3fe0"
        Me.cmdbtn_OPD_SetReleaseMilestones.Image = 9
        Me.cmdbtn_OPD_SetReleaseMilestones.ImageList = Me.ImageList1
        Me.cmdbtn_OPD_SetReleaseMilestones.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_OPD_SetReleaseMilestones.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_OPD_SetReleaseMilestones.UpdateCounter = 7
        '
        'cmdbtn_OPD_InitializeSchedule
        '
        Me.cmdbtn_OPD_InitializeSchedule.Caption = "Initialize Schedule"
        Me.cmdbtn_OPD_InitializeSchedule.ControlTag = "a2f24676-8246-4e8b-ac3f-c82a03fee1e0"
        Me.cmdbtn_OPD_InitializeSchedule.Image = 12
        Me.cmdbtn_OPD_InitializeSchedule.ImageList = Me.ImageList1
        Me.cmdbtn_OPD_InitializeSchedule.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_OPD_InitializeSchedule.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_OPD_InitializeSchedule.UpdateCounter = 6
        '
        'AdxCommandBarPopup7
        '
        Me.AdxCommandBarPopup7.Caption = "Info"
        Me.AdxCommandBarPopup7.Controls.Add(Me.cmdbtn_Help)
        Me.AdxCommandBarPopup7.Controls.Add(Me.cmdbtn_About)
        Me.AdxCommandBarPopup7.Controls.Add(Me.cmdbtn_Update)
        Me.AdxCommandBarPopup7.ControlTag = "58b33366-ad4a-4a5d-980d-9945852833ef"
        Me.AdxCommandBarPopup7.UpdateCounter = 1
        '
        'cmdbtn_Help
        '
        Me.cmdbtn_Help.Caption = "Help"
        Me.cmdbtn_Help.ControlTag = "86e30f38-2c20-4be4-ba94-d57cc18bdfff"
        Me.cmdbtn_Help.Image = 5
        Me.cmdbtn_Help.ImageList = Me.ImageList1
        Me.cmdbtn_Help.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_Help.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_Help.TooltipText = "Launches the BRIDEVIK Wiki in your default browser."
        Me.cmdbtn_Help.UpdateCounter = 26
        '
        'cmdbtn_About
        '
        Me.cmdbtn_About.Caption = "About"
        Me.cmdbtn_About.ControlTag = "6f97e9ae-3c1f-42fd-8665-0f7dd79d99aa"
        Me.cmdbtn_About.Image = 0
        Me.cmdbtn_About.ImageList = Me.ImageList1
        Me.cmdbtn_About.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_About.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_About.UpdateCounter = 5
        '
        'cmdbtn_Update
        '
        Me.cmdbtn_Update.Caption = "Check for Update"
        Me.cmdbtn_Update.ControlTag = "38326d30-ffe3-413a-a095-dd1548d91650"
        Me.cmdbtn_Update.Image = 4
        Me.cmdbtn_Update.ImageList = Me.ImageList1
        Me.cmdbtn_Update.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.cmdbtn_Update.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.cmdbtn_Update.UpdateCounter = 6
        '
        'adxProjectEvents
        '
        '
        'AdxShortcut_Ctrl_Shift_F
        '
        Me.AdxShortcut_Ctrl_Shift_F.ShortcutText = "Ctrl+Shift+F"
        Me.AdxShortcut_Ctrl_Shift_F.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaMSProject
        '
        'AdxCommandBarPopup1
        '
        Me.AdxCommandBarPopup1.BeforeID = 30010
        Me.AdxCommandBarPopup1.Caption = "&BRIDEVIK"
        Me.AdxCommandBarPopup1.Controls.Add(Me.btn_BRIDEVIK_Settings)
        Me.AdxCommandBarPopup1.Controls.Add(Me.btn_BRIDEVIK_ImportStatus)
        Me.AdxCommandBarPopup1.Controls.Add(Me.btn_BRIDEVIK_ExportStatus)
        Me.AdxCommandBarPopup1.Controls.Add(Me.btn_BRIDEVIK_ExportBCR)
        Me.AdxCommandBarPopup1.Controls.Add(Me.btn_BRIDEVIK_MLtoPNG)
        Me.AdxCommandBarPopup1.Controls.Add(Me.btn_BRIDEVIK_ImportBaselineEV)
        Me.AdxCommandBarPopup1.Controls.Add(Me.btn_BRIDEVIK_ExportCalendars)
        Me.AdxCommandBarPopup1.Controls.Add(Me.AdxCommandBarPopup3)
        Me.AdxCommandBarPopup1.Controls.Add(Me.AdxCommandBarPopup2)
        Me.AdxCommandBarPopup1.ControlTag = "64a6c571-59c7-452b-9f11-e300fa041fbd"
        Me.AdxCommandBarPopup1.Temporary = True
        Me.AdxCommandBarPopup1.UpdateCounter = 7
        '
        'btn_BRIDEVIK_Settings
        '
        Me.btn_BRIDEVIK_Settings.Caption = "Settings"
        Me.btn_BRIDEVIK_Settings.ControlTag = "eb6502a7-747c-4975-83e4-64041bc9c254"
        Me.btn_BRIDEVIK_Settings.Image = 10
        Me.btn_BRIDEVIK_Settings.ImageList = Me.ImageList1
        Me.btn_BRIDEVIK_Settings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_BRIDEVIK_Settings.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_BRIDEVIK_Settings.Temporary = True
        Me.btn_BRIDEVIK_Settings.UpdateCounter = 14
        '
        'btn_BRIDEVIK_ImportStatus
        '
        Me.btn_BRIDEVIK_ImportStatus.Caption = "Import Status"
        Me.btn_BRIDEVIK_ImportStatus.ControlTag = "957c0f10-6cc9-4b8a-9808-ba02fa6356ee"
        Me.btn_BRIDEVIK_ImportStatus.Image = 3
        Me.btn_BRIDEVIK_ImportStatus.ImageList = Me.ImageList1
        Me.btn_BRIDEVIK_ImportStatus.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_BRIDEVIK_ImportStatus.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_BRIDEVIK_ImportStatus.Temporary = True
        Me.btn_BRIDEVIK_ImportStatus.UpdateCounter = 19
        '
        'btn_BRIDEVIK_ExportStatus
        '
        Me.btn_BRIDEVIK_ExportStatus.Caption = "Export Status"
        Me.btn_BRIDEVIK_ExportStatus.ControlTag = "4ad8bdbc-315d-4989-a3d3-440a4c6ca056"
        Me.btn_BRIDEVIK_ExportStatus.Image = 2
        Me.btn_BRIDEVIK_ExportStatus.ImageList = Me.ImageList1
        Me.btn_BRIDEVIK_ExportStatus.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_BRIDEVIK_ExportStatus.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_BRIDEVIK_ExportStatus.Temporary = True
        Me.btn_BRIDEVIK_ExportStatus.UpdateCounter = 12
        '
        'btn_BRIDEVIK_ExportBCR
        '
        Me.btn_BRIDEVIK_ExportBCR.Caption = "Export BCR"
        Me.btn_BRIDEVIK_ExportBCR.ControlTag = "7249273f-0e9d-4bf9-8fed-cc2bacdf982d"
        Me.btn_BRIDEVIK_ExportBCR.Image = 14
        Me.btn_BRIDEVIK_ExportBCR.ImageList = Me.ImageList1
        Me.btn_BRIDEVIK_ExportBCR.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_BRIDEVIK_ExportBCR.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_BRIDEVIK_ExportBCR.Temporary = True
        Me.btn_BRIDEVIK_ExportBCR.UpdateCounter = 5
        '
        'btn_BRIDEVIK_MLtoPNG
        '
        Me.btn_BRIDEVIK_MLtoPNG.Caption = "MilestonesPro to PNG"
        Me.btn_BRIDEVIK_MLtoPNG.ControlTag = "c046d9d2-bdb4-4ec1-8cac-1c3673aa9121"
        Me.btn_BRIDEVIK_MLtoPNG.Image = 15
        Me.btn_BRIDEVIK_MLtoPNG.ImageList = Me.ImageList1
        Me.btn_BRIDEVIK_MLtoPNG.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_BRIDEVIK_MLtoPNG.Temporary = True
        Me.btn_BRIDEVIK_MLtoPNG.UpdateCounter = 4
        '
        'btn_BRIDEVIK_ImportBaselineEV
        '
        Me.btn_BRIDEVIK_ImportBaselineEV.Caption = "Import Baseline EV Data"
        Me.btn_BRIDEVIK_ImportBaselineEV.ControlTag = "2c9901b6-c351-46bb-9d5c-d4a51f76d3a0"
        Me.btn_BRIDEVIK_ImportBaselineEV.Image = 13
        Me.btn_BRIDEVIK_ImportBaselineEV.ImageList = Me.ImageList1
        Me.btn_BRIDEVIK_ImportBaselineEV.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_BRIDEVIK_ImportBaselineEV.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_BRIDEVIK_ImportBaselineEV.Temporary = True
        Me.btn_BRIDEVIK_ImportBaselineEV.UpdateCounter = 14
        '
        'btn_BRIDEVIK_ExportCalendars
        '
        Me.btn_BRIDEVIK_ExportCalendars.Caption = "Export Calendars"
        Me.btn_BRIDEVIK_ExportCalendars.ControlTag = "b3e30c57-29b8-47bf-8340-5417daa312ec"
        Me.btn_BRIDEVIK_ExportCalendars.Image = 1
        Me.btn_BRIDEVIK_ExportCalendars.ImageList = Me.ImageList1
        Me.btn_BRIDEVIK_ExportCalendars.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_BRIDEVIK_ExportCalendars.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_BRIDEVIK_ExportCalendars.Temporary = True
        Me.btn_BRIDEVIK_ExportCalendars.UpdateCounter = 16
        '
        'AdxCommandBarPopup3
        '
        Me.AdxCommandBarPopup3.Caption = "Other Utilites"
        Me.AdxCommandBarPopup3.Controls.Add(Me.btn_OPD_OthSettings)
        Me.AdxCommandBarPopup3.Controls.Add(Me.btn_OPD_InspSched)
        Me.AdxCommandBarPopup3.Controls.Add(Me.btn_OPD_NavTasks)
        Me.AdxCommandBarPopup3.Controls.Add(Me.btn_OPD_FindUID)
        Me.AdxCommandBarPopup3.Controls.Add(Me.btn_OPD_InitializeSchedule)
        Me.AdxCommandBarPopup3.Controls.Add(Me.btn_OPD_SetReleaseMilestones)
        Me.AdxCommandBarPopup3.ControlTag = "7e71b9d9-9813-41e3-a13c-f55e79f3fbf3"
        Me.AdxCommandBarPopup3.Temporary = True
        Me.AdxCommandBarPopup3.UpdateCounter = 9
        '
        'btn_OPD_OthSettings
        '
        Me.btn_OPD_OthSettings.Caption = "Other Utility Settings"
        Me.btn_OPD_OthSettings.ControlTag = "6f63f1ea-1e3f-4c44-8c80-278c3f4de256"
        Me.btn_OPD_OthSettings.Image = 16
        Me.btn_OPD_OthSettings.ImageList = Me.ImageList1
        Me.btn_OPD_OthSettings.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_OPD_OthSettings.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_OPD_OthSettings.Temporary = True
        Me.btn_OPD_OthSettings.UpdateCounter = 5
        '
        'btn_OPD_InspSched
        '
        Me.btn_OPD_InspSched.Caption = "Inspect Schedule"
        Me.btn_OPD_InspSched.ControlTag = "254c6199-616d-4b67-bfe1-5e01d2c6d829"
        Me.btn_OPD_InspSched.Image = 8
        Me.btn_OPD_InspSched.ImageList = Me.ImageList1
        Me.btn_OPD_InspSched.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_OPD_InspSched.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_OPD_InspSched.Temporary = True
        Me.btn_OPD_InspSched.UpdateCounter = 16
        '
        'btn_OPD_NavTasks
        '
        Me.btn_OPD_NavTasks.Caption = "Navigate Tasks"
        Me.btn_OPD_NavTasks.ControlTag = "7b6e5f8b-5751-4998-a8fe-d43aea3f1ede"
        Me.btn_OPD_NavTasks.Image = 6
        Me.btn_OPD_NavTasks.ImageList = Me.ImageList1
        Me.btn_OPD_NavTasks.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_OPD_NavTasks.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_OPD_NavTasks.Temporary = True
        Me.btn_OPD_NavTasks.UpdateCounter = 10
        '
        'btn_OPD_FindUID
        '
        Me.btn_OPD_FindUID.Caption = "Find UID"
        Me.btn_OPD_FindUID.ControlTag = "71c6e759-b9d3-48af-8f86-4303c067a395"
        Me.btn_OPD_FindUID.Image = 7
        Me.btn_OPD_FindUID.ImageList = Me.ImageList1
        Me.btn_OPD_FindUID.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_OPD_FindUID.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_OPD_FindUID.Temporary = True
        Me.btn_OPD_FindUID.UpdateCounter = 8
        '
        'btn_OPD_InitializeSchedule
        '
        Me.btn_OPD_InitializeSchedule.Caption = "Initialize Project"
        Me.btn_OPD_InitializeSchedule.ControlTag = "89c16964-c908-4906-a4bd-6a434a7e1333"
        Me.btn_OPD_InitializeSchedule.Image = 12
        Me.btn_OPD_InitializeSchedule.ImageList = Me.ImageList1
        Me.btn_OPD_InitializeSchedule.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_OPD_InitializeSchedule.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_OPD_InitializeSchedule.Temporary = True
        Me.btn_OPD_InitializeSchedule.UpdateCounter = 8
        '
        'btn_OPD_SetReleaseMilestones
        '
        Me.btn_OPD_SetReleaseMilestones.Caption = "Set/Release Milestones"
        Me.btn_OPD_SetReleaseMilestones.ControlTag = "caa8cfd9-b980-43b9-bf8f-80bb9c971b77"
        Me.btn_OPD_SetReleaseMilestones.Image = 9
        Me.btn_OPD_SetReleaseMilestones.ImageList = Me.ImageList1
        Me.btn_OPD_SetReleaseMilestones.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_OPD_SetReleaseMilestones.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_OPD_SetReleaseMilestones.Temporary = True
        Me.btn_OPD_SetReleaseMilestones.UpdateCounter = 8
        '
        'AdxCommandBarPopup2
        '
        Me.AdxCommandBarPopup2.Caption = "Info"
        Me.AdxCommandBarPopup2.Controls.Add(Me.btn_Help)
        Me.AdxCommandBarPopup2.Controls.Add(Me.btn_About)
        Me.AdxCommandBarPopup2.Controls.Add(Me.btn_Update)
        Me.AdxCommandBarPopup2.ControlTag = "63133b5c-16b9-4a4b-bba9-df454bd4a07d"
        Me.AdxCommandBarPopup2.Temporary = True
        Me.AdxCommandBarPopup2.UpdateCounter = 1
        '
        'btn_Help
        '
        Me.btn_Help.Caption = "Help"
        Me.btn_Help.ControlTag = "6ecb57df-dcf5-48ea-bf0b-cafa6bcd0f7a"
        Me.btn_Help.Image = 5
        Me.btn_Help.ImageList = Me.ImageList1
        Me.btn_Help.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_Help.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_Help.Temporary = True
        Me.btn_Help.TooltipText = "Launches the BRIDEVIK Wiki in your default browser."
        Me.btn_Help.UpdateCounter = 11
        '
        'btn_About
        '
        Me.btn_About.Caption = "About"
        Me.btn_About.ControlTag = "556b0c4a-feb6-402d-b922-bbbd1701230a"
        Me.btn_About.Image = 0
        Me.btn_About.ImageList = Me.ImageList1
        Me.btn_About.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_About.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_About.Temporary = True
        Me.btn_About.UpdateCounter = 5
        '
        'btn_Update
        '
        Me.btn_Update.Caption = "Check for Update"
        Me.btn_Update.ControlTag = "db03d971-341e-44cb-bdd7-6a9c5a9520b0"
        Me.btn_Update.Image = 4
        Me.btn_Update.ImageList = Me.ImageList1
        Me.btn_Update.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.btn_Update.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.btn_Update.Temporary = True
        Me.btn_Update.UpdateCounter = 9
        '
        'AdxMainMenu
        '
        Me.AdxMainMenu.CommandBarName = "Menu Bar"
        Me.AdxMainMenu.CommandBarTag = "48995621-46c6-44a0-8ecf-fb35acb738ca"
        Me.AdxMainMenu.Controls.Add(Me.AdxCommandBarPopup1)
        Me.AdxMainMenu.SupportedApp = AddinExpress.MSO.ADXOfficeHostApp.ohaMSProject
        Me.AdxMainMenu.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaMSProject
        Me.AdxMainMenu.Temporary = True
        Me.AdxMainMenu.UpdateCounter = 11
        '
        'AddinModule
        '
        Me.AddinName = "BRIDEVIK Utilities"
        Me.HandleShortcuts = True
        Me.Namespace = "OBTEREL"
        Me.RegisterForAllUsers = True
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaMSProject

    End Sub
    'NOTE: The following procedure is required by the ADX Add-in Designer
    'It can be modified using the ADX Add-in Designer.
    'Do not modify it using the code editor.
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        ' Creates the container lazily so the designer always receives a usable one, even when
        ' called before InitializeComponent.
        If components Is Nothing Then _
            components = New System.ComponentModel.Container
        ' Returns the same container on every call, so components added through it share one
        ' lifetime.
        Return components
    End Function

    ''' <summary>
    ''' Runs when the assembly is registered for COM and delegates all host registration to Add-in
    ''' Express. The RegisterForAllUsers setting from InitializeComponent decides the scope.
    ''' </summary>
    <ComRegisterFunctionAttribute()> _
    Public Shared Sub AddinRegister(ByVal t As System.Type)
        ' ADXRegister receives the type COM passes in, which is this AddinModule class.
        ADXAddinModule.ADXRegister(t)
    End Sub

    ''' <summary>
    ''' Counterpart of AddinRegister, run when the assembly is unregistered for COM.
    ''' </summary>
    <ComUnregisterFunctionAttribute()> _
    Public Shared Sub AddinUnregister(ByVal t As System.Type)
        ' Removes whatever ADXRegister wrote for this type.
        ADXAddinModule.ADXUnregister(t)
    End Sub

    ''' <summary>
    ''' Override that only defers to the base class's control removal.
    ''' </summary>
    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub
#End Region

#Region "Code"

    ''' <summary>
    ''' Shadows the base class's shared property so callers get an AddinModule directly and can
    ''' reach members such as bUIDOpen, MSProjectApp or GetProfileTag without casting.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinModule
        Get
            ' The base class's current instance is cast to this type; the cast holds because this
            ' class is the add-in module.
            Return CType(ADXAddinModule.CurrentInstance, AddinModule)
        End Get
    End Property

    ''' <summary>
    ''' Early-bound view of HostApplication, used by InitializeProject for calls with named
    ''' arguments. Elsewhere the class calls HostApplication late-bound.
    ''' </summary>
    Public ReadOnly Property MSProjectApp() As Microsoft.Office.Interop.MSProject._MSProject
        Get
            ' CType gives a typed reference without creating a new host object.
            Return CType(Me.HostApplication, Microsoft.Office.Interop.MSProject._MSProject)
        End Get
    End Property

#Region "Subroutine Code"
    ''' <summary>
    ''' Writes one CSV row per non-working day of every base calendar to the project's folder as
    ''' "&lt;name without extension&gt;-MSPCalendars.csv", deleting any old file first. Days run
    ''' from ProjectStart to ProjectFinish plus 365: a project finishing 30 days after it starts
    ''' gives iLastDay 395, so 396 days are checked per calendar. Each date is turned into
    ''' mm/dd/yyyy text by DateFormat and back into calDate before Period(calDate).Working is
    ''' tested. Names get doubled quotes, so Cal "A" becomes "Cal ""A""". A COMException means no
    ''' usable schedule; other errors report Err.Erl from the numbered statements.
    ''' </summary>
    Private Sub RunExportCalendars()
10:     Dim mycal As MSProject.Calendar
20:     Dim mycals As MSProject.Calendars
30:     Dim csvWriter As System.IO.StreamWriter
40:     Dim iLastDay As Integer
50:     Dim counter As Integer
60:     Dim varStartDate As Date
70:     Dim varEndDate As Date
80:     Dim calDate As Date
90:     Dim strOutfileName As String
100:    Dim varActWin As String
110:    Dim strCalName As String
120:    Dim doubleQuote As String
130:    Try
140:        varActWin = CStr(Me.HostApplication.activewindow.caption)
150:        doubleQuote = Chr(34)
160:        Me.HostApplication.StatusBar = "Creating .csv file"
170:        strOutfileName = Me.HostApplication.ActiveProject.path & "\" & System.IO.Path.GetFileNameWithoutExtension(Me.HostApplication.ActiveProject.Name) & "-MSPCalendars.csv"
180:        If System.IO.File.Exists(strOutfileName) Then Kill(strOutfileName)
190:        csvWriter = New System.IO.StreamWriter(strOutfileName, True)
200:        Me.HostApplication.statusbar = "Gathering necessary date information"
210:        varStartDate = Me.HostApplication.ActiveProject.ProjectStart
220:        varEndDate = Me.HostApplication.ActiveProject.ProjectFinish
230:        iLastDay = CInt(DateDiff("d", varStartDate, varEndDate) + 365)
240:        mycals = Me.HostApplication.ActiveProject.BaseCalendars
250:        For Each mycal In mycals
260:            strCalName = Replace(mycal.Name, doubleQuote, doubleQuote & doubleQuote)
270:            For counter = 0 To iLastDay
280:                Me.HostApplication.StatusBar = (mycal.Name + " - Day " + CStr(counter) + " of " + CStr(iLastDay))
290:                calDate = Me.HostApplication.DateFormat(DateAdd("d", CDbl(counter), varStartDate), MSProject.PjDateFormat.pjDate_mm_dd_yyyy)
300:                If Not mycal.Period(calDate).Working Then
310:                    csvWriter.WriteLine(doubleQuote & Format(calDate, "yyyy-MM-dd") & doubleQuote & "," & doubleQuote & strCalName & doubleQuote)
320:                End If
330:            Next counter
340:        Next mycal
350:        csvWriter.Close()
360:        Me.HostApplication.StatusBar = ""
370:        MsgBox("Export Complete", MsgBoxStyle.Information, "Export Calendar for BRIDEVIK")
380:    Catch ex As System.Runtime.InteropServices.COMException
385:        If Not csvWriter Is Nothing Then csvWriter.Close()
390:        MsgBox("You must have a valid schedule open to use the utilities.", MsgBoxStyle.Critical, "BRIDEVIK Utilities - Export Calendars")
400:        Exit Sub
410:    Catch ex As Exception
415:        If Not csvWriter Is Nothing Then csvWriter.Close()
420:        MsgBox("The ExportCalendars routine encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf & _
                "Module: AddinModule.vb" & vbCrLf & _
                "Procedure: RunExportCalendars" & vbCrLf & _
                "Line Number: " & Err.Erl & vbCrLf & _
                "Error Number: " & Err.Number & vbCrLf & _
                "Description: " & Err.Description, MsgBoxStyle.Critical, "Export Calendars Utility")
430:    End Try
    End Sub

    ''' <summary>
    ''' Resets the view of the active project: every task shown, in ID order, fully expanded, with
    ''' the first row selected.
    ''' </summary>
    Public Sub InitializeProject()
        ' Each step is independent; a failing step is skipped silently and the rest still run, and
        ' the caller never sees an error.
        On Error Resume Next
        ' Applied first so no filter hides tasks from the sort and the outline expansion that
        ' follow.
        Me.MSProjectApp.FilterApply(Name:="All Tasks")
        ' Renumber:=False sorts the rows by ID without changing any task's ID number.
        Me.MSProjectApp.Sort(Key1:="ID", Renumber:=False)
        ' Expands every summary task so collapsed subtasks become visible rows.
        Me.MSProjectApp.OutlineShowAllTasks()
        ' RowRelative:=False makes Row 1 the absolute first row, regardless of the current
        ' selection.
        Me.MSProjectApp.SelectRow(Row:=1, RowRelative:=False)
        ' Restores normal error propagation, so code after this call does not inherit Resume Next.
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Returns the settings profile name of the active project. An old "BRIDEVIK:name" tag in Keywords
    ''' is moved into the BRIDEVIK_Profile custom property. With no profile set, "Options" is returned.
    ''' </summary>
    Public Function GetProfileTag() As String
        Dim str As String
        Try
            ' Reads the built-in Keywords property; with no active project this throws the
            ' NullReferenceException caught below.
            str = CStr(Me.HostApplication.ActiveProject.BuiltinDocumentProperties.Item("Keywords").value)
            ' Old-style profile: Keywords "BRIDEVIK:Alpha" stores "Alpha" in BRIDEVIK_Profile and removes
            ' "BRIDEVIK:Alpha" from Keywords, which leaves "". The migration runs once, because
            ' Keywords no longer contains "BRIDEVIK:" afterwards.
            If str <> "" And InStr(str, "BRIDEVIK:") > 0 Then  ' We are using an older profile type, so we fix it here.
                str = Replace(str, "BRIDEVIK:", "")
                SetCustomDocumentProperty("BRIDEVIK_Profile", str, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString)
                Me.HostApplication.ActiveProject.BuiltinDocumentProperties.Item("Keywords").value = Replace(CStr(Me.HostApplication.ActiveProject.BuiltinDocumentProperties.Item("Keywords").value), "BRIDEVIK:" & str, "")
                Return str
            Else
                ' New-style profiles live only in the BRIDEVIK_Profile custom property, read
                ' through GetCustomDocumentProperty.
                str = CStr(GetCustomDocumentProperty("BRIDEVIK_Profile"))
                ' A missing property comes back from GetCustomDocumentProperty as "". So both a
                ' missing and an empty BRIDEVIK_Profile give the default "Options".
                If str = "" Then
                    Return "Options"
                Else
                    Return str
                End If
            End If
        Catch na As System.NullReferenceException
            ' Only a NullReferenceException is handled; after the message, callers still receive
            ' "Options", so they continue with the default profile.
            MsgBox("GetProfileTag function failed to retrieve settings profile because there is no active project. Please contact OBTEREL for assistance.", MsgBoxStyle.Critical, "BRIDEVIK Utilities")
            Return "Options"
        End Try
    End Function

    ''' <summary>
    ''' Creates or updates a custom document property on the active project. docType matters only
    ''' when the property is new; an existing property keeps its type and just receives varValue.
    ''' Other exception types than the two caught propagate to the caller.
    ''' </summary>
    Public Sub SetCustomDocumentProperty(ByVal strPropertyName As String, ByVal varValue As Object, ByVal docType As Microsoft.Office.Core.MsoDocProperties)
        Dim projCurrent As Microsoft.Office.Interop.MSProject.Project = Nothing
        Try
            projCurrent = CType(Me.HostApplication.ActiveProject, Microsoft.Office.Interop.MSProject.Project)
            ' Indexing CustomDocumentProperties by a name that does not exist throws, which is
            ' what routes a new name to the Add branch below.
            projCurrent.CustomDocumentProperties(strPropertyName).Value = varValue
        Catch na As System.NullReferenceException
            ' With no active project, projCurrent is Nothing and the property access above throws
            ' NullReferenceException.
            MsgBox("Cannot set custom document property because there is no active project. Please contact OBTEREL for assistance.", MsgBoxStyle.Critical, "BRIDEVIK Utilities")
            Exit Sub
        Catch ex As ArgumentException
            ' LinkToContent:=False stores varValue directly rather than linking it to document
            ' content.
            projCurrent.CustomDocumentProperties.Add(Name:=strPropertyName, LinkToContent:=False, _
                Type:=docType, Value:=varValue)
        Finally
            ' Finally runs on every path, including the Exit Sub above, so the reference is always
            ' cleared.
            projCurrent = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the value of the active project's custom property named propName. It returns "" when
    ''' no property has that name or when there is no active project, so callers cannot tell a
    ''' missing property from an empty one.
    ''' </summary>
    Public Function GetCustomDocumentProperty(ByVal propName As String) As Object
        Dim prj As MSProject.Project
        Try
            prj = CType(Me.HostApplication.ActiveProject, Microsoft.Office.Interop.MSProject.Project)
            ' "" is the result when the loop finds no match.
            Dim varValue As Object = ""
            ' A linear scan instead of indexing by name, so a missing property ends the loop
            ' quietly rather than throwing.
            For Each cstProp As Microsoft.Office.Core.DocumentProperty In prj.CustomDocumentProperties
                If cstProp.Name = propName Then
                    varValue = cstProp.Value
                    Exit For
                End If
            Next cstProp
            ' The first property whose Name equals propName wins.
            Return varValue
        Catch ex As System.NullReferenceException
            ' Shown when ActiveProject is Nothing and prj.CustomDocumentProperties throws; the ""
            ' return keeps callers such as GetProfileTag on their default path.
            MsgBox("Cannot get custom document property because there is no active project. Please contact OBTEREL for assistance.", MsgBoxStyle.Critical, "BRIDEVIK Utilities")
            Return ""
        Finally
            prj = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Opens HELPURL through Process.Start, which hands it to the shell's default handler. The
    ''' AppStarting cursor shows while the launch starts, and Finally restores the default cursor
    ''' even after the Exit Sub in the Catch. A failure reports Err.Erl from the numbered
    ''' statements.
    ''' </summary>
    Private Sub LaunchHelp()
10:     Try
20:         System.Windows.Forms.Cursor.Current = Cursors.AppStarting
30:         Process.Start(HELPURL)
40:     Catch ex As Exception
50:         MsgBox("The utility encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf & _
                "Module: AddinModule.vb" & vbCrLf & _
                "Procedure: LaunchHelp" & vbCrLf & _
                "Line Number: " & Err.Erl & vbCrLf & _
                "Error Number: " & Err.Number & vbCrLf & _
                "Description: " & Err.Description, MsgBoxStyle.Critical, "BRIDEVIK Utilities Help")
60:         Exit Sub
70:     Finally
80:         System.Windows.Forms.Cursor.Current = Cursors.Default
90:     End Try
    End Sub

    ''' <summary>
    ''' Creates the activation object unless objActv is still set, fills in position, names, version
    ''' parts and MaxUsesNumber 30, then copies IsActivated into bActivated. Position example: host
    ''' Top 100 and Height 600 give FormTopPosition 100*20 + 600*10 = 8000. If UpdateAvailable
    ''' returns a value other than "" or "Not Connected" and the reminder setting is "Show",
    ''' frmUpdate is shown modally. Errors after creation only show a message, so bActivated keeps
    ''' its previous value and the next click tries again.
    ''' </summary>
    Private Sub CheckActivation()
10:     Dim sLatestVer As String
20:     Dim frmUpd As frmUpdate
50:     Try
60:         Try
70:             If objActv Is Nothing Then objActv = CreateObject("OBTERELActCom2013.ActivationObject")
80:         Catch exCmCre As Exception
90:             If exCmCre.HResult = HRES_ACTOBJ64 Then
100:                bActivated = True
110:                Exit Sub
120:            Else
130:                Throw exCmCre
140:            End If
150:        End Try
            ' COM Version
160:        objActv.FormTopPosition = ((Me.HostApplication.Top * 20) + (Me.HostApplication.Height * 10))
170:        objActv.FormLeftPosition = ((Me.HostApplication.Left * 20) + (Me.HostApplication.Width * 10))
180:        objActv.ApplicationName = UtilsAppName
190:        objActv.DisplayName = "BRIDEVIK Utilities"
200:        objActv.SupportEmailAddress = "support@vendor.example"
210:        objActv.SupportPhoneNumber = "555-0100 ext. 14"
220:        objActv.VersionNumberRev = My.Application.Info.Version.Revision.ToString
230:        objActv.VersionNumberMinor = My.Application.Info.Version.Minor.ToString
240:        objActv.VersionNumberMajor = My.Application.Info.Version.Major.ToString
250:        objActv.MaxUsesNumber = 30
260:        bActivated = objActv.IsActivated
270:        sLatestVer = objActv.UpdateAvailable
280:        If (sLatestVer <> "" And sLatestVer <> "Not Connected") And GetSetting(IPMSETTINGS_SAVE, ALLPROFILE, "ShowUpdateReminder", "Show") = "Show" Then
290:            frmUpd = New frmUpdate
300:            If sLatestVer = "QuasaVia2014.exe" Then
310:                frmUpd.URL = HELPURL
320:            Else
330:                frmUpd.URL = sLatestVer
340:            End If
350:            frmUpd.ShowDialog()
360:        End If
370:        If System.Runtime.InteropServices.Marshal.IsComObject(objActv) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objActv)
380:        objActv = Nothing
390:    Catch ex As Exception
400:        MsgBox("The utility encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf & _
                "Module: AddinModule.vb" & vbCrLf & _
                "Procedure: CheckActivation" & vbCrLf & _
                "Line Number: " & Err.Erl & vbCrLf & _
                "Error Number: " & Err.Number & vbCrLf & _
                "Description: " & Err.Description, MsgBoxStyle.Critical, "BRIDEVIK Utilities Help")
410:    End Try
    End Sub
#End Region

#Region "Ribbon OnClick Event Code"
    ''' <summary>
    ''' Modal flow shared by every dialog tool here. The form is built first and shown with
    ''' ShowDialog only if bActivated is True or becomes True through CheckActivation. An Abort
    ''' result closes it and drops the reference. If activation fails, the form is constructed but
    ''' never shown.
    ''' </summary>
    Private Sub rbnbtn_BRIDEVIK_ImportBaselineEV_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_BRIDEVIK_ImportBaselineEV.OnClick
        Dim bslRes As frmBRIDEVIK_Baseline
        bslRes = New frmBRIDEVIK_Baseline
        If bActivated Then
            bslRes.ShowDialog()
            ' DialogResult is read after ShowDialog returns; only Abort leads to an explicit
            ' Close.
            If bslRes.DialogResult = Windows.Forms.DialogResult.Abort Then
                bslRes.Close()
                bslRes = Nothing
            End If
        Else
            ' The first click in a session reaches this branch. The check repeats on later clicks
            ' only while bActivated stays False.
            CheckActivation()
            If bActivated Then
                bslRes.ShowDialog()
                If bslRes.DialogResult = Windows.Forms.DialogResult.Abort Then
                    bslRes.Close()
                    bslRes = Nothing
                End If
            Else
                bslRes = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' StatusSwitch is set before ShowDialog, so the form knows its mode when it opens. Import and
    ''' export use the same frmBRIDEVIK_Status class and differ only in this string.
    ''' </summary>
    Private Sub rbnbtn_BRIDEVIK_ExportStatus_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_BRIDEVIK_ExportStatus.OnClick
        Dim expStsFlds As frmBRIDEVIK_Status
        expStsFlds = New frmBRIDEVIK_Status
        If bActivated Then
            expStsFlds.StatusSwitch = "STATUS EXPORT"
            expStsFlds.ShowDialog()
            If expStsFlds.DialogResult = Windows.Forms.DialogResult.Abort Then
                expStsFlds.Close()
                expStsFlds = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                expStsFlds.StatusSwitch = "STATUS EXPORT"
                expStsFlds.ShowDialog()
                If expStsFlds.DialogResult = Windows.Forms.DialogResult.Abort Then
                    expStsFlds.Close()
                    expStsFlds = Nothing
                End If
            Else
                expStsFlds = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same form as Export Status, given "STATUS IMPORT"; the exact text is what separates the two
    ''' uses.
    ''' </summary>
    Private Sub rbnbtn_BRIDEVIK_ImportStatus_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_BRIDEVIK_ImportStatus.OnClick
        Dim impStsFlds As frmBRIDEVIK_Status
        impStsFlds = New frmBRIDEVIK_Status
        If bActivated Then
            impStsFlds.StatusSwitch = "STATUS IMPORT"
            impStsFlds.ShowDialog()
            If impStsFlds.DialogResult = Windows.Forms.DialogResult.Abort Then
                impStsFlds.Close()
                impStsFlds = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                impStsFlds.StatusSwitch = "STATUS IMPORT"
                impStsFlds.ShowDialog()
                If impStsFlds.DialogResult = Windows.Forms.DialogResult.Abort Then
                    impStsFlds.Close()
                    impStsFlds = Nothing
                End If
            Else
                impStsFlds = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Modeless flow: Show, not ShowDialog, so Project stays usable while the window is open.
    ''' bUIDOpen False creates a fresh frmUID; True brings the existing one forward, so repeated
    ''' clicks never open a second window.
    ''' </summary>
    Private Sub rbnbtn_OPD_FindUID_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_OPD_FindUID.OnClick
        If bActivated Then
            If bUIDOpen = False Then
                oUIDForm = New frmUID
                oUIDForm.Show()
            Else
                ' Relies on bUIDOpen being True only while oUIDForm holds a shown form.
                oUIDForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bUIDOpen = False Then
                    oUIDForm = New frmUID
                    oUIDForm.Show()
                Else
                    oUIDForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the export on the calling thread; Project stays busy until RunExportCalendars shows its
    ''' completion or error message.
    ''' </summary>
    Private Sub rbnbtn_BRIDEVIK_ExportCalendars_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_BRIDEVIK_ExportCalendars.OnClick
        If bActivated Then
            RunExportCalendars()
        Else
            CheckActivation()
            If bActivated Then
                RunExportCalendars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' No form is involved; InitializeProject acts on the active view directly once activation
    ''' passes.
    ''' </summary>
    Private Sub rbnbtn_OPD_InitializeProject_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_OPD_InitializeProject.OnClick
        If bActivated Then
            InitializeProject()
        Else
            CheckActivation()
            If bActivated Then
                InitializeProject()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Modal flow with frmMilestoneSetRelease, identical in shape to the Import Baseline EV
    ''' handler.
    ''' </summary>
    Private Sub rbnbtn_OPD_SetReleaseMilestones_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_OPD_SetReleaseMilestones.OnClick
        Dim msRelS As frmMilestoneSetRelease
        msRelS = New frmMilestoneSetRelease
        If bActivated Then
            msRelS.ShowDialog()
            If msRelS.DialogResult = Windows.Forms.DialogResult.Abort Then
                msRelS.Close()
                msRelS = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                msRelS.ShowDialog()
                If msRelS.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    msRelS.Close()
                    msRelS = Nothing
                End If
            Else
                msRelS = Nothing
            End If
        End If
    End Sub

    Private Sub rbnbtn_BRIDEVIK_InspSched_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean)
        If bActivated Then
            If bInspectSchedOpen = False Then
                oSchedForm = New frmInspectSched
                oSchedForm.Show()
            Else
                oSchedForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bInspectSchedOpen = False Then
                    oSchedForm = New frmInspectSched
                    oSchedForm.Show()
                Else
                    oSchedForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Modal flow with frmBRIDEVIK_Settings. Opening settings is gated by activation like any
    ''' feature.
    ''' </summary>
    Private Sub rbnbtn_BRIDEVIK_Settings_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_BRIDEVIK_Settings.OnClick
        Dim msSetting As frmBRIDEVIK_Settings
        msSetting = New frmBRIDEVIK_Settings
        If bActivated Then
            msSetting.ShowDialog()
            If msSetting.DialogResult = Windows.Forms.DialogResult.Abort Then
                msSetting.Close()
                msSetting = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                msSetting.ShowDialog()
                If msSetting.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    msSetting.Close()
                    msSetting = Nothing
                End If
            Else
                msSetting = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Modeless flow paired with bNavTaskOpen and oNavForm; a second click activates the open
    ''' window.
    ''' </summary>
    Private Sub rbnbtn_BRIDEVIK_NavTasks_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_OPD_NavTasks.OnClick
        If bActivated Then
            If bNavTaskOpen = False Then
                oNavForm = New frmNavTasks
                oNavForm.Show()
            Else
                oNavForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bNavTaskOpen = False Then
                    oNavForm = New frmNavTasks
                    oNavForm.Show()
                Else
                    oNavForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Export BCR is modeless here, unlike the other export commands, and is paired with
    ''' bExportBCROpen and oBCRForm.
    ''' </summary>
    Private Sub rbnbtn_BRIDEVIK_ExportBCR_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_BRIDEVIK_ExportBCR.OnClick
        If bActivated Then
            If bExportBCROpen = False Then
                oBCRForm = New frmBRIDEVIK_ExportBCR
                oBCRForm.Show()
            Else
                oBCRForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bExportBCROpen = False Then
                    oBCRForm = New frmBRIDEVIK_ExportBCR
                    oBCRForm.Show()
                Else
                    oBCRForm.Activate()
                End If
            End If
        End If
    End Sub

#Region "Info"
    ''' <summary>
    ''' Help is not gated by activation; it works even before CheckActivation has ever run.
    ''' </summary>
    Private Sub rbnbtn_Help_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_Help.OnClick
        LaunchHelp()
    End Sub

    ''' <summary>
    ''' Not gated by activation. frmUpdate is shown without setting URL, unlike the copy
    ''' CheckActivation opens, which always gets one.
    ''' </summary>
    Private Sub rbnbtn_Update_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_Update.OnClick
        Dim frm As frmUpdate
        frm = New QuasaVia.frmUpdate
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
            frm.Close()
            frm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' About is not gated by activation and is shown modally.
    ''' </summary>
    Private Sub rbnbtn_About_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_About.OnClick
        Dim frm As frmAbout
        frm = New QuasaVia.frmAbout
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
            frm.Close()
            frm = Nothing
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Modal flow with frmBRIDEVIK_MLtoPNG. When activation fails, the constructed form simply goes
    ''' out of scope unshown.
    ''' </summary>
    Private Sub rbnbtn_BRIDEVIK_MLtoPNGTest_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_BRIDEVIK_MLtoPNG.OnClick
        Dim frm As frmBRIDEVIK_MLtoPNG
        frm = New frmBRIDEVIK_MLtoPNG
        If bActivated Then
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
                frm.Close()
                frm = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                frm.ShowDialog()
                If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
                    frm.Close()
                    frm = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Modal flow with frmOthSettings, the settings form for the Other Utilities group.
    ''' </summary>
    Private Sub rbnbtn_OPD_OthSettings_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_OPD_OthSettings.OnClick
        Dim frm As frmOthSettings
        frm = New QuasaVia.frmOthSettings
        If bActivated Then
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
                frm.Close()
                frm = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                frm.ShowDialog()
                If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
                    frm.Close()
                    frm = Nothing
                End If
            Else
                frm = Nothing
            End If
        End If
    End Sub
#End Region

#Region "CommandBar OnClick Event Code"
    ''' <summary>
    ''' Toolbar copy of the ribbon Import Status handler. The same body also exists in the menu
    ''' handler, so a change to this flow needs all three copies.
    ''' </summary>
    Private Sub cmdbtn_BRIDEVIK_ImportStatus_Click(ByVal sender As Object) Handles cmdbtn_BRIDEVIK_ImportStatus.Click
        Dim impStsFlds As frmBRIDEVIK_Status
        impStsFlds = New frmBRIDEVIK_Status
        If bActivated Then
            impStsFlds.StatusSwitch = "STATUS IMPORT"
            impStsFlds.ShowDialog()
            If impStsFlds.DialogResult = Windows.Forms.DialogResult.Abort Then
                impStsFlds.Close()
                impStsFlds = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                impStsFlds.StatusSwitch = "STATUS IMPORT"
                impStsFlds.ShowDialog()
                If impStsFlds.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    impStsFlds.Close()
                    impStsFlds = Nothing
                End If
            Else
                impStsFlds = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toolbar copy of the ribbon Export Status handler, using "STATUS EXPORT".
    ''' </summary>
    Private Sub cmdbtn_BRIDEVIK_ExportStatus_Click(ByVal sender As Object) Handles cmdbtn_BRIDEVIK_ExportStatus.Click
        Dim expStsFlds As frmBRIDEVIK_Status
        expStsFlds = New frmBRIDEVIK_Status
        If bActivated Then
            expStsFlds.StatusSwitch = "STATUS EXPORT"
            expStsFlds.ShowDialog()
            If expStsFlds.DialogResult = Windows.Forms.DialogResult.Abort Then
                expStsFlds.Close()
                expStsFlds = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                expStsFlds.StatusSwitch = "STATUS EXPORT"
                expStsFlds.ShowDialog()
                If expStsFlds.DialogResult = Windows.Forms.DialogResult.Abort Then
                    expStsFlds.Close()
                    expStsFlds = Nothing
                End If
            Else
                expStsFlds = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toolbar copy of the ribbon Import Baseline EV handler.
    ''' </summary>
    Private Sub cmdbtn_BRIDEVIK_ImportBaselineEV_Click(ByVal sender As Object) Handles cmdbtn_BRIDEVIK_ImportBaselineEV.Click
        Dim bslRes As frmBRIDEVIK_Baseline
        bslRes = New frmBRIDEVIK_Baseline
        If bActivated Then
            bslRes.ShowDialog()
            If bslRes.DialogResult = Windows.Forms.DialogResult.Abort Then
                bslRes.Close()
                bslRes = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                bslRes.ShowDialog()
                If bslRes.DialogResult = Windows.Forms.DialogResult.Abort Then
                    bslRes.Close()
                    bslRes = Nothing
                End If
            Else
                bslRes = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toolbar copy of the Find UID flow, sharing oUIDForm and bUIDOpen with the ribbon, menu and
    ''' shortcut handlers, so any of them reuses a window another opened.
    ''' </summary>
    Private Sub cmdbtn_OPD_FindUID_Click(ByVal sender As Object) Handles cmdbtn_OPD_FindUID.Click
        If bActivated Then
            If bUIDOpen = False Then
                oUIDForm = New frmUID
                oUIDForm.Show()
            Else
                oUIDForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bUIDOpen = False Then
                    oUIDForm = New frmUID
                    oUIDForm.Show()
                Else
                    oUIDForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toolbar copy of the Set/Release Milestones handler.
    ''' </summary>
    Private Sub cmdbtn_OPD_SetReleaseMilestones_Click(ByVal sender As Object) Handles cmdbtn_OPD_SetReleaseMilestones.Click
        Dim msRelS As frmMilestoneSetRelease
        msRelS = New frmMilestoneSetRelease
        If bActivated Then
            msRelS.ShowDialog()
            If msRelS.DialogResult = Windows.Forms.DialogResult.Abort Then
                msRelS.Close()
                msRelS = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                msRelS.ShowDialog()
                If msRelS.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    msRelS.Close()
                    msRelS = Nothing
                End If
            Else
                msRelS = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toolbar copy of the Settings handler.
    ''' </summary>
    Private Sub cmdbtn_BRIDEVIK_Settings_Click(ByVal sender As Object) Handles cmdbtn_BRIDEVIK_Settings.Click
        Dim msSetting As frmBRIDEVIK_Settings
        msSetting = New frmBRIDEVIK_Settings
        If bActivated Then
            msSetting.ShowDialog()
            If msSetting.DialogResult = Windows.Forms.DialogResult.Abort Then
                msSetting.Close()
                msSetting = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                msSetting.ShowDialog()
                If msSetting.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    msSetting.Close()
                    msSetting = Nothing
                End If
            Else
                msSetting = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' The toolbar button opens Inspect Schedule with Configuration "ALL", while the ribbon's main
    ''' split-button part uses "BRIDEVIK".
    ''' </summary>
    Private Sub cmdbtn_BRIDEVIK_InspSched_Click(ByVal sender As Object) Handles cmdbtn_OPD_InspSched.Click
        If bActivated Then
            If bInspectSchedOpen = False Then
                oSchedForm = New frmInspectSched
                ' Set before Show so the value is in place when the form loads.
                oSchedForm.Configuration = "ALL"
                oSchedForm.Show()
            Else
                ' An already open window is activated as is; its Configuration is not changed to
                ' "ALL".
                oSchedForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bInspectSchedOpen = False Then
                    oSchedForm = New frmInspectSched
                    oSchedForm.Configuration = "ALL"
                    oSchedForm.Show()
                Else
                    oSchedForm.Activate()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toolbar copy of the Navigate Tasks flow.
    ''' </summary>
    Private Sub cmdbtn_BRIDEVIK_NavTasks_Click(ByVal sender As Object) Handles cmdbtn_OPD_NavTasks.Click
        If bActivated Then
            If bNavTaskOpen = False Then
                oNavForm = New frmNavTasks
                oNavForm.Show()
            Else
                oNavForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bNavTaskOpen = False Then
                    oNavForm = New frmNavTasks
                    oNavForm.Show()
                Else
                    oNavForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toolbar copy of the Initialize Project handler; the caption here reads Initialize Schedule,
    ''' but it runs the same InitializeProject.
    ''' </summary>
    Private Sub cmdbtn_OPD_InitializeSchedule_Click(ByVal sender As Object) Handles cmdbtn_OPD_InitializeSchedule.Click
        If bActivated Then
            InitializeProject()
        Else
            CheckActivation()
            If bActivated Then
                InitializeProject()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toolbar copy of the Export Calendars handler.
    ''' </summary>
    Private Sub cmdbtn_BRIDEVIK_ExportCalendars_Click(ByVal sender As Object) Handles cmdbtn_BRIDEVIK_ExportCalendars.Click
        If bActivated Then
            RunExportCalendars()
        Else
            CheckActivation()
            If bActivated Then
                RunExportCalendars()
            End If
        End If
    End Sub

#Region "Info"
    ''' <summary>
    ''' Toolbar Help; same as the ribbon Help, with no activation gate.
    ''' </summary>
    Private Sub cmdbtn_BRIDEVIK_Help_Click(ByVal sender As Object) Handles cmdbtn_Help.Click
        LaunchHelp()
    End Sub

    ''' <summary>
    ''' Toolbar Check for Update; shows frmUpdate without a URL, as the ribbon copy does.
    ''' </summary>
    Private Sub cmdbtn_Update_Click(ByVal sender As Object) Handles cmdbtn_Update.Click
        Dim frm As frmUpdate
        frm = New QuasaVia.frmUpdate
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
            frm.Close()
            frm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Toolbar About; no activation gate.
    ''' </summary>
    Private Sub cmdbtn_About_Click(ByVal sender As Object) Handles cmdbtn_About.Click
        Dim frm As frmAbout
        frm = New QuasaVia.frmAbout
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
            frm.Close()
            frm = Nothing
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Toolbar copy of the Export BCR flow.
    ''' </summary>
    Private Sub cmdbtn_BRIDEVIK_ExportBCR_Click(ByVal sender As Object) Handles cmdbtn_BRIDEVIK_ExportBCR.Click
        If bActivated Then
            If bExportBCROpen = False Then
                oBCRForm = New frmBRIDEVIK_ExportBCR
                oBCRForm.Show()
            Else
                oBCRForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bExportBCROpen = False Then
                    oBCRForm = New frmBRIDEVIK_ExportBCR
                    oBCRForm.Show()
                Else
                    oBCRForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toolbar copy of the MLtoPNG flow.
    ''' </summary>
    Private Sub cmdbtn_BRIDEVIK_MLtoPNG_Click(ByVal sender As Object) Handles cmdbtn_BRIDEVIK_MLtoPNG.Click
        Dim frm As frmBRIDEVIK_MLtoPNG
        frm = New frmBRIDEVIK_MLtoPNG
        If bActivated Then
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
                frm.Close()
                frm = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                frm.ShowDialog()
                If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
                    frm.Close()
                    frm = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Toolbar copy of the Other Utility Settings flow.
    ''' </summary>
    Private Sub cmdbtn_OPD_OthSettings_Click(ByVal sender As Object) Handles cmdbtn_OPD_OthSettings.Click
        Dim frm As frmOthSettings
        frm = New QuasaVia.frmOthSettings
        If bActivated Then
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
                frm.Close()
                frm = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                frm.ShowDialog()
                If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
                    frm.Close()
                    frm = Nothing
                End If
            Else
                frm = Nothing
            End If
        End If
    End Sub
#End Region

#Region "Button OnClick Event Code"
    ''' <summary>
    ''' Main-menu copy of the Import Status handler; these btn_ handlers mirror the toolbar ones
    ''' line for line.
    ''' </summary>
    Private Sub btn_BRIDEVIK_ImportStatus_Click(ByVal sender As Object) Handles btn_BRIDEVIK_ImportStatus.Click
        Dim impStsFlds As frmBRIDEVIK_Status
        impStsFlds = New frmBRIDEVIK_Status
        If bActivated Then
            impStsFlds.StatusSwitch = "STATUS IMPORT"
            impStsFlds.ShowDialog()
            If impStsFlds.DialogResult = Windows.Forms.DialogResult.Abort Then
                impStsFlds.Close()
                impStsFlds = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                impStsFlds.StatusSwitch = "STATUS IMPORT"
                impStsFlds.ShowDialog()
                If impStsFlds.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    impStsFlds.Close()
                    impStsFlds = Nothing
                End If
            Else
                impStsFlds = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Main-menu copy of the Export Status handler.
    ''' </summary>
    Private Sub btn_BRIDEVIK_ExportStatus_Click(ByVal sender As Object) Handles btn_BRIDEVIK_ExportStatus.Click
        Dim expStsFlds As frmBRIDEVIK_Status
        expStsFlds = New frmBRIDEVIK_Status
        If bActivated Then
            expStsFlds.StatusSwitch = "STATUS EXPORT"
            expStsFlds.ShowDialog()
            If expStsFlds.DialogResult = Windows.Forms.DialogResult.Abort Then
                expStsFlds.Close()
                expStsFlds = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                expStsFlds.StatusSwitch = "STATUS EXPORT"
                expStsFlds.ShowDialog()
                If expStsFlds.DialogResult = Windows.Forms.DialogResult.Abort Then
                    expStsFlds.Close()
                    expStsFlds = Nothing
                End If
            Else
                expStsFlds = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Main-menu copy of the Import Baseline EV handler.
    ''' </summary>
    Private Sub btn_BRIDEVIK_ImportBaselineEV_Click(ByVal sender As Object) Handles btn_BRIDEVIK_ImportBaselineEV.Click
        Dim bslRes As frmBRIDEVIK_Baseline
        bslRes = New frmBRIDEVIK_Baseline
        If bActivated Then
            bslRes.ShowDialog()
            If bslRes.DialogResult = Windows.Forms.DialogResult.Abort Then
                bslRes.Close()
                bslRes = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                bslRes.ShowDialog()
                If bslRes.DialogResult = Windows.Forms.DialogResult.Abort Then
                    bslRes.Close()
                    bslRes = Nothing
                End If
            Else
                bslRes = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Main-menu copy of the Find UID flow.
    ''' </summary>
    Private Sub btn_OPD_FindUID_Click(ByVal sender As Object) Handles btn_OPD_FindUID.Click
        If bActivated Then
            If bUIDOpen = False Then
                oUIDForm = New frmUID
                oUIDForm.Show()
            Else
                oUIDForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bUIDOpen = False Then
                    oUIDForm = New frmUID
                    oUIDForm.Show()
                Else
                    oUIDForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Main-menu copy of the Set/Release Milestones handler.
    ''' </summary>
    Private Sub btn_OPD_SetReleaseMilestones_Click(ByVal sender As Object) Handles btn_OPD_SetReleaseMilestones.Click
        Dim msRelS As frmMilestoneSetRelease
        msRelS = New frmMilestoneSetRelease
        If bActivated Then
            msRelS.ShowDialog()
            If msRelS.DialogResult = Windows.Forms.DialogResult.Abort Then
                msRelS.Close()
                msRelS = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                msRelS.ShowDialog()
                If msRelS.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    msRelS.Close()
                    msRelS = Nothing
                End If
            Else
                msRelS = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Main-menu copy of the Settings handler.
    ''' </summary>
    Private Sub btn_BRIDEVIK_Settings_Click(ByVal sender As Object) Handles btn_BRIDEVIK_Settings.Click
        Dim msSetting As frmBRIDEVIK_Settings
        msSetting = New frmBRIDEVIK_Settings
        If bActivated Then
            msSetting.ShowDialog()
            If msSetting.DialogResult = Windows.Forms.DialogResult.Abort Then
                msSetting.Close()
                msSetting = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                msSetting.ShowDialog()
                If msSetting.DialogResult = System.Windows.Forms.DialogResult.Abort Then
                    msSetting.Close()
                    msSetting = Nothing
                End If
            Else
                msSetting = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' The menu entry sets no Configuration, so the new window keeps the form's own initial value.
    ''' The ribbon and toolbar entries set "BRIDEVIK" or "ALL".
    ''' </summary>
    Private Sub btn_BRIDEVIK_InspSched_Click(ByVal sender As Object) Handles btn_OPD_InspSched.Click
        If bActivated Then
            If bInspectSchedOpen = False Then
                oSchedForm = New frmInspectSched
                oSchedForm.Show()
            Else
                oSchedForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bInspectSchedOpen = False Then
                    oSchedForm = New frmInspectSched
                    oSchedForm.Show()
                Else
                    oSchedForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Main-menu copy of the Navigate Tasks flow.
    ''' </summary>
    Private Sub btn_BRIDEVIK_NavTasks_Click(ByVal sender As Object) Handles btn_OPD_NavTasks.Click
        If bActivated Then
            If bNavTaskOpen = False Then
                oNavForm = New frmNavTasks
                oNavForm.Show()
            Else
                oNavForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bNavTaskOpen = False Then
                    oNavForm = New frmNavTasks
                    oNavForm.Show()
                Else
                    oNavForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Main-menu copy of the Initialize Project handler.
    ''' </summary>
    Private Sub btn_OPD_InitializeSchedule_Click(ByVal sender As Object) Handles btn_OPD_InitializeSchedule.Click
        If bActivated Then
            InitializeProject()
        Else
            CheckActivation()
            If bActivated Then
                InitializeProject()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Main-menu copy of the Export Calendars handler.
    ''' </summary>
    Private Sub btn_BRIDEVIK_ExportCalendars_Click(ByVal sender As Object) Handles btn_BRIDEVIK_ExportCalendars.Click
        If bActivated Then
            RunExportCalendars()
        Else
            CheckActivation()
            If bActivated Then
                RunExportCalendars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Main-menu copy of the Export BCR flow.
    ''' </summary>
    Private Sub btn_BRIDEVIK_ExportBCR_Click(ByVal sender As Object) Handles btn_BRIDEVIK_ExportBCR.Click
        If bActivated Then
            If bExportBCROpen = False Then
                oBCRForm = New frmBRIDEVIK_ExportBCR
                oBCRForm.Show()
            Else
                oBCRForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bExportBCROpen = False Then
                    oBCRForm = New frmBRIDEVIK_ExportBCR
                    oBCRForm.Show()
                Else
                    oBCRForm.Activate()
                End If
            End If
        End If
    End Sub

#Region "Info"
    ''' <summary>
    ''' Main-menu Help; no activation gate.
    ''' </summary>
    Private Sub btn_BRIDEVIK_Help_Click(ByVal sender As Object) Handles btn_Help.Click
        LaunchHelp()
    End Sub

    ''' <summary>
    ''' Main-menu About; no activation gate.
    ''' </summary>
    Private Sub btn_About_Click(ByVal sender As Object) Handles btn_About.Click
        Dim frm As frmAbout
        frm = New QuasaVia.frmAbout
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
            frm.Close()
            frm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Main-menu Check for Update; no activation gate and no URL set.
    ''' </summary>
    Private Sub btn_Update_Click(ByVal sender As Object) Handles btn_Update.Click
        Dim frm As frmUpdate
        frm = New QuasaVia.frmUpdate
        frm.ShowDialog()
        If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
            frm.Close()
            frm = Nothing
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Main-menu copy of the MLtoPNG flow.
    ''' </summary>
    Private Sub btn_BRIDEVIK_MLtoPNG_Click(ByVal sender As Object) Handles btn_BRIDEVIK_MLtoPNG.Click
        Dim frm As frmBRIDEVIK_MLtoPNG
        frm = New frmBRIDEVIK_MLtoPNG
        If bActivated Then
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
                frm.Close()
                frm = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                frm.ShowDialog()
                If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
                    frm.Close()
                    frm = Nothing
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Main-menu copy of the Other Utility Settings flow.
    ''' </summary>
    Private Sub btn_OPD_OthSettings_Click(ByVal sender As Object) Handles btn_OPD_OthSettings.Click
        Dim frm As frmOthSettings
        frm = New QuasaVia.frmOthSettings
        If bActivated Then
            frm.ShowDialog()
            If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
                frm.Close()
                frm = Nothing
            End If
        Else
            CheckActivation()
            If bActivated Then
                frm.ShowDialog()
                If frm.DialogResult = Windows.Forms.DialogResult.Abort Then
                    frm.Close()
                    frm = Nothing
                End If
            Else
                frm = Nothing
            End If
        End If
    End Sub
#End Region

#Region "ProjectApp Events"

    ''' <summary>
    ''' On every window activation, enables or disables the same 13 ribbon buttons, the whole
    ''' toolbar and the same 13 menu entries, based only on whether the active project has any task.
    ''' Help, About and the MLtoPNG buttons are never touched, so they stay enabled for an empty
    ''' project, and so does the Ctrl+Shift+F shortcut.
    ''' </summary>
    Private Sub adxProjectEvents_WindowActivate(sender As Object, hostObj As Object) Handles adxProjectEvents.WindowActivate
        ' A new blank project has a task count of 0, which takes the disable branch.
        If Me.HostApplication.ActiveProject.Tasks.Count > 0 Then
            rbnbtn_BRIDEVIK_ImportStatus.Enabled = True
            rbnbtn_BRIDEVIK_ExportStatus.Enabled = True
            rbnbtn_BRIDEVIK_ExportCalendars.Enabled = True
            rbnbtn_BRIDEVIK_ImportBaselineEV.Enabled = True
            rbnbtn_BRIDEVIK_Settings.Enabled = True
            rbnbtn_OPD_OthSettings.Enabled = True
            rbnbtn_OPD_SetReleaseMilestones.Enabled = True
            rbnbtn_OPD_InitializeProject.Enabled = True
            rbnbtn_OPD_FindUID.Enabled = True
            rbnbtn_OPD_InspSched.Enabled = True
            rbnbtn_OPD_NavTasks.Enabled = True
            rbnbtn_Update.Enabled = True
            rbnbtn_BRIDEVIK_ExportBCR.Enabled = True
            ' The toolbar is switched as a whole, so its Help and About buttons follow it too,
            ' unlike their ribbon and menu copies.
            AdxCommandBar1.Enabled = True
            btn_BRIDEVIK_ImportStatus.Enabled = True
            btn_BRIDEVIK_ExportStatus.Enabled = True
            btn_BRIDEVIK_ExportCalendars.Enabled = True
            btn_BRIDEVIK_Settings.Enabled = True
            btn_BRIDEVIK_ImportBaselineEV.Enabled = True
            btn_BRIDEVIK_ExportBCR.Enabled = True
            btn_OPD_OthSettings.Enabled = True
            btn_OPD_InspSched.Enabled = True
            btn_OPD_NavTasks.Enabled = True
            btn_OPD_SetReleaseMilestones.Enabled = True
            btn_OPD_FindUID.Enabled = True
            btn_OPD_InitializeSchedule.Enabled = True
            btn_Update.Enabled = True
        Else
            rbnbtn_BRIDEVIK_ImportStatus.Enabled = False
            rbnbtn_BRIDEVIK_ExportStatus.Enabled = False
            rbnbtn_BRIDEVIK_ExportCalendars.Enabled = False
            rbnbtn_BRIDEVIK_ImportBaselineEV.Enabled = False
            rbnbtn_BRIDEVIK_Settings.Enabled = False
            rbnbtn_OPD_OthSettings.Enabled = False
            rbnbtn_OPD_InspSched.Enabled = False
            rbnbtn_OPD_NavTasks.Enabled = False
            rbnbtn_OPD_SetReleaseMilestones.Enabled = False
            rbnbtn_OPD_InitializeProject.Enabled = False
            rbnbtn_OPD_FindUID.Enabled = False
            rbnbtn_Update.Enabled = False
            rbnbtn_BRIDEVIK_ExportBCR.Enabled = False
            AdxCommandBar1.Enabled = False
            btn_BRIDEVIK_ImportStatus.Enabled = False
            btn_BRIDEVIK_ExportStatus.Enabled = False
            btn_BRIDEVIK_ExportCalendars.Enabled = False
            btn_BRIDEVIK_Settings.Enabled = False
            btn_BRIDEVIK_ImportBaselineEV.Enabled = False
            btn_BRIDEVIK_ExportBCR.Enabled = False
            btn_OPD_OthSettings.Enabled = False
            btn_OPD_NavTasks.Enabled = False
            btn_OPD_InspSched.Enabled = False
            btn_OPD_SetReleaseMilestones.Enabled = False
            btn_OPD_FindUID.Enabled = False
            btn_OPD_InitializeSchedule.Enabled = False
            btn_Update.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+Shift+F follows the Find UID flow and shares oUIDForm with the buttons, so pressing it
    ''' while the window is open only activates that window.
    ''' </summary>
    Private Sub AdxShortcut_Ctrl_Shift_F_Action(sender As Object) Handles AdxShortcut_Ctrl_Shift_F.Action
        If bActivated Then
            If bUIDOpen = False Then
                oUIDForm = New frmUID
                oUIDForm.Show()
            Else
                oUIDForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bUIDOpen = False Then
                    oUIDForm = New frmUID
                    oUIDForm.Show()
                Else
                    oUIDForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes every form in this add-in's Application.OpenForms before Project closes, including
    ''' modeless tool windows.
    ''' </summary>
    Private Sub adxProjectEvents_ApplicationBeforeClose(sender As Object, info As Object) Handles adxProjectEvents.ApplicationBeforeClose
        Dim i As Integer
        If System.Windows.Forms.Application.OpenForms.Count > 0 Then
            ' Runs from the last index down because each Close removes that form from OpenForms.
            ' Counting upward would shift the remaining forms and skip every second one.
            For i = (System.Windows.Forms.Application.OpenForms.Count - 1) To 0 Step -1
                System.Windows.Forms.Application.OpenForms(i).Close()
            Next
        End If
    End Sub
#End Region

#Region "Function Code"
    ''' <summary>
    ''' Returns True when SelectRow throws. The existing comment ties that error to a Gantt cell in
    ''' edit mode; any other failure also yields True.
    ''' </summary>
    Public Function InEditMode(ByRef ProjectApp As Microsoft.Office.Interop.MSProject.Application) As Boolean
        Try  ' This will raise an Err if the Gantt chart is in edit mode (because this function is called from the After event
            ' Row:=0 is passed so the call has no effect beyond testing whether Project accepts a
            ' selection change.
            ProjectApp.SelectRow(Row:=0)
            Return False
        Catch
            Return True
        End Try
    End Function
#End Region

    ''' <summary>
    ''' The main part of the split button opens the BRIDEVIK configuration. The menu items below it
    ''' choose BRIDEVIK, DCMA, DECM or ALL.
    ''' </summary>
    Private Sub rbnbtn_OPD_InspSched_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_OPD_InspSched.OnClick
        If bActivated Then
            If bInspectSchedOpen = False Then
                oSchedForm = New frmInspectSched
                ' Set before Show so the form has its configuration when it first loads.
                oSchedForm.Configuration = "BRIDEVIK"
                oSchedForm.Show()
            Else
                ' The open window keeps whatever configuration it was created with.
                oSchedForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bInspectSchedOpen = False Then
                    oSchedForm = New frmInspectSched
                    oSchedForm.Configuration = "BRIDEVIK"
                    oSchedForm.Show()
                Else
                    oSchedForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as the split button's main part: opens a new window with "BRIDEVIK" or activates the
    ''' one already open.
    ''' </summary>
    Private Sub rbnbtn_OPD_InspSched_BRIDEVIK_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_OPD_InspSched_BRIDEVIK.OnClick
        If bActivated Then
            If bInspectSchedOpen = False Then
                oSchedForm = New frmInspectSched
                oSchedForm.Configuration = "BRIDEVIK"
                oSchedForm.Show()
            Else
                oSchedForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bInspectSchedOpen = False Then
                    oSchedForm = New frmInspectSched
                    oSchedForm.Configuration = "BRIDEVIK"
                    oSchedForm.Show()
                Else
                    oSchedForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a new Inspect Schedule window with "DCMA". If one is already open, for example with
    ''' "BRIDEVIK", that window is only activated and keeps "BRIDEVIK".
    ''' </summary>
    Private Sub rbnbtn_OPD_InspSched_DCMA_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_OPD_InspSched_DCMA.OnClick
        If bActivated Then
            If bInspectSchedOpen = False Then
                oSchedForm = New frmInspectSched
                oSchedForm.Configuration = "DCMA"
                oSchedForm.Show()
            Else
                ' To switch configuration, the user must close the open window first, so that
                ' bInspectSchedOpen reads False.
                oSchedForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bInspectSchedOpen = False Then
                    oSchedForm = New frmInspectSched
                    oSchedForm.Configuration = "DCMA"
                    oSchedForm.Show()
                Else
                    oSchedForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the DECM menu button and passes "DECM" as the Configuration of a newly created
    ''' window.
    ''' </summary>
    Private Sub rbnbtn_OPD_InspSched_EVAS_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_OPD_InspSched_DECM.OnClick
        If bActivated Then
            If bInspectSchedOpen = False Then
                oSchedForm = New frmInspectSched
                oSchedForm.Configuration = "DECM"
                oSchedForm.Show()
            Else
                oSchedForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bInspectSchedOpen = False Then
                    oSchedForm = New frmInspectSched
                    oSchedForm.Configuration = "DECM"
                    oSchedForm.Show()
                Else
                    oSchedForm.Activate()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the ALL menu button, the same value the toolbar's Inspect Schedule button uses.
    ''' </summary>
    Private Sub rbnbtn_OPD_InspSched_ALL_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles rbnbtn_OPD_InspSched_ALL.OnClick
        If bActivated Then
            If bInspectSchedOpen = False Then
                oSchedForm = New frmInspectSched
                oSchedForm.Configuration = "ALL"
                oSchedForm.Show()
            Else
                oSchedForm.Activate()
            End If
        Else
            CheckActivation()
            If bActivated Then
                If bInspectSchedOpen = False Then
                    oSchedForm = New frmInspectSched
                    oSchedForm.Configuration = "ALL"
                    oSchedForm.Show()
                Else
                    oSchedForm.Activate()
                End If
            End If
        End If
    End Sub

#End Region

End Class

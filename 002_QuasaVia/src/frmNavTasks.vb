' Shows a Microsoft Project task beside its predecessors and successors. The selected task gets
' one row in dgvCurr, and each link gets a row in dgvPred or dgvSucc with dates, durations and lag
' in days, link and constraint types, a working-day gap and an out-of-sequence image. Load binds
' to the host Project application, formats the grids and shows the active cell's task. After that,
' Project selection and change events, link and double clicks in the grids, the Back and Forward
' buttons and the find boxes all lead to SelectTaskID and LoadTaskInfo. Visited task unique IDs
' form a browser-style history in TaskNav, indexed by lNavCurr. All handlers share the flags
' IgnoreProjEvents, IgnoreFormEvents and ProcessRunning, which stop a selection made by the form
' from loading twice and keep code-driven sizing from counting as a user resize.
Option Explicit On
Imports System.ComponentModel
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports MSP = Microsoft.Office.Interop.MSProject

Public Class frmNavTasks
    ''' <summary>
    ''' Host Project application, assigned in Load. Its WindowSelectionChange event reloads the
    ''' grids when the user picks a different task, and every Project call in the form goes through
    ''' it.
    ''' </summary>
    Private WithEvents objProject As MSP.Application
    ''' <summary>
    ''' Project that was active when the form loaded. It is assigned only in Load, so its Change
    ''' event keeps following that project even if another window becomes active later.
    ''' </summary>
    Private WithEvents objActiveProj As MSP.Project

    ''' <summary>
    ''' Title for every message box the form shows.
    ''' </summary>
    Private Const sApp As String = "Other Utilities - Navigate Tasks"
    ''' <summary>
    ''' Settings application name passed to GetSetting; LoadTaskInfo reads the last used profile
    ''' name under it.
    ''' </summary>
    Private Const OTHSETTINGS_SAVE As String = "SharedFlds_OthUtils"
    ''' <summary>
    ''' Prefix of the settings section for a profile, giving sections such as "Profile: Default
    ''' Profile".
    ''' </summary>
    Private Const PROFTAG As String = "Profile: "

    'Predecessor Table Link Types
    Private LinkType() As Object = New Object() {"FF", "FS", "SF", "SS"}
    'Constraint Types
    Private ConstrType() As Object = New Object() {"ASAP", "ALAP", "MSO", "MFO", "SNET", "SNLT", "FNET", "FNLT"}

    ''' <summary>
    ''' Set just before each error-driven Me.Close. Once it is True, DisplayUnknownError shows
    ''' nothing, so an error raised while the form shuts down does not produce a second message.
    ''' </summary>
    Private bForceClose As Boolean = False
    Private IgnoreEvents As Boolean = False
    Private CurrTaskUID As Long = 0


    'Navigation History
    Private TaskNav() As String
    ''' <summary>
    ''' Highest filled index in TaskNav, where -1 means there is no history yet. UpdateNavArr and
    ''' ClearFwdNav keep it equal to the array's upper bound.
    ''' </summary>
    Private lNavSize As Long = -1
    ''' <summary>
    ''' Index in TaskNav of the task on display. Back and Forward move it, and SetNavBtnState
    ''' enables each button by comparing it with the array bounds.
    ''' </summary>
    Private lNavCurr As Long = -1

    'Form variables
    Private iUserDateFmt As Integer
    ''' <summary>
    ''' True while dgvSucc's right margin has been reduced by one scroll bar width.
    ''' AdjustforScrollBars toggles it, and SnapColstoDGV adds the scroll bar width to the grid's
    ''' width while it is set.
    ''' </summary>
    Private bSuccScrollAdjusted As Boolean = False
    ''' <summary>
    ''' Same meaning as the successor flag, for dgvPred.
    ''' </summary>
    Private bPredScrollAdjusted As Boolean = False
    ''' <summary>
    ''' While True, WindowSelectionChange does nothing. Selection changes caused by the form's own
    ''' SelectBeginning and Find calls then neither reload the grids nor add history entries.
    ''' </summary>
    Private IgnoreProjEvents As Boolean = False
    ''' <summary>
    ''' Marks form and column sizing done by code. ColumnWidthChanged ignores widths changed while
    ''' it is set, and ResizeEnd will not start a second SnapColstoDGV.
    ''' </summary>
    Private IgnoreFormEvents As Boolean = False
    ''' <summary>
    ''' Starts True so column width changes made while the form is built and first formatted are not
    ''' taken as user resizes. SetInitialFormatting and LoadTaskInfo set it back to False when they
    ''' finish.
    ''' </summary>
    Private ProcessRunning As Boolean = True

    'Resize Datgridview columns
    Private CurrManSize As Boolean = False
    ''' <summary>
    ''' Set once the user drags a predecessor column width; from then on SnapColstoDGV leaves
    ''' PCol_Name at the user's width. This form's code never clears it, so the choice lasts while
    ''' the form is open.
    ''' </summary>
    Private PredManSize As Boolean = False
    ''' <summary>
    ''' Same as the predecessor flag, for SCol_Name in dgvSucc.
    ''' </summary>
    Private SuccManSize As Boolean = False

    'Resize Windows Form
    Private lCurrWidth As Long

    'Mouse Sizing
    Private tlpResizing As Boolean = False
    Private rowStyles As TableLayoutRowStyleCollection
    Private iRowIndex As Integer = -1
    ''' <summary>
    ''' Smallest height, in pixels, that the top table row can be dragged to.
    ''' </summary>
    Private Const MINTLPROWHEIGHT As Integer = 75
    ''' <summary>
    ''' Pixels kept for the rows below the top row; the drag's upper limit is the panel's total row
    ''' height minus this.
    ''' </summary>
    Private Const MINLOWERROWSHEIGHT As Integer = 145

#Region "Form Events"

    ''' <summary>
    ''' Runs on every close, including the error paths that call Me.Close, so the add-in's open flag
    ''' is always cleared. Setting objProject and objActiveProj to Nothing detaches their WithEvents
    ''' handlers, which stops Project events from reaching the closing form. Erase releases the
    ''' navigation history, and DialogResult is set to Abort whatever the reason for closing.
    ''' </summary>
    Public Sub frmNavTasks_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        AddinModule.CurrentInstance.bNavTaskOpen = False

        'Release Project object
        objProject = Nothing
        objActiveProj = Nothing

        Erase TaskNav

        'Set variable to notify Form was closed using Windows Exit Button
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort

    End Sub

    ''' <summary>
    ''' The order here matters: objProject must exist before SetInitialFormatting reads the default
    ''' date format and before LoadTaskInfo queries the active cell. IgnoreFormEvents stays True
    ''' through setup, so the form and column sizing done by SetInitialFormatting and SnapColstoDGV
    ''' is not taken for user sizing. A COMException shows a plain message, any other error goes
    ''' through DisplayUnknownError, and both close the form.
    ''' </summary>
    Private Sub frmNavTasks_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
10:
        Try
20:
            ' Set first so that the matching reset in the Closing handler also runs when setup
            ' fails and the form closes.
            AddinModule.CurrentInstance.bNavTaskOpen = True

            'Set Data Grid doublebuffering to true to reduce flicker
30:
            dgvPred.DoubleBuffering(True)
40:
            dgvCurr.DoubleBuffering(True)
50:
            dgvSucc.DoubleBuffering(True)

            'Set Project object
60:
            If objProject Is Nothing Then
                ' Project's application is the one the add-in holds; with no schedule open the first Catch
                ' turns the COMException into the "valid schedule" message and closes the form.
                objProject = CType(AddinModule.CurrentInstance.HostApplication, MSP.Application)
            End If

70:
            ' Taken once here; from then on its Change event reloads the shown task after edits.
            If objActiveProj Is Nothing Then
                objActiveProj = objProject.ActiveProject
            End If

80:
            IgnoreFormEvents = True

            'Initialize Form Formatting
90:
            SetInitialFormatting()

100:
            ' TaskNav is not allocated yet, so this disables both navigation buttons.
            SetNavBtnState()

            'Load Initial Data
110:
            ' Passing True records the first task as history entry 0, taking lNavSize and lNavCurr
            ' from -1 to 0.
            LoadTaskInfo(True)

            'Save current form width
120:
            ' Width after any widening by SnapColstoDGV. ResizeEnd uses it as a baseline so that
            ' resizes changing only the height are ignored.
            lCurrWidth = Me.Width

130:
            IgnoreFormEvents = False

140:
            rowStyles = TableLayoutPanel1.RowStyles

150:

        Catch ex As COMException
160:
            MsgBox("You must have a valid schedule open in order to use the utilities.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, sApp)
170:
            bForceClose = True
180:
            Me.Close()
190:

        Catch ex As Exception
200:
            ' Err.Erl gives the last numeric label executed before the error, which is why the
            ' methods number their statements in tens. The message then names the step that
            ' failed.
            DisplayUnknownError("frmBRIDEVIK_SchedCheck_Load", Err.Erl, Err.Number, Err.Description)
210:
            bForceClose = True
220:
            Me.Close()
230:
        End Try
    End Sub

    ''' <summary>
    ''' Shows procedure, label, error number and description in one critical message box, but only
    ''' while bForceClose is False. Every caller closes the form afterwards except ClearDataGrids.
    ''' </summary>
    Private Sub DisplayUnknownError(sProcedure As String, lLineNum As Long, lErrNum As Long, sDesc As String)
        If Not bForceClose Then
            MsgBox("The " & sProcedure & " procedure encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf &
                   "Procedure: " & sProcedure & vbCrLf &
                   "Line Number: " & lLineNum & vbCrLf &
                   "Error Number: " & lErrNum & vbCrLf &
                   "Description: " & sDesc, vbOKOnly + vbCritical, sApp)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds all three grids for one task: the task under Project's active cell when
    ''' lCustomTaskID is -1, otherwise the task whose ID is lCustomTaskID. Only the Load call passes
    ''' bUpdateNav True; every other caller has already updated the history with ClearFwdNav or by
    ''' moving lNavCurr. If the top pane is not a task sheet or Gantt chart, the grids are left
    ''' untouched. After filling rows it adjusts for scroll bars and then snaps the Name columns, in
    ''' that order, because the snapping reads the scroll bar flags.
    ''' </summary>
    Private Sub LoadTaskInfo(bUpdateNav As Boolean, Optional lCustomTaskID As Long = -1)
10:
        Dim objSelectTask As MSP.Task
20:
        Dim NewRow As DataGridViewRow
30:
        Dim iRowIndex As Integer
40:
        Dim sViewProfile As String
50:
        Dim bCompareOoSActs As Boolean
60:
        Dim bTaskMoving As Boolean = False
70:
        ' Driving date for the current link. Every branch of each link-type case sets it before it
        ' is read, so the value left by the previous link is never used.
        Dim dGapDate As Date = #1/1/1900#
80:
        Dim sWorkCalendar As String = ""
90:
        ' Link lag in minutes, as Project stores it. It is read once per link and used by both the
        ' predecessor and successor branches.
        Dim ltaskLagDur As Long = 0
100:
        Dim myFormat As CultureInfo = CultureInfo.InvariantCulture

        'Get Profile Name
110:
        ' GetSetting reads the per-user Visual Basic settings store and returns "Default Profile"
        ' when no profile has been saved.
        sViewProfile = GetSetting(OTHSETTINGS_SAVE, "LastUsedProf", "LastUsedProf", "Default Profile")
120:
        bCompareOoSActs = CBool(GetSetting(OTHSETTINGS_SAVE, PROFTAG & sViewProfile, "ckCompareOoSActs", "0"))

130:
        Try
140:
            ' Keeps ColumnWidthChanged from marking columns as user-sized while rows are added and
            ' Name columns are snapped.
            ProcessRunning = True

150:
            ' ProcessRunning has to be reset here because Return skips the reset at the end of the
            ' Try.
            If Not CheckforTaskView() Then
                ProcessRunning = False
160:
                Return
            End If

            'Initialize Selected Task
180:
            ' -1 means no ID was passed. objProject_ValueChange passes the ID from the shown row
            ' so that the same task is redrawn after an edit.
            If lCustomTaskID = -1 Then
190:
                objSelectTask = objProject.ActiveCell.Task
200:
            Else
210:
                objSelectTask = objProject.ActiveProject.Tasks(lCustomTaskID)
220:
            End If

230:
            If bUpdateNav Then
240:
                ' The unique ID is passed as text, the form in which TaskNav stores history
                ' entries.
                UpdateNavArr(objSelectTask.UniqueID)
250:
            End If

            'Clear Data Grids
260:
            ' Starting from empty grids guarantees that the row added next is dgvCurr row 0, which
            ' other handlers read for the shown task's ID and unique ID.
            ClearDataGrids()

            'Load Current Task Information
270:
            dgvCurr.Rows.Add()
280:
            NewRow = dgvCurr.Rows(0)

            With NewRow
290:
                .Cells("CCol_ID").Value = Replace(objSelectTask.ID, ",", "")
300:
                ' WindowSelectionChange compares this cell with the active cell's unique ID to
                ' tell a new task from another click on the same one.
                .Cells("CCol_UID").Value = Replace(objSelectTask.UniqueID, ",", "")
310:
                .Cells("CCol_Name").Value = objSelectTask.Name
320:
                ' DateFormat renders the date in the Project format code chosen in
                ' SetInitialFormatting. The text then matches Project's own display and the column
                ' widths set for that format.
                .Cells("CCol_Start").Value = objProject.DateFormat(objSelectTask.Start, iUserDateFmt)
330:
                .Cells("CCol_Finish").Value = objProject.DateFormat(objSelectTask.Finish, iUserDateFmt)
340:
                ' Duration and total slack come in minutes and are shown in days of the project's
                ' working day. For example, 2400 minutes with 8 hours per day gives 2400 / 480 = 5
                ' days.
                .Cells("CCol_Dur").Value = CStr(MinsToDays(objSelectTask.Duration))
350:
                .Cells("CCol_Slack").Value = CStr(MinsToDays(objSelectTask.TotalSlack))
360:
                .Cells("CCol_PC").Value = objSelectTask.PercentComplete
370:
                ' ConstrType is indexed by the PjConstraint value, so its order must follow that
                ' enumeration: 0 gives ASAP, 1 gives ALAP, and so on up to 7 for FNLT.
                .Cells("CCol_Constr").Value = ConstrType(objSelectTask.ConstraintType)

380:
                ' Values above pjALAP are the constraints that carry a date; ASAP and ALAP leave
                ' the date cell blank.
                If objSelectTask.ConstraintType > MSP.PjConstraint.pjALAP Then
390:
                    .Cells("CCol_ConstrDate").Value = objProject.DateFormat(objSelectTask.ConstraintDate, iUserDateFmt)
400:
                Else
410:
                    .Cells("CCol_ConstrDate").Value = ""
420:
                End If
            End With

            'Analyze Predecessor/Successor Records
430:
            ' TaskDependencies holds the links at both ends of the task. A link whose To side is
            ' the selected task makes the From task a predecessor, and one whose From side is the
            ' selected task makes the To task a successor. Tasks are matched by ID.
            For Each TaskDependency As MSP.TaskDependency In objSelectTask.TaskDependencies
440:
                ltaskLagDur = CLng(TaskDependency.Lag)
450:
                If TaskDependency.To.ID = objSelectTask.ID Then
                    'AddRow - Predecessor Table
460:
                    iRowIndex = dgvPred.Rows.Add
470:
                    NewRow = dgvPred.Rows(iRowIndex)

                    'Load Row Information
480:
                    With NewRow
490:
                        ' Predecessor IDs are stored as numbers, unlike the text in the
                        ' current-task row.
                        .Cells("PCol_ID").Value = CLng(Replace(TaskDependency.From.ID, ",", ""))
500:
                        .Cells("PCol_UID").Value = CLng(Replace(TaskDependency.From.UniqueID, ",", ""))
510:
                        .Cells("PCol_Name").Value = TaskDependency.From.Name
520:
                        .Cells("PCol_Start").Value = objProject.DateFormat(TaskDependency.From.Start, iUserDateFmt)
530:
                        ' The hidden sort column gets the task's own Date. This makes header
                        ' sorting follow the calendar rather than the text of the chosen date
                        ' format.
                        .Cells("PCol_StartSort").Value = CDate(TaskDependency.From.Start)
540:
                        .Cells("PCol_Finish").Value = objProject.DateFormat(TaskDependency.From.Finish, iUserDateFmt)
550:
                        .Cells("PCol_FinishSort").Value = CDate(TaskDependency.From.Finish)
560:
                        .Cells("PCol_Dur").Value = MinsToDays(TaskDependency.From.Duration)
570:
                        .Cells("PCol_Slack").Value = MinsToDays(TaskDependency.From.TotalSlack)
580:
                        .Cells("PCol_PC").Value = CDbl(TaskDependency.From.PercentComplete)
590:
                        ' LinkType is indexed by the PjTaskLinkType value, whose order is FF, FS,
                        ' SF, SS, so 1 gives "FS".
                        .Cells("PCol_Type").Value = LinkType(TaskDependency.Type)
600:
                        ' A negative lag is shown as negative days.
                        .Cells("PCol_Lag").Value = MinsToDays(TaskDependency.Lag)
610:
                        .Cells("PCol_Constr").Value = ConstrType(TaskDependency.From.ConstraintType)

620:
                        If TaskDependency.From.ConstraintType > MSP.PjConstraint.pjALAP Then
630:
                            .Cells("PCol_ConstrDate").Value = objProject.DateFormat(TaskDependency.From.ConstraintDate, iUserDateFmt)
640:
                            .Cells("PCol_ConstrDateSort").Value = CDate(TaskDependency.From.ConstraintDate)
650:
                        Else
660:
                            .Cells("PCol_ConstrDate").Value = Nothing
670:
                            ' Date.MinValue in the hidden sort column puts predecessors without a
                            ' constraint date first in an ascending constraint-date sort and last
                            ' in a descending one.
                            .Cells("PCol_ConstrDateSort").Value = Date.MinValue
680:
                        End If

690:
                    End With

700:
                    ' The LagType codes in this list take the first branch, which adds the lag to
                    ' the driving date as plain calendar minutes with DateAdd. All other codes go
                    ' through a Project base calendar instead.
                    If TaskDependency.LagType = 8 OrElse
                       TaskDependency.LagType = 6 OrElse
                       TaskDependency.LagType = 4 OrElse
                       TaskDependency.LagType = 12 OrElse
                       TaskDependency.LagType = 10 OrElse
                       TaskDependency.LagType = 40 OrElse
                       TaskDependency.LagType = 38 OrElse
                       TaskDependency.LagType = 36 OrElse
                       TaskDependency.LagType = 44 OrElse
                       TaskDependency.LagType = 42 Then
710:
                        bTaskMoving = True
720:
                    Else
730:
                        bTaskMoving = False
740:
                    End If

750:
                    ' For a predecessor, the driving date is the predecessor's Finish (FF, FS) or
                    ' Start (SF, SS) moved by the lag. It is compared with the selected task's
                    ' Finish (FF, SF) or Start (FS, SS). The gap is DateDifference from the
                    ' driving date to that date, converted to days. A driving date later than the
                    ' task's date adds the out-of-sequence image.
                    Select Case TaskDependency.Type
                        Case MSP.PjTaskLinkType.pjFinishToFinish
                            'Calculate Past Due
760:
                            ' With zero lag, the predecessor's date is used as it is, skipping the
                            ' calendar lookup.
                            If ltaskLagDur <> 0 Then
770:
                                If bTaskMoving Then
780:
                                    dGapDate = DateAdd(DateInterval.Minute, ltaskLagDur, CDate(TaskDependency.From.Finish))
790:
                                Else
800:
                                    ' Uses the calendar named on the predecessor, replacing "None"
                                    ' with the project calendar's name, and fetches it from
                                    ' BaseCalendars by that name.
                                    sWorkCalendar = TaskDependency.From.Calendar
810:
                                    If sWorkCalendar = "None" Then sWorkCalendar = objProject.ActiveProject.Calendar.Name
820:
                                    ' DateAdd is given positive lags and DateSubtract the absolute
                                    ' value of negative ones, so the calendar routine always
                                    ' receives a positive count. For example, a lag of -960
                                    ' minutes becomes DateSubtract by 960.
                                    If ltaskLagDur > 0 Then
830:
                                        dGapDate = CDate(objProject.DateAdd(CDate(TaskDependency.From.Finish), ltaskLagDur, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
840:
                                    Else
850:
                                        dGapDate = CDate(objProject.DateSubtract(CDate(TaskDependency.From.Finish), ltaskLagDur * -1, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
860:
                                    End If
870:
                                End If
880:
                            Else
890:
                                dGapDate = CDate(TaskDependency.From.Finish)
900:
                            End If
910:
                            ' DateDifference returns minutes from the driving date to the task's
                            ' finish, positive when the finish is later. With 8-hour days, 960
                            ' minutes shows as 2 days and -480 as -1 day.
                            NewRow.Cells("PCol_Gap").Value = MinsToDays(CDbl(objProject.DateDifference(dGapDate, objSelectTask.Finish)))

                            'Out of Sequence Flag
920:
                            ' The image marks a finish earlier than the predecessor allows. Rows
                            ' without it show no image because SetInitialFormatting sets the
                            ' column's NullValue to Nothing.
                            If dGapDate > objSelectTask.Finish Then
930:
                                NewRow.Cells("PCol_OOS").Value = My.Resources.SeqFlag
940:
                            End If
950:
                        ' FS compares the predecessor's lagged finish with the selected task's
                        ' start.
                        Case MSP.PjTaskLinkType.pjFinishToStart
960:
                            If ltaskLagDur <> 0 Then
970:
                                If bTaskMoving Then
980:
                                    dGapDate = DateAdd(DateInterval.Minute, ltaskLagDur, CDate(TaskDependency.From.Finish))
990:
                                Else
1000:
                                    sWorkCalendar = TaskDependency.From.Calendar
1010:
                                    If sWorkCalendar = "None" Then sWorkCalendar = objProject.ActiveProject.Calendar.Name
1020:
                                    If ltaskLagDur > 0 Then
1030:
                                        dGapDate = CDate(objProject.DateAdd(CDate(TaskDependency.From.Finish), ltaskLagDur, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
1040:
                                    Else
1050:
                                        dGapDate = CDate(objProject.DateSubtract(CDate(TaskDependency.From.Finish), ltaskLagDur * -1, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
1060:
                                    End If
1070:
                                End If
1080:
                            Else
1090:
                                dGapDate = CDate(TaskDependency.From.Finish)
1100:
                            End If
1110:
                            NewRow.Cells("PCol_Gap").Value = MinsToDays(CDbl(objProject.DateDifference(dGapDate, CDate(objSelectTask.Start))))
1120:
                            If dGapDate > objSelectTask.Start Then
1130:
                                NewRow.Cells("PCol_OOS").Value = My.Resources.SeqFlag
1140:
                            End If
1150:

                        ' SF uses the predecessor's start and compares it with the selected task's
                        ' finish.
                        Case MSP.PjTaskLinkType.pjStartToFinish
1160:
                            If ltaskLagDur <> 0 Then
1170:
                                If bTaskMoving Then
1180:
                                    ' "n" is the minute interval, the same as DateInterval.Minute
                                    ' used in the other cases.
                                    dGapDate = DateAdd("n", ltaskLagDur, CDate(TaskDependency.From.Start))
1190:
                                Else
1200:
                                    sWorkCalendar = TaskDependency.From.Calendar
1210:
                                    If sWorkCalendar = "None" Then sWorkCalendar = objProject.ActiveProject.Calendar.Name
1220:
                                    If ltaskLagDur > 0 Then
1230:
                                        dGapDate = CDate(objProject.DateAdd(CDate(TaskDependency.From.Start), ltaskLagDur, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
1240:
                                    Else
1250:
                                        dGapDate = CDate(objProject.DateSubtract(CDate(TaskDependency.From.Start), ltaskLagDur * -1, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
1260:
                                    End If
1270:
                                End If
1280:
                            Else
1290:
                                dGapDate = CDate(TaskDependency.From.Start)
1300:
                            End If
1310:
                            NewRow.Cells("PCol_Gap").Value = MinsToDays(CDbl(objProject.DateDifference(dGapDate, CDate(objSelectTask.Finish))))
1320:
                            If dGapDate > objSelectTask.Finish Then
1330:
                                NewRow.Cells("PCol_OOS").Value = My.Resources.SeqFlag
1340:
                            End If
1350:
                        ' SS compares the predecessor's lagged start with the selected task's
                        ' start.
                        Case MSP.PjTaskLinkType.pjStartToStart
1360:
                            If ltaskLagDur <> 0 Then
1370:
                                If bTaskMoving Then
1380:
                                    dGapDate = DateAdd(DateInterval.Minute, ltaskLagDur, CDate(TaskDependency.From.Start))
1390:
                                Else
1400:
                                    sWorkCalendar = TaskDependency.From.Calendar
1410:
                                    If sWorkCalendar = "None" Then sWorkCalendar = objProject.ActiveProject.Calendar.Name
1420:
                                    If ltaskLagDur > 0 Then
1430:
                                        dGapDate = CDate(objProject.DateAdd(CDate(TaskDependency.From.Start), ltaskLagDur, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
1440:
                                    Else
1450:
                                        dGapDate = CDate(objProject.DateSubtract(CDate(TaskDependency.From.Start), ltaskLagDur * -1, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
1460:
                                    End If
1470:
                                End If
1480:
                            Else
1490:
                                dGapDate = CDate(TaskDependency.From.Start)
1500:
                            End If
1510:
                            NewRow.Cells("PCol_Gap").Value = MinsToDays(CDbl(objProject.DateDifference(dGapDate, CDate(objSelectTask.Start))))
1520:
                            If dGapDate > objSelectTask.Start Then
1530:
                                NewRow.Cells("PCol_OOS").Value = My.Resources.SeqFlag
1540:
                            End If
1550:
                    End Select
1560:
                ElseIf TaskDependency.From.ID = objSelectTask.ID Then
                    'AddRow - Successor Table
1570:
                    ' For a successor the roles swap. The selected task's date, moved by the lag
                    ' on the selected task's own calendar, is the driving date. The successor's
                    ' Start or Finish is compared with it, so the gap and image describe the
                    ' successor.
                    iRowIndex = dgvSucc.Rows.Add
1580:
                    NewRow = dgvSucc.Rows(iRowIndex)

1590:
                    With NewRow
1600:
                        .Cells("SCol_ID").Value = CLng(Replace(TaskDependency.To.ID, ",", ""))
1610:
                        .Cells("SCol_UID").Value = CLng(Replace(TaskDependency.To.UniqueID, ",", ""))
1620:
                        .Cells("SCol_Name").Value = TaskDependency.To.Name
1630:
                        .Cells("SCol_Start").Value = objProject.DateFormat(TaskDependency.To.Start, iUserDateFmt)
1640:
                        .Cells("SCol_StartSort").Value = CDate(TaskDependency.To.Start)
1650:
                        .Cells("SCol_Finish").Value = objProject.DateFormat(TaskDependency.To.Finish, iUserDateFmt)
1660:
                        .Cells("SCol_FinishSort").Value = CDate(TaskDependency.To.Finish)
1670:
                        .Cells("SCol_Dur").Value = MinsToDays(TaskDependency.To.Duration)
1680:
                        .Cells("SCol_Slack").Value = MinsToDays(TaskDependency.To.TotalSlack)
1690:
                        .Cells("SCol_PC").Value = CDbl(TaskDependency.To.PercentComplete)
1700:
                        .Cells("SCol_Constr").Value = ConstrType(TaskDependency.To.ConstraintType)

1710:
                        If TaskDependency.To.ConstraintType > MSP.PjConstraint.pjALAP Then
1720:
                            .Cells("SCol_ConstrDate").Value = objProject.DateFormat(TaskDependency.To.ConstraintDate, iUserDateFmt)
1730:
                            .Cells("SCol_ConstrDateSort").Value = CDate(TaskDependency.To.ConstraintDate)
1740:
                        Else
1750:
                            .Cells("SCol_ConstrDate").Value = Nothing
1760:
                            .Cells("SCol_ConstrDateSort").Value = Date.MinValue
1770:
                        End If

1780:
                        .Cells("SCol_Type").Value = LinkType(TaskDependency.Type)

1790:
                        .Cells("SCol_Lag").Value = MinsToDays(TaskDependency.Lag)
1800:
                    End With

1810:
                    If TaskDependency.LagType = 8 OrElse
                       TaskDependency.LagType = 6 OrElse
                       TaskDependency.LagType = 4 OrElse
                       TaskDependency.LagType = 12 OrElse
                       TaskDependency.LagType = 10 OrElse
                       TaskDependency.LagType = 40 OrElse
                       TaskDependency.LagType = 38 OrElse
                       TaskDependency.LagType = 36 OrElse
                       TaskDependency.LagType = 44 OrElse
                       TaskDependency.LagType = 42 Then
1820:
                        bTaskMoving = True
1830:
                    Else
1840:
                        bTaskMoving = False
1850:
                    End If

1860:
                    Select Case TaskDependency.Type
                        Case MSP.PjTaskLinkType.pjFinishToFinish
1870:
                            If ltaskLagDur <> 0 Then
1880:
                                If bTaskMoving Then
1890:
                                    dGapDate = DateAdd(DateInterval.Minute, ltaskLagDur, CDate(objSelectTask.Finish))
1900:
                                Else
1910:
                                    ' The calendar comes from the selected task here, since it is
                                    ' the driving side of the link.
                                    sWorkCalendar = objSelectTask.Calendar
1920:
                                    If sWorkCalendar = "None" Then sWorkCalendar = objProject.ActiveProject.Calendar.Name
1930:
                                    If ltaskLagDur > 0 Then
1940:
                                        dGapDate = CDate(objProject.DateAdd(CDate(objSelectTask.Finish), ltaskLagDur, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
1950:
                                    Else
1960:
                                        dGapDate = CDate(objProject.DateSubtract(CDate(objSelectTask.Finish), ltaskLagDur * -1, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
1970:
                                    End If
1980:
                                End If
1990:
                            Else
2000:
                                dGapDate = CDate(objSelectTask.Finish)
2010:
                            End If
2020:
                            NewRow.Cells("SCol_Gap").Value = MinsToDays(CDbl(objProject.DateDifference(dGapDate, CDate(TaskDependency.To.Finish))))
2030:
                            ' Flags a successor finishing earlier than the selected task allows.
                            If dGapDate > TaskDependency.To.Finish Then
2040:
                                NewRow.Cells("SCol_OOS").Value = My.Resources.SeqFlag
2050:
                            End If
2060:
                        Case MSP.PjTaskLinkType.pjFinishToStart
2070:
                            If ltaskLagDur <> 0 Then
2080:
                                If bTaskMoving Then
2090:
                                    dGapDate = DateAdd(DateInterval.Minute, ltaskLagDur, CDate(objSelectTask.Finish))
2100:
                                Else
2110:
                                    sWorkCalendar = objSelectTask.Calendar
2120:
                                    If sWorkCalendar = "None" Then sWorkCalendar = objProject.ActiveProject.Calendar.Name
2130:
                                    If ltaskLagDur > 0 Then
2140:
                                        dGapDate = CDate(objProject.DateAdd(CDate(objSelectTask.Finish), ltaskLagDur, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
2150:
                                    Else
2160:
                                        dGapDate = CDate(objProject.DateSubtract(CDate(objSelectTask.Finish), ltaskLagDur * -1, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
2170:
                                    End If
2180:
                                End If
2190:
                            Else
2200:
                                dGapDate = CDate(objSelectTask.Finish)
2210:
                            End If
2220:
                            NewRow.Cells("SCol_Gap").Value = MinsToDays(CDbl(objProject.DateDifference(dGapDate, CDate(TaskDependency.To.Start))))
2230:
                            If dGapDate > TaskDependency.To.Start Then
2240:
                                NewRow.Cells("SCol_OOS").Value = My.Resources.SeqFlag
2250:
                            End If
2260:
                        Case MSP.PjTaskLinkType.pjStartToFinish
2270:
                            If ltaskLagDur <> 0 Then
2280:
                                If bTaskMoving Then
2290:
                                    dGapDate = DateAdd("n", ltaskLagDur, CDate(objSelectTask.Start))
2300:
                                Else
2310:
                                    sWorkCalendar = objSelectTask.Calendar
2320:
                                    If sWorkCalendar = "None" Then sWorkCalendar = objProject.ActiveProject.Calendar.Name
2330:
                                    If ltaskLagDur > 0 Then
2340:
                                        dGapDate = CDate(objProject.DateAdd(CDate(objSelectTask.Start), ltaskLagDur, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
2350:
                                    Else
2360:
                                        dGapDate = CDate(objProject.DateSubtract(CDate(objSelectTask.Start), ltaskLagDur * -1, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
2370:
                                    End If
2380:
                                End If
2390:
                            Else
2400:
                                dGapDate = CDate(objSelectTask.Start)
2410:
                            End If

2420:
                            NewRow.Cells("SCol_Gap").Value = MinsToDays(CDbl(objProject.DateDifference(dGapDate, CDate(TaskDependency.To.Finish))))
2430:
                            If dGapDate > TaskDependency.To.Finish Then
2440:
                                NewRow.Cells("SCol_OOS").Value = My.Resources.SeqFlag
2450:
                            End If
2460:
                        Case MSP.PjTaskLinkType.pjStartToStart
2470:
                            If ltaskLagDur <> 0 Then
2480:
                                If bTaskMoving Then
2490:
                                    dGapDate = DateAdd(DateInterval.Minute, ltaskLagDur, CDate(objSelectTask.Start))
2500:
                                Else
2510:
                                    sWorkCalendar = objSelectTask.Calendar
2520:
                                    If sWorkCalendar = "None" Then sWorkCalendar = objProject.ActiveProject.Calendar.Name
2530:
                                    If ltaskLagDur > 0 Then
2540:
                                        dGapDate = CDate(objProject.DateAdd(CDate(objSelectTask.Start), ltaskLagDur, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
2550:
                                    Else
2560:
                                        dGapDate = CDate(objProject.DateSubtract(CDate(objSelectTask.Start), ltaskLagDur * -1, objProject.ActiveProject.BaseCalendars(sWorkCalendar)))
2570:
                                    End If
2580:
                                End If
2590:
                            Else
2600:
                                dGapDate = CDate(objSelectTask.Start)
2610:
                            End If

2620:
                            NewRow.Cells("SCol_Gap").Value = MinsToDays(CDbl(objProject.DateDifference(dGapDate, CDate(TaskDependency.To.Start))))
2630:
                            If dGapDate > TaskDependency.To.Start Then
2640:
                                NewRow.Cells("SCol_OOS").Value = My.Resources.SeqFlag
2650:
                            End If
2660:
                    End Select
                End If
2670:
            Next

            'Adjust Column width of the data grids for the the Scroll Bar
2680:
            ' Must run before SnapColstoDGV, which widens grids using the scroll bar flags this
            ' call updates for the new row counts.
            AdjustforScrollBars()

            'Now that table logic is finished, scale columns to fill data grid width
2690:
            SnapColstoDGV()

2700:
            ProcessRunning = False
2710:

        Catch ex As Exception
2720:
            DisplayUnknownError("LoadTaskInfo", Err.Erl, Err.Number, Err.Description)
2730:
            ProcessRunning = False
2740:
            bForceClose = True
2750:
            Me.Close()
2760:
        End Try


    End Sub

    ''' <summary>
    ''' Returns True only when the window's top pane shows a task sheet or a Gantt chart. In that
    ''' case it activates the window with its third argument set to True, putting the focus on the
    ''' top pane for the ActiveCell reads and Find calls that follow. Other views make LoadTaskInfo
    ''' stop without loading.
    ''' </summary>
    Private Function CheckforTaskView() As Boolean
        Dim bReturn As Boolean = True
        If objProject.ActiveWindow.TopPane.View().Screen = MSP.PjViewScreen.pjTaskSheet Or
           objProject.ActiveWindow.TopPane.View().Screen = MSP.PjViewScreen.pjGantt Then
            objProject.WindowActivate(, , True)
        Else
            bReturn = False
        End If

        Return bReturn
    End Function


    ''' <summary>
    ''' Empties the three grids. Unlike the other helpers, a failure here shows a message but leaves
    ''' the form open.
    ''' </summary>
    Private Sub ClearDataGrids()

10:

        Try
20:
            'Clear Data Grids
            dgvPred.Rows.Clear()

30:
            dgvCurr.Rows.Clear()

40:
            dgvSucc.Rows.Clear()

50:

        Catch ex As Exception
60:
            DisplayUnknownError("ClearDataGrids", Err.Erl, Err.Number, Err.Description)
70:
        End Try

    End Sub

    ''' <summary>
    ''' Divides minutes by the minutes in one working day of the active project. For example, 720
    ''' minutes with 8 hours per day is 720 / 480 = 1.5 days.
    ''' </summary>
    Private Function MinsToDays(ByVal dMinutes As Double) As Double

        Return dMinutes / (objProject.ActiveProject.HoursPerDay * 60)

    End Function

    ''' <summary>
    ''' Moves Project's selection to the task given by unique ID (sUID) or, when sUID is "NA", by ID
    ''' (sID), and returns True only when the active cell ends on that task. It first checks that
    ''' the task exists, then selects the first row and runs Find on the chosen field. If Find does
    ''' not land on the task, the code treats it as hidden and offers InitializeProject before one
    ''' more Find. Any unexpected error returns False without a message.
    ''' </summary>
    Private Function SelectTaskID(Optional sUID As String = "NA", Optional sID As String = "NA", Optional bTryAgain As Boolean = True) As Boolean

        Dim mResult As MsgBoxResult
        Dim objTestTask As MSP.Task
        ' Keeps the caller's flag so the temporary True around SelectBeginning restores it instead
        ' of forcing False. The Find calls run under the caller's value, which is why the grid
        ' handlers set IgnoreProjEvents first and the find boxes do not.
        Dim bIgnoring As Boolean = IgnoreProjEvents
10:
20:

30:

        Try
40:
            If sUID <> "NA" Then
50:
                Try
60:
                    ' The lookup only tests that the unique ID exists; a missing one raises an
                    ' error that lands in the inner Catch.
                    objTestTask = objProject.ActiveProject.Tasks.UniqueID(CLng(sUID))
70:
                Catch

80:
                    MsgBox("The task UID [" & sUID & "] does not exist in the active project.", vbCritical + vbOKOnly, sApp)
                    SelectTaskID = False
90:
                    Exit Function
                End Try
110:

                ' Starting from the first row lets Find search the whole visible table for the
                ' value.
                IgnoreProjEvents = True : objProject.SelectBeginning() : IgnoreProjEvents = bIgnoring
120:
                objProject.Find("Unique ID", "equals", sUID, True, False)

130:
                If objProject.ActiveCell.Task.UniqueID = CDbl(sUID) Then
                    SelectTaskID = True
140:
                Else
150:
                    ' vbOKOnly is 0, so the box shows Yes and No; answering No leaves the result
                    ' False.
                    mResult = MsgBox("The task is currently hidden. Do you want the utility to remove filters and expand outline levels?", vbYesNo + vbOKOnly, sApp)
160:

                    If mResult = vbYes Then
170:
                        AddinModule.CurrentInstance.InitializeProject()
180:
                        IgnoreProjEvents = True : objProject.SelectBeginning() : IgnoreProjEvents = bIgnoring
190:
                        objProject.Find("Unique ID", "equals", sUID, True, False)
                        ' The result is True only if the second Find reaches the task after the
                        ' view was reset.
                        SelectTaskID = objProject.ActiveCell.Task.UniqueID = CDbl(sUID)
200:
                    End If
210:
                End If
220:

            ElseIf sID <> "NA" Then
230:
                Try
240:

                    ' Tasks is indexed by task ID here, so a missing ID raises an error into the
                    ' inner Catch.
                    objTestTask = objProject.ActiveProject.Tasks(CLng(sID))
250:
                Catch
260:
                    MsgBox("The task ID [" & sID & "] does not exist in the active project.", vbCritical + vbOKOnly, sApp)
                    SelectTaskID = False
270:
                    Exit Function
                End Try
290:

                IgnoreProjEvents = True : objProject.SelectBeginning() : IgnoreProjEvents = bIgnoring
300:
                objProject.Find("ID", "equals", sID, True, False)

310:
                If objProject.ActiveCell.Task.ID = CDbl(sID) Then
                    SelectTaskID = True
320:
                Else
330:
                    mResult = MsgBox("The task is currently hidden. Do you want the utility to remove filters and expand outline levels?", vbYesNo + vbOKOnly, sApp)
340:

                    If mResult = vbYes Then
350:
                        AddinModule.CurrentInstance.InitializeProject()
360:
                        IgnoreProjEvents = True : objProject.SelectBeginning() : IgnoreProjEvents = bIgnoring
370:
                        objProject.Find("ID", "equals", sID, True, False)
                        SelectTaskID = objProject.ActiveCell.Task.ID = CDbl(sID)
380:

                    End If
390:
                End If
400:

            End If

410:

        Catch
420:
            SelectTaskID = False
        End Try
    End Function

#Region "Form Setup Functions"

    ''' <summary>
    ''' Sizes the form to 75% of the primary screen's working width and 40% of its height, for
    ''' example 1440 by 416 pixels on a 1920 by 1040 working area. It reads Project's default date
    ''' format, which LoadTaskInfo also uses, and sizes all nine date text columns for that format.
    ''' A white selection background with black text makes selected cells look unselected, and the
    ''' out-of-sequence image columns show nothing when no image is set.
    ''' </summary>
    Private Sub SetInitialFormatting()
        Dim lColSize As Long
10:

20:
        Try
30:
            ProcessRunning = True

            'Default Form Size
40:
            Me.Width = CInt(Screen.PrimaryScreen.WorkingArea.Size.Width * 0.75)
50:
            Me.Height = CInt(Screen.PrimaryScreen.WorkingArea.Size.Height * 0.4)

            'Set Initial Column Widths
60:
            iUserDateFmt = CInt(objProject.DefaultDateFormat)

70:
            ' Each Project date format code has its own pixel width; codes outside 0 to 20 get
            ' 120.
            Select Case iUserDateFmt
                Case 0
80:
                    lColSize = 100
90:
                Case 1
100:
                    lColSize = 60
110:
                Case 2
120:
                    lColSize = 150
130:
                Case 3
140:
                    lColSize = 110
150:
                Case 4
160:
                    lColSize = 90
170:
                Case 5
180:
                    lColSize = 65
190:
                Case 6
200:
                    lColSize = 85
210:
                Case 7
220:
                    lColSize = 45
230:
                Case 8
240:
                    lColSize = 120
250:
                Case 9
260:
                    lColSize = 80
270:
                Case 10
280:
                    lColSize = 85
290:
                Case 11
300:
                    lColSize = 80
310:
                Case 12
320:
                    lColSize = 40
330:
                Case 13
340:
                    lColSize = 32
350:
                Case 14
360:
                    lColSize = 52
370:
                Case 15
380:
                    lColSize = 65
390:
                Case 16
400:
                    lColSize = 65
410:
                Case 17
420:
                    lColSize = 50
430:
                Case 18
440:
                    lColSize = 45
450:
                Case 19
460:
                    lColSize = 110
470:
                Case 20
480:
                    lColSize = 70
490:
                Case Else
500:
                    lColSize = 120
510:
            End Select

520:
            dgvPred.Columns("PCol_Start").Width = CInt(lColSize)
530:
            dgvPred.Columns("PCol_Finish").Width = CInt(lColSize)
540:
            dgvPred.Columns("PCol_ConstrDate").Width = CInt(lColSize)
550:
            dgvCurr.Columns("CCol_Start").Width = CInt(lColSize)
560:
            dgvCurr.Columns("CCol_Finish").Width = CInt(lColSize)
570:
            dgvCurr.Columns("CCol_ConstrDate").Width = CInt(lColSize)
580:
            dgvSucc.Columns("SCol_Start").Width = CInt(lColSize)
590:
            dgvSucc.Columns("SCol_Finish").Width = CInt(lColSize)
600:
            dgvSucc.Columns("SCol_ConstrDate").Width = CInt(lColSize)

610:
            dgvPred.DefaultCellStyle.SelectionBackColor = Color.White
620:
            dgvCurr.DefaultCellStyle.SelectionBackColor = Color.White
630:
            dgvSucc.DefaultCellStyle.SelectionBackColor = Color.White

640:
            dgvPred.DefaultCellStyle.SelectionForeColor = Color.Black
650:
            dgvCurr.DefaultCellStyle.SelectionForeColor = Color.Black
660:
            dgvSucc.DefaultCellStyle.SelectionForeColor = Color.Black

            'Set Sequence DataGridViewImageColumn.CellStyle.NullValue to Nothing
670:
            ' Without this, a null image cell would show the image column's default placeholder.
            dgvPred.Columns("PCol_OOS").DefaultCellStyle.NullValue = Nothing
680:
            dgvSucc.Columns("SCol_OOS").DefaultCellStyle.NullValue = Nothing

690:
            dgvPred.Columns("PCol_OOS").HeaderCell.ToolTipText = "Out of Sequence"
700:
            dgvPred.Columns("PCol_ConstrDate").HeaderCell.ToolTipText = "Constraint Date"
710:
            dgvSucc.Columns("SCol_OOS").HeaderCell.ToolTipText = "Out of Sequence"
720:
            dgvSucc.Columns("SCol_ConstrDate").HeaderCell.ToolTipText = "Constraint Date"
730:
            dgvCurr.Columns("CCol_ConstrDate").HeaderCell.ToolTipText = "Constraint Date"

740:
            ProcessRunning = False
750:
        Catch ex As Exception
760:
            DisplayUnknownError("SetInitialFormatting", Err.Erl, Err.Number, Err.Description)
770:
            bForceClose = True
780:
            Me.Close()
790:
        End Try
    End Sub

    ''' <summary>
    ''' Appends a unique ID to the history, growing TaskNav by one and moving both counters forward.
    ''' From an empty history, the first call gives TaskNav(0) = sUID with lNavSize and lNavCurr
    ''' both 0. The buttons are refreshed in Finally, so they stay in step even after an error.
    ''' </summary>
    Private Sub UpdateNavArr(sUID As String)
10:

        Try
20:
            lNavSize += 1
30:
            lNavCurr += 1

40:
            ReDim Preserve TaskNav(lNavSize)
50:
            TaskNav(CInt(lNavSize)) = sUID

60:

        Catch ex As Exception
70:
            DisplayUnknownError("UpdateNavArr", Err.Erl, Err.Number, Err.Description)

80:
            bForceClose = True
90:
            Me.Close()
100:

        Finally
110:
            SetNavBtnState()
120:
        End Try
    End Sub

    ''' <summary>
    ''' Back is enabled only when lNavCurr is above the array's lower bound, and Forward only when
    ''' it is below the upper bound. For a three-entry history with lNavCurr 1, both are enabled.
    ''' Before TaskNav is first allocated, IsArray is False and both are disabled.
    ''' </summary>
    Private Sub SetNavBtnState()

10:
        Try
20:
            If IsArray(TaskNav) Then
30:
                If lNavCurr <= LBound(TaskNav) Then
40:
                    btnNavBack.Enabled = False
50:
                Else
60:
                    btnNavBack.Enabled = True
70:
                End If
80:
                If lNavCurr >= UBound(TaskNav) Then
90:
                    btnNavFwd.Enabled = False
100:
                Else
110:
                    btnNavFwd.Enabled = True
120:
                End If
130:
            Else
140:
                btnNavBack.Enabled = False
150:
                btnNavFwd.Enabled = False
160:
            End If
170:

        Catch ex As Exception
180:
            DisplayUnknownError("SetNavBtnState", Err.Erl, Err.Number, Err.Description)

190:
            bForceClose = True
200:
            Me.Close()
210:
        End Try

    End Sub

    ''' <summary>
    ''' Drops every entry after the current one and appends sUID as the new current entry. ReDim
    ''' Preserve keeps indices 0 to lNavCurr + 1, and that last slot is overwritten. With A, B, C
    ''' and lNavCurr 0 the result is A, sUID; with lNavCurr 2 it is A, B, C, sUID. Both counters end
    ''' at the new upper bound, so Forward becomes disabled.
    ''' </summary>
    Private Sub ClearFwdNav(sUID As String)

10:
        Try
20:
            ReDim Preserve TaskNav(CInt(lNavCurr + 1))

30:
            TaskNav(CInt(lNavCurr + 1)) = sUID

40:
            lNavSize = UBound(TaskNav)

50:
            lNavCurr = UBound(TaskNav)

60:
        Catch ex As Exception
70:
            DisplayUnknownError("ClearFwdNav", Err.Erl, Err.Number, Err.Description)
80:
            bForceClose = True
90:
            Me.Close()
100:

        Finally
110:
            SetNavBtnState()
120:
        End Try
    End Sub

    ''' <summary>
    ''' Estimates whether each grid's rows overflow its height, which makes a vertical scroll bar
    ''' appear. When that state changes, it moves the right margin by the scroll bar width. The
    ''' flags make each change happen once: the margin shrinks when rows plus header exceed the
    ''' height, and grows back when the rows alone fit. For example, 6 rows of 22 pixels plus a
    ''' 23-pixel header is 155, more than a 150-pixel grid, so the margin shrinks. Margin is a
    ''' Padding structure, so it is copied, changed and assigned back.
    ''' </summary>
    Private Sub AdjustforScrollBars()
        Dim mScrollBarWidth As Long
10:


        Dim mPadding As System.Windows.Forms.Padding

20:
30:
        Try

40:
            mScrollBarWidth = SystemInformation.VerticalScrollBarWidth

            'Predecessor HScrollBar
50:
            If bPredScrollAdjusted And
                (dgvPred.Rows.Count * (dgvPred.RowTemplate.Height)) <= dgvPred.Height Then

                'Replace Scrollbar Area
60:
                mPadding = dgvPred.Margin

70:
                mPadding.Right += CInt(mScrollBarWidth)

80:
                dgvPred.Margin = mPadding

90:
                bPredScrollAdjusted = False

100:
            ElseIf Not bPredScrollAdjusted And
                (dgvPred.Rows.Count * (dgvPred.RowTemplate.Height) + dgvPred.ColumnHeadersHeight) > dgvPred.Height Then
                'Add back Scrollbar Area
110:
                mPadding = dgvPred.Margin

120:
                mPadding.Right -= CInt(mScrollBarWidth)

130:
                dgvPred.Margin = mPadding

140:

                bPredScrollAdjusted = True
150:
            End If

            'Successor HScrollBar
160:
            If bSuccScrollAdjusted And
                (dgvSucc.Rows.Count * (dgvSucc.RowTemplate.Height)) <= dgvSucc.Height Then

                'Replace Scrollbar Area
170:
                mPadding = dgvSucc.Margin

180:
                mPadding.Right += CInt(mScrollBarWidth)

190:
                dgvSucc.Margin = mPadding

200:
                bSuccScrollAdjusted = False
210:
            ElseIf Not bSuccScrollAdjusted And
                (dgvSucc.Rows.Count * (dgvSucc.RowTemplate.Height) + dgvSucc.ColumnHeadersHeight) > dgvSucc.Height Then
                'Add back Scrollbar Area
220:
                mPadding = dgvSucc.Margin

230:
                mPadding.Right -= CInt(mScrollBarWidth)

240:
                dgvSucc.Margin = mPadding

250:
                bSuccScrollAdjusted = True
260:
            End If
270:

        Catch ex As Exception
280:
            DisplayUnknownError("AdjustforScrollBars", Err.Erl, Err.Number, Err.Description)
290:
            bForceClose = True
300:
            Me.Close()
310:
        End Try
    End Sub

    ''' <summary>
    ''' For each grid whose Name column the user has not resized, the column is briefly set to Fill
    ''' to measure the width it would take, then fixed again at that width. The largest measured
    ''' width goes to every such column so the three grids line up. A link grid narrower than its
    ''' columns widens the form and both link grids, and dgvCurr is set to its column total plus 3
    ''' pixels. lCurrWidth follows each form change so ResizeEnd does not snap again.
    ''' </summary>
    Private Sub SnapColstoDGV()
10:
        Dim lTempColSize As Long = 0
20:
        Dim lTempCurrColSize As Long
30:
        Dim lTempPredColSize As Long = 0
40:
        Dim lTempSuccColSize As Long = 0
50:
        Dim bPredContent As Boolean = True
60:
        Dim bSuccContent As Boolean = True
70:
80:

        Try
90:
            ' When dgvPred is empty, the widening based on dgvPred is skipped. When only dgvSucc
            ' is empty, the one based on dgvSucc is skipped. With both grids filled, either may
            ' run.
            If dgvPred.Rows.Count = 0 Then
100:
                bSuccContent = False
110:
            ElseIf dgvSucc.Rows.Count = 0 Then
120:
                bPredContent = False
130:
            End If

            'Get Autofill Column width of Project Column
140:
            If Not PredManSize Then
150:
                ' In Fill mode the grid gives the column the leftover width, so reading Width here
                ' measures that space.
                dgvPred.Columns("PCol_Name").AutoSizeMode =
                    DataGridViewAutoSizeColumnMode.Fill
160:
                lTempPredColSize = dgvPred.Columns("PCol_Name").Width

170:
                If lTempPredColSize > lTempColSize Then
180:
                    lTempColSize = lTempPredColSize
190:
                End If

                'Reset Column Sizing Mode to None
200:
                ' Returning to None keeps the width fixed so later form sizing does not change it
                ' by itself.
                dgvPred.Columns("PCol_Name").AutoSizeMode =
                    DataGridViewAutoSizeColumnMode.None

                'Reset Column Width to Current Setting
210:
                dgvPred.Columns("PCol_Name").Width = lTempPredColSize
220:
            End If
230:
            If Not CurrManSize Then
240:
                dgvCurr.Columns("CCol_Name").AutoSizeMode =
                    DataGridViewAutoSizeColumnMode.Fill
250:
                lTempCurrColSize = dgvCurr.Columns("CCol_Name").Width
260:
                If lTempCurrColSize > lTempColSize Then
270:
                    lTempColSize = lTempCurrColSize
280:
                End If
                'Reset Column Sizing Mode to None
290:
                dgvCurr.Columns("CCol_Name").AutoSizeMode =
                    DataGridViewAutoSizeColumnMode.None
                'Reset Column Width to Current Setting
300:
                dgvCurr.Columns("CCol_Name").Width = lTempCurrColSize

310:
            End If
320:
            If Not SuccManSize Then
330:
                dgvSucc.Columns("SCol_Name").AutoSizeMode =
                    DataGridViewAutoSizeColumnMode.Fill
340:
                lTempSuccColSize = dgvSucc.Columns("SCol_Name").Width
350:
                If lTempSuccColSize > lTempColSize Then
360:
                    lTempColSize = lTempSuccColSize
370:
                End If
                'Reset Column Sizing Mode to None
380:
                dgvSucc.Columns("SCol_Name").AutoSizeMode =
                    DataGridViewAutoSizeColumnMode.None
                'Reset Column Width to Current Setting
390:
                dgvSucc.Columns("SCol_Name").Width = lTempSuccColSize

400:
            End If

            'Set Project Column Width
410:
            If Not PredManSize Then
                dgvPred.Columns("PCol_Name").Width = CInt(lTempColSize)
            End If
420:
            If Not CurrManSize Then
                dgvCurr.Columns("CCol_Name").Width = CInt(lTempColSize)
            End If
430:
            If Not SuccManSize Then
                dgvSucc.Columns("SCol_Name").Width = CInt(lTempColSize)
            End If

            'Get Total Column Width
440:
            ' Column totals less 15 pixels. The tests below add the 15 back, so a grid is widened
            ' only when it is narrower than the full total.
            lTempPredColSize = dgvPred.Columns.GetColumnsWidth(DataGridViewElementStates.None) - 15
450:
            lTempSuccColSize = dgvSucc.Columns.GetColumnsWidth(DataGridViewElementStates.None) - 15

            'Adjust the main Grid Width
460:
            ' The form grows by the shortfall plus 3 pixels, plus the scroll bar width when the
            ' margin was reduced for it. For example, columns totalling 915 give 900 here; a grid
            ' 880 wide grows the form by 900 - 880 + 3 = 23, and the grid becomes 903.
            If dgvPred.Width < lTempPredColSize + 15 And bSuccContent Then
                'Resize Form Width
470:
                IgnoreFormEvents = True
480:
                If bPredScrollAdjusted Then
490:
                    Me.Width = CInt(Me.Width + (lTempPredColSize - dgvPred.Width + SystemInformation.VerticalScrollBarWidth + 3))
500:
                    dgvPred.Width = CInt(lTempPredColSize + SystemInformation.VerticalScrollBarWidth + 3)
510:
                Else
520:
                    Me.Width = CInt(Me.Width + (lTempPredColSize - dgvPred.Width + 3))
530:
                    dgvPred.Width = CInt(lTempPredColSize + 3)
540:
                End If
550:
                lCurrWidth = Me.Width
560:
                If bSuccScrollAdjusted Then
570:
                    ' dgvSucc gets the width computed from dgvPred's columns so that both link
                    ' grids match.
                    dgvSucc.Width = CInt(lTempPredColSize + SystemInformation.VerticalScrollBarWidth + 3)
580:
                Else
590:
                    dgvSucc.Width = CInt(lTempPredColSize + 3)
600:
                End If
610:
                IgnoreFormEvents = False
620:
            ElseIf dgvSucc.Width < lTempSuccColSize + 15 And bPredContent Then
630:
                IgnoreFormEvents = True
640:
                'Resize Form Width
                If bSuccScrollAdjusted Then
650:
                    Me.Width = CInt(Me.Width + (lTempSuccColSize - dgvSucc.Width + SystemInformation.VerticalScrollBarWidth + 3))
660:
                    dgvSucc.Width = CInt(lTempSuccColSize + SystemInformation.VerticalScrollBarWidth + 3)
670:
                Else
680:
                    Me.Width = CInt(Me.Width + (lTempSuccColSize - dgvSucc.Width + 3))
690:
                    dgvSucc.Width = CInt(lTempSuccColSize + 3)
700:
                End If
710:
                lCurrWidth = Me.Width
720:
                If bPredScrollAdjusted Then
730:
                    dgvPred.Width = CInt(lTempSuccColSize + SystemInformation.VerticalScrollBarWidth + 3)
740:
                Else
750:
                    dgvPred.Width = CInt(lTempSuccColSize + 3)
760:
                End If
770:
                IgnoreFormEvents = False
780:
            End If

            'Adjust Current Task Grid
790:
            ' dgvCurr only has its width set to fit its columns; it never resizes the form.
            lTempCurrColSize = dgvCurr.Columns.GetColumnsWidth(DataGridViewElementStates.None) + 3
800:
            If dgvCurr.Width <> lTempCurrColSize Then
810:
                dgvCurr.Width = CInt(lTempCurrColSize)
820:
            End If

830:

        Catch ex As Exception
840:
            DisplayUnknownError("SnapColstoDGV", Err.Erl, Err.Number, Err.Description)
850:
            bForceClose = True
860:
            Me.Close()
870:
        End Try
    End Sub

#End Region

#Region "Pane Changed Events"

    ''' <summary>
    ''' Reloads the form when the user selects a single different task in a task sheet or Gantt
    ''' view, while the form exists and IgnoreProjEvents is False. Comparing with CCol_UID stops
    ''' reloads when the user moves between fields of the task already shown. The new task is
    ''' recorded with ClearFwdNav, which drops any forward history, and LoadTaskInfo gets False so
    ''' the task is not recorded twice.
    ''' </summary>
    Private Sub objProject_WindowSelectionChange(Window As Microsoft.Office.Interop.MSProject.Window, sel As Microsoft.Office.Interop.MSProject.Selection, selType As Object) Handles objProject.WindowSelectionChange
        'Bypass if not in Gantt Chart
        If (objProject.ActiveWindow.ActivePane.View().Screen = MSP.PjViewScreen.pjTaskSheet Or objProject.ActiveWindow.ActivePane.View().Screen = MSP.PjViewScreen.pjGantt) AndAlso
            Not objProject.ActiveSelection Is Nothing AndAlso
            Not objProject.ActiveSelection.Tasks Is Nothing AndAlso
            objProject.ActiveSelection.Tasks.Count = 1 And Me.Created AndAlso
            Not objProject.ActiveCell Is Nothing AndAlso
            Not objProject.ActiveCell.Task Is Nothing AndAlso
            (dgvCurr.Rows.Count = 0 OrElse objProject.ActiveCell.Task.UniqueID <> dgvCurr.Rows(0).Cells("CCol_UID").Value) AndAlso
           Not IgnoreProjEvents Then

            ClearFwdNav(objProject.ActiveCell.Task.UniqueID)
            LoadTaskInfo(False)
        End If

    End Sub

    ''' <summary>
    ''' Reacts only to clicks in link columns, not the header row, and only in a task sheet or Gantt
    ''' top pane. IgnoreProjEvents is held True so the selection change from SelectTaskID does not
    ''' also run WindowSelectionChange. The history and grids change only when the task was reached.
    ''' </summary>
    Private Sub dgvPred_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPred.CellContentClick
        If TypeOf dgvPred.Columns(e.ColumnIndex) Is DataGridViewLinkColumn Then
            'Validate that selection is in the Task Pane
            If objProject.ActiveWindow.TopPane.View().Screen = MSP.PjViewScreen.pjTaskSheet Or objProject.ActiveWindow.TopPane.View().Screen = MSP.PjViewScreen.pjGantt Then
                If Not e.RowIndex = -1 Then
                    IgnoreProjEvents = True
                    If SelectTaskID(CStr(dgvPred.Rows(e.RowIndex).Cells("PCol_UID").Value), , True) Then
                        ClearFwdNav(CStr(dgvPred.Rows(e.RowIndex).Cells("PCol_UID").Value))
                        LoadTaskInfo(False)
                    End If
                    IgnoreProjEvents = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as the predecessor link click, using the successor's unique ID.
    ''' </summary>
    Private Sub dgvSucc_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSucc.CellContentClick
        'Validate that selection is in the Task Pane
        If TypeOf dgvSucc.Columns(e.ColumnIndex) Is DataGridViewLinkColumn Then
            If objProject.ActiveWindow.TopPane.View().Screen = MSP.PjViewScreen.pjTaskSheet Or objProject.ActiveWindow.TopPane.View().Screen = MSP.PjViewScreen.pjGantt Then
                If Not e.RowIndex = -1 Then
                    IgnoreProjEvents = True
                    If SelectTaskID(CStr(dgvSucc.Rows(e.RowIndex).Cells("SCol_UID").Value), , True) Then
                        ClearFwdNav(CStr(dgvSucc.Rows(e.RowIndex).Cells("SCol_UID").Value))
                        LoadTaskInfo(False)
                    End If
                    IgnoreProjEvents = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking any cell of a predecessor row moves to that task the same way a link click
    ''' does.
    ''' </summary>
    Private Sub dgvPred_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPred.CellDoubleClick
        'Validate that selection is in the Task Pane
        If objProject.ActiveWindow.TopPane.View().Screen = MSP.PjViewScreen.pjTaskSheet Or objProject.ActiveWindow.TopPane.View().Screen = MSP.PjViewScreen.pjGantt Then
            If Not e.RowIndex = -1 Then
                IgnoreProjEvents = True
                If SelectTaskID(CStr(dgvPred.Rows(e.RowIndex).Cells("PCol_UID").Value), , True) Then
                    ClearFwdNav(CStr(dgvPred.Rows(e.RowIndex).Cells("PCol_UID").Value))
                    LoadTaskInfo(False)
                End If
                IgnoreProjEvents = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-click counterpart for successor rows.
    ''' </summary>
    Private Sub dgvSucc_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSucc.CellDoubleClick
        'Validate that selection is in the Task Pane
        If objProject.ActiveWindow.TopPane.View().Screen = MSP.PjViewScreen.pjTaskSheet Or objProject.ActiveWindow.TopPane.View().Screen = MSP.PjViewScreen.pjGantt Then
            If Not e.RowIndex = -1 Then
                IgnoreProjEvents = True
                If SelectTaskID(CStr(dgvSucc.Rows(e.RowIndex).Cells("SCol_UID").Value), , True) Then
                    ClearFwdNav(CStr(dgvSucc.Rows(e.RowIndex).Cells("SCol_UID").Value))
                    LoadTaskInfo(False)
                End If
                IgnoreProjEvents = False
            End If
        End If
    End Sub

#End Region

#Region "Navigation Events"
    ''' <summary>
    ''' Steps back one history entry without changing the history itself, so the entries ahead stay
    ''' available to Forward. IgnoreProjEvents keeps the selection change from adding a new entry.
    ''' </summary>
    Private Sub btnNavBack_Click(sender As System.Object, e As System.EventArgs) Handles btnNavBack.Click
        If lNavCurr - 1 >= LBound(TaskNav) Then
            IgnoreProjEvents = True
            lNavCurr -= 1
            If SelectTaskID(TaskNav(CInt(lNavCurr)), , True) Then
                LoadTaskInfo(False)
            End If
            IgnoreProjEvents = False
        End If
        SetNavBtnState()
    End Sub

    ''' <summary>
    ''' Mirror of Back, moving one entry forward.
    ''' </summary>
    Private Sub btnNavFwd_Click(sender As System.Object, e As System.EventArgs) Handles btnNavFwd.Click
        If lNavCurr + 1 <= UBound(TaskNav) Then
            IgnoreProjEvents = True
            lNavCurr += 1
            If SelectTaskID(TaskNav(CInt(lNavCurr)), , True) Then
                LoadTaskInfo(False)
            End If
            IgnoreProjEvents = False
        End If
        SetNavBtnState()
    End Sub


#End Region

    ''' <summary>
    ''' Handles the Change event of the project captured in Load. The shown row is redrawn from the
    ''' ID in CCol_ID, with no history change, so edits to dates, links or constraints appear at
    ''' once.
    ''' </summary>
    Private Sub objProject_ValueChange(pjProj As Microsoft.Office.Interop.MSProject.Project) Handles objActiveProj.Change
        Try

            If Me.Created AndAlso dgvCurr.Rows.Count > 0 Then
                LoadTaskInfo(False, CLng(dgvCurr.Rows(0).Cells("CCol_ID").Value))
            End If
        Catch ex As Exception
            DisplayUnknownError("objProject_ValueChange", Err.Erl, Err.Number, Err.Description)
            bForceClose = True
            Me.Close()
        End Try
    End Sub

#Region "Find Task Text Box Events"
    ''' <summary>
    ''' Enter searches by unique ID, and SuppressKeyPress stops the key reaching the text box.
    ''' IgnoreProjEvents stays False here, so the Find inside SelectTaskID raises
    ''' WindowSelectionChange, which records the task and reloads the grids. Tab moves to the ID
    ''' box, and any other key clears that box so only one search field holds a value.
    ''' </summary>
    Private Sub txtFindUID_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtFindUID.KeyDown
        If e.KeyCode = Keys.Return Then
            e.SuppressKeyPress = True
            If IsNumeric(txtFindUID.Text) Then
                SelectTaskID(txtFindUID.Text, , True)
            Else
                MsgBox("The Task UID must be numeric.", vbInformation + vbOKOnly, sApp)
            End If
        ElseIf e.KeyCode = Keys.Tab Then
            e.SuppressKeyPress = True
            txtFindID.Focus()
        Else
            txtFindID.Text = ""
        End If

    End Sub


    ''' <summary>
    ''' Same as the unique ID box, for IDs, with Tab returning to the unique ID box and other keys
    ''' clearing it.
    ''' </summary>
    Private Sub txtFindID_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtFindID.KeyDown
        If e.KeyCode = Keys.Return Then
            e.SuppressKeyPress = True
            If IsNumeric(txtFindID.Text) Then
                SelectTaskID(, txtFindID.Text, True)
            Else
                MsgBox("The Task ID must be numeric.", vbInformation + vbOKOnly, sApp)
            End If
        ElseIf e.KeyCode = Keys.Tab Then
            e.SuppressKeyPress = True
            txtFindUID.Focus()
        Else
            txtFindUID.Text = ""
        End If

    End Sub
#End Region

#Region "Resize Form"

    ''' <summary>
    ''' Re-snaps columns only when the width differs from the last width the code set or saved, so
    ''' height-only resizes do nothing. IgnoreFormEvents is held True while snapping so the column
    ''' width changes it makes are not treated as user sizing.
    ''' </summary>
    Private Sub frmBRIDEVIK_NavTasks_ResizeEnd(sender As Object, e As System.EventArgs) Handles Me.ResizeEnd

        If lCurrWidth <> Me.Width And Not IgnoreFormEvents Then
            IgnoreFormEvents = True
            SnapColstoDGV()
            IgnoreFormEvents = False
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Tab in any grid sends focus to the unique ID box.
    ''' </summary>
    Private Sub dgvPred_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dgvPred.KeyDown
        If e.KeyCode = Keys.Tab Then
            txtFindUID.Focus()
        End If
    End Sub


    Private Sub dgvCurr_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dgvCurr.KeyDown
        If e.KeyCode = Keys.Tab Then
            txtFindUID.Focus()
        End If
    End Sub

    Private Sub dgvSucc_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dgvSucc.KeyDown
        If e.KeyCode = Keys.Tab Then
            txtFindUID.Focus()
        End If
    End Sub

#Region "Resize Datagrid Columns"

    ''' <summary>
    ''' Counts only width changes made outside LoadTaskInfo, SetInitialFormatting and code-driven
    ''' snapping. After one, SnapColstoDGV leaves this grid's Name column alone.
    ''' </summary>
    Private Sub dgvPred_ColumnWidthChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvPred.ColumnWidthChanged
        If Not ProcessRunning And Not IgnoreFormEvents Then
            PredManSize = True
        End If
    End Sub

    Private Sub dgvCurr_ColumnWidthChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvCurr.ColumnWidthChanged
        If Not ProcessRunning And Not IgnoreFormEvents Then
            CurrManSize = True
        End If

    End Sub

    Private Sub dgvSucc_ColumnWidthChanged(sender As Object, e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles dgvSucc.ColumnWidthChanged
        If Not ProcessRunning And Not IgnoreFormEvents Then
            SuccManSize = True
        End If
    End Sub

#End Region

#Region "Column Sorting"
    ''' <summary>
    ''' Clicking the Start, Finish or constraint date header sorts on the hidden column with the
    ''' same name plus "Sort", which holds Date values, so the order follows the calendar. A column
    ''' already showing an ascending glyph sorts descending; any other state sorts ascending. The
    ''' Select then clears the other date columns' glyphs, or all three when another header was
    ''' clicked.
    ''' </summary>
    Private Sub dgvPred_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvPred.ColumnHeaderMouseClick

        Dim NewTaskSortDir As ListSortDirection
        Dim NewTaskGlyphDir As SortOrder

        If e.ColumnIndex = dgvPred.Columns("PCol_Start").Index Or
            e.ColumnIndex = dgvPred.Columns("PCol_Finish").Index Or
            e.ColumnIndex = dgvPred.Columns("PCol_ConstrDate").Index Then
            'Determine Sort Order
            If dgvPred.Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = SortOrder.Ascending Then
                NewTaskSortDir = ListSortDirection.Descending
                NewTaskGlyphDir = SortOrder.Descending
            Else
                NewTaskSortDir = ListSortDirection.Ascending
                NewTaskGlyphDir = SortOrder.Ascending
            End If

            'Sort Predecessor Grid
            dgvPred.Sort(dgvPred.Columns(dgvPred.Columns(e.ColumnIndex).Name & "Sort"), NewTaskSortDir)

            dgvPred.Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = NewTaskGlyphDir
        End If

        Select Case e.ColumnIndex
            Case dgvPred.Columns("PCol_Start").Index
                dgvPred.Columns("PCol_Finish").HeaderCell.SortGlyphDirection = SortOrder.None
                dgvPred.Columns("PCol_ConstrDate").HeaderCell.SortGlyphDirection = SortOrder.None
            Case dgvPred.Columns("PCol_Finish").Index
                dgvPred.Columns("PCol_Start").HeaderCell.SortGlyphDirection = SortOrder.None
                dgvPred.Columns("PCol_ConstrDate").HeaderCell.SortGlyphDirection = SortOrder.None
            Case dgvPred.Columns("PCol_ConstrDate").Index
                dgvPred.Columns("PCol_Start").HeaderCell.SortGlyphDirection = SortOrder.None
                dgvPred.Columns("PCol_Finish").HeaderCell.SortGlyphDirection = SortOrder.None
            Case Else
                dgvPred.Columns("PCol_Start").HeaderCell.SortGlyphDirection = SortOrder.None
                dgvPred.Columns("PCol_Finish").HeaderCell.SortGlyphDirection = SortOrder.None
                dgvPred.Columns("PCol_ConstrDate").HeaderCell.SortGlyphDirection = SortOrder.None
        End Select

    End Sub

    ''' <summary>
    ''' Successor twin of the predecessor header handler, using the SCol columns.
    ''' </summary>
    Private Sub dgvSucc_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvSucc.ColumnHeaderMouseClick
        Dim NewTaskSortDir As ListSortDirection
        Dim NewTaskGlyphDir As SortOrder

        If e.ColumnIndex = dgvSucc.Columns("SCol_Start").Index Or
            e.ColumnIndex = dgvSucc.Columns("SCol_Finish").Index Or
            e.ColumnIndex = dgvSucc.Columns("SCol_ConstrDate").Index Then
            'Determine Sort Order
            If dgvSucc.Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = SortOrder.Ascending Then
                NewTaskSortDir = ListSortDirection.Descending
                NewTaskGlyphDir = SortOrder.Descending
            Else
                NewTaskSortDir = ListSortDirection.Ascending
                NewTaskGlyphDir = SortOrder.Ascending
            End If

            'Sort Successor Grid
            dgvSucc.Sort(dgvSucc.Columns(dgvSucc.Columns(e.ColumnIndex).Name & "Sort"), NewTaskSortDir)

            dgvSucc.Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = NewTaskGlyphDir
        End If

        Select Case e.ColumnIndex
            Case dgvSucc.Columns("SCol_Start").Index
                dgvSucc.Columns("SCol_Finish").HeaderCell.SortGlyphDirection = SortOrder.None
                dgvSucc.Columns("SCol_ConstrDate").HeaderCell.SortGlyphDirection = SortOrder.None
            Case dgvSucc.Columns("SCol_Finish").Index
                dgvSucc.Columns("SCol_Start").HeaderCell.SortGlyphDirection = SortOrder.None
                dgvSucc.Columns("SCol_ConstrDate").HeaderCell.SortGlyphDirection = SortOrder.None
            Case dgvSucc.Columns("SCol_ConstrDate").Index
                dgvSucc.Columns("SCol_Start").HeaderCell.SortGlyphDirection = SortOrder.None
                dgvSucc.Columns("SCol_Finish").HeaderCell.SortGlyphDirection = SortOrder.None
            Case Else
                dgvSucc.Columns("SCol_Start").HeaderCell.SortGlyphDirection = SortOrder.None
                dgvSucc.Columns("SCol_Finish").HeaderCell.SortGlyphDirection = SortOrder.None
                dgvSucc.Columns("SCol_ConstrDate").HeaderCell.SortGlyphDirection = SortOrder.None
        End Select

    End Sub

#End Region

#Region "Mouse Resize Datagrid Rows"
    ''' <summary>
    ''' Shows the split cursor when the pointer is within 3 pixels of the bottom of the first table
    ''' row. While the left button is held, the first row becomes absolute and its height follows
    ''' the pointer, clamped between 75 pixels and the total row height minus 145. For a 500-pixel
    ''' total, a pointer at 30 gives 75 and one at 400 gives 355.
    ''' </summary>
    Private Sub TableLayoutPanel1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel1.MouseMove
        Dim rowHeight As Double
        Dim maxRowHeight As Double
        Dim total As Double

        rowHeight = TableLayoutPanel1.GetRowHeights()(0)

        'Determine if mouse is over border between rows
        If e.Y > (rowHeight - 3) And e.Y < (rowHeight + 3) Then
            TableLayoutPanel1.Cursor = Cursors.HSplit
        Else
            TableLayoutPanel1.Cursor = Cursors.Default
        End If

        If tlpResizing Then
            For Each iHeight As Integer In TableLayoutPanel1.GetRowHeights()
                total += iHeight
            Next
            maxRowHeight = total - MINLOWERROWSHEIGHT
            'Set Row to Absolute and set height
            TableLayoutPanel1.RowStyles(0).SizeType = SizeType.Absolute

            If e.Y >= MINTLPROWHEIGHT And e.Y <= maxRowHeight Then
                TableLayoutPanel1.RowStyles(0).Height = e.Y
            ElseIf e.Y < MINTLPROWHEIGHT Then
                TableLayoutPanel1.RowStyles(0).Height = MINTLPROWHEIGHT
            ElseIf e.Y > maxRowHeight Then
                TableLayoutPanel1.RowStyles(0).Height = maxRowHeight
            End If
        End If

    End Sub

    ''' <summary>
    ''' Dragging starts on any left press in the panel, not only on the border.
    ''' </summary>
    Private Sub TableLayoutPanel1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            tlpResizing = True
        End If
    End Sub

    ''' <summary>
    ''' Ends the drag and restores the normal cursor.
    ''' </summary>
    Private Sub TableLayoutPanel1_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TableLayoutPanel1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            tlpResizing = False
            TableLayoutPanel1.Cursor = Cursors.Default
        End If
    End Sub

#End Region


End Class

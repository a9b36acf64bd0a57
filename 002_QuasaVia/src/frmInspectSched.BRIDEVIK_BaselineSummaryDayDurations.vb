' Two schedule checks run against the open project, each working on the task selection left by a
' filter. The first builds a summary-only filter. It then loads the scratch date field with
' Baseline Start rolled up as a minimum, recalculates, and compares each summary's own value; it
' repeats this with Baseline Finish rolled up as a maximum. The second builds a multi-criteria
' filter and returns the size of the resulting selection. Both reset the view to "All Tasks" on
' success and, on failure, add a procedure name and Erl to the exception before rethrowing it.
Option Strict Off
Option Explicit On

Imports System.Linq
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports AddinExpress.MSO


Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

#Region "Project Validations - BRIDEVIK processing"


#Region "check_BRIDEVIK_BSLSummAlign"

    ''' <summary>
    ''' Counts summary tasks whose own Baseline Start or Baseline Finish differs from the value the
    ''' scratch date field rolls up from their subtasks (the earliest Baseline Start, the latest
    ''' Baseline Finish). A task that already fails the start pass is
    ''' not counted or tagged again in the finish pass.
    ''' </summary>
    Public Function check_BRIDEVIK_BSLSummAlign(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
        ' Count of mismatched summary tasks. The UID list keeps it to at most one per task across
        ' both passes, so a task wrong on both start and finish adds 1, not 2.
        Dim lRetVal As Long

        ' The same filtered collection serves both passes. Because CalculateProject runs between
        ' them, GetField returns the start roll-up during the first loop and the finish roll-up
        ' during the second.
        Dim objTasks As MSProject.Tasks
        Dim objTask As MSProject.Task
        ' Progress counter, reset before the finish pass. Every 50th task updates the status bar;
        ' for example, task 100 of 400 shows Math.Round(100 / 400 * 100) = 25%.
        Dim lTaskCnt As Long
        ' The original status text is captured once, so each progress update replaces the suffix
        ' instead of appending to earlier ones.
        Dim sStatusTxt As String

        ' UniqueIDs flagged in the start pass, each between pipes ("|112|12|"). The finish pass checks
        ' this list so it does not count those tasks twice.
        Dim sFlaggedUIDs As String

10:
20:
30:     lRetVal = 0
40:     sFlaggedUIDs = "|"
50:
60:     lTaskCnt = 0
70:     sStatusTxt = tsslStatus.Text
80:
        ' Step order matters inside this block: the formula and its summary roll-up must be set,
        ' and the project recalculated, before any task is read. Otherwise the scratch field would
        ' still hold values from the previous formula. FilterEdit with OverwriteExisting rebuilds
        ' FILTERNAME on each call, so filter rows from earlier checks do not carry over.
        Try
90:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                FieldName:="Summary", Test:="equals", Value:="Yes", ShowInMenu:=False, ShowSummaryTasks:=False)

100:        SafeFilter(FILTERNAME)

110:        objProject.SelectSheet()

120:        objTasks = objProject.ActiveSelection.tasks

130:        If Not (objTasks Is Nothing) Then

140:            objProject.CustomFieldSetFormula(FieldID:=objProject.FieldNameToFieldConstant(EmptyDateFLD), _
                    Formula:="[Baseline Start]")
150:            objProject.CustomFieldPropertiesEx(FieldID:=objProject.FieldNameToFieldConstant(EmptyDateFLD), _
                    Attribute:=1, SummaryCalc:=MSProject.PjSummaryCalc.pjCalcRollupMin, _
                    GraphicalIndicators:=False, AutomaticallyRolldownToAssn:=False)

160:            objProject.CalculateProject()

170:            For Each objTask In objTasks

180:                If Not (objTask Is Nothing) Then

190:                    lTaskCnt = lTaskCnt + 1

200:                    If lTaskCnt Mod 50 = 0 Then
                            ' Display progress to the user.
210:                        Call StatusBar(sStatusTxt & " ... " & _
                                    CType(Math.Round((lTaskCnt / objTasks.Count * 100), 0), String) & "% - BSL Start")

220:                        Application.DoEvents()

230:
                        End If

240:                    If IsDate(objTask.BaselineStart) And IsDate(objTask.GetField(objProject.FieldNameToFieldConstant(EmptyDateFLD))) Then

250:                        If objProject.DateFormat(objTask.BaselineStart, objProject.DefaultDateFormat) <> _
                                objProject.DateFormat(objTask.GetField(objProject.FieldNameToFieldConstant(EmptyDateFLD)), objProject.DefaultDateFormat) Then

260:                            lRetVal = lRetVal + 1

270:                            sFlaggedUIDs += objTask.UniqueID & "|"

280:                            Call InsertCurrentTag(sKey, Nothing, objTask)

290:
                            End If

300:
                        Else
                            ' Reached when either side is not a date, such as "NA" on a summary or
                            ' its roll-up. Both are then compared as text: two NA values match and
                            ' are skipped, while a date against NA differs and is counted. In the
                            ' date branch above, both values are formatted with the project's
                            ' default date format, so only differences visible in that format
                            ' count as mismatches.
                            If CStr(objTask.BaselineStart) <> objTask.GetField(objProject.FieldNameToFieldConstant(EmptyDateFLD)) Then
310:                            lRetVal = lRetVal + 1

320:                            sFlaggedUIDs += objTask.UniqueID & "|"

330:                            Call InsertCurrentTag(sKey, Nothing, objTask)

340:
                            End If

350:
                        End If

360:
                    End If
                Next
370:            objProject.CustomFieldSetFormula(FieldID:=objProject.FieldNameToFieldConstant(EmptyDateFLD), _
                    Formula:="[Baseline Finish]")
380:            objProject.CustomFieldPropertiesEx(FieldID:=objProject.FieldNameToFieldConstant(EmptyDateFLD), _
                        Attribute:=1, SummaryCalc:=MSProject.PjSummaryCalc.pjCalcRollupMax, _
                        GraphicalIndicators:=False, AutomaticallyRolldownToAssn:=False)

390:            objProject.CalculateProject()

400:            lTaskCnt = 0

410:            For Each objTask In objTasks

420:                If Not (objTask Is Nothing) Then

430:                    lTaskCnt = lTaskCnt + 1

440:                    If lTaskCnt Mod 50 = 0 Then
                            ' Display progress to the user.
450:                        Call StatusBar(sStatusTxt & " ... " & _
                                    CType(Math.Round((lTaskCnt / objTasks.Count * 100), 0), String) & "% - BSL Finish")

460:                        Application.DoEvents()

470:
                        End If

480:                    If IsDate(objTask.BaselineFinish) And IsDate(objTask.GetField(objProject.FieldNameToFieldConstant(EmptyDateFLD))) Then

490:                        If objProject.DateFormat(objTask.BaselineFinish, objProject.DefaultDateFormat) <> _
                                objProject.DateFormat(objTask.GetField(objProject.FieldNameToFieldConstant(EmptyDateFLD)), objProject.DefaultDateFormat) Then

500:                            If InStr(sFlaggedUIDs, "|" & objTask.UniqueID & "|") = 0 Then
510:                                lRetVal = lRetVal + 1

520:                                Call InsertCurrentTag(sKey, Nothing, objTask)

530:
                                End If

540:
                            End If

550:
                        Else
560:                        If CStr(objTask.BaselineFinish) <> objTask.GetField(objProject.FieldNameToFieldConstant(EmptyDateFLD)) Then
570:                            If InStr(sFlaggedUIDs, "|" & objTask.UniqueID & "|") = 0 Then
580:                                lRetVal = lRetVal + 1

590:                                Call InsertCurrentTag(sKey, Nothing, objTask)

600:
                                End If

610:
                            End If

620:
                        End If

630:
                    End If
                Next

640:
            End If

650:        SafeFilter("All Tasks")

660:        check_BRIDEVIK_BSLSummAlign = lRetVal

670:
        Catch objException As Exception

680:        Call objException.Data.Add("Procedure", "check_DECM_InvalSummBsl")
690:        Call objException.Data.Add("ERL", Err().Erl.ToString())

700:        Throw objException
        End Try

    End Function
#End Region


#Region "check_BRIDEVIK_NonDayDurs"

    ''' <summary>
    ''' Counts unfinished non-summary tasks whose Total Slack display text lacks the letter "d".
    ''' When bProj10Pro is set, only active tasks are counted. The whole filtered collection is
    ''' tagged in one InsertCurrentTag call, and its Count is the result; if the selection is
    ''' Nothing, the function returns the Long default of 0.
    ''' </summary>
    Public Function check_BRIDEVIK_NonDayDurs(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
        Dim objTasks As MSProject.Tasks

10:
20:
        ' The first FilterEdit creates the filter with a single criterion. Each later call passes
        ' an empty FieldName with NewFieldName, which appends a row joined by "And", so the
        ' criteria narrow the result cumulatively. Actual Finish equal to "NA" keeps only tasks
        ' that have not finished.
        Try
30:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                FieldName:="Summary", Test:="equals", Value:="No", ShowInMenu:=False, ShowSummaryTasks:=False)

40:         If bProj10Pro Then
                ' Available for Project 2002 (10) and later

                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", _
                    Operation:="And", ShowSummaryTasks:=False)
            End If

50:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="equals", Value:="NA", _
                Operation:="And", ShowSummaryTasks:=False)

60:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Total Slack", Test:="does not contain", Value:="d", _
                Operation:="And", ShowSummaryTasks:=False)

70:         SafeFilter(FILTERNAME)

80:         objProject.SelectSheet()

90:         objTasks = objProject.ActiveSelection.Tasks

100:        If Not (objTasks Is Nothing) Then

110:            check_BRIDEVIK_NonDayDurs = objTasks.Count ' An excepetion case as results are directly returned

120:            Call InsertCurrentTag(sKey, objTasks, Nothing)

130:
            End If

140:        SafeFilter("All Tasks")

150:
        Catch objException As Exception

160:        Call objException.Data.Add("Procedure", "check_BRIDEVIK_NonDayDurs")
170:        Call objException.Data.Add("ERL", Err().Erl.ToString())

180:        Throw objException
        End Try

    End Function
#End Region


#End Region


End Class

Option Strict Off
Option Explicit On

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts and tags unfinished, non-summary tasks whose duration is not a whole number of days.
    ''' Tasks are also limited to active ones when bProj10Pro is set. Duration is in minutes, so it
    ''' is tested against HoursPerDay * 60. At 8 hours per day that is 480, and a 1200-minute task
    ''' (2.5 days) leaves 240 and is flagged. Each offending task is tagged on its own. Progress is
    ''' shown every 50 tasks, with DoEvents keeping the form responsive. Returns 0 when nothing is
    ''' selected.
    ''' </summary>
    Public Function check_BRIDEVIK_FractionDurs(sKey As String, Optional ByVal sExemptCode As String = "") As Long

10:     Dim objTasks As Microsoft.Office.Interop.MSProject.Tasks
20:     Dim selTask As Microsoft.Office.Interop.MSProject.Task
30:     Dim tTasks As Long
40:     Dim lNonWholeDurCount As Long
50:     lNonWholeDurCount = 0
60:     Dim sStatus As String
70:     sStatus = tsslStatus.Text

80:     Try
90:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No", ShowInMenu:=False, ShowSummaryTasks:=False)
100:        If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Active", NewFieldName:="", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
110:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Actual Finish", NewFieldName:="", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

120:        SafeFilter(FILTERNAME)

130:        Dim lMinsPerDay As Long = objProject.ActiveProject.HoursPerDay * 60

140:        objProject.SelectSheet()
150:        objTasks = objProject.ActiveSelection.Tasks
160:        If Not (objTasks Is Nothing) Then
170:            For Each selTask In objTasks
180:                If Not (selTask Is Nothing) Then
190:                    tTasks += 1
200:                    If (tTasks Mod 50) = 0 Then
210:                        StatusBar(sStatus & " ... " & CStr(Math.Round(tTasks / objTasks.Count * 100, 0)) & "% Complete")
220:                        System.Windows.Forms.Application.DoEvents()
230:                    End If
240:                    If (selTask.Duration Mod lMinsPerDay) <> 0 Then
                            'Add this task as an offending task.
250:                        InsertCurrentTag(sKey, Nothing, selTask)
260:                        lNonWholeDurCount = lNonWholeDurCount + 1
270:                    End If
280:                End If
                Next selTask
290:        End If

300:        check_BRIDEVIK_FractionDurs = lNonWholeDurCount

310:        SafeFilter("All Tasks")
320:    Catch excError As Exception
330:        excError.Data.Add("Procedure", "check_BRIDEVIK_FractionDurs")
340:        excError.Data.Add("ERL", Err.Erl.ToString)
350:        Throw excError
        End Try
    End Function

    ''' <summary>
    ''' Counts and tags summary tasks that have a predecessor or a successor. Parenthesis:=True
    ''' groups the Predecessors/Successors "Or" so the "And" on Summary and Active applies to both.
    ''' All matching tasks are tagged in one call. Returns 0 when nothing is selected.
    ''' </summary>
    Public Function check_BRIDEVIK_SummPreds(sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:     Dim objTasks As Microsoft.Office.Interop.MSProject.Tasks

20:     Try
            'Filter & select all summary tasks with predecessor links.
30:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="Yes", ShowInMenu:=False, ShowSummaryTasks:=False)
40:         If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Active", NewFieldName:="", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
50:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="Predecessors", NewFieldName:="", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)
60:         objProject.FilterEdit(Name:=FILTERNAME, taskfilter:=True, fieldname:="Successors", newfieldname:="", Test:="does not equal", Value:="", Operation:="Or", ShowSummaryTasks:=False)
70:         SafeFilter(FILTERNAME)
80:         objProject.SelectSheet()
90:         objTasks = objProject.ActiveSelection.Tasks
100:        If Not (objTasks Is Nothing) Then
110:            check_BRIDEVIK_SummPreds = objTasks.Count
120:            InsertCurrentTag(sKey, objTasks, Nothing)
130:        End If

140:        SafeFilter("All Tasks")
150:    Catch excError As Exception
160:        excError.Data.Add("Procedure", "check_BRIDEVIK_SummPreds")
170:        excError.Data.Add("ERL", Err.Erl.ToString)
180:        Throw excError
        End Try
    End Function

    ''' <summary>
    ''' Counts and tags tasks marked inactive. When bProj10Pro is false the user is told the check
    ''' is skipped and 0 is returned.
    ''' </summary>
    Public Function check_BRIDEVIK_InactiveTasks(sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:     Dim objTasks As Microsoft.Office.Interop.MSProject.Tasks

20:     Try
            'Filter based on Inactive tasks
30:         If bProj10Pro Then
40:             objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Active", Test:="equals", Value:="No", ShowInMenu:=False, ShowSummaryTasks:=False)
50:             SafeFilter(FILTERNAME)
60:             objProject.SelectSheet()

                'Reset objTasks
70:             objTasks = objProject.ActiveSelection.Tasks
80:             If Not (objTasks Is Nothing) Then
                    'Highlight & Tagblock Qualifying Tasks
90:                 check_BRIDEVIK_InactiveTasks = objTasks.Count
100:                InsertCurrentTag(sKey, objTasks, Nothing)
110:            End If

120:            SafeFilter("All Tasks")
130:        Else
140:            MsgBox("Tasks may only be marked as Active/Inactive in Professional editions of Project 2010 or greater. " & _
                    "This check will be skipped.", MsgBoxStyle.Information, sApp)
150:        End If

160:    Catch excError As Exception
170:        excError.Data.Add("Procedure", "check_BRIDEVIK_InactiveTasks")
180:        excError.Data.Add("ERL", Err.Erl.ToString)
190:        Throw excError
        End Try
    End Function

    ''' <summary>
    ''' Runs the critical-path test and returns "PASS" or "FAIL". CPT_Result is set to 2 first, so
    ''' any exit before the pass branch leaves a non-zero result on the document. Milestones (tasks
    ''' with a value in the MjEvFLD field) are stored and released before the analysis and restored
    ''' on the normal path, the negative-slack path and in the error handler. The expected finish is
    ''' the project finish plus 600 working days. The earliest-starting unfinished critical task gets the same 600-day
    ''' pad. The check passes only if the recalculated finish lands exactly on that date. CPT_Date
    ''' records the status date whether the check passes or fails. bPadApplied is true only
    ''' while the pad is on, so the error handler removes the pad only when it exists. It removes
    ''' it from whatever task is then the active cell.
    ''' </summary>
    Public Function check_BRIDEVIK_DCMACritPath(sKey As String, Optional ByVal sExemptCode As String = "") As String

10:     Dim objTasks As Microsoft.Office.Interop.MSProject.Tasks
20:     Dim storedMilestones As milestone()
30:     Dim projFinishDate As Date, cpFinishDate As Date
40:     Dim bPadApplied As Boolean

60:     bPadApplied = False
70:     Try
80:         check_BRIDEVIK_DCMACritPath = "FAIL"

            'Set result flag & result code to "FAIL" (non-zero), and initialize CPT1 object
            'This is the default value for check result flag. Upon passing this check, the flag will be set to 0 (passed).
            'Else, it defaults to this non-zero value in the event the error handler tags error and exits Sub prematurely.
90:         AddinModule.CurrentInstance.SetCustomDocumentProperty("CPT_Result", 2, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeNumber)
100:        AddinModule.CurrentInstance.InitializeProject()

            'Filter for all tasks that are milestones, & pull result to variable.
110:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=MjEvFLD, Test:="does not equal", Value:="", ShowInMenu:=False, ShowSummaryTasks:=False)
120:        SafeFilter(FILTERNAME)
130:        objProject.SelectSheet()

            'Reset objTasks
140:        objTasks = objProject.ActiveSelection.Tasks
150:        If objTasks Is Nothing Then
160:            MsgBox("Process must end because there are no tasks identified as milestones. Please check this field and try again: [" & _
                    MjEvFLD & "]", MsgBoxStyle.Critical, sApp)
170:            check_BRIDEVIK_DCMACritPath = "FAIL"
180:            Exit Function
            End If

            'Store all current milestone data, then delete milestones in this phase so as not to interfere with the analysis.
190:        storedMilestones = StoreMilestones(objTasks)
200:        ReleaseMilestones(objTasks)

            'Make sure everything is calculated before running analysis.
210:        objProject.CalculateProject()
            'This resyncs the project data.
220:        AddinModule.CurrentInstance.InitializeProject()

            'Find total slack < 0. If there is, tell user results are not valid until the issue is addressed.
230:        objProject.FindEx(Field:="Total Slack", Test:="is less than", Value:="0", [Next]:=True, MatchCase:=False, SearchAllFields:=False)
240:        If objProject.ActiveCell.Task.totalslack < 0 Then
250:            MsgBox("The DCMA Critical Path check found negative slack in your schedule. Please resolve this in " & _
                    "order to continue this check.", MsgBoxStyle.Critical, sApp)
260:            ResetMilestones(storedMilestones)
270:            objProject.SelectRow(Row:=1, RowRelative:=False)
280:            check_BRIDEVIK_DCMACritPath = "FAIL"
290:            Exit Function
            End If

300:        projFinishDate = objProject.ActiveProject.ProjectFinish

            'Add 600 working days to projFinishDate
310:        cpFinishDate = objProject.DateAdd(projFinishDate, DaystoMins(600, objProject.ActiveProject.HoursPerDay))

            'Filter for all tasks. Select all tasks in CP.
320:        SafeFilter("All Tasks")

330:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Total Slack", Test:="equals", Value:="0", ShowInMenu:=False, ShowSummaryTasks:=False)
340:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Actual Finish", NewFieldName:="", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
350:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Summary", NewFieldName:="", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
360:        If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Active", NewFieldName:="", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)

370:        SafeFilter(FILTERNAME)
380:        objProject.Sort(Key1:="Start", Renumber:=False)
390:        objProject.SelectBeginning()

            'Pad first Task Duration
400:        Dim originalDuration As Long = objProject.ActiveCell.Task.Duration
410:        objProject.ActiveCell.Task.Duration = objProject.ActiveCell.Task.Duration + DaystoMins(600, objProject.ActiveProject.HoursPerDay)

420:        bPadApplied = True
            'Update project & check for tasks on CP. If there are tasks still on CP, check failed.
430:        objProject.CalculateProject()

440:        If objProject.ActiveProject.ProjectFinish = cpFinishDate Then
450:            check_BRIDEVIK_DCMACritPath = "PASS"
                'Set results
460:            AddinModule.CurrentInstance.SetCustomDocumentProperty("CPT_Result", 0, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeNumber)
470:        End If

480:        AddinModule.CurrentInstance.SetCustomDocumentProperty("CPT_Date", Format(objProject.ActiveProject.StatusDate, EXPDATEFMT), Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeDate)

490:        objProject.ActiveCell.Task.Duration = objProject.ActiveCell.Task.Duration - DaystoMins(600, objProject.ActiveProject.HoursPerDay)
495:        bPadApplied = False

            'Once finished, reset status date, reset filter, delete milestones created in this Module, then recalculate the project for integrity.
500:        ResetMilestones(storedMilestones)
510:        objProject.CalculateProject()
520:        AddinModule.CurrentInstance.InitializeProject()

            'Filter for all tasks
530:        SafeFilter("All Tasks")
540:    Catch excError As Exception
550:        If Not objProject Is Nothing And bPadApplied Then objProject.ActiveCell.Task.Duration = objProject.ActiveCell.Task.Duration - DaystoMins(600, objProject.ActiveProject.HoursPerDay)
560:        If Not storedMilestones Is Nothing Then ResetMilestones(storedMilestones)
580:        excError.Data.Add("Procedure", "check_BRIDEVIK_DCMACritPath")
590:        excError.Data.Add("ERL", Err.Erl.ToString)
600:        Throw excError
        End Try
    End Function

End Class

' Runs schedule checks on the open Microsoft Project file. Each check counts the offending tasks
' and tags them under the supplied key through InsertCurrentTag. Each check rebuilds the shared
' filter named by FILTERNAME: the first FilterEdit creates or overwrites it, and later calls
' append rows joined with And. The order is fixed: SafeFilter applies the filter, SelectSheet then
' selects every visible row, and only after that is ActiveSelection.Tasks read. Most checks walk
' the selection and test each task in code, while the manual-schedule and calendar checks tag the
' whole selection in one call. Errors are re-thrown with the procedure name and the Erl line label
' added to ex.Data.
Imports MSProject = Microsoft.Office.Interop.MSProject

Partial Public Class frmInspectSched
   Inherits System.Windows.Forms.Form

#Region " BRIDEVIK Checks "

   ''' <summary>
   ''' Counts non-summary tasks whose work is split. A task is flagged when it has more than one
   ''' split part, or when its single part's start or finish differs from the task's own dates. For
   ''' example, a task running 1–10 Mar with parts 1–3 Mar and 6–10 Mar is caught by the first
   ''' branch. ElseIf means each task is counted and tagged at most once. The function returns 0
   ''' when the selection is Nothing.
   ''' </summary>
   Public Function check_BRIDEVIK_SplitTasks(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:   Dim tsk As MSProject.Task = Nothing
20:   Dim objTasks As MSProject.Tasks = Nothing
30:   Dim iSplitTasks As Long = 0

40:   Try
50:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No", ShowInMenu:=False, ShowSummaryTasks:=False)

60:      If bProj10Pro Then
            ' FieldName "" together with NewFieldName appends a new row to the filter just created
            ' rather than replacing it, so inactive tasks are dropped only when bProj10Pro is set.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
         End If

70:      SafeFilter(FILTERNAME)

80:      objProject.SelectSheet()
90:      objTasks = objProject.ActiveSelection.Tasks
100:     If Not objTasks Is Nothing Then
110:        For Each tsk In objTasks
120:           If tsk.SplitParts.Count > 1 Then
130:              iSplitTasks = iSplitTasks + 1
140:              InsertCurrentTag(sKey, Nothing, tsk)
150:
               ElseIf tsk.SplitParts.Count > 0 AndAlso (tsk.SplitParts.Item(1).Start <> tsk.Start Or tsk.SplitParts.Item(1).Finish <> tsk.Finish) Then
160:              iSplitTasks = iSplitTasks + 1
170:              InsertCurrentTag(sKey, Nothing, tsk)
180:
               End If
190:
            Next tsk
200:
         End If
210:     check_BRIDEVIK_SplitTasks = iSplitTasks
220:
      Catch ex As Exception
230:     ex.Data.Add("Procedure", "check_BRIDEVIK_SplitTasks")
240:     ex.Data.Add("ERL", Err.Erl.ToString)
250:     Throw ex
      End Try
   End Function
   ''' <summary>
   ''' Flags Start No Earlier Than tasks whose constraint date is no later than one work week after
   ''' the finish of a finish-to-start predecessor. The week is HoursPerDay × 60 × 5 minutes, for
   ''' example 8 hours giving 2400 minutes. DateAdd adds these as working time. A dependency is used
   ''' only when the task is not its From end, so links where the task is the predecessor are
   ''' ignored. Other link types are skipped, and Exit For stops after the first hit so each task is
   ''' counted once.
   ''' </summary>
   Public Function check_BRIDEVIK_SNET1WK(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:   Dim tsk As MSProject.Task = Nothing
20:   Dim objTasks As MSProject.Tasks = Nothing
30:   Dim objTD As MSProject.TaskDependency = Nothing
40:   Dim dDate As Date = #1/1/1900#
50:   Dim lWeekMins As Long = 0
60:   Dim iTasks As Long = 0

70:   Try
         ' Calculate the number of minutes in a work week
80:      lWeekMins = CLng(objProject.ActiveProject.HoursPerDay * 60 * 5)

90:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No", ShowInMenu:=False, ShowSummaryTasks:=False)

100:     If bProj10Pro Then
            ' The later rows narrow the selection to tasks with a Start No Earlier Than constraint
            ' and a non-empty Predecessors field. This way the dependency loop only visits
            ' candidates.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
         End If
110:     objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Start No Earlier Than", Operation:="And", ShowSummaryTasks:=False)
120:     objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)

130:     SafeFilter(FILTERNAME)

140:     objProject.SelectSheet()
150:     objTasks = objProject.ActiveSelection.Tasks
160:     If Not objTasks Is Nothing Then
170:        For Each tsk In objTasks
180:           For Each objTD In tsk.TaskDependencies
190:              If objTD.From.ID <> tsk.ID Then
200:                 If objTD.Type = MSProject.PjTaskLinkType.pjFinishToStart Then
210:                    dDate = CDate(objProject.DateAdd(objTD.From.Finish, lWeekMins))
220:                    If tsk.ConstraintDate <= dDate Then
230:                       InsertCurrentTag(sKey, Nothing, tsk)
240:                       iTasks = iTasks + 1
250:                       Exit For
                        End If
270:
                     Else
280:                    Continue For
                     End If
300:
                  End If
310:
               Next objTD
320:
            Next tsk
330:
         End If
340:     check_BRIDEVIK_SNET1WK = iTasks
350:
      Catch ex As Exception
360:     ex.Data.Add("Procedure", "check_BRIDEVIK_SNET1WK")
370:     ex.Data.Add("ERL", Err.Erl.ToString)
380:     Throw ex
      End Try
   End Function
   ''' <summary>
   ''' Flags tasks that carry any constraint other than As Soon As Possible and have a successor
   ''' that is also constrained. The check only looks at dependencies whose To end is another task,
   ''' so it reads the successor's ConstraintType. For example, if A has a Start No Earlier Than
   ''' constraint and links to B with Must Start On, A is counted. B is counted only if it has its
   ''' own constrained successor. Exit For keeps the count at one per task.
   ''' </summary>
   Public Function check_BRIDEVIK_ConsecConst(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:   Dim tsk As MSProject.Task = Nothing
20:   Dim objTasks As MSProject.Tasks = Nothing
30:   Dim objTD As MSProject.TaskDependency = Nothing
40:   Dim iTasks As Long = 0

50:   Try
60:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No", ShowInMenu:=False, ShowSummaryTasks:=False)

70:      If bProj10Pro Then
            ' The Successors row added after this one excludes tasks with no successors, because
            ' they could never match the dependency test.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
         End If
80:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="does not equal", Value:="As Soon As Possible", Operation:="And", ShowSummaryTasks:=False)
90:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Successors", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)

100:     SafeFilter(FILTERNAME)

110:     objProject.SelectSheet()
120:     objTasks = objProject.ActiveSelection.Tasks
130:     If Not objTasks Is Nothing Then
140:        For Each tsk In objTasks
150:           For Each objTD In tsk.TaskDependencies
160:              If objTD.To.ID <> tsk.ID Then
170:                 If objTD.To.ConstraintType <> MSProject.PjConstraint.pjASAP Then
180:                    iTasks = iTasks + 1
190:                    InsertCurrentTag(sKey, Nothing, tsk)
200:                    Exit For
                     End If
220:
                  End If
230:
               Next objTD
240:
            Next tsk
250:
         End If
260:     check_BRIDEVIK_ConsecConst = iTasks
270:
      Catch ex As Exception
280:     ex.Data.Add("Procedure", "check_BRIDEVIK_ConsecConst")
290:     ex.Data.Add("ERL", Err.Erl.ToString)
300:     Throw ex
      End Try
   End Function
   ''' <summary>
   ''' Counts Start No Earlier Than tasks whose scheduled start is later than their constraint date,
   ''' meaning something other than the constraint moved the start. For example, a constraint date
   ''' of 5 Mar with a start of 8 Mar is counted, but a start on 5 Mar is not.
   ''' </summary>
   Public Function check_BRIDEVIK_SNETPush(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:   Dim tsk As MSProject.Task = Nothing
20:   Dim objTasks As MSProject.Tasks = Nothing
30:   Dim iTasks As Long = 0

40:   Try
50:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No", ShowInMenu:=False, ShowSummaryTasks:=False)

60:      If bProj10Pro Then
            ' Only one extra row, the constraint type, is added here because the
            ' start-versus-constraint comparison is done in code below.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
         End If

70:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Start No Earlier Than", Operation:="And", ShowSummaryTasks:=False)

80:      SafeFilter(FILTERNAME)

90:      objProject.SelectSheet()
100:     objTasks = objProject.ActiveSelection.Tasks
110:     If Not objTasks Is Nothing Then
120:        For Each tsk In objTasks
130:           If IsDate(tsk.Start) And IsDate(tsk.ConstraintDate) Then
                  ' Reached only when both values pass IsDate. The test is strict, so a start
                  ' exactly on the constraint date is not flagged.
                  If tsk.Start > tsk.ConstraintDate Then
140:                 iTasks = iTasks + 1
150:                 InsertCurrentTag(sKey, Nothing, tsk)
160:
                  End If
               End If
170:
            Next tsk
180:
         End If
190:     check_BRIDEVIK_SNETPush = iTasks
200:
      Catch ex As Exception
210:     ex.Data.Add("Procedure", "check_BRIDEVIK_SNETPush")
220:     ex.Data.Add("ERL", Err.Erl.ToString)
230:     Throw ex
      End Try
   End Function
   ''' <summary>
   ''' Returns 0 without filtering when the Project version is below 14. Here inactive tasks are
   ''' excluded by Edition = Professional rather than bProj10Pro. The whole filtered selection is tagged in one
   ''' call, and the view is reset to All Tasks afterwards.
   ''' </summary>
   Public Function check_BRIDEVIK_ManSched(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:   Dim tasks As MSProject.Tasks

20:   Try
30:      If CLng(objProject.Version) >= 14 Then
40:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Task Mode", Test:="equals", Value:="Manually Scheduled", ShowInMenu:=False, ShowSummaryTasks:=False)

50:         If objProject.Edition = MSProject.PjEditionType.pjEditionProfessional Then
               ' The Active row is And-ed onto the Task Mode row, so the count returned below is
               ' the number of visible manually scheduled tasks, with summary rows hidden by
               ' ShowSummaryTasks False.
               objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

60:         SafeFilter(FILTERNAME)

70:         objProject.SelectSheet()
80:         tasks = objProject.ActiveSelection.Tasks
90:         If Not tasks Is Nothing Then
100:           check_BRIDEVIK_ManSched = tasks.Count
110:           InsertCurrentTag(sKey, tasks, Nothing)
120:
            End If

130:        SafeFilter("All Tasks")
140:
         Else
150:        MsgBox("Tasks may only be manually scheduled in Project version 2010 or greater. This check will be skipped.", MsgBoxStyle.Information, sApp)
160:
         End If

170:
      Catch ex As Exception
180:     ex.Data.Add("Procedure", "check_BRIDEVIK_ManSched")
190:     ex.Data.Add("ERL", Err.Erl.ToString)
200:     Throw ex
      End Try
   End Function


   ''' <summary>
   ''' Counts tasks that have their own calendar and where that calendar differs from the project
   ''' calendar, comparing by name. The first row drops tasks whose Task Calendar is None, and the
   ''' second drops those using the project's own calendar. For example, with a project calendar
   ''' named Standard, a task on Night Shift is counted, while tasks on Standard or None are not. No
   ''' Summary row is added here. The view is reset to All Tasks unless an exception is thrown
   ''' first.
   ''' </summary>
   Public Function check_BRIDEVIK_MultiCals(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:   Dim tasks As MSProject.Tasks
20:   Dim sPrjCal As String

30:   Try
40:      sPrjCal = objProject.ActiveProject.Calendar.Name
50:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Task Calendar", Test:="does not equal", Value:="None", ShowInMenu:=False, ShowSummaryTasks:=False)

60:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Task Calendar", Test:="does not equal", Value:=sPrjCal, Operation:="And", ShowSummaryTasks:=False)

70:      If bProj10Pro Then
            ' The Active row comes after the two calendar rows and is joined with And, so it
            ' narrows the set further without changing the calendar tests.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
         End If
80:      SafeFilter(FILTERNAME)

90:      objProject.selectsheet()
100:     tasks = objProject.ActiveSelection.Tasks
110:     If Not tasks Is Nothing Then
120:        check_BRIDEVIK_MultiCals = tasks.Count
130:        InsertCurrentTag(sKey, tasks, Nothing)
140:
         End If

150:     SafeFilter("All Tasks")
160:
      Catch ex As Exception
170:     ex.Data.Add("Procedure", "check_BRIDEVIK_MultiCals")
180:     ex.Data.Add("ERL", Err.Erl.ToString)
190:     Throw ex
      End Try
   End Function


#End Region

End Class

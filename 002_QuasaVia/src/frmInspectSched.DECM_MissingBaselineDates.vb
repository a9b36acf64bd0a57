' Measures how many non-summary tasks in the open Microsoft Project plan lack a baseline start or
' baseline finish, against a goal of at most 5 percent. Each count is taken the same way: build
' the named filter with FilterEdit, apply it through SafeFilter, select the whole sheet and read
' ActiveSelection.Tasks.Count. The first pass counts the denominator: non-summary tasks, only
' active ones when bProj10Pro is set, and without tasks whose exempt field contains sExemptCode
' when bUseExempt is set. The second pass appends a parenthesized Baseline Start = NA Or Baseline
' Finish = NA clause to that same filter, so the numerator is a subset of the denominator, and
' InsertCurrentTag tags those tasks with sKey. When exemptions are used, the filter is then
' recreated from scratch to count the exempt tasks that are missing baselines instead. Failures
' get the procedure name and Erl added to the exception before it is rethrown.
Imports MSProject = Microsoft.Office.Interop.MSProject
Partial Public Class frmInspectSched
    Inherits Form

    ''' <summary>
    ''' Percentage of tasks missing baseline start or finish dates (goal: 5% or less)
    ''' </summary>
    Public Function check_DECM_MissBslDates(sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
10:     Dim oTasks As MSProject.Tasks = Nothing
20:     Dim nCount As Double = 0
30:     Dim nGoal As Long = 5
40:     Dim nDenom As Double = 0

50:     Try
            ' The results go straight into the function's return value. Exempt stays -1 when
            ' exemptions are off; otherwise it holds the exempt count, or 0 if ActiveSelection
            ' gives no Tasks object. Percentage is Count over Denom times 100: 3 missing of 60
            ' gives 5, which meets the goal, while 4 of 60 gives about 6.67 and fails. Both values
            ' are Doubles, so an empty plan gives 0/0 = NaN rather than an error, and NaN <= 5
            ' makes Score False.
            With check_DECM_MissBslDates
60:             .Exempt = 0
                'Create Working Filter
70:             objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                    FieldName:="Summary", Test:="equals", Value:="No", ShowSummaryTasks:=False)
80:             If bProj10Pro Then _
                  objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", _
                  Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)

90:             If bUseExempt Then
100:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, _
                        Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
110:            Else
120:                .Exempt = -1
130:            End If
                'Apply Working Filter
140:            SafeFilter(FILTERNAME)
                'Select All tasks
150:            objProject.SelectSheet()
                'Get Tasks object
160:            oTasks = objProject.ActiveSelection.Tasks
                'Count tasks if any selected
170:            If Not oTasks Is Nothing Then
180:                nDenom = oTasks.Count
190:            End If

                'Apply Working Filter #2
200:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", _
                    NewFieldName:="Baseline Start", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
210:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Finish", _
                    Test:="equals", Value:="NA", Operation:="Or", ShowSummaryTasks:=False)
                'Apply Working Filter
220:            SafeFilter(FILTERNAME)
                'Select All tasks
230:            objProject.SelectSheet()
240:            oTasks = objProject.ActiveSelection.Tasks
250:            If Not oTasks Is Nothing Then
260:                nCount = oTasks.Count

270:                InsertCurrentTag(sKey, oTasks, Nothing)
280:            End If

290:            If bUseExempt Then
                    'Create Exempt Filter
300:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                        FieldName:="Summary", Test:="equals", Value:="No", ShowSummaryTasks:=False)
310:                If bProj10Pro Then _
                      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", _
                        Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
320:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, _
                        Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
                    'Apply Filter
330:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", _
                        NewFieldName:="Baseline Start", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
340:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Finish", _
                        Test:="equals", Value:="NA", Operation:="Or", ShowSummaryTasks:=False)
                    'Apply Working Filter
350:                SafeFilter(FILTERNAME)
                    'Select All tasks
360:                objProject.SelectSheet()
                    'Get Tasks object
370:                oTasks = objProject.ActiveSelection.Tasks
                    'Count tasks if any selected
380:                If Not oTasks Is Nothing Then
390:                    .Exempt = oTasks.Count
400:                End If
410:            End If
                'Populate return structure
420:            .Count = nCount
430:            .Denom = nDenom
440:            .Percentage = nCount / nDenom * 100
450:            .Goal = " <= " & nGoal
460:            .Score = (.Percentage <= nGoal)
470:        End With

        Catch ex As Exception
480:        ex.Data.Add("Procedure", "check_DECM_MissBslDates")
490:        ex.Data.Add("ERL", Err.Erl.ToString())
500:        Throw ex
        End Try

    End Function
End Class

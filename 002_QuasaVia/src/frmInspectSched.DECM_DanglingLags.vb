' Runs two schedule-quality checks against the open Microsoft Project plan and returns a DCMACheck
' result for each. Both checks work the same way. They rebuild the shared task filter FILTERNAME,
' apply it through SafeFilter, select the sheet and read the tasks in the active selection. Each
' check then flags tasks through InsertCurrentTag under the caller's sKey. check_DECM_Dangling
' walks the filtered tasks one by one, inspecting their dependency links. check_DECM_Lags counts
' the filtered set directly and divides it by the shared dDECMDiv. When bUseExempt is off, both
' checks set Exempt to -1 instead of a count.
#Region "Imports"
Imports System.Reflection
Imports MSProject = Microsoft.Office.Interop.MSProject
Imports System.Runtime.InteropServices
#End Region

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

#Region "Methods"


    ''' <summary>
    ''' Flags incomplete, active, non-summary tasks with a checked EVT that lack a proper
    ''' predecessor (finish-to-start or start-to-start) or a proper successor (finish-to-start or
    ''' finish-to-finish). Each task is flagged at most once, and a task exempted on either side
    ''' drops out of the denominator.
    ''' </summary>
    Public Function check_DECM_Dangling(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
        Const iBRIDEVIKCalling As Int32 = 10
        ' errFunction is moved forward before each step as a progress marker.
        Dim errFunction As Int32 = iBRIDEVIKCalling
        Dim tasksTotal As MSProject.Tasks = Nothing
        errFunction = 20
        Dim taskTotal As MSProject.Task = Nothing
        errFunction = 30
        Dim taskLink As MSProject.TaskDependency
        errFunction = 40
        ' Count of flagged tasks; it becomes the result's Count and the numerator of Percentage.
        Dim dDanglingCount As Double = 0
        errFunction = 50
        Dim bHasProperLinks As Boolean = False
        errFunction = 60
        ' The goal stays 0, so Score passes only when no task is flagged.
        Dim lGoal As Long = 0
        errFunction = 70
        errFunction = 80
        ' The status text is captured once so each progress update is appended to the original
        ' message, not to an earlier update.
        Dim sUpdate As String = tsslStatus.Text
        errFunction = 90
        Dim lExempt As Long = 0
        errFunction = 100
        ' Tasks actually checked. Exempted tasks are subtracted again, so this ends as the
        ' denominator.
        Dim dCheckCount As Double = 0
        errFunction = 110
        Dim sEVT As String = ""
        errFunction = 120

        Try

            errFunction = 130
            ' -1 marks "exemptions not used" in the result. When exemptions are used, counting
            ' starts from 0.
            If Not bUseExempt Then
                errFunction = 140
                lExempt = -1
                errFunction = 150
            Else
            End If


            errFunction = 160
            ' Create with OverwriteExisting replaces any earlier FILTERNAME criteria. The later
            ' FilterEdit calls then add And-conditions: not finished, not summary, EVT field not
            ' blank.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)
            errFunction = 170
            objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="Summary", NewFieldName:="", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
            errFunction = 180
            objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:=EVTFLD, NewFieldName:="", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)
            errFunction = 190
            ' The Active criterion is added only when bProj10Pro is set.
            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="Active", NewFieldName:="", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

            errFunction = 200
            SafeFilter(FILTERNAME)
            errFunction = 210
            objProject.SelectSheet()
            errFunction = 220
            ' The check iterates over the filtered sheet rows, read from the active selection
            ' after SelectSheet.
            tasksTotal = objProject.ActiveSelection.Tasks
            errFunction = 230
            If Not tasksTotal Is Nothing Then
                errFunction = 240

                For Each taskTotal In tasksTotal
                    errFunction = 250
                    bHasProperLinks = False
                    errFunction = 260

                    errFunction = 270
                    If taskTotal Is Nothing Then
                        errFunction = 280
                    Else
                        sEVT = taskTotal.GetField((objProject.FieldNameToFieldConstant(EVTFLD)))
                        ' EVT codes are matched by a substring search in the pipe-delimited
                        ' AllowedEVTS list. AE and LOE appear in that list but are explicitly
                        ' skipped, so those tasks are neither checked nor counted.
                        If InStr(AllowedEVTS, sEVT) = 0 Or sEVT = "AE" Or sEVT = "LOE" Then
                            errFunction = 290
                        Else
                            errFunction = 300
                            dCheckCount = dCheckCount + 1

                            errFunction = 310
                            ' Progress is reported every 50 checked tasks, measured against the
                            ' whole selection including skipped tasks. For example, at the 50th
                            ' checked task out of 200 selected, it shows 25%. DoEvents keeps the
                            ' form responsive during long loops.
                            If dCheckCount Mod 50 = 0 Then
                                errFunction = 320
                                StatusBar(sUpdate & " ... " & CStr(Math.Round((dCheckCount / tasksTotal.Count) * 100, 0)) & "% Complete")
                                errFunction = 330
                                Application.DoEvents()
                                errFunction = 340
                            Else
                            End If

                            errFunction = 350
                            ' The predecessor test runs only when the Predecessors text is
                            ' non-empty. A task with no predecessors is never flagged on this side
                            ' and moves on to the successor test.
                            If taskTotal.Predecessors <> "" Then
                                For Each taskLink In taskTotal.TaskDependencies
                                    errFunction = 360
                                    ' TaskDependencies holds links in both directions. A link
                                    ' whose From is another task is a predecessor link; the task's
                                    ' own outgoing links are skipped here.
                                    If taskLink.From.ID <> taskTotal.ID Then
                                        errFunction = 370
                                        If (taskLink.Type = MSProject.PjTaskLinkType.pjFinishToStart) Or (taskLink.Type = MSProject.PjTaskLinkType.pjStartToStart) Then
                                            errFunction = 380
                                            bHasProperLinks = True
                                            errFunction = 390
                                        Else
                                        End If
                                        errFunction = 400
                                    Else
                                        errFunction = 410
                                        Continue For
                                    End If
                                    errFunction = 430
                                Next

                                errFunction = 440
                                If Not bHasProperLinks Then
                                    ' With exemptions on, a task whose exempt field contains
                                    ' sExemptCode is counted as exempt and removed from
                                    ' dCheckCount. It is then skipped entirely, so its successors
                                    ' are not examined either.
                                    errFunction = 450
                                    'Pred is wrong...check the exempt code for successor
                                    If bUseExempt AndAlso InStr(taskTotal.GetField(objProject.FieldNameToFieldConstant(ExemptFLD)), sExemptCode) > 0 Then
                                        errFunction = 460
                                        lExempt = lExempt + 1
                                        errFunction = 470
                                        dCheckCount = dCheckCount - 1
                                        errFunction = 480
                                        Continue For
                                    Else
                                    End If

                                    errFunction = 500
                                    ' A task failing the predecessor test is flagged and the loop
                                    ' moves on. This keeps the successor test from counting the
                                    ' same task a second time.
                                    dDanglingCount = dDanglingCount + 1
                                    errFunction = 510
                                    InsertCurrentTag(sKey, Nothing, taskTotal)
                                    errFunction = 520
                                    Continue For
                                Else
                                    errFunction = 540
                                    'Has Pred, continue checking for Sucessor
                                End If
                            Else
                            End If
                            errFunction = 550
                            ' The flag is reset because the successor test reuses it for outgoing
                            ' links.
                            bHasProperLinks = False

                            errFunction = 560
                            If taskTotal.Successors <> "" Then
                                For Each taskLink In taskTotal.TaskDependencies
                                    errFunction = 570
                                    ' Only outgoing links (From is this task) count as successor
                                    ' links here. A finish-to-start or finish-to-finish link
                                    ' satisfies the check.
                                    If taskLink.From.ID = taskTotal.ID Then
                                        errFunction = 580
                                        If (taskLink.Type = MSProject.PjTaskLinkType.pjFinishToStart) Or (taskLink.Type = MSProject.PjTaskLinkType.pjFinishToFinish) Then
                                            errFunction = 590
                                            bHasProperLinks = True
                                            errFunction = 600
                                        Else
                                        End If
                                        errFunction = 610
                                    Else
                                    End If
                                    errFunction = 620

                                Next
                                errFunction = 630
                                If Not bHasProperLinks Then
                                    errFunction = 640

                                    If bUseExempt AndAlso InStr(taskTotal.GetField(objProject.FieldNameToFieldConstant(ExemptFLD)), sExemptCode) > 0 Then
                                        errFunction = 650
                                        lExempt = lExempt + 1
                                        errFunction = 660

                                        ' The exempted task leaves the denominator just as in the
                                        ' predecessor branch. For example, 200 checked with 2
                                        ' exempt gives a denominator of 198.
                                        dCheckCount = dCheckCount - 1

                                        errFunction = 670
                                        Continue For
                                    Else
                                    End If

                                    errFunction = 690
                                    dDanglingCount = dDanglingCount + 1
                                    errFunction = 700
                                    InsertCurrentTag(sKey, Nothing, taskTotal)
                                    errFunction = 710
                                End If
                                errFunction = 720
                            End If
                            errFunction = 730

                        End If


                    End If

                Next
                errFunction = 740

            End If

            errFunction = 750
            ' The fields are set on the function's own return variable, which is returned at the
            ' end.
            With check_DECM_Dangling
                .Exempt = lExempt
                errFunction = 760
                .Count = dDanglingCount
                errFunction = 770
                .Denom = dCheckCount
                errFunction = 780
                ' With 4 flagged tasks out of 198, Percentage is about 2.02 and Score is False
                ' against the goal of 0. If no task was checked, 0/0 on Doubles gives NaN, and NaN
                ' <= 0 is False.
                .Percentage = dDanglingCount / dCheckCount * 100
                errFunction = 790
                .Goal = " = " & CStr(lGoal)
                errFunction = 800
                .Score = (.Percentage <= lGoal)
            End With
            errFunction = 810
        Catch ex As Exception
            errFunction = 820
            ' The procedure name and Erl are attached to the exception's Data before it is
            ' rethrown to the caller.
            ex.Data.Add("Procedure", "check_DECM_Dangling")
            errFunction = 830
            ex.Data.Add("ERL", Err.Erl.ToString)
            errFunction = 840
            Throw ex
        End Try

        Return check_DECM_Dangling
    End Function

    ''' <summary>
    ''' Counts incomplete, active, non-summary tasks whose Predecessors text contains "+", meaning a
    ''' positive lag such as "5FS+2d". The count is scored against the shared dDECMDiv with a 10%
    ''' goal.
    ''' </summary>
    Public Function check_DECM_Lags(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
        Const iBRIDEVIKCalling As Integer = 10
        Dim errFunction As Integer = iBRIDEVIKCalling
        errFunction = 20
        Dim tasks As MSProject.Tasks = Nothing
        errFunction = 30
        Dim dLagCount As Double = 0

        errFunction = 40
        Dim lGoal As Long = 10
        errFunction = 50

        Try

            errFunction = 60
            ' Exempt starts at 0 and is overwritten with -1, or with the exempt task count,
            ' further down.
            check_DECM_Lags.Exempt = 0
            errFunction = 70
            Call GetDurationDisplay(objProject.ActiveProject.DefaultDurationUnits)
            errFunction = 80
            ' This filter is the same base filter as in the dangling check, but without the EVT
            ' criterion.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)
            errFunction = 90
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Summary", NewFieldName:="", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
            errFunction = 100
            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Active", NewFieldName:="", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

            errFunction = 110
            ' With exemptions on, tasks carrying sExemptCode are filtered out of the counted set
            ' here and counted separately later.
            If bUseExempt Then
                errFunction = 120
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:=ExemptFLD, NewFieldName:="", Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
                errFunction = 130
            Else
                errFunction = 140
                check_DECM_Lags.Exempt = -1
                errFunction = 150
            End If

            errFunction = 160
            ' The lag criterion is added as a parenthesized And-group. Leads, written with "-", do
            ' not contain "+" and so are not counted.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, Parenthesis:=True, FieldName:="Predecessors", NewFieldName:="", Test:="contains", Value:="+", Operation:="And", ShowSummaryTasks:=False)
            errFunction = 170
            SafeFilter(FILTERNAME)
            errFunction = 180
            objProject.SelectSheet()
            errFunction = 190
            tasks = objProject.ActiveSelection.Tasks
            errFunction = 200
            If Not tasks Is Nothing Then
                errFunction = 210
                ' Here dLagCount holds the number of tasks with lags, which becomes Count. It is
                ' not the denominator.
                dLagCount = tasks.Count
                errFunction = 220
                ' All filtered lag tasks are flagged in one call by passing the whole collection,
                ' not a single task.
                Call InsertCurrentTag(sKey, tasks, Nothing)
                errFunction = 230
            Else
            End If

            errFunction = 240

            ' The filter is rebuilt with the exempt condition inverted ("contains") to count lag
            ' tasks that were exempted. The count goes into Exempt only and does not change Count
            ' or Denom.
            If bUseExempt Then
                errFunction = 250
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)
                errFunction = 260
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Summary", NewFieldName:="", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
                errFunction = 270
                If bProj10Pro Then
                    objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Active", NewFieldName:="", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
                End If

                errFunction = 280
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:=ExemptFLD, NewFieldName:="", Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
                errFunction = 290

                objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, Parenthesis:=True, FieldName:="Predecessors", NewFieldName:="", Test:="contains", Value:="+", Operation:="And", ShowSummaryTasks:=False)
                errFunction = 300
                SafeFilter(FILTERNAME)
                errFunction = 310
                objProject.SelectSheet()
                errFunction = 320
                tasks = objProject.ActiveSelection.Tasks
                errFunction = 330
                If Not tasks Is Nothing Then
                    errFunction = 340
                    check_DECM_Lags.Exempt = tasks.Count
                    errFunction = 350
                Else
                End If
                errFunction = 360
            Else
            End If


            errFunction = 370
            check_DECM_Lags.Count = dLagCount
            errFunction = 380
            ' The denominator is the shared dDECMDiv, not a count made here. For example, 12 lag
            ' tasks over 200 gives 6%, which passes the goal of 10 or less.
            check_DECM_Lags.Denom = dDECMDiv

            errFunction = 390
            check_DECM_Lags.Percentage = dLagCount / dDECMDiv * 100
            errFunction = 400
            check_DECM_Lags.Goal = " <= " & CStr(lGoal)
            errFunction = 410
            ' Score is True when Percentage is at or below lGoal. The result is returned through
            ' the function's implicit return variable.
            check_DECM_Lags.Score = (check_DECM_Lags.Percentage <= lGoal)
            errFunction = 420
        Catch ex As Exception
            errFunction = 430
            ex.Data.Add("Procedure", "check_DECM_Lags")
            errFunction = 440
            ex.Data.Add("ERL", Err.Erl.ToString)

            errFunction = 450
            Throw ex

        End Try

    End Function

#End Region 'Methods

    ''' <summary>
    ''' Pipe-delimited list of EVT codes that the DECM link checks accept.
    ''' </summary>
    Private Const AllowedEVTS As String = "|PP|0/100|25/75|40/60|50/50|PC|LOE|MW|BE|AE|MWPC|"

End Class

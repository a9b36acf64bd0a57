' Two schedule checks run against the open Microsoft Project plan. Each one builds the shared task
' filter FILTERNAME through a chain of FilterEdit calls, applies it with SafeFilter, selects the
' sheet and reads the visible tasks from ActiveSelection. check_DECM_HardConst finds unfinished
' detail tasks that carry one of four fixed-date constraints. check_DECM_LOESucc finds unfinished
' LOE tasks that drive a successor whose EVT is an allowed type other than LOE or AE. Each
' Create:=True call replaces the previous filter definition, so the later criteria only narrow the
' definition started last, and the exempt pass must rebuild it from scratch.
Imports OFFICE = Microsoft.Office.Core
Imports MSPROJ = Microsoft.Office.Interop.MSProject
Imports EXCEL = Microsoft.Office.Interop.Excel
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System
Imports System.Runtime.InteropServices

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Flagged tasks are divided by the shared dDECMDiv, which is not set here. For example, 3
    ''' flagged tasks with dDECMDiv of 150 give 2 percent, and Score is False because the goal is
    ''' exactly 0.
    ''' </summary>
    Public Function check_DECM_HardConst(sKey As String, Optional sExemptCode As String = "") As DCMACheck
10:
        Dim tskList As MSPROJ.Tasks = Nothing
        Dim dTskCnt As Double

20:
        dTskCnt = 0

30:
        Dim retval As DCMACheck

        Dim lCheckGoal As Long = 0

40:
        Try

50:
            retval.Exempt = 0

60:

            ' Create plus OverwriteExisting discards any earlier definition, and the first row
            ' keeps only tasks with no actual finish.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True,
                FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)

70:

            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)

80:
            ' The Active criterion is added only when bProj10Pro is set, so inactive tasks are
            ' filtered out only in that case.
            If bProj10Pro = True Then

                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

90:
            If bUseExempt = True Then

100:
                ' Tasks whose exempt field holds sExemptCode are left out of the counted set.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

110:
            Else

120:
                ' An Exempt value of -1 tells the caller that exemptions were not used, as
                ' distinct from 0 exempt tasks.
                retval.Exempt = -1

130:
            End If

140:
            ' Parenthesis starts a grouped set of rows, so the three Or rows below become
            ' alternatives inside the group, and the group as a whole is joined by And to the
            ' earlier conditions.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Start No Later Than", Operation:="And", ShowSummaryTasks:=False)

150:
            objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Finish No Later Than", Operation:="Or", ShowSummaryTasks:=False)

160:
            objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Must Start On", Operation:="Or", ShowSummaryTasks:=False)

170:
            objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Must Finish On", Operation:="Or", ShowSummaryTasks:=False)

180:
            Call SafeFilter(FILTERNAME)

190:
            ' Selecting the whole sheet makes ActiveSelection hold every task the filter left
            ' visible.
            objProject.SelectSheet()

200:
            tskList = objProject.ActiveSelection.Tasks

210:
            ' When the selection is Nothing, the count stays 0 and nothing is tagged.
            If Not tskList Is Nothing Then

220:
                dTskCnt = tskList.Count


230:
                ' The whole list is passed with a Nothing task, so every flagged task gets the
                ' sKey tag.
                Call InsertCurrentTag(sKey, tskList, Nothing)

240:
            End If

250:
            ' The same criteria are rebuilt with "contains" in place of "does not contain", so
            ' this pass counts only exempt tasks, and those tasks are not tagged.
            If bUseExempt = True Then

260:
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True,
                                      FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)

270:
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)

280:
                If bProj10Pro = True Then

                    objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
                End If

290:

                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

300:
                objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Start No Later Than", Operation:="And", ShowSummaryTasks:=False)

310:
                objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Finish No Later Than", Operation:="Or", ShowSummaryTasks:=False)

320:
                objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Must Start On", Operation:="Or", ShowSummaryTasks:=False)

330:
                objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Must Finish On", Operation:="Or", ShowSummaryTasks:=False)

340:
                Call SafeFilter(FILTERNAME)

350:
                objProject.SelectSheet()

360:
                tskList = objProject.ActiveSelection.Tasks

370:
                If Not tskList Is Nothing Then

380:
                    retval.Exempt = tskList.Count

390:
                End If

400:
            End If

410:
            retval.Count = dTskCnt

420:
            retval.Denom = dDECMDiv

430:
            retval.Percentage = (dTskCnt / dDECMDiv) * 100

440:
            ' lCheckGoal is 0, so Goal reads "  = 0" and Score is True only when no task was
            ' flagged.
            retval.Goal = "  = " & CStr(lCheckGoal)

450:
            retval.Score = ((retval.Percentage = lCheckGoal))

460:
        Catch ex As Exception

470:
            ' Err.Erl reports the last numeric label reached, so the label numbers identify the
            ' failing step for whoever handles the rethrown exception.
            ex.Data.Add("Procedure", "check_DECM_HardConst")

480:
            ex.Data.Add("ERL", Err.Erl.ToString())

490:
            Throw ex
        End Try


        Return retval

    End Function

    ''' <summary>
    ''' The denominator is every non-exempt LOE task, whether or not it is finished or has
    ''' successors, while the numerator adds the successor and unfinished tests.
    ''' </summary>
    Public Function check_DECM_LOESucc(sKey As String, Optional sExemptCode As String = "") As DCMACheck
10:
        Dim dTotalCnt As Double = 0

20:

        Dim dTskCnt As Double = 0

30:

        Dim tskList As MSPROJ.Tasks = Nothing

40:
        Dim tskSList As MSPROJ.Tasks = Nothing

50:

        Dim tsk As MSPROJ.Task = Nothing

60:
        Dim stsk As MSPROJ.Task = Nothing

        Dim retval As DCMACheck

70:

        Dim dExemptCnt As Double = 0

80:

        Dim lCheckGoal As Long = 0

90:

        Dim sEVT As String = ""

100:

        Try

110:

            retval.Exempt = 0

120:

            ' The filter starts fresh with EVTFLD equal to "LOE".
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True,
                FieldName:=EVTFLD, Test:="equals", Value:="LOE", ShowSummaryTasks:=False)

130:
            If bUseExempt = True Then

140:

                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

150:
            Else
160:

                retval.Exempt = -1

170:
            End If

180:
            Call SafeFilter(FILTERNAME)

190:
            objProject.SelectSheet()

200:
            tskList = objProject.ActiveSelection.Tasks

210:
            If Not tskList Is Nothing Then

220:
                dTotalCnt = tskList.Count

230:
            Else

240:
                ' Setting 1 in place of 0 keeps the percentage division finite, and it yields 0
                ' percent when nothing is selected.
                dTotalCnt = 1

250:
            End If

260:
            ' These rows are appended to the LOE filter without Create, which narrows the same set
            ' to unfinished tasks that have at least one successor.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Successors", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)

270:
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

280:
            Call SafeFilter(FILTERNAME)

290:
            objProject.SelectSheet()

300:
            tskList = objProject.ActiveSelection.Tasks

310:
            If Not tskList Is Nothing Then

320:
                For Each tsk In tskList

330:
                    tskSList = tsk.SuccessorTasks

340:
                    If Not tskSList Is Nothing Then

350:

                        For Each stsk In tskSList

360:
                            ' The EVT of each successor is read through the field constant for
                            ' EVTFLD.
                            sEVT = stsk.GetField(objProject.FieldNameToFieldConstant(EVTFLD))

370:
                            ' AllowedEVTS is a pipe-delimited list, and wrapping sEVT in pipes
                            ' matches whole entries only. An empty EVT becomes "||" and matches
                            ' only if the list has an empty entry.
                            If InStr(AllowedEVTS, "|" & sEVT & "|") > 0 And sEVT <> "LOE" And sEVT <> "AE" Then

380:
                                dTskCnt = dTskCnt + 1

390:
                                ' The LOE task itself is tagged, not its successor.
                                Call InsertCurrentTag(sKey, Nothing, tsk)

400:
                                ' Leaving at the first qualifying successor counts and tags each
                                ' LOE task at most once, however many discrete successors it has.
                                Exit For

                            End If

420:
                        Next

430:
                    End If

440:
                Next

450:
            End If

460:
            If bUseExempt = True Then

470:
                ' The filter is rebuilt because the earlier one excluded exempt tasks, and this
                ' pass repeats the same successor test on the exempt LOE tasks only.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True,
                     FieldName:=EVTFLD, Test:="equals", Value:="LOE", ShowSummaryTasks:=False)

480:
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

490:
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Successors", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

500:
                Call SafeFilter(FILTERNAME)

510:
                objProject.SelectSheet()

520:
                tskList = objProject.ActiveSelection.Tasks

530:
                If Not tskList Is Nothing Then

540:
                    For Each tsk In tskList

550:
                        tskSList = tsk.SuccessorTasks

560:
                        If Not tskSList Is Nothing Then

570:
                            For Each stsk In tskSList

580:
                                sEVT = stsk.GetField(objProject.FieldNameToFieldConstant(EVTFLD))

590:
                                If InStr(AllowedEVTS, "|" & sEVT & "|") > 0 And sEVT <> "LOE" And sEVT <> "AE" Then

600:
                                    dExemptCnt = dExemptCnt + 1

610:
                                    Exit For

                                End If

630:
                            Next

640:
                        End If

650:
                    Next

660:
                End If

670:
                ' The exempt count stays outside both Count and Denom.
                retval.Exempt = dExemptCnt
            End If

680:
            retval.Count = dTskCnt

690:
            retval.Denom = dTotalCnt

700:
            ' For example, 40 LOE tasks with 2 flagged give 5 percent, and Score is False.
            retval.Percentage = (dTskCnt / dTotalCnt) * 100

710:
            retval.Goal = "  = " & CStr(lCheckGoal)

720:
            retval.Score = ((retval.Percentage = lCheckGoal))

730:
        Catch ex As Exception

740:
            ex.Data.Add("Procedure", "check_DECM_LOESucc")


750:
            ex.Data.Add("ERL", Err.Erl.ToString())

760:
            Throw ex
        End Try


        Return retval

    End Function

End Class

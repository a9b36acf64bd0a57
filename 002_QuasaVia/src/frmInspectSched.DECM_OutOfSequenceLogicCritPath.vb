' Runs schedule-logic checks on the active Microsoft Project plan from the inspection form. Each
' check follows the same sequence: it rebuilds the shared named filter FILTERNAME with FilterEdit,
' applies it through SafeFilter, calls SelectSheet, then walks objProject.ActiveSelection.Tasks.
' In the FilterEdit calls, Create plus OverwriteExisting starts the filter fresh and later calls
' AND or OR extra clauses onto it. The order matters because the task collection holds only what
' the currently applied filter leaves selected. Offending tasks are tagged with InsertCurrentTag
' under the caller's sKey, while the form's bProj10Pro and bUseExempt flags steer filtering and
' exemption. Every failure gets the procedure name and Err.Erl, the numbered label of the failing
' line, added to the exception data before it is rethrown.
Imports MSP = Microsoft.Office.Interop.MSProject
Imports EXCEL = Microsoft.Office.Interop.Excel

Imports AddinExpress.MSO

Imports System.IO

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Measures out-of-sequence logic from current dates on non-summary tasks, skipping links whose
    ''' From is the task itself. It flags an FF predecessor finishing after the task's finish, an FS
    ''' predecessor finishing after its start, or an SS predecessor starting after its start; only
    ''' these three link types are compared. The first flagged link tags and counts the task and
    ''' leaves the link loop, so a task counts once. For an exempt task the loop keeps going, so
    ''' Exempt grows by one per flagged link, not per task. Every 50th task the status bar shows
    ''' percent done (task 100 of 400 gives 25%), and DoEvents lets the window repaint.
    ''' </summary>
    Public Function check_DECM_OOS(ByVal sKey As String, Optional sExemptCode As String = "") As DCMACheck
        '' NOTE:  Exempt Flag is MS_Project_DCMA field for DECM User Definable Exemption

10:     Dim tBar As MSP.Task = Nothing
20:     Dim tDep As MSP.TaskDependency
30:     Dim iLinkType As Integer
40:     Dim tkTasks As MSP.Tasks
50:     Dim sNotice As String
60:
70:     Dim tNum As Long = 0&
80:     Dim tExempt As Long = 0&
90:     Dim bExc As Boolean
100:
110:    bExc = False
120:    Dim goal As Long = 1
130:    Dim nProcd As Long = 0

140:    Try

150:        sNotice = tsslStatus.Text

160:        If bUseExempt = True Then
170:            check_DECM_OOS.Exempt = 0
180:
            Else
190:            check_DECM_OOS.Exempt = -1
200:
            End If
210:        objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No", ShowSummaryTasks:=False, ShowInMenu:=False)
220:        If bProj10Pro = True Then
                ' When this Project flag is set, an Active = Yes clause is ANDed on, so inactive
                ' tasks never reach the loop or the denominator.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

230:        SafeFilter(FILTERNAME)

240:        objProject.SelectSheet()

250:        tkTasks = objProject.ActiveSelection.Tasks

260:        If Not tkTasks Is Nothing Then
270:            For Each tBar In tkTasks
280:                If Not tBar Is Nothing Then
290:                    nProcd += 1
300:                    If nProcd Mod 50 = 0 Then
310:                        StatusBar(sNotice & " ... " & CStr(Math.Round(((nProcd / tkTasks.Count) * 100), 0)) & "% Complete")
320:                        System.Windows.Forms.Application.DoEvents()
330:
                        End If
340:                    If bUseExempt = True AndAlso InStr(tBar.GetField(objProject.FieldNameToFieldConstant(ExemptFLD)), sExemptCode) > 0 Then
350:                        bExc = True
360:
                    Else
370:                        bExc = False
380:
                    End If
                    '   CHECK PREDECESSOR DRIVING LOGIC  (OOS)
390:                    For Each tDep In tBar.TaskDependencies
400:                        If tDep.From.ID <> tBar.ID Then

410:                            iLinkType = CType(tDep.Type, Integer)

420:                            Select Case iLinkType
                                ' Example: a predecessor finishing on day 12 with a task finishing
                                ' on day 10 flags the task; equal finishes do not, since the test
                                ' is strictly greater.
                                Case MSP.PjTaskLinkType.pjFinishToFinish
430:                                    If tDep.From.Finish > tBar.Finish Then
440:                                        If bExc = False Then
450:                                            tNum += 1
460:                                            InsertCurrentTag(sKey, Nothing, tBar)
470:                                            Exit For
                                        Else
490:                                            tExempt += 1
500:
                                        End If
510:
                                    End If
520:
                                ' Example: the predecessor finishes on day 5 and the task starts
                                ' on day 4, so the task is counted once and its remaining links
                                ' are not examined.
                                Case MSP.PjTaskLinkType.pjFinishToStart
530:                                    If tDep.From.Finish > tBar.Start Then
540:                                        If bExc = False Then
550:                                            tNum += 1
560:                                            InsertCurrentTag(sKey, Nothing, tBar)
570:                                            Exit For
                                        Else
590:                                            tExempt += 1
600:
                                        End If
610:
                                    End If
620:
                                Case MSP.PjTaskLinkType.pjStartToFinish
630:
                                ' After the loop, Percentage is flagged tasks over every non-null
                                ' task visited: 3 of 120 gives 2.5 and fails the goal of 1, while
                                ' 1 of 120 gives about 0.83 and passes. With no tasks visited the
                                ' Double division is 0 by 0, which yields NaN, so Score comes out
                                ' False.
                                Case MSP.PjTaskLinkType.pjStartToStart
640:                                    If tDep.From.Start > tBar.Start Then
650:                                        If bExc = False Then
660:                                            tNum += 1
670:                                            InsertCurrentTag(sKey, Nothing, tBar)
680:                                            Exit For
                                        Else
700:                                            tExempt += 1
710:
                                        End If
720:
                                    End If
730:
                            End Select
                        End If
740:
                    Next tDep
750:
                End If
            Next tBar
760:
        End If
770:        check_DECM_OOS.Count = tNum
780:        check_DECM_OOS.Denom = nProcd
790:        check_DECM_OOS.Exempt = tExempt
800:        check_DECM_OOS.Percentage = (tNum / nProcd * 100)
810:        check_DECM_OOS.Goal = " <= " & CStr(goal)

820:        check_DECM_OOS.Score = (check_DECM_OOS.Percentage <= goal)

830:
        Catch ex As Exception
840:        ex.Data.Add("Procedure", "check_DECM_OOS")
850:        ex.Data.Add("ERL", Err.Erl.ToString)
860:        Throw ex
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Out-of-sequence progress. Looks at started, non-summary tasks and their predecessor links:
    ''' an FS predecessor with no Actual Finish or an SS predecessor with no Actual Start puts the
    ''' task out of sequence; once the task has finished, so does an FF predecessor with no Actual
    ''' Finish or an SF predecessor with no Actual Start. Each task is tagged and counted once.
    ''' </summary>
    Public Function check_BRIDEVIK_OutOfSeq(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:     Dim tBar As MSP.Task = Nothing
20:     Dim tDep As MSP.TaskDependency
30:     Dim tkTasks As MSP.Tasks
40:     Dim bOut As Boolean

50:     Try
60:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Start", Test:="does not equal", Value:="NA", ShowSummaryTasks:=False, ShowInMenu:=False)
70:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
80:         If bProj10Pro = True Then
                ' The filter keeps started, non-summary and, on this flag, active tasks. At the
                ' end the method reapplies All Tasks so the view is not left filtered.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

90:         SafeFilter(FILTERNAME)

100:        objProject.SelectSheet()

110:        tkTasks = objProject.ActiveSelection.Tasks

120:        If Not tkTasks Is Nothing Then
130:            For Each tBar In tkTasks
140:                If Not tBar Is Nothing Then
150:                    For Each tDep In tBar.TaskDependencies
160:                        If tDep.From.ID <> tBar.ID Then
170:                            Select Case CType(tDep.Type, Integer)
                                ' An unset actual date comes through CStr as the text NA, the same
                                ' value the filter tests on Actual Start, so these comparisons
                                ' read as has or lacks an actual date. FF flags only once the task
                                ' itself has finished and its predecessor has not.
                                Case MSP.PjTaskLinkType.pjFinishToFinish
180:                                    bOut = CStr(tBar.ActualFinish) <> "NA" And CStr(tDep.From.ActualFinish) = "NA"
                                ' FS flags a started task whose predecessor has not finished. bOut
                                ' is reassigned for every link, so no earlier link's result
                                ' carries over.
                                Case MSP.PjTaskLinkType.pjFinishToStart
190:                                    bOut = CStr(tDep.From.ActualFinish) = "NA"
                                ' SF mirrors FF but checks the predecessor's Actual Start instead
                                ' of its Actual Finish.
                                Case MSP.PjTaskLinkType.pjStartToFinish
200:                                    bOut = CStr(tBar.ActualFinish) <> "NA" And CStr(tDep.From.ActualStart) = "NA"
                                ' The other three link types are handled above, so SS links reach
                                ' this branch and are flagged when the predecessor has not
                                ' started. The value returned is the number of tasks tagged.
                                Case Else '(SS)
210:                                    bOut = CStr(tDep.From.ActualStart) = "NA"
                            End Select
220:                            If bOut Then
230:                                check_BRIDEVIK_OutOfSeq += 1
240:                                InsertCurrentTag(sKey, Nothing, tBar)
250:                                Exit For
                                End If
                            End If
                    Next tDep
                End If
            Next tBar
        End If

260:        SafeFilter("All Tasks")

        Catch ex As Exception
270:        ex.Data.Add("Procedure", "check_BRIDEVIK_OutOfSeq")
280:        ex.Data.Add("ERL", Err.Erl.ToString)
290:        Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts incomplete, non-summary, non-exempt tasks with an EVT code as the denominator, then
    ''' narrows the same filter to tasks lacking predecessors or successors for the numerator. In
    ''' both passes a task counts only if its EVT code, wrapped in pipes, appears in AllowedEVTS and
    ''' is neither LOE nor AE; for example, code B counts only when AllowedEVTS contains |B|. The
    ''' second pass appends to the filter without Create, so its tasks fall within the first pass's
    ''' filter. Example: 15 missing-logic tasks out of 200 gives 7.5 and passes the goal of 10,
    ''' while 25 gives 12.5 and fails.
    ''' </summary>
    Public Function check_DECM_MissPredSucc(ByVal sKey As String, Optional sExemptCode As String = "") As DCMACheck
        '' NOTE:  Exempt Flag is DECM_DCMA_Exempt or MS_Project_DCMA field for DECM User Definable Exemption

10:     Dim tDenom As Double = 0.0
20:     Dim tNum As Double = 0.0
30:     Dim tBar As MSP.Task = Nothing

40:     Dim tkTasks As MSP.Tasks = Nothing

50:     Dim goal As Long = 10
60:     Dim dExemptCnt As Double = 0
70:     Dim sEVT As String = ""

80:     Try
90:         check_DECM_MissPredSucc.Exempt = 0

100:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)
110:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
120:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=EVTFLD, Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)

130:        If bProj10Pro = True Then
                ' When the Project flag is set, inactive tasks are dropped before the exemption
                ' clause is added, so they fall out of the denominator and numerator alike.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

140:        If bUseExempt = True Then
150:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
160:
            Else
170:            check_DECM_MissPredSucc.Exempt = -1
180:
            End If

190:        SafeFilter(FILTERNAME)

200:        objProject.SelectSheet()

210:        tkTasks = objProject.ActiveSelection.Tasks

            '   COUNT TASKS (WITH ACT. FINISH = NA, NOT SUMMARY, EARLY VALUE PROPERTY <> NA) - denominator
220:        If Not tkTasks Is Nothing Then
230:            For Each tBar In tkTasks
240:                sEVT = tBar.GetField(objProject.FieldNameToFieldConstant(EVTFLD))
250:                If (InStr(AllowedEVTS, "|" & sEVT & "|") > 0 And sEVT <> "LOE" And sEVT <> "AE") Then
260:                    tDenom += 1
270:
                End If
280:
            Next tBar
290:
        End If
300:        tkTasks = Nothing

            '   CHECK PREDECESSOR STATUS  (TNP)
310:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", Parenthesis:=True, NewFieldName:="Predecessors", Test:="equals", Value:="", Operation:="And", ShowSummaryTasks:=False)
320:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Successors", Test:="equals", Value:="", Operation:="Or", ShowSummaryTasks:=False)

330:        SafeFilter(FILTERNAME)

340:        objProject.SelectSheet()

350:        tkTasks = objProject.ActiveSelection.Tasks

360:        If Not tkTasks Is Nothing Then
370:            For Each tBar In tkTasks
380:                sEVT = tBar.GetField(objProject.FieldNameToFieldConstant(EVTFLD))

390:                If (InStr(AllowedEVTS, "|" & sEVT & "|") > 0 And sEVT <> "LOE" And sEVT <> "AE") Then
400:                    tNum += 1
410:                    InsertCurrentTag(sKey, Nothing, tBar)
420:
                End If
430:
            Next tBar
440:
        End If

450:        If bUseExempt = True Then
460:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)
470:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
480:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=EVTFLD, Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)

490:            If bProj10Pro = True Then
                    ' The exemption pass rebuilds the whole filter because Create with
                    ' OverwriteExisting wiped the earlier clauses. It swaps does not contain for
                    ' contains and keeps the missing-logic clauses, so Exempt reports exempt tasks
                    ' that would otherwise have been flagged, and those are not tagged. Percentage
                    ' is set only when the denominator is nonzero; with an empty denominator,
                    ' Score compares whatever Percentage already holds.
                    objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
                End If

500:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

510:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", Parenthesis:=True, NewFieldName:="Predecessors", Test:="equals", Value:="", Operation:="And", ShowSummaryTasks:=False)
520:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Successors", Test:="equals", Value:="", Operation:="Or", ShowSummaryTasks:=False)

530:            SafeFilter(FILTERNAME)

540:            objProject.SelectSheet()

550:            tkTasks = objProject.ActiveSelection.Tasks

560:            If Not tkTasks Is Nothing Then
570:                For Each tBar In tkTasks
580:                    sEVT = tBar.GetField(objProject.FieldNameToFieldConstant(EVTFLD))

590:                    If (InStr(AllowedEVTS, "|" & sEVT & "|") > 0 And sEVT <> "LOE" And sEVT <> "AE") Then
600:                        dExemptCnt += 1
610:
                    End If
620:
                Next tBar
630:
            End If
640:            check_DECM_MissPredSucc.Exempt = dExemptCnt
650:
        End If

660:        check_DECM_MissPredSucc.Count = tNum
670:        check_DECM_MissPredSucc.Denom = tDenom

680:        If tDenom <> 0 Then check_DECM_MissPredSucc.Percentage = (tNum / tDenom * 100)
690:        check_DECM_MissPredSucc.Goal = " <= " & CStr(goal)

700:        check_DECM_MissPredSucc.Score = (check_DECM_MissPredSucc.Percentage <= goal)
710:
        Catch ex As Exception
720:        ex.Data.Add("Procedure", "check_DECM_MissPredSucc")
730:        ex.Data.Add("ERL", Err.Erl.ToString)

740:        Throw ex
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Pass/fail only: Count, Denom, Percentage and Exempt are set to -1 to mark them as not
    ''' applicable. Score is True only when check_BRIDEVIK_DCMACritPath returns exactly PASS. That
    ''' helper receives two empty strings, and Goal is not assigned here.
    ''' </summary>
    Public Function check_DECM_CritPath(ByVal sKey As String, Optional sExemptCode As String = "") As DCMACheck
        '' NOTE:  Not based on count - based on existence of critical path

33420:  Dim sResult As String
33430:  Try

33440:      check_DECM_CritPath.Count = -1
33450:      check_DECM_CritPath.Denom = -1
33460:      check_DECM_CritPath.Percentage = -1
33470:      check_DECM_CritPath.Exempt = -1

33480:      sResult = check_BRIDEVIK_DCMACritPath("", "")

33490:      check_DECM_CritPath.Score = (sResult = "PASS")
33500:
        Catch ex As Exception
33510:      ex.Data.Add("Procedure", "check_DECM_CritPath")
33520:      ex.Data.Add("ERL", Err.Erl.ToString)

33530:      Throw ex
        Finally

        End Try

    End Function

End Class

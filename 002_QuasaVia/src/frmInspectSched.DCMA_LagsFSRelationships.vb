' Computes two schedule-quality metrics over the tasks of the active Microsoft Project plan and
' returns each as a DCMACheck holding a count, a denominator, a percentage, goal text and a pass
' flag. Each pass rebuilds the shared filter FILTERNAME through FilterEdit, applies it with
' SafeFilter, switches to the sheet view and reads ActiveSelection.Tasks, so the checks change the
' project's current filter and selection and depend on that order of calls. Tasks whose TagFLD
' contains DCMAXNAF are always filtered out. When bUseExempt is set, tasks whose ExemptFLD
' contains sExemptCode are tallied separately as exempt. Offending tasks are passed to
' InsertCurrentTag under sKey.
Option Infer On
#Region "Imports statements"

Imports Microsoft.Office.Interop.MSProject

#End Region

Partial Public Class frmInspectSched
  Inherits System.Windows.Forms.Form

#Region "DCMA Checks"
  'Public Functions
  ''' <summary>check_DCMA_Lags counts the DCMA lag relationships.</summary>
  ''' <param name="sExemptCode">string value corresponding to the exemption codes
  ''' the are to be exempt from the test.</param>
  ''' <returns>DCMACheck structure</returns>
  Public Function check_DCMA_Lags(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
    ' Added to the exception's Data under "Procedure" in the Catch block, together with the Erl
    ' line label, before the exception is rethrown.
    Const PROC_NAME As String = "check_DCMA_Lags"
    ' Reused for three filter passes in turn: all tasks with predecessors, tasks with a lag, and
    ' exempt tasks with a lag.
    Dim objTasks As Tasks

    ' Holds one task's Predecessors text split on commas, one element per predecessor link, so
    ' UBound + 1 is that task's link count. For example, "3,5FS+2 days" gives two elements, which
    ' adds 2 links and 1 lag.
    Dim sPreds()

10: Dim nLinks As Double = 0D
20: Dim nLags As Double = 0D
30: Dim nGoal As Long = 5

40: Dim strFiltertext As String

50: objTasks = Nothing

60: Dim chkResult As DCMACheck
70: Try
80:   chkResult.Exempt = 0

      'Total number of tasks
90:   Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, ShowSummaryTasks:=False)
100:  If bUseExempt Then
110:    Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
120:  Else
130:    chkResult.Exempt = -1
140:  End If
150:  Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)

160:  Call SafeFilter(FILTERNAME)
170:  Call objProject.SelectSheet
180:  objTasks = objProject.ActiveSelection.Tasks

190:  If Not objTasks Is Nothing Then
200:    For Each objTask In objTasks

210:      If Not objTask Is Nothing Then
220:        sPreds = Split(objTask.Predecessors, ",")
230:        nLinks = nLinks + UBound(sPreds) + 1
240:      End If

        Next

250:  End If

260:  GetDurationDisplay(objProject.ActiveProject.DefaultDurationUnits)

      'Total Number of Lags
270:  Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, ShowSummaryTasks:=False)
280:  If bUseExempt Then
        ' This uses the same exemption clause as the first pass, so lags and links are counted
        ' over the same non-exempt tasks. Only "+" is searched for, so a link written with "-" is
        ' never counted as a lag.
        Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
      End If
290:  Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="contains", Value:="+", Operation:="And", ShowSummaryTasks:=False)
300:  Call SafeFilter(FILTERNAME)
310:  Call objProject.SelectSheet
320:  objTasks = objProject.ActiveSelection.Tasks

330:  If Not objTasks Is Nothing Then

340:    InsertCurrentTag(sKey, objTasks, Nothing)

350:    For Each objTask In objTasks
360:      If objTask Is Nothing Then
370:        Continue For
380:      End If
390:      sPreds = Split(objTask.Predecessors, ",")
400:      For nLoop = LBound(sPreds) To UBound(sPreds)
410:        If InStr(sPreds(nLoop), "+") > 0 Then
420:          nLags = nLags + 1
430:        End If
440:      Next
450:    Next
460:  Else
470:    nLags = 0
480:  End If

      'If there is exemption information, then retrieve the number of exempt lags
490:  If bUseExempt Then
500:    Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, ShowSummaryTasks:=False)
510:    Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
520:    Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="contains", Value:="+", Operation:="And", ShowSummaryTasks:=False)

530:    Call SafeFilter(FILTERNAME)
540:    Call objProject.SelectSheet
550:    objTasks = objProject.ActiveSelection.Tasks

560:    If Not objTasks Is Nothing Then
570:      For Each objTask In objTasks
580:        If objTask Is Nothing Then
590:          Continue For
600:        End If
610:        sPreds = Split(objTask.Predecessors, ",")
620:        For nLoop = LBound(sPreds) To UBound(sPreds)
630:          If InStr(sPreds(nLoop), "+") > 0 Then
640:            chkResult.Exempt = chkResult.Exempt + 1
650:          End If
660:        Next
670:      Next
680:    End If
690:  End If

700:  chkResult.Count = CLng(nLags)
710:  chkResult.Denom = CLng(nLinks)

720:  If nLinks <> 0 Then chkResult.Percentage = nLags / nLinks * 100


730:  chkResult.Goal = " <= " & CStr(nGoal)
740:  chkResult.Score = chkResult.Percentage <= nGoal
750:  check_DCMA_Lags = chkResult

      ' The result is complete at this point. For example, 4 lags out of 100 links give 4 percent,
      ' which meets the "<= 5" goal, so Score is True. When no links are found, Percentage is
      ' never assigned.
      Exit Function

    Catch ex As Exception
      ' The failing statement's numeric label from Err.Erl travels with the exception, so the
      ' caller can tell which step failed.
      With ex
760:    .Data.Add("Procedure", PROC_NAME)
770:    .Data.Add("ERL", Err.Erl.ToString)
780:    Throw ex
      End With
    End Try
  End Function


  ''' <summary>check_DCMA_FSRels counts the DCMA finish-to-start relationships.</summary>
  ''' <returns>DCMACheck structure</returns>
  Public Function check_DCMA_FSRels(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
    Const PROC_NAME As String = "check_DCMA_FSRels"

    ' Filled once from a single filter pass: non-tagged tasks that have any predecessor. Exemption
    ' is tested per task inside the loop rather than in the filter.
    Dim objTasks As Tasks
    Dim objTask As Task
    ' TaskDependencies holds both predecessor and successor links. Links whose From is this task
    ' are successor links and are passed over, wherever they are listed.
    Dim oDependency As TaskDependency

    ' This is the denominator. It counts every incoming link of a non-exempt task, whatever the
    ' link type.
    Dim nCount As Double
    ' Counts the incoming finish-to-start links of non-exempt tasks. Count is nCount minus this
    ' value, which is the number of non-FS links. For example, 40 links of which 36 are FS give a
    ' Count of 4 and 90 percent, which meets the ">= 90" goal.
    Dim nFSLinks As Double
    Dim nGoal As Long
    ' Counts the tasks processed. Every 50th task updates the status bar with its share of
    ' objTasks.Count and calls DoEvents so the form repaints. For example, row 50 of 200 shows
    ' "25% Complete".
    Dim nRow As Long

    ' Holds the status text from before the loop, so each progress message is appended to that
    ' text instead of piling onto the previous message.
    Dim sSaveStatusText As String
    ' Reset to True for each task and set to False after the task's first non-FS link, so a task
    ' is tagged, or counted as exempt, once however many non-FS links it has. Here Exempt
    ' therefore counts tasks, while check_DCMA_Lags counts exempt lag links.
    Dim bEvaluate As Boolean

10: objTasks = Nothing
20: objTask = Nothing
30: oDependency = Nothing
40: nCount = 0
50: nFSLinks = 0
60: nGoal = 90
70: nRow = 0

80: sSaveStatusText = ""
90: bEvaluate = True

100: Try
110:   If bUseExempt Then
120:     check_DCMA_FSRels.Exempt = 0
130:   Else
140:     check_DCMA_FSRels.Exempt = -1
150:   End If


160:   Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, ShowSummaryTasks:=False)
170:   Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)
180:   Call SafeFilter(FILTERNAME)
190:   Call objProject.SelectSheet
200:   objTasks = objProject.ActiveSelection.Tasks

210:   If Not objTasks Is Nothing Then
220:     sSaveStatusText = tsslStatus.Text
230:     For Each objTask In objTasks
240:       If Not objTask Is Nothing Then
250:         bEvaluate = True

260:         nRow = nRow + 1
270:         If (nRow Mod 50) = 0 Then
280:           StatusBar(sSaveStatusText & " ... " & CStr(Math.Round((nRow / objTasks.Count) * 100, 0)) & "% Complete")
290:           System.Windows.Forms.Application.DoEvents()
300:         End If

310:         For Each oDependency In objTask.TaskDependencies
320:           If oDependency.From.ID <> objTask.ID Then
330:             If oDependency.Type = PjTaskLinkType.pjFinishToStart Then
340:               If Not bUseExempt OrElse InStr(objTask.GetField(CInt(objProject.FieldNameToFieldConstant(ExemptFLD))), sExemptCode) = 0 Then
350:                 nFSLinks = nFSLinks + 1
360:               End If
370:             ElseIf bEvaluate Then
380:               If Not bUseExempt OrElse InStr(objTask.GetField(CInt(objProject.FieldNameToFieldConstant(ExemptFLD))), sExemptCode) = 0 Then
390:                 InsertCurrentTag(sKey, Nothing, objTask)
400:               Else
410:                 check_DCMA_FSRels.Exempt = check_DCMA_FSRels.Exempt + 1
420:               End If

430:               bEvaluate = False

440:             End If
450:             If Not bUseExempt OrElse InStr(objTask.GetField(CInt(objProject.FieldNameToFieldConstant(ExemptFLD))), sExemptCode) = 0 Then
460:               nCount = nCount + 1
470:             End If
480:           Else
490:             Continue For
               End If
500:         Next

510:       End If

         Next

520:   End If

530:   check_DCMA_FSRels.Count = CLng(nCount - nFSLinks)
540:   check_DCMA_FSRels.Denom = CLng(nCount)
550:   If nCount <> 0 Then check_DCMA_FSRels.Percentage = (nFSLinks / nCount) * 100
560:   check_DCMA_FSRels.Goal = " >= " & CStr(nGoal)
570:   check_DCMA_FSRels.Score = check_DCMA_FSRels.Percentage >= nGoal
580:   Exit Function

     Catch ex As Exception
       ' This follows the same error handling as check_DCMA_Lags: it adds the procedure name and
       ' Erl to Data and rethrows the same exception object.
       With ex
590:     .Data.Add("Procedure", PROC_NAME)
600:     .Data.Add("ERL", Err.Erl.ToString)
610:     Throw ex
       End With
     End Try
  End Function

#End Region

End Class

' Runs two schedule checks against the open Microsoft Project plan: tasks missing predecessor or
' successor logic, and predecessor links that carry a lead. Each check rebuilds the shared named
' filter FILTERNAME, applies it through SafeFilter, selects the sheet and reads
' ActiveSelection.Tasks, so each filter must be fully defined before it is applied. The first
' FilterEdit call in each group passes Create and OverwriteExisting to start a fresh filter, and
' the later calls append criteria with And or Or. Results go back in a DCMACheck holding count,
' denominator, percentage, goal text, pass flag and exempt count.
#Region "Imports"
Imports MSP = Microsoft.Office.Interop.MSProject
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports System.Reflection
#End Region

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

#Region "Constants"
    ''' <summary>
    ''' Every filter here excludes tasks whose tag field contains this value, so those tasks are
    ''' never counted, tagged or treated as exempt.
    ''' </summary>
    Private Const DCMAXNAF As String = "X-NAF"

#End Region

#Region "DCMA Checks"
    ''' <summary>
    ''' Counts tasks with an empty Predecessors or empty Successors field and tags them with sKey
    ''' through InsertCurrentTag. When bUseExempt is set, it leaves out tasks whose exempt field
    ''' contains sExemptCode and then counts those exempt tasks in a second filter pass. When
    ''' bUseExempt is off, Exempt is -1. Parenthesis on the Predecessors criterion groups the
    ''' Predecessors and Successors tests, so the tag and exempt exclusions apply to both. The check
    ''' passes at 5 percent or less of dDcmaDivNAF: for example, 3 flagged tasks against 60 gives 5,
    ''' which passes, and 4 gives about 6.7, which fails.
    ''' </summary>
    Public Function check_DCMA_MissingLogic(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
10:     Dim xDCMAReturn As DCMACheck
        ' On failure, the procedure name and Err.Erl are added to the exception's Data before it
        ' is rethrown. Err.Erl gives the numeric label of the failing line, so those labels must
        ' stay unique within the procedure.
        Try
20:         Dim dMissingLogicCnt As Double = 0
30:         Dim lDCMATargetGoal As Long = 5
40:         Dim tsksSel As MSP.Tasks = Nothing

50:         xDCMAReturn.Exempt = 0
60:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, ShowSummaryTasks:=False)
70:         If bUseExempt Then
80:             objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
90:         Else
100:            xDCMAReturn.Exempt = -1
110:        End If
120:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Predecessors", Test:="equals", Value:="", Operation:="And", ShowSummaryTasks:=False)
130:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Successors", Test:="equals", Value:="", Operation:="Or", ShowSummaryTasks:=False)
140:        Call SafeFilter(FILTERNAME)
150:        objProject.SelectSheet()
160:        tsksSel = objProject.ActiveSelection.Tasks
170:        If Not tsksSel Is Nothing Then
180:            dMissingLogicCnt = tsksSel.Count
190:            Call InsertCurrentTag(sKey, tsksSel)
200:        End If
210:        If bUseExempt Then
220:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, ShowSummaryTasks:=False)
230:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
240:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Predecessors", Test:="equals", Value:="", Operation:="And", ShowSummaryTasks:=False)
250:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Successors", Test:="equals", Value:="", Operation:="Or", ShowSummaryTasks:=False)
260:            Call SafeFilter(FILTERNAME)
270:            objProject.SelectSheet()
280:            tsksSel = objProject.ActiveSelection.Tasks
290:            If Not tsksSel Is Nothing Then
300:                xDCMAReturn.Exempt = tsksSel.Count
310:            End If
320:        End If

330:        xDCMAReturn.Goal = " <= " & lDCMATargetGoal
340:        xDCMAReturn.Denom = dDcmaDivNAF
350:        xDCMAReturn.Count = dMissingLogicCnt
360:        xDCMAReturn.Percentage = (dMissingLogicCnt / dDcmaDivNAF) * 100
370:        xDCMAReturn.Score = (xDCMAReturn.Percentage <= lDCMATargetGoal)
380:        Return xDCMAReturn

        Catch ex As Exception
390:        ex.Data.Add("Procedure", "check_DCMA_MissingLogic")
400:        ex.Data.Add("ERL", Err.Erl.ToString())
410:        Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Divides the number of predecessor links that contain a minus sign by the total number of
    ''' predecessor links. Both counts come from tasks passing the same tag and exempt exclusions.
    ''' Links are counted by splitting the Predecessors text on commas. For example,
    ''' "3,5FS-2d,7SS+1d" gives three links, and one of them counts as a lead. Only tasks whose
    ''' Predecessors text contains "-" are tagged with sKey. The goal is exactly 0 percent, so a
    ''' single lead fails the check.
    ''' </summary>
    Public Function check_DCMA_Leads(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
        ' Exempt serves two purposes: it is -1 when exemptions are off, and otherwise it is the
        ' number of leads found on exempt tasks.
        Dim xDCMAReturn As DCMACheck
10:     Dim dPredLinkCnt As Double = 0
20:     Dim dLeadCnt As Double = 0
30:     Dim lDCMATargetGoal As Long = 0
40:     Dim tsksSel As MSP.Tasks = Nothing
50:     Dim tskSel As MSP.Task = Nothing
60:     Dim sPredCol() As Object
80:     Dim i As Integer = 0

        ' Errors are handled the same way as in the missing-logic check: the procedure name and
        ' numbered line are attached, then the exception is rethrown.
        Try
100:        xDCMAReturn.Exempt = 0

            ' Select all tasks with predecessors
110:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, ShowSummaryTasks:=False)
120:        If bUseExempt Then
130:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
140:        Else
150:            xDCMAReturn.Exempt = -1
160:        End If
170:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)
180:        Call SafeFilter(FILTERNAME)
190:        objProject.SelectSheet()
200:        tsksSel = objProject.activeselection.tasks
210:        If Not tsksSel Is Nothing Then
220:            For Each tskSel In tsksSel
230:                If Not tskSel Is Nothing Then
240:                    sPredCol = VB.Split(tskSel.Predecessors, ",")
250:                    dPredLinkCnt = dPredLinkCnt + UBound(sPredCol) + 1
260:                End If
                Next
270:        End If

            ' setup the variables (do once)
280:        GetDurationDisplay(objProject.ActiveProject.DefaultDurationUnits)

            ' Find all the leads (negative lags)
290:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, Operation:="And", ShowSummaryTasks:=False)
300:        If bUseExempt Then
                ' This exclusion must match the one in the denominator pass. Otherwise leads on
                ' exempt tasks would be counted against links that were never counted.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
            End If
310:        objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="contains", Value:="-", Operation:="And", ShowSummaryTasks:=False)
320:        Call SafeFilter(FILTERNAME)
330:        objProject.SelectSheet()

340:        tsksSel = objProject.ActiveSelection.Tasks
350:        If Not tsksSel Is Nothing Then
360:            InsertCurrentTag(sKey, tsksSel)

370:            For Each tskSel In tsksSel
380:                If Not tskSel Is Nothing Then
390:                    sPredCol = VB.Split(tskSel.Predecessors, ",")
400:                    For i = LBound(sPredCol) To UBound(sPredCol)
410:                        If InStr(CStr(sPredCol(i)), "-") > 0 Then
420:                            dLeadCnt = dLeadCnt + 1
430:                        End If
440:                    Next
450:                End If
                Next
460:        Else
470:            dLeadCnt = 0
480:        End If

            ' Find all the leads (negative lags) with exempts
490:        If bUseExempt Then
500:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, Operation:="And", ShowSummaryTasks:=False)
510:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
520:            objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="contains", Value:="-", Operation:="And", ShowSummaryTasks:=False)
530:            Call SafeFilter(FILTERNAME)
540:            objProject.SelectSheet()

550:            tsksSel = objProject.activeselection.tasks
560:            If Not tsksSel Is Nothing Then

570:                For Each tskSel In tsksSel

580:                    If tskSel Is Nothing Then
590:                        Continue For

600:                    End If

610:                    sPredCol = VB.Split(tskSel.Predecessors, ",")

620:                    For i = LBound(sPredCol) To UBound(sPredCol)

630:                        If InStr(CStr(sPredCol(i)), "-") > 0 Then
640:                            xDCMAReturn.Exempt += 1

650:                        End If

660:                    Next

670:                Next

680:            End If

690:        End If

700:        xDCMAReturn.Count = dLeadCnt
710:        xDCMAReturn.Denom = dPredLinkCnt
720:        If Not dPredLinkCnt = 0 Then
                ' This is skipped when no predecessor links were found, so Percentage is not
                ' assigned here in that case. For example, 1 lead among 40 links gives 2.5, which
                ' fails because the score requires equality with 0.
                xDCMAReturn.Percentage = (dLeadCnt / dPredLinkCnt) * 100
            End If
730:        xDCMAReturn.Goal = "  = " & lDCMATargetGoal
740:        xDCMAReturn.Score = (xDCMAReturn.Percentage = lDCMATargetGoal)
750:        Return xDCMAReturn

        Catch ex As Exception
760:        ex.Data.Add("Procedure", "check_DCMA_Leads")
770:        ex.Data.Add("ERL", Err.Erl.ToString())
780:        Throw ex
        End Try

    End Function
#End Region

End Class

' Scores a schedule check that flags tasks whose actual start or actual finish falls after the
' project status date, using Microsoft Project filters driven through objProject. One named filter
' is built in stages. A base filter of non-summary tasks gives the denominator. Date tests are
' then appended to that same filter to give the flagged count, and those tasks are tagged. When
' exemptions are on, a fresh filter counts the flagged tasks that carry the exempt code. After
' each stage, SafeFilter and SelectSheet must run before ActiveSelection.Tasks reflects the new
' criteria.
Imports Microsoft.Office.Interop

Partial Public Class frmInspectSched
    Inherits Form
#Region "Checks"
#Region "DECM"
    ''' <summary>
    ''' Returns the check result for sKey; sExemptCode is matched against ExemptFLD only when
    ''' bUseExempt is set. The numbered line labels let Err.Erl report where a failure happened, and
    ''' the catch block stores that label and the procedure name in the exception's Data before
    ''' rethrowing.
    ''' </summary>
    Public Function check_DECM_InvalASAF(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
        ' Exempt starts at 0 and is set to -1 when exemptions are off, so a caller can tell "no
        ' exemption filtering" apart from "zero exempt tasks".
        Dim dcmaData As New DCMACheck
34010:  Dim DTS As Date
34020:  Dim tskColl As MSProject.Tasks = Nothing
34030:  Dim dblCount As Double = 0.0
34040:  Dim dblTotal As Double = 0.0
        ' Pass threshold in percent. With 200 tasks in the denominator and 6 flagged, Percentage
        ' is 3 and Score is True; with 12 flagged, it is 6 and Score is False.
        Dim lGoal As Long = 5L
34050:  Try
            'Check invalid actual start after status date
34060:      dcmaData.Exempt = 0.0
34070:      DTS = CDate(objProject.ActiveProject.StatusDate)
34080:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
            'Ver 2018.01 only tasks marked active
34090:      If bProj10Pro Then
                ' Appended to the filter just created, so when bProj10Pro is set the denominator
                ' counts only active non-summary tasks. If the selection comes back as Nothing,
                ' the total falls back to 1 so the later division still has a nonzero divisor.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If
34100:      If bUseExempt Then
34110:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
34120:      Else
34130:          dcmaData.Exempt = -1
34140:      End If
34150:      SafeFilter(FILTERNAME)
34160:      objProject.SelectSheet()
34170:      tskColl = objProject.ActiveSelection.Tasks
34180:      If tskColl IsNot Nothing Then
34190:          dblTotal = tskColl.Count
34200:      Else
34210:          dblTotal = 1
34220:      End If
34230:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Actual Start", Test:="is greater than", Value:=DTS, Operation:="And", ShowSummaryTasks:=False)
34240:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
34250:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="is greater than", Value:=DTS, Operation:="Or", ShowSummaryTasks:=False)
34260:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
34270:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
            'Ver 2018.01 only tasks marked active
34280:      If bProj10Pro Then
                ' The date tests above are added without Create, so they extend the denominator
                ' filter instead of replacing it. The parenthesised groups form (late actual
                ' start) Or (late actual finish), and each group also requires that date not to be
                ' NA.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If
34290:      If bUseExempt Then
                ' Keeping exempt-coded tasks out here means Count and Denom describe the same
                ' non-exempt population. The tasks that pass are then tagged under sKey by
                ' InsertCurrentTag. If the selection is Nothing, Count stays 0.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
            End If
34300:      SafeFilter(FILTERNAME)
34310:      objProject.SelectSheet()
34320:      tskColl = objProject.ActiveSelection.Tasks
34330:      If tskColl IsNot Nothing Then
34340:          dblCount = tskColl.Count
34350:          Me.InsertCurrentTag(sKey, tskColl, Nothing)
34360:      End If
34370:      If bUseExempt Then
                'Check invalid actual start after status date
34380:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
                'Ver 2018.01 only tasks marked active
34390:          If bProj10Pro Then
                    ' Create with OverwriteExisting starts the filter over, so this pass keeps
                    ' only tasks whose exempt field contains sExemptCode, which is the reverse of
                    ' the test used for the count.
                    objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
                End If
34400:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
34410:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Actual Start", Test:="is greater than", Value:=DTS, Operation:="And", ShowSummaryTasks:=False)
34420:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
34430:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="is greater than", Value:=DTS, Operation:="Or", ShowSummaryTasks:=False)
34440:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
34450:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
                'Ver 2018.01 only tasks marked active
34460:          If bProj10Pro Then
                    ' Ends with the same active and exempt-code conditions as the start of this
                    ' pass. The tasks it selects are counted into Exempt only and never enter
                    ' Count, Denom or Percentage.
                    objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
                End If
34470:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
34480:          SafeFilter(FILTERNAME)
34490:          objProject.SelectSheet()
34500:          tskColl = objProject.ActiveSelection.Tasks
34510:          If tskColl IsNot Nothing Then
34520:              dcmaData.Exempt = tskColl.Count
34530:          End If
34540:      End If
34550:      dcmaData.Count = CLng(dblCount)
34560:      dcmaData.Denom = CLng(dblTotal)
34570:      dcmaData.Percentage = (dblCount / dblTotal) * 100
34580:      dcmaData.Goal = " <= " & lGoal
34590:      dcmaData.Score = dcmaData.Percentage <= lGoal
34600:      Return dcmaData
        Catch ex As Exception
34610:      ex.Data.Add("Procedure", "check_DECM_InvalASAF")
34620:      ex.Data.Add("ERL", Err.Erl.ToString)
34630:      Throw ex
        End Try
    End Function

#End Region




#End Region
End Class

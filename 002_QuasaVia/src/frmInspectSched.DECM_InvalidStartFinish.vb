' Counts Microsoft Project tasks whose start or finish lies before the status date but has no
' actual date recorded, and returns the tally as a DCMACheck result. A named task filter is
' rebuilt row by row through FilterEdit and applied with SafeFilter, and the visible rows are read
' back through SelectSheet and ActiveSelection. The first pass counts the offending tasks and tags
' them under the caller's key. When exemptions are in use, a second pass repeats the criteria with
' the exempt code required instead of excluded, to count the exempted tasks. It shares form-level
' state including objProject, FILTERNAME, ExemptFLD, bUseExempt, bProj10Pro and dDECMDiv.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports MSP = Microsoft.Office.Interop.MSProject
Imports EXCEL = Microsoft.Office.Interop.Excel
Imports ADDIN = AddinExpress.MSO
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Core

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each filter build opens with Create and OverwriteExisting so earlier criteria are discarded,
    ''' and every later FilterEdit appends a row. The Parenthesis row joined by Or starts the finish
    ''' group, giving (non-summary, exempt test, start before status date, Actual Start NA) Or (the
    ''' same with Finish and Actual Finish), with Active rows only when bProj10Pro is set. Exempt
    ''' stays -1 when exemptions are off. Goal is zero, so Score is True only for an empty
    ''' selection; for example, 3 hits over a dDECMDiv of 150 give 2 percent and fail. Errors gain
    ''' the procedure name and Erl label before rethrowing.
    ''' </summary>
    Function check_DECM_InvalSF(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
34650:  Dim dSD As Date
34660:  Dim tskCurr As MSP.Tasks = Nothing
34670:  Dim dCurr As Double = 0
34680:  Dim lGoal As Long = 0

34690:  Try
34700:      dSD = objProject.ActiveProject.StatusDate

34710:      check_DECM_InvalSF.Exempt = 0

34720:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, _
                OverwriteExisting:=True, FieldName:="Summary", Test:="equals", _
                Value:="No", Operation:="And", ShowSummaryTasks:=False)

34730:      If bUseExempt Then
34740:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:=ExemptFLD, NewFieldName:="", _
                Test:="does not contain", Value:=sExemptCode, Operation:="And", _
                ShowSummaryTasks:=False)
34750:      Else
34760:          check_DECM_InvalSF.Exempt = -1
34770:      End If

34780:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Start", NewFieldName:="", _
            Test:="is less than", Value:=dSD, Operation:="And", ShowSummaryTasks:=False)

34790:      If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Active", NewFieldName:="", _
            Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)

34800:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Actual Start", NewFieldName:="", _
            Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

34810:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, _
            FieldName:="Summary", NewFieldName:="", Test:="equals", Value:="No", Operation:="Or", _
            ShowSummaryTasks:=False)

34820:      If bUseExempt Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:=ExemptFLD, NewFieldName:="", _
            Test:="does not contain", Value:=sExemptCode, Operation:="And", _
            ShowSummaryTasks:=False)

34830:      If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Active", NewFieldName:="", _
            Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)

34840:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Finish", NewFieldName:="", _
            Test:="is less than", Value:=dSD, Operation:="And", ShowSummaryTasks:=False)

34850:      objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Actual Finish", NewFieldName:="", _
            Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

34860:      Call SafeFilter(FILTERNAME)

34870:      objProject.SelectSheet()
34880:      tskCurr = objProject.ActiveSelection.Tasks
34890:      If Not tskCurr Is Nothing Then
34900:          dCurr = tskCurr.Count
34910:          InsertCurrentTag(sKey, tskCurr)
34920:      End If

34930:      If bUseExempt Then

34940:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, _
                    OverwriteExisting:=True, FieldName:="Summary", Test:="equals", _
                    Value:="No", Operation:="And", ShowSummaryTasks:=False)

34950:          If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Active", NewFieldName:="", _
                Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)

34960:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:=ExemptFLD, NewFieldName:="", _
                Test:="contains", Value:=sExemptCode, Operation:="And", _
                ShowSummaryTasks:=False)

34970:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Start", NewFieldName:="", _
                Test:="is less than", Value:=dSD, Operation:="And", ShowSummaryTasks:=False)

34980:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Actual Start", NewFieldName:="", _
                Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

34990:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, _
                FieldName:="Summary", NewFieldName:="", Test:="equals", Value:="No", Operation:="Or", _
                ShowSummaryTasks:=False)

35000:          If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Active", NewFieldName:="", _
                Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)

35010:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:=ExemptFLD, NewFieldName:="", _
                Test:="contains", Value:=sExemptCode, Operation:="And", _
                ShowSummaryTasks:=False)

35020:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Finish", NewFieldName:="", _
                Test:="is less than", Value:=dSD, Operation:="And", ShowSummaryTasks:=False)

35030:          objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="Actual Finish", NewFieldName:="", _
                Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

35040:          Call SafeFilter(FILTERNAME)

35050:          objProject.SelectSheet()
35060:          tskCurr = objProject.ActiveSelection.Tasks
35070:          If Not tskCurr Is Nothing Then
35080:              check_DECM_InvalSF.Exempt = tskCurr.Count
35090:          End If
35100:      End If

35110:      check_DECM_InvalSF.Count = dCurr
35120:      check_DECM_InvalSF.Denom = dDECMDiv
35130:      check_DECM_InvalSF.Percentage = (dCurr / dDECMDiv) * 100
35140:      check_DECM_InvalSF.Goal = "  = " & lGoal
35150:      check_DECM_InvalSF.Score = (check_DECM_InvalSF.Count = lGoal)

35160:  Catch ex As Exception
35170:      ex.Data.Add("Procedure", "check_DECM_InvalSF")
35180:      ex.Data.Add("ERL", Err.Erl.ToString)
35190:      Throw ex
35200:  End Try

    End Function


End Class

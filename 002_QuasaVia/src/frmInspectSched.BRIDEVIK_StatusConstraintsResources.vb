' Runs schedule checks against the active Microsoft Project plan. Each check rebuilds the shared
' filter FILTERNAME from scratch, applies it through SafeFilter, selects the whole sheet and reads
' the tasks in the selection. It returns how many tasks matched and passes them, with its sKey, to
' InsertCurrentTag. It then switches the view back to the "All Tasks" filter. The two status-date
' checks also change the default date format while they work and restore it afterwards, and every
' check adds an Active equals Yes criterion when bProj10Pro is set.
Option Strict Off
Option Explicit On

Imports MSP = Microsoft.Office.Interop.MSProject

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts non-summary tasks that should have started by the status date but have no Actual
    ''' Start, or should have finished by it but have no Actual Finish. For example, a task whose
    ''' Start is on or before the status date and whose Actual Start is NA matches the first group,
    ''' whatever its Finish.
    ''' </summary>
    Public Function check_BRIDEVIK_NeedStat(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:
        Dim dtStatus As Date
        Dim iFormat As Integer
        Dim tskTasks As MSP.Tasks

20:
30:
40:
        Try
50:
            ' Both criteria groups compare against this one value, so it is read once before the
            ' filter is built.
            dtStatus = objProject.ActiveProject.StatusDate

60:
            ' Saved so the format can be put back after the tasks have been read.
            iFormat = objProject.DefaultDateFormat

70:
            ' The filter below is defined with the status date as its value, so a format that
            ' includes the time of day is in force while the criteria are built.
            objProject.OptionsViewEx(DateFormat:=MSP.PjDateFormat.pjDate_mm_dd_yy_hh_mmAM)

80:
            ' Create with OverwriteExisting replaces any earlier definition of the shared filter,
            ' so criteria from a previous check never carry over. This call has to come before the
            ' appending calls that follow.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Start", Test:="is less than or equal to", Value:=dtStatus, ShowInMenu:=False, ShowSummaryTasks:=False)
90:

            ' An empty FieldName together with NewFieldName appends a new criterion row, joined to
            ' the rows before it by Operation.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
100:

            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

110:
            ' The Active criterion is added inside both groups, so inactive tasks are excluded on
            ' either side of the Or.
            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

120:
            ' Parenthesis opens a second group joined by Or, giving (Start <= status AND not
            ' summary AND no Actual Start) OR (Finish <= status AND not summary AND no Actual
            ' Finish).
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Finish", Test:="is less than or equal to", Value:=dtStatus, [Operation]:="Or", ShowSummaryTasks:=False)
130:

            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
140:

            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

150:
            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

160:
            ' The filter is applied only once every criterion row is in place.
            SafeFilter(FILTERNAME)

170:
            ' Selecting the whole sheet makes ActiveSelection cover exactly the rows the filter
            ' leaves visible.
            objProject.SelectSheet()

180:
            ' The count and the tagging below both use this one collection, so they always agree.
            tskTasks = objProject.ActiveSelection.Tasks

190:
            ' If Tasks comes back as Nothing, the function keeps its default result of 0 and tags
            ' nothing.
            If Not tskTasks Is Nothing Then
200:
                ' For example, three rows left visible give a result of 3.
                check_BRIDEVIK_NeedStat = tskTasks.Count

210:
                ' Every counted task is handed over under this check's key.
                InsertCurrentTag(sKey, tskTasks, Nothing)
220:
            End If

230:
            ' Puts back the format saved at the start.
            objProject.OptionsViewEx(DateFormat:=iFormat)

240:
            ' Leaves the view unfiltered, and the next check rebuilds FILTERNAME itself.
            SafeFilter("All Tasks")
250:

        Catch ex As Exception
260:
            ' The numbered labels before each step are what Err.Erl reports, so the caller can
            ' tell which step failed in this procedure.
            ex.Data.Add("Procedure", "check_BRIDEVIK_NeedStat")

270:
            ex.Data.Add("ERL", Err.Erl.ToString)

280:
            ' Rethrown so that the caller decides how to report the failed check.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts non-summary tasks whose Actual Start or Actual Finish is recorded and falls after the
    ''' status date. A task with an early Actual Start but an Actual Finish past the status date
    ''' still matches, because the two groups are joined by Or.
    ''' </summary>
    Public Function check_BRIDEVIK_InvalidStat(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:
        Dim dtStatus As Date
        Dim iFormat As Integer
        Dim tskTasks As MSP.Tasks

20:
30:
40:
        Try
50:
            dtStatus = objProject.ActiveProject.StatusDate

60:
            iFormat = objProject.DefaultDateFormat

70:
            objProject.OptionsViewEx(DateFormat:=MSP.PjDateFormat.pjDate_mm_dd_yy_hh_mmAM)

80:
            ' Paired with the next row, which requires an Actual Start to exist, so that only
            ' recorded dates later than the status date count.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Start", Test:="is greater than", Value:=dtStatus, ShowInMenu:=False, ShowSummaryTasks:=False)
90:

            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
100:

            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)

110:
            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

120:
            ' The second group, joined by Or, repeats the same two tests and the summary test for
            ' Actual Finish.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="is greater than", Value:=dtStatus, [Operation]:="Or", ShowSummaryTasks:=False)
130:

            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
140:

            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)

150:
            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

160:
            SafeFilter(FILTERNAME)

170:
            objProject.SelectSheet()

180:
            tskTasks = objProject.ActiveSelection.Tasks

190:
            If Not tskTasks Is Nothing Then
200:
                check_BRIDEVIK_InvalidStat = tskTasks.Count

210:
                InsertCurrentTag(sKey, tskTasks, Nothing)
220:
            End If

230:
            ' Restores the format saved before the filter was built.
            objProject.OptionsViewEx(DateFormat:=iFormat)

240:
            SafeFilter("All Tasks")
250:

        Catch ex As Exception
260:
            ex.Data.Add("Procedure", "check_BRIDEVIK_InvalidStat")

270:
            ex.Data.Add("ERL", Err.Erl.ToString)

280:
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts non-summary tasks that are 100% complete but still carry a Constraint Date. No date
    ''' value is compared, so this check leaves the date format alone.
    ''' </summary>
    Public Function check_BRIDEVIK_ConstraintCompl(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:
        Dim tskTasks As MSP.Tasks

20:

        Try
30:
            ' The first call creates the filter afresh, and each later row narrows it with And.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="% Complete", Test:="equals", Value:="100", ShowInMenu:=False, ShowSummaryTasks:=False)
40:

            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Constraint Date", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
50:

            ' Excludes summary rows by testing "does not equal Yes" on the Summary flag.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="does not equal", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
60:
            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

70:
            SafeFilter(FILTERNAME)
80:

            objProject.SelectSheet()
90:

            tskTasks = objProject.ActiveSelection.Tasks
100:

            If Not tskTasks Is Nothing Then
110:
                check_BRIDEVIK_ConstraintCompl = tskTasks.Count
120:

                InsertCurrentTag(sKey, tskTasks, Nothing)
130:
            End If

140:
            SafeFilter("All Tasks")
150:

        Catch ex As Exception
160:
            ex.Data.Add("Procedure", "check_BRIDEVIK_ConstraintCompl")

170:
            ex.Data.Add("ERL", Err.Erl.ToString())

180:
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts summary tasks that have a Constraint Date set.
    ''' </summary>
    Public Function check_BRIDEVIK_ConstraintSumm(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:
        Dim tskTasks As MSP.Tasks

20:

        Try
30:
            ' Here the first criterion selects summary tasks themselves, and the Active row, if
            ' added, and the Constraint Date row are joined to it with And.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="Yes", ShowInMenu:=False, ShowSummaryTasks:=False)
40:

            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

50:
            ' Tasks whose Constraint Date is NA fail this row, so only constrained summaries
            ' remain.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Constraint Date", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
60:

            SafeFilter(FILTERNAME)
70:

            objProject.SelectSheet()
80:

            tskTasks = objProject.ActiveSelection.tasks
90:

            If Not tskTasks Is Nothing Then
100:
                check_BRIDEVIK_ConstraintSumm = tskTasks.Count
110:

                InsertCurrentTag(sKey, tskTasks, Nothing)
120:
            End If

130:
            SafeFilter("All Tasks")
140:

        Catch ex As Exception
150:
            ex.Data.Add("Procedure", "check_BRIDEVIK_ConstraintSumm")

160:
            ex.Data.Add("ERL", Err.Erl.ToString())

170:
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts tasks whose Effort Driven flag is Yes. Apart from the optional Active row, this is
    ''' the only criterion, so no Summary test is applied.
    ''' </summary>
    Public Function check_BRIDEVIK_EffortDriven(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:
        Dim tskTasks As MSP.Tasks

20:

        Try
30:
            ' The filter starts from this single criterion, and with bProj10Pro unset it is
            ' applied as is.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Effort Driven", Test:="equals", Value:="Yes", ShowInMenu:=False, ShowSummaryTasks:=False)
40:

            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

50:
            SafeFilter(FILTERNAME)
60:

            objProject.SelectSheet()
70:

            tskTasks = objProject.ActiveSelection.tasks
80:

            If Not tskTasks Is Nothing Then
90:
                check_BRIDEVIK_EffortDriven = tskTasks.Count
100:

                InsertCurrentTag(sKey, tskTasks, Nothing)
110:
            End If

120:
            SafeFilter("All Tasks")
130:

        Catch ex As Exception
140:
            ex.Data.Add("Procedure", "check_BRIDEVIK_EffortDriven")

150:
            ex.Data.Add("ERL", Err.Erl.ToString())

160:
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts tasks with at least one resource, that is, tasks whose Resource Names field is not
    ''' blank.
    ''' </summary>
    Public Function check_BRIDEVIK_RscAssigned(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:
        Dim tskTasks As MSP.Tasks

20:

        Try
30:
            ' Comparing Resource Names as text against a blank value keeps every task that lists
            ' any name.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Resource Names", Test:="does not equal", Value:="", ShowInMenu:=False, ShowSummaryTasks:=False)
40:

            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

50:
            SafeFilter(FILTERNAME)
60:

            objProject.SelectSheet()
70:

            tskTasks = objProject.ActiveSelection.Tasks
80:

            If Not tskTasks Is Nothing Then
90:
                check_BRIDEVIK_RscAssigned = tskTasks.Count
100:

                InsertCurrentTag(sKey, tskTasks, Nothing)
110:
            End If

120:
            SafeFilter("All Tasks")
130:

        Catch ex As Exception
140:
            ex.Data.Add("Procedure", "check_BRIDEVIK_RscAssigned")

150:
            ex.Data.Add("ERL", Err.Erl.ToString())

160:
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts tasks whose Total Slack, tested as text, contains a question mark.
    ''' </summary>
    Public Function check_BRIDEVIK_QDurs(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long
10:
        Dim tskTasks As MSP.Tasks

20:

        Try
30:
            ' "contains" matches the question mark anywhere in the field's displayed text.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Total Slack", Test:="contains", Value:="?", ShowInMenu:=False, ShowSummaryTasks:=False)
40:

            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

50:
            SafeFilter(FILTERNAME)
60:

            objProject.SelectSheet()
70:

            tskTasks = objProject.ActiveSelection.Tasks
80:

            If Not tskTasks Is Nothing Then
90:
                check_BRIDEVIK_QDurs = tskTasks.Count
100:

                InsertCurrentTag(sKey, tskTasks, Nothing)
110:
            End If

120:
            SafeFilter("All Tasks")
130:

        Catch ex As Exception
140:
            ex.Data.Add("Procedure", "check_BRIDEVIK_QDurs")

150:
            ex.Data.Add("ERL", Err.Erl.ToString())

160:
            Throw ex
        End Try
    End Function

End Class

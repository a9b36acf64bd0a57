' Three schedule checks for Microsoft Project share one pattern: each rebuilds a temporary task
' filter named FILTERNAME with FilterEdit, applies it through SafeFilter, selects the sheet and
' reads the tasks left in the active selection. Those tasks are counted and passed with the
' caller's key to InsertCurrentTag, and the "All Tasks" filter is applied again afterwards. Any
' error has the procedure name and its last numeric line label (Err.Erl) added to the exception's
' Data before it is rethrown.
Imports Microsoft.Office.Interop.MSProject
Imports AddinExpress.MSO

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts tasks whose Type is anything other than Fixed Duration; when bProj10Pro is set, only
    ''' tasks whose Active flag is Yes are counted.
    ''' </summary>
    Public Function check_BRIDEVIK_NonFixDurs(sKey As String, Optional sExemptCode As String = "") As Long
        Const sPROC As String = "check_BRIDEVIK_NonFixDurs"
        ' Stays 0 when the selection yields no Tasks collection, so the caller sees zero findings
        ' in that case.
        Dim retval As Long
        Dim Tasks As Tasks

10:
20:
        ' The numbered labels inside the Try let Err.Erl report which step failed, so the handler
        ' can record it.
        Try
30:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Type", Test:="does not equal", Value:="Fixed Duration", ShowInMenu:=False, ShowSummaryTasks:=False)
40:         If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
50:         SafeFilter(FILTERNAME)
60:         objProject.SelectSheet()
70:         Tasks = objProject.ActiveSelection.Tasks
80:
            ' A filter that matches nothing can leave ActiveSelection.Tasks as Nothing, so
            ' counting and tagging are done only when a collection came back.
            If Tasks IsNot Nothing Then
90:             retval = Tasks.Count
100:            InsertCurrentTag(sKey, Tasks, Nothing)
110:
            End If
120:        SafeFilter("All Tasks")
130:
        Catch ex As Exception
140:        ex.Data.Add("Procedure", sPROC)
150:        ex.Data.Add("ERL", Err.Erl.ToString)
160:        Throw ex
        End Try
        ' The return value is the number of matching tasks, which is the same set that was handed
        ' to InsertCurrentTag.
        Return retval
    End Function

    ''' <summary>
    ''' Flags unfinished tasks whose Predecessors, Successors or Total Slack text contains "e", the
    ''' letter Project uses to write elapsed durations such as "2ed". A task with predecessor
    ''' "4FS+1ed" and Actual Finish NA is counted.
    ''' </summary>
    Public Function check_BRIDEVIK_ElapsedDurs(sKey As String, Optional sExemptCode As String = "") As Long
        Const sPROC As String = "check_BRIDEVIK_ElapsedDurs"
        Dim retval As Long
        Dim Tasks As Tasks

10:
20:
        ' The first three criteria are joined with Or, and the bracketed Actual Finish = NA
        ' criterion is then joined with And. With bProj10Pro set, Active = Yes is added with And
        ' as well.
        Try
30:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Predecessors", Test:="contains", Value:="e", ShowInMenu:=False, ShowSummaryTasks:=False)
40:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Successors", Test:="contains", Value:="e", Operation:="Or", ShowSummaryTasks:=False)
50:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Total Slack", Test:="contains", Value:="e", Operation:="Or", ShowSummaryTasks:=False)
60:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Parenthesis:=True, Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
70:         If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
80:         SafeFilter(FILTERNAME)
90:         objProject.SelectSheet()
100:        Tasks = objProject.ActiveSelection.Tasks
110:
            If Tasks IsNot Nothing Then
120:            retval = Tasks.Count
130:            InsertCurrentTag(sKey, Tasks, Nothing)
140:
            End If
150:        SafeFilter("All Tasks")
160:
        Catch ex As Exception
170:        ex.Data.Add("Procedure", sPROC)
180:        ex.Data.Add("ERL", Err.Erl.ToString)
190:        Throw ex
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Builds three bracketed groups joined with Or, each limited to non-summary tasks, and to
    ''' active tasks when bProj10Pro is set. The groups are: PcFLD not 0 with no Actual Start; PcFLD
    ''' at least 100 with no Actual Finish; an Actual Finish with PcFLD not 100. For example, a task
    ''' at 50 with Actual Start NA matches the first group, and a finished task at 80 matches the
    ''' third.
    ''' </summary>
    Public Function check_BRIDEVIK_InvalidPerf(sKey As String, Optional sExemptCode As String = "") As Long
        Const sPROC As String = "check_BRIDEVIK_InvalidPerf"
        Dim retval As Long
        Dim Tasks As Tasks

10:
20:
        ' Each group repeats the Summary and Active criteria, because a group opened with
        ' Parenthesis:=True does not inherit the criteria from the groups before it.
        Try
30:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No", ShowInMenu:=False, ShowSummaryTasks:=False)
40:         If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
50:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=PcFLD, Test:="does not equal", Value:="0", Operation:="And", ShowSummaryTasks:=False)
60:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
70:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="equals", Value:="NA", Operation:="Or", ShowSummaryTasks:=False)
80:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
90:         If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
100:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=PcFLD, Test:="is greater than or equal to", Value:="100", Operation:="And", ShowSummaryTasks:=False)
110:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="does not equal", Value:="NA", Operation:="Or", ShowSummaryTasks:=False)
120:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
130:        If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
140:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=PcFLD, Test:="does not equal", Value:="100", Operation:="And", ShowSummaryTasks:=False)
150:        SafeFilter(FILTERNAME)
160:        objProject.SelectSheet()
170:        Tasks = objProject.ActiveSelection.Tasks
180:
            ' The same Nothing guard as in the other checks.
            If Tasks IsNot Nothing Then
190:            retval = Tasks.Count
200:            Me.InsertCurrentTag(sKey, Tasks, Nothing)
210:
            End If
220:        SafeFilter("All Tasks")
230:
        Catch ex As Exception
240:        ex.Data.Add("Procedure", sPROC)
250:        ex.Data.Add("ERL", Err.Erl.ToString)
260:        Throw ex
        End Try
        ' Tasks that match several groups are still counted once, because the count is taken from
        ' the filtered selection.
        Return retval
    End Function
End Class

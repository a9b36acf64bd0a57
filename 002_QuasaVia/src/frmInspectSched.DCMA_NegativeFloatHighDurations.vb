' Runs two schedule checks against the open Microsoft Project file and returns each result as a
' DCMACheck. Each check builds the shared filter FILTERNAME with FilterEdit. The first call uses
' Create and OverwriteExisting to reset the filter, and each later call adds an "And" clause, so
' the order of the calls matters. Each check applies the filter with SafeFilter, selects the
' sheet, counts the visible tasks and tags them through InsertCurrentTag. When bUseExempt is set,
' a second filter pass counts only the exempt tasks. The percentage is the count divided by the
' shared dDcmaDivNAF, times 100.
#Region "Imports"

Imports Microsoft.VisualBasic.FileIO
Imports MSProject = Microsoft.Office.Interop.MSProject
Imports Microsoft.Win32
Imports Microsoft.Office.Interop.Excel
#End Region

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

#Region "Checks"

#Region "Negative Float"
    ''' <summary>
    ''' Counts tasks whose Total Slack is below zero, leaving out any task whose TagFLD contains
    ''' DCMAXNAF. The goal is zero, so Score is True only when the percentage is exactly 0. For
    ''' example, 3 matching tasks with dDcmaDivNAF at 150 give 2%, and the check fails. Exempt is -1
    ''' when exemptions are off. When they are on, Exempt holds the count of matching tasks whose
    ''' exempt field contains sExemptCode. Those exempt tasks are not tagged and are not part of
    ''' Count.
    ''' </summary>
    Public Function check_DCMA_NegFloat(ByVal sKey As String, Optional sExemptCode As String = "") As DCMACheck
10:     Dim tsks As MSProject.Tasks = Nothing
30:     Dim dCount As Double = 0
40:     Dim lGoal As Long = 0
        ' The numbered line labels let Err.Erl report which step failed. The handler adds that
        ' label and the procedure name to the exception's Data before it rethrows the exception.
        Try

            'Initialize Output Area
60:         check_DCMA_NegFloat.Exempt = 0

            'Filter for selected schedule for negative float tasks
70:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, ShowSummaryTasks:=False)
80:         If bUseExempt Then
90:             objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
            Else
110:            check_DCMA_NegFloat.Exempt = -1
            End If

130:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Total Slack", Test:="is less than", Value:=0, Operation:="And", ShowSummaryTasks:=False)

140:        SafeFilter(FILTERNAME)
150:        objProject.SelectSheet()
160:        tsks = objProject.ActiveSelection().Tasks
170:        If Not tsks Is Nothing Then
180:            dCount = tsks.Count

190:            InsertCurrentTag(sKey, tsks, Nothing)

            End If


210:        If bUseExempt Then
220:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, ShowSummaryTasks:=False)
230:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

240:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Total Slack", Test:="is less than", Value:=0, Operation:="And", ShowSummaryTasks:=False)

250:            SafeFilter(FILTERNAME)
260:            objProject.SelectSheet()
270:            tsks = objProject.ActiveSelection().Tasks
280:            If Not tsks Is Nothing Then
290:                check_DCMA_NegFloat.Exempt = tsks.Count
                End If
            End If

320:        check_DCMA_NegFloat.Count = dCount
330:        check_DCMA_NegFloat.Denom = dDcmaDivNAF

340:        check_DCMA_NegFloat.Percentage = (dCount / dDcmaDivNAF) * 100


350:        check_DCMA_NegFloat.Goal = "  = " & lGoal

360:        check_DCMA_NegFloat.Score = (check_DCMA_NegFloat.Percentage = lGoal)
        Catch Ex As Exception
380:        Ex.Data.Add("Procedure", "check_DCMA_NegFloat")
390:        Ex.Data.Add("ERL", Err.Erl.ToString)
400:        Throw Ex
        End Try
    End Function

#End Region

#Region "High Duration"


    ''' <summary>
    ''' Counts tasks with a Baseline Duration over 44 days and a Baseline Start before a cutoff. The
    ''' cutoff is the status date moved forward by 60 working days. Project's DateAdd takes minutes,
    ''' so 60 * HoursPerDay * 60 equals 28,800 minutes when HoursPerDay is 8. The check passes when
    ''' the count is at most 5% of dDcmaDivNAF. For example, 6 tasks out of 100 give 6%, and Score
    ''' is False.
    ''' </summary>
    Public Function check_DCMA_HighDurs(ByVal sKey As String, Optional sExemptCode As String = "") As DCMACheck
10:     Dim lGoal As Long = 5
20:     Dim dLrgDur As Long = 44
30:     Dim tsks As MSProject.Tasks = Nothing
50:     Dim dCount As Double = 0

        ' Unlike the negative float check, Exempt stays 0 here when bUseExempt is off. The exempt
        ' pass also adds an EVTFLD "does not equal PP" clause, which the main count does not have.
        Try

            'Initialize Output Area
80:         check_DCMA_HighDurs.Exempt = 0

            'Get Data Date (Project Status Date)
90:         Dim dDataDate As Date = objProject.ActiveProject().StatusDate

100:        dDataDate = CDate(objProject.DateAdd(dDataDate, 60 * objProject.ActiveProject().HoursPerDay * 60))

            'Filter for selected schedule for total baseline durations greater than 44 days
110:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, ShowSummaryTasks:=False)
120:        If bUseExempt Then
                ' Leaves out tasks whose exempt field contains sExemptCode, so they are not
                ' counted or tagged. The threshold comparison that follows joins "44" with the day
                ' unit label from GetDurationDisplay, so Project reads the value as a duration in
                ' days.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
            End If

130:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Duration", Test:="is greater than", Value:=CStr(dLrgDur) & GetDurationDisplay(ProjDurations.proDurationDay), Operation:="And", ShowSummaryTasks:=False)

140:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Start", Test:="is less than", Value:=dDataDate, Operation:="And", ShowSummaryTasks:=False)
150:        SafeFilter(FILTERNAME)
160:        objProject.SelectSheet()
170:        tsks = objProject.ActiveSelection().Tasks
180:        If Not tsks Is Nothing Then
190:            dCount = tsks.Count

200:            InsertCurrentTag(sKey, tsks, Nothing)

            End If


220:        If bUseExempt Then
230:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, ShowSummaryTasks:=False)

240:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

250:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=EVTFLD, Test:="does not equal", Value:="PP", Operation:="And", ShowSummaryTasks:=False)
260:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Duration", Test:="is greater than", Value:=CStr(dLrgDur) & GetDurationDisplay(ProjDurations.proDurationDay), Operation:="And", ShowSummaryTasks:=False)

270:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Start", Test:="is less than", Value:=dDataDate, Operation:="And", ShowSummaryTasks:=False)
280:            SafeFilter(FILTERNAME)
290:            objProject.SelectSheet()
300:            tsks = objProject.ActiveSelection().Tasks
310:            If Not tsks Is Nothing Then
320:                check_DCMA_HighDurs.Exempt = tsks.Count
                End If
            End If

350:        check_DCMA_HighDurs.Count = dCount
360:        check_DCMA_HighDurs.Denom = dDcmaDivNAF

370:        check_DCMA_HighDurs.Percentage = (dCount / dDcmaDivNAF) * 100


380:        check_DCMA_HighDurs.Goal = " <= " & CStr(lGoal)

390:        check_DCMA_HighDurs.Score = (check_DCMA_HighDurs.Percentage <= lGoal)
        Catch Ex As Exception
410:        Ex.Data.Add("Procedure", "check_DCMA_HighDurs")
420:        Ex.Data.Add("ERL", Err.Erl.ToString)
430:        Throw Ex
        End Try
    End Function

#End Region

#End Region


End Class

' Scores two schedule checks against the open Microsoft Project plan. Each check builds a
' temporary task filter under FILTERNAME, applies it, selects every visible row and counts the
' tasks that remain. check_DECM_Leads measures unfinished, non-summary tasks whose predecessor
' text holds a minus sign as a percentage of dDECMDiv against a ceiling. check_DECM_SummLog
' measures summary tasks that carry predecessor or successor links against all summary tasks and
' expects zero. Flagged tasks are tagged with sKey through InsertCurrentTag, and when bUseExempt
' is set the filter is rebuilt to count tasks whose ExemptFLD contains sExemptCode.
Imports MSP = Microsoft.Office.Interop.MSProject

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form


    ''check incomplete tasks for predecessor links with leads
    Public Function check_DECM_Leads(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
        ' Receives ActiveSelection.Tasks after each filter is applied; the exempt pass reuses it,
        ' so its contents are replaced rather than added to.
        Dim Leads As MSP.Tasks
        ' Double so that the percentage division below keeps its fraction.
        Dim LeadCount As Double
        ' Percentage ceiling for a pass, e.g. 3 leads over a dDECMDiv of 150 gives 2.0 and passes,
        ' while 4 gives about 2.67 and fails.
        Dim nMax As Int64
        ' Exempt stays 0 if the exempt selection comes back Nothing, is -1 when exemption is
        ' switched off, and otherwise holds the number of exempt lead tasks.
        Dim results As DCMACheck

10:         Leads = Nothing
20:         LeadCount = 0
30:
40:         nMax = 2
50:         Try
60:             results.Exempt = 0
70:             GetDurationDisplay(objProject.ActiveProject.DefaultDurationUnits)

80:             objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)

90:             objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
100:            If bProj10Pro = True Then
                ' With bProj10Pro set, inactive tasks are also dropped through the Active field,
                ' and the exempt pass repeats this so both passes use the same criteria. A
                ' parenthesized Predecessors-contains-"-" group is appended afterwards, because a
                ' predecessor entry with negative lag is written with a minus, e.g. "4FS-2 days".
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If
110:            If bUseExempt = True Then

120:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                  FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
130:
            Else
140:                results.Exempt = -1
150:
            End If

160:            objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, Parenthesis:=True, _
                FieldName:="", NewFieldName:="Predecessors", Test:="contains", Value:="-", Operation:="And", ShowSummaryTasks:=False)

170:            SafeFilter(FILTERNAME)

180:            objProject.SelectSheet()
190:            Leads = objProject.activeselection.tasks
200:            If Not Leads Is Nothing Then
210:                LeadCount = Leads.Count

220:                InsertCurrentTag(sKey, Leads, Nothing)
230:
            End If

240:            If bUseExempt = True Then
250:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                    FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)

260:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                    FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
270:                If bProj10Pro = True Then
                    ' The exempt pass recreates the filter from scratch with the exemption test
                    ' flipped to contains, so these tasks go only into results.Exempt and are
                    ' neither tagged nor added to LeadCount.
                    objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                    FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
                End If
280:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                  FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

290:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                        FieldName:="", NewFieldName:="Predecessors", Test:="contains", Value:="-", Operation:="And", ShowSummaryTasks:=False)

300:                SafeFilter(FILTERNAME)

310:                objProject.SelectSheet()
320:                Leads = objProject.activeselection.tasks
330:                If Not Leads Is Nothing Then
340:                    results.Exempt = Leads.Count

350:
                End If
360:
            End If

370:            results.Count = LeadCount
380:            results.Denom = dDECMDiv
390:            results.Percentage = LeadCount / dDECMDiv * 100
400:            results.Goal = "  <= " & nMax
410:            results.Score = results.Percentage <= nMax
420:
        Catch ex As Exception
430:            ex.Data.Add("Procedure", "check_DECM_Leads")
440:            ex.Data.Add("ERL", Err.Erl.ToString)
450:            Throw ex
        End Try
        ' Callers get Count, Denom, Percentage, Goal text and Score. On failure, Procedure and ERL
        ' are added to the exception's Data before it is rethrown, and ERL comes from the numeric
        ' line labels, so those labels identify the failing step.
        Return results
    End Function
    ''' <summary>
    ''' Summary tasks are expected to carry no logic links. The denominator is the number of
    ''' non-exempt summary tasks, and the numerator is those summaries having any predecessor or
    ''' successor.
    ''' </summary>
    Public Function check_DECM_SummLog(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
        ' Exempt follows the same rule as in check_DECM_Leads: -1 with exemption off, otherwise
        ' the count of exempt linked summary tasks.
        Dim results As DCMACheck
        ' Numerator, taken from the second filter, which combines the link tests.
        Dim SummCount As Double
        ' Forced to 1 when the first selection is Nothing so the division still runs, e.g. 40
        ' summaries with 2 linked give 5 percent and a failing Score.
        Dim SummDenom As Double
        ' Reassigned by each of the up to three filter passes.
        Dim SummTasks As MSP.Tasks
        ' Required percentage: Score is true only when Percentage equals exactly 0, i.e. no linked
        ' summary task.
        Dim nMin As Int64

10:         SummCount = 0
20:         SummDenom = 0
30:         SummTasks = Nothing
40:         nMin = 0

50:         Try
60:             results.Exempt = 0
70:             objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                FieldName:="Summary", Test:="equals", Value:="Yes", ShowInMenu:=True, ShowSummaryTasks:=False)

80:             If bUseExempt = True Then
90:                 objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                        FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

100:
            Else
110:                results.Exempt = -1

120:
            End If

130:            SafeFilter(FILTERNAME)

140:            objProject.SelectSheet()
150:            SummTasks = objProject.ActiveSelection.Tasks
160:            If Not SummTasks Is Nothing Then
170:                SummDenom = SummTasks.Count
180:
            Else
190:                SummDenom = 1
200:
            End If

210:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                                  FieldName:="Summary", Test:="equals", Value:="Yes", ShowInMenu:=True, ShowSummaryTasks:=False)

220:            If bUseExempt = True Then
                ' The second filter takes the form (Summary and not exempt and Predecessors
                ' non-empty) Or (Summary and not exempt and Successors non-empty). Parenthesis
                ' starts the group joined by Or.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                        FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

            End If

230:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                    FieldName:="", NewFieldName:="Predecessors", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)

240:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, _
                FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="Yes", Operation:="Or", ShowSummaryTasks:=False)

250:            If bUseExempt = True Then
                ' The exemption test is repeated inside the Or group so that exempt summaries are
                ' excluded from the successor branch as well as the predecessor branch.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                    FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
            End If

260:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                FieldName:="", NewFieldName:="Successors", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)

270:            SafeFilter(FILTERNAME)

280:            objProject.SelectSheet()
290:            SummTasks = objProject.ActiveSelection.Tasks
300:            If Not SummTasks Is Nothing Then
310:                SummCount = SummTasks.Count
320:                InsertCurrentTag(sKey, SummTasks, Nothing)
330:
            End If

340:            If bUseExempt = True Then

350:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                    FieldName:="Summary", Test:="equals", Value:="Yes", ShowInMenu:=True, ShowSummaryTasks:=False)

360:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                    FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

370:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                    FieldName:="Summary", Test:="equals", Value:="Yes", ShowInMenu:=True, ShowSummaryTasks:=False)

380:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                    FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

390:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                        FieldName:="", NewFieldName:="Predecessors", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)

400:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, _
                    FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="Yes", Operation:="Or", ShowSummaryTasks:=False)

410:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                    FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

420:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, _
                    FieldName:="", NewFieldName:="Successors", Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)

430:                SafeFilter(FILTERNAME)

440:                objProject.SelectSheet()
450:                SummTasks = objProject.ActiveSelection.Tasks
460:                If Not SummTasks Is Nothing Then
470:                    results.Exempt = SummTasks.Count
480:
                End If
490:
            End If

500:            results.Count = SummCount
510:            results.Denom = SummDenom
520:            results.Percentage = SummCount / SummDenom * 100
530:            results.Goal = "  = " & nMin
540:            results.Score = results.Percentage = nMin
550:
        Catch ex As Exception
560:            ex.Data.Add("Procedure", "check_DECM_SummLog")
570:            ex.Data.Add("ERL", Err.Erl.ToString)
580:            Throw ex
        End Try
        ' When enabled, the exempt pass rebuilds the same two-group filter with the exemption test
        ' set to contains. Those tasks are counted only in Exempt and never tagged or added to
        ' SummCount or SummDenom. Errors are rethrown with Procedure and ERL as in
        ' check_DECM_Leads.
        Return results
    End Function

End Class

' Computes two schedule health metrics for the active Microsoft Project plan, a critical path
' length index (CPLI) and a baseline execution index (BEI), each returned as a DCMACheck scored
' against a 95% goal. Both methods work the same way: they rebuild the shared filter FILTERNAME
' through FilterEdit, apply it with SafeFilter, then call SelectSheet and read
' ActiveSelection.Tasks. Each filter therefore replaces the previous one. Any exception gets the
' procedure name and the Err.Erl line label added to its Data before it is rethrown.
Imports Microsoft.Office.Interop
Imports MSP = Microsoft.Office.Interop.MSProject
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Core

Imports MSO = Microsoft.Office.Core
Imports AddinExpress.MSO

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tag text that removes a task from every BEI count: each filter pass keeps only tasks whose
    ''' TagFLD does not contain it.
    ''' </summary>
    Private Const DCMAXTOT As String = "X-TOT"

    ''' <summary>
    ''' Filters for unfinished tasks with a non-empty MjEvFLD, an EVTFLD other than LOE and a
    ''' baseline finish after the status date, then sorts by Finish and takes the first task as the
    ''' reference. The critical path length is the working time from the status date to that task's
    ''' Finish; DateDifference gives minutes, so dividing by HoursPerDay*60 converts it to days. The
    ''' task is then constrained to finish no later than its baseline finish and recalculated, and
    ''' its TotalSlack in minutes is converted to days the same way. The task is then set back to
    ''' ASAP, the milestones saved earlier by StoreMilestones are restored, and the plan is
    ''' recalculated. The result is (length + slack) / length, for example (100 + -10) / 100 = 0.90,
    ''' which fails because 90 &lt; 95. Count, Denom and Exempt are set to -1, and the result,
    ''' status date, length and UniqueID are written as custom document properties. A length of 0
    ''' gives 0, and a selection with no Tasks collection returns all zeros with Score False.
    ''' </summary>
    Public Function check_DCMA_CPLI(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
10:     Dim tskCPM As MSP.Task = Nothing
20:     Dim sBuf As String
30:     Dim dCPLAll As Double = 0
40:     Dim dCPLCrit As Double = 0
50:     Dim oMiles() As Milestone = Nothing
60:     Dim lGoal As Long = 95
70:     Dim lTotWrk As Long
90:     Dim tsksAll As MSP.Tasks = Nothing

110:    Try
120:        Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                                       FieldName:=MjEvFLD, Test:="does not equal", Value:="", _
                                       ShowInMenu:=False, ShowSummaryTasks:=False)

130:        Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=EVTFLD, _
                                       Test:="does not equal", Value:="LOE", Operation:="And", ShowSummaryTasks:=False)

140:        Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", _
                                       Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

150:        Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Finish", _
                                       Test:="is greater than", Value:=objProject.ActiveProject.StatusDate, _
                                       Operation:="And", ShowSummaryTasks:=False)
160:        Call SafeFilter(FILTERNAME)
170:        Call objProject.SelectSheet

180:        tsksAll = objProject.ActiveSelection.Tasks
190:        If Not tsksAll Is Nothing Then

200:            Call objProject.Sort(Key1:="Finish", Renumber:=False)
210:            Call objProject.SelectSheet
220:            tsksAll = objProject.ActiveSelection.Tasks

                ' find first task to insert current date tag
230:            tskCPM = tsksAll.Item(1)

240:            Call InsertCurrentTag(sKey, Nothing, tskCPM)

250:            oMiles = StoreMilestones(tsksAll)
260:            Call ReleaseMilestones(tsksAll)
270:            Call objProject.CalculateProject  ' force MSP to recalculate dates
280:            Call AddinModule.CurrentInstance.InitializeProject()

290:            dCPLAll = objProject.DateDifference(objProject.ActiveProject.StatusDate, tskCPM.Finish) / (objProject.ActiveProject.HoursPerDay * 60)

                ' ignore constrain date; push it to Baseline Finish
300:            tskCPM.ConstraintType = MSP.PjConstraint.pjFNLT
310:            tskCPM.ConstraintDate = tskCPM.BaselineFinish

                ' Do normal CPM calculations
320:            Call objProject.CalculateProject

330:            dCPLCrit = tskCPM.TotalSlack / (objProject.ActiveProject.HoursPerDay * 60)

                ' Back to the original dates
340:            tskCPM.ConstraintType = MSP.PjConstraint.pjASAP
350:            Call ResetMilestones(oMiles)
360:            Call objProject.CalculateProject

370:            check_DCMA_CPLI.Count = -1
380:            check_DCMA_CPLI.Denom = -1
390:            check_DCMA_CPLI.Exempt = -1
400:            check_DCMA_CPLI.Goal = " >= " & (lGoal / 100)

410:            If dCPLAll = 0 Then
420:                check_DCMA_CPLI.Percentage = 0
430:            Else
440:                check_DCMA_CPLI.Percentage = (dCPLAll + dCPLCrit) / dCPLAll
450:            End If

460:            check_DCMA_CPLI.Score = (check_DCMA_CPLI.Percentage * 100 >= lGoal)

                ' save CPLI Details
470:            Call AddinModule.CurrentInstance.SetCustomDocumentProperty( _
                         "CPLI_Result", Math.Round(check_DCMA_CPLI.Percentage, 2) _
                         , MsoDocProperties.msoPropertyTypeFloat)

480:            Call AddinModule.CurrentInstance.SetCustomDocumentProperty( _
                         "CPLI_Date", objProject.ActiveProject.StatusDate _
                         , MsoDocProperties.msoPropertyTypeDate)

490:            Call AddinModule.CurrentInstance.SetCustomDocumentProperty( _
                         "CPLI_Length", Math.Round(dCPLAll, 2), _
                         MsoDocProperties.msoPropertyTypeFloat)

500:            Call AddinModule.CurrentInstance.SetCustomDocumentProperty( _
                         "CPLI_UID", CInt(tskCPM.UniqueID), _
                         MsoDocProperties.msoPropertyTypeNumber)

510:        Else
                ' nothing to do
520:            check_DCMA_CPLI.Count = 0
530:            check_DCMA_CPLI.Exempt = 0
540:            check_DCMA_CPLI.Denom = 0
550:            check_DCMA_CPLI.Percentage = 0
560:            check_DCMA_CPLI.Goal = CStr(0)
570:            check_DCMA_CPLI.Score = False
580:        End If

590:    Catch ex As Exception
600:        ex.Data.Add("Procedure", "check_DCMA_CPLI")
610:        ex.Data.Add("ERL", Err.Erl.ToString)
620:        Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Makes three filter passes over tasks that are not tagged with DCMAXTOT. The first pass
    ''' counts the denominator: tasks whose baseline finish is on or before the status date. The
    ''' second counts tasks with an actual finish on or before the status date, whether or not they
    ''' were baselined by then, so the ratio can exceed 1. The third counts baselined-due tasks that
    ''' finished on or before their own baseline finish. Only the second ratio goes into Percentage
    ''' and decides Score; for example, 38 of 40 gives 0.95, and 95 &gt;= 95 passes. The on-time
    ''' ratio is returned in the Exempt field, for example 35/40 = 0.875. A zero denominator makes
    ''' both ratios 0.
    ''' </summary>
    Public Function check_DCMA_BEI(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
10:     Dim lDenom As Long = 0
20:     Dim lNum As Long = 0
30:     Dim tsks As MSP.Tasks = Nothing
40:     Dim fltBEI As Single = 0
50:     Dim fltOnTimeBEI As Single = 0
60:     Dim status_date As Date
70:     Dim lGoal As Long = 95

80:     Try
90:         status_date = objProject.ActiveProject.StatusDate

100:        Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                                       FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXTOT, ShowSummaryTasks:=False)
110:        Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Finish", _
                                       Test:="is less than or equal to", Value:=objProject.ActiveProject.StatusDate, _
                                       Operation:="And", ShowSummaryTasks:=False)

120:        Call SafeFilter(FILTERNAME)
130:        Call objProject.SelectSheet ' to force immediate update
140:        tsks = objProject.ActiveSelection.Tasks
150:        If Not tsks Is Nothing Then
160:            lDenom = tsks.Count
170:        End If

180:        Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                                       FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXTOT, _
                                       Operation:="And", ShowSummaryTasks:=False)
190:        Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", _
                                       Test:="is less than or equal to", Value:=objProject.ActiveProject.StatusDate, _
                                       Operation:="And", ShowSummaryTasks:=False)
200:        Call SafeFilter(FILTERNAME)
210:        Call objProject.SelectSheet ' to force immediate update

220:        tsks = objProject.ActiveSelection.Tasks
230:        If Not tsks Is Nothing Then
240:            lNum = tsks.Count
250:        End If

260:        If lDenom <> 0 Then
270:            fltBEI = CSng(lNum / lDenom)
280:        Else
290:            fltBEI = 0
300:        End If

310:        Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                                       FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXTOT, _
                                       Operation:="And", ShowSummaryTasks:=False)
320:        Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Finish", _
                                       Test:="is less than or equal to", Value:=objProject.ActiveProject.StatusDate, _
                                       Operation:="And", ShowSummaryTasks:=False)

330:        Call objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", _
                                       Test:="is less than or equal to", Value:="[Baseline Finish]", _
                                       Operation:="And", ShowSummaryTasks:=False)

340:        Call SafeFilter(FILTERNAME)
350:        Call objProject.SelectSheet
360:        tsks = objProject.ActiveSelection.Tasks
370:        If Not tsks Is Nothing Then
380:            lNum = tsks.Count
390:        End If

400:        If lDenom <> 0 Then
410:            fltOnTimeBEI = CSng(lNum / lDenom)
420:        Else
430:            fltOnTimeBEI = 0
440:        End If

450:        check_DCMA_BEI.Count = -1
460:        check_DCMA_BEI.Denom = -1
470:        check_DCMA_BEI.Exempt = fltOnTimeBEI
480:        check_DCMA_BEI.Percentage = fltBEI
490:        check_DCMA_BEI.Goal = " >= " & (lGoal / 100)
500:        check_DCMA_BEI.Score = (fltBEI * 100 >= lGoal)

510:    Catch ex As Exception
520:        ex.Data.Add("Procedure", "check_DCMA_BEI")
530:        ex.Data.Add("ERL", Err.Erl.ToString)
540:        Throw ex
        End Try
    End Function

End Class

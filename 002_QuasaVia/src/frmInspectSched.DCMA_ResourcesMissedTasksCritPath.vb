' Computes three schedule checks for the inspection form, each returned as a DCMACheck record
' holding a count, denominator, exempt count, percentage, goal and pass flag. The missed-task
' check drives Microsoft Project through the shared objProject application. It rebuilds one named
' task filter, applies it, selects the sheet and reads the selected tasks, and does this for the
' denominator, then the numerator, then the exempt count. Each pass must recreate the filter
' first, because later FilterEdit calls add criteria to whatever filter already exists. The
' critical path check turns the text result of check_BRIDEVIK_DCMACritPath into pass or fail.
' Errors in both checks get the procedure name and Erl added to ex.Data and are then rethrown.
Imports MSP = Microsoft.Office.Interop.MSProject

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

#Region "DCMA 14"
    ''' <summary>
    ''' Returns a record with -1 in every numeric field and Score False, without touching the
    ''' project or its filters.
    ''' </summary>
    Public Function check_DCMA_MissingRsc(ByVal sKey As String, _
                        Optional ByVal sExemptCode As String = "") As DCMACheck
        'metric should always be 0
        check_DCMA_MissingRsc.Count = -1
        check_DCMA_MissingRsc.Goal = -1
        check_DCMA_MissingRsc.Percentage = -1
        ' Score is False here, so any caller reading only Score sees this check as failed.
        check_DCMA_MissingRsc.Score = False
        check_DCMA_MissingRsc.Exempt = -1

    End Function

    ''' <summary>
    ''' Counts tasks whose baseline finish is on or before the status date and that either finish
    ''' later than baseline or have no actual finish. These are measured against all tasks whose
    ''' baseline finish is on or before the status date. Both sets leave out summary tasks and tasks
    ''' whose TagFLD contains DCMAXTOT, and also leave out exempt tasks when bUseExempt is set.
    ''' Example: 8 missed out of 200 gives 4%, which passes the 5% goal, while 12 out of 200 gives
    ''' 6%, which fails. Exempt is -1 when exemptions are off; otherwise it counts the exempt tasks
    ''' that meet the same missed-task conditions.
    ''' </summary>
    Public Function check_DCMA_MissedTasks(ByVal sKey As String, _
                        Optional ByVal sExemptCode As String = "") As DCMACheck
        ' Doubles make the division give a fractional percentage. iDen starts at 1, so if no
        ' selection comes back the percentage is iNum * 100. A zero denominator gives 0/0, which
        ' is NaN in .NET, and NaN fails the goal comparison, so Score ends up False.
        Dim iNum, iDen As Double
        ' The goal is a maximum percentage: the check passes at 5% or below. It is also written
        ' into Goal as the text " <= 5".
        Dim iGoal As Long
        ' One variable is reused for all three selections, so each Count must be read before the
        ' next filter is applied.
        Dim tskColl As MSP.Tasks

10:     iNum = 0
20:     iDen = 1
30:     iGoal = 5
40:     tskColl = Nothing
50:     Try
60:         check_DCMA_MissedTasks.Exempt = 0

            'baseline finish  <= status date
            'and
            'finish > baseline finish

70:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, _
                                    OverwriteExisting:=True, FieldName:=TagFLD, _
                                    Test:="does not contain", Value:=DCMAXTOT, ShowSummaryTasks:=False)

80:         If bUseExempt Then
90:             objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, _
                       Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
100:        Else
                'no exempt, set flag
110:            check_DCMA_MissedTasks.Exempt = -1
120:        End If

130:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Finish", _
                                    Test:="is less than or equal to", Value:=objProject.ActiveProject.StatusDate, _
                                    Operation:="And", ShowSummaryTasks:=False)

140:        SafeFilter(FILTERNAME)
150:        objProject.SelectSheet()
160:        tskColl = objProject.ActiveSelection.Tasks
170:        If Not tskColl Is Nothing Then
180:            iDen = tskColl.Count
190:        End If

            'insert tag into the task count to use as the base for the metric
200:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, _
                                    OverwriteExisting:=True, FieldName:=TagFLD, _
                                    Test:="does not contain", Value:=DCMAXTOT, ShowSummaryTasks:=False)

210:        If bUseExempt Then
                ' The numerator uses the same exemption and tag criteria as the denominator, so
                ' every counted missed task also falls inside the base. Only these tasks are
                ' passed to InsertCurrentTag with sKey. After that, the grouped condition adds
                ' Finish greater than Baseline Finish or Actual Finish equal to NA, joined with
                ' And to the earlier criteria.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, _
                       Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
            End If

220:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Finish", _
                                    Test:="is less than or equal to", Value:=objProject.ActiveProject.StatusDate, _
                                    Operation:="And", ShowSummaryTasks:=False)

            'add condition - finish is greater than baseline finish
230:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", _
                                    NewFieldName:="Finish", Test:="is greater than", Value:="[Baseline Finish]", _
                                    Operation:="And", ShowSummaryTasks:=False)
240:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", _
                                    Test:="equals", Value:="NA", Operation:="Or", ShowSummaryTasks:=False)
250:        SafeFilter(FILTERNAME)
260:        objProject.SelectSheet()
270:        tskColl = objProject.ActiveSelection.Tasks
280:        If Not tskColl Is Nothing Then
290:            iNum = tskColl.Count
300:            InsertCurrentTag(sKey, tskColl, Nothing)
310:        End If
            '5/18/2010 - move code to filter out finish <> "NA" up
            'but before the sum tasks are filtered out
320:        If bUseExempt Then
                'must bracket the And and Or conditions with in/out parentheses
330:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, _
                                        OverwriteExisting:=True, FieldName:=TagFLD, _
                                        Test:="does not contain", Value:=DCMAXTOT, ShowSummaryTasks:=False)

340:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, _
                       Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

350:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Finish", _
                                        Test:="is less than or equal to", Value:=objProject.ActiveProject.StatusDate, _
                                        Operation:="And", ShowSummaryTasks:=False)

                'add condition - finish is greater than baseline finish
360:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", _
                                        NewFieldName:="Finish", Test:="is greater than", Value:="[Baseline Finish]", _
                                        Operation:="And", ShowSummaryTasks:=False)
370:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", _
                                        Test:="equals", Value:="NA", Operation:="Or", ShowSummaryTasks:=False)

380:            SafeFilter(FILTERNAME)
390:            objProject.SelectSheet()
400:            tskColl = objProject.ActiveSelection.Tasks
410:            If Not tskColl Is Nothing Then
420:                check_DCMA_MissedTasks.Exempt = tskColl.Count
430:            End If
440:        End If

450:        check_DCMA_MissedTasks.Count = iNum
460:        check_DCMA_MissedTasks.Denom = iDen
470:        check_DCMA_MissedTasks.Percentage = (iNum / iDen) * 100
480:        check_DCMA_MissedTasks.Goal = " <= " & iGoal
490:        check_DCMA_MissedTasks.Score = check_DCMA_MissedTasks.Percentage <= iGoal
500:    Catch ex As Exception
510:        ex.Data.Add("Procedure", "check_DCMA_MissedTasks")
520:        ex.Data.Add("ERL", Err.Erl.ToString)
530:        Throw ex
        End Try

    End Function

    ''' <summary>
    ''' The critical path test only passes or fails. Percentage is 1 for pass and 0 for fail, and
    ''' Count, Denom and Exempt stay -1. Only the exact text "PASS" from check_BRIDEVIK_DCMACritPath
    ''' scores as a pass, and any other result counts as a fail.
    ''' </summary>
    Public Function check_DCMA_CritPath(ByVal sKey As String, _
                        Optional ByVal sExemptCode As String = "") As DCMACheck
10:     Dim sCP As String = ""
20:     Try
            'check values
            With check_DCMA_CritPath
30:             .Count = -1
40:             .Denom = -1
50:             .Exempt = -1
            End With

60:         sCP = check_BRIDEVIK_DCMACritPath(sKey, "")

            'score
70:         If sCP = "PASS" Then
                'score is 0 for fail, 1 for pass
                With check_DCMA_CritPath
80:                 .Score = True
90:                 .Percentage = 1
                End With
100:        Else
                'score is 0 for fail, 1 for pass
                With check_DCMA_CritPath
110:                .Score = False
120:                .Percentage = 0
                End With
130:        End If
140:    Catch ex As Exception
150:        ex.Data.Add("Procedure", "check_DCMA_CritPath")
160:        ex.Data.Add("ERL", Err.Erl.ToString)
170:        Throw ex
        End Try
    End Function
#End Region

End Class

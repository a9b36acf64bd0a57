' Runs schedule checks that compare the form's current and prior Microsoft Project snapshots
' (imsCurr and imsPrior) and tag the offending tasks in the current one. Each pass activates one
' snapshot, rebuilds the shared filter FILTERNAME through objProject.FilterEdit, applies it with
' SafeFilter, selects the sheet and reads ActiveSelection.Tasks. The filter must therefore be
' rebuilt after each Activate and before the selection is read. Tasks are paired across snapshots
' by UniqueID, and each counted task goes to InsertCurrentTag under sKey. When bUseExempt is set,
' tasks whose ExemptFLD contains sExemptCode are counted apart. Results come back in a DCMACheck.
Imports MSP = Microsoft.Office.Interop.MSProject
Imports XL = Microsoft.Office.Interop.Excel

Partial Public Class frmInspectSched
    Inherits Form

    ''' <summary>
    ''' Flags tasks that ride the status date, in two parts. Part one pairs tasks that have not
    ''' started in either snapshot and whose Start falls strictly within three working days
    ''' (HoursPerDay*60*3 minutes) after that snapshot's status date. Part two pairs current tasks
    ''' that started before the current status date and are unfinished with prior tasks already
    ''' started, when MinsToDays of their remaining-duration gap is at most 2. In part two, a
    ''' current task whose TagFLD already holds sKey is neither counted nor exempted. Percentage is
    ''' Count over the shared dDECMDiv times 100, against a goal of 1: for example 3 over 400 gives
    ''' 0.75, which passes.
    ''' </summary>
    Public Function check_DECM_RideSD(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
30:     Dim fd As New OpenFileDialog
40:     Dim lliDeliAtRiskCount As Long = 0
50:     Dim lliInspectedTasksExempted As Long = 0

60:     Dim imsTasksMatched As MSP.Tasks = Nothing
70:     Dim imsTasksUnmatched As MSP.Tasks = Nothing

80:     Dim imsTask As MSP.Task = Nothing

100:    Dim liDECMGoal As Long = 1

110:    Dim lldtNewPriorDate As DateTime
120:    Dim lldtCurrStat As DateTime

        ' Holds the current snapshot's UniqueIDs from the first filter of each part, and is
        ' resized by ReDim in each part. Array.IndexOf returns -1 for a missing ID, which equals
        ' LBound(liaMatchIDs) - 1 because the array is zero-based, so the test admits only prior
        ' tasks that the current filter also selected. An empty selection that still returns a
        ' Tasks object gives ReDim(-1), which is an empty array, and then no prior task matches.
        Dim liaMatchIDs() As Integer

130:    Dim llIndex As Long = 0

140:    Try
150:        lldtCurrStat = CDate(imsCurr.StatusDate)
160:        If imsPrior Is Nothing Then
170:            check_DECM_RideSD.Count = -1
180:            check_DECM_RideSD.Exempt = -1
190:            check_DECM_RideSD.Percentage = -1
200:            check_DECM_RideSD.Score = "-1"

210:            Exit Function
220:        End If

230:        lldtNewPriorDate = CDate(imsPrior.StatusDate)
240:        DateAdd(DateInterval.Day, 1, lldtNewPriorDate)

            '     ================================================================================================================================
            ' PART ONE: Grab the Prior Tasks Matched and Unmatched
            ' PART TWO: Grab the Current Tasks NOT Matched (SD Started | !SD Started AND Completed)
            ' PART THREE: Return!

            ' PART ONE: Grab the Prior Tasks Matched and Unmatched
            '     ================================================================================================================================
260:        imsCurr.Activate()

270:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Start", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
280:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Start", Test:="is greater than", Value:=CStr(lldtCurrStat), Operation:="And", ShowSummaryTasks:=False)
290:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Start", Test:="is less than", Value:=CStr(objProject.DateAdd(lldtCurrStat, objProject.ActiveProject.HoursPerDay * 60 * 3)),
                                  Operation:="And", ShowSummaryTasks:=False)
300:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)

            ' WARNING: 9/26/2014
            ' It seems that "Active" does not evaluate on any Project 2010 or 2007 or prior.
310:        If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False) 'Inserted because Inactive Tasks SHOULD NOT count against the Project

320:        SafeFilter(FILTERNAME)

330:        objProject.SelectSheet()

340:        imsTasksMatched = objProject.ActiveSelection.Tasks
350:        If imsTasksMatched IsNot Nothing Then
360:            ReDim liaMatchIDs(imsTasksMatched.Count - 1)
370:            llIndex = 0

380:            For Each imsTask In imsTasksMatched
390:                liaMatchIDs(llIndex) = imsTask.UniqueID
400:                llIndex += 1
410:            Next

420:            imsPrior.Activate()

430:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Start", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
440:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Start", Test:="is greater than", Value:=CStr(lldtNewPriorDate), Operation:="And", ShowSummaryTasks:=False)
450:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Start", Test:="is less than",
                                      Value:=CStr(objProject.DateAdd(lldtNewPriorDate, objProject.ActiveProject.HoursPerDay * 60 * 3)),
                                      Operation:="And", ShowSummaryTasks:=False)
460:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)

                ' WARNING: 9/26/2014
                ' It seems that "Active" does not evaluate on any Project 2010 or 2007 or prior.
470:            If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False) 'Inserted because Inactive Tasks SHOULD NOT count against the Project

480:            SafeFilter(FILTERNAME)
490:            objProject.SelectSheet()

500:            imsTasksUnmatched = objProject.ActiveSelection.Tasks

510:            If imsTasksUnmatched IsNot Nothing Then
520:                For Each imsTask In imsTasksUnmatched
530:                    If Array.IndexOf(liaMatchIDs, imsTask.UniqueID) <> LBound(liaMatchIDs) - 1 Then
                            '''''' We have a Matching Key!!!! Now we have to do Work!!!

                            'check if this is an Exempt Task
540:                        If (Not bUseExempt) OrElse ((bUseExempt) And InStr(imsTask.GetField(objProject.FieldNameToFieldConstant(ExemptFLD)), sExemptCode) = 0) Then
550:                            lliDeliAtRiskCount += 1

560:                            InsertCurrentTag(sKey, Nothing, imsCurr.Tasks.UniqueID(imsTask.UniqueID))
570:                        ElseIf (bUseExempt) AndAlso (InStr(imsTask.GetField(objProject.FieldNameToFieldConstant(ExemptFLD)), sExemptCode) > 0) Then
580:                            lliInspectedTasksExempted += 1
590:                        End If
600:                    End If
610:                Next
620:            End If
630:        End If

            ' PART TWO: Grab the Current Tasks NOT Matched (SD Started | !SD Started AND Completed)
            '     ================================================================================================================================
640:        imsCurr.Activate()

650:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Finish", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
660:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="is less than", Value:=lldtCurrStat, Operation:="And", ShowSummaryTasks:=False)
670:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
680:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)

            ' WARNING: 9/26/2014
            ' It seems that "Active" does not evaluate on any Project 2010 or 2007 or prior.
690:        If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False) 'Inserted because Inactive Tasks SHOULD NOT count against the Project

700:        SafeFilter(FILTERNAME)
710:        objProject.SelectSheet()

720:        imsTasksMatched = objProject.ActiveSelection.Tasks

730:        If imsTasksMatched IsNot Nothing Then
740:            ReDim liaMatchIDs(imsTasksMatched.Count - 1)
750:            llIndex = 0

760:            For Each imsTask In imsTasksMatched
770:                liaMatchIDs(llIndex) = imsTask.UniqueID
780:                llIndex += 1
790:            Next

800:            imsPrior.Activate()

810:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Start", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
820:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)

                ' WARNING: 9/26/2014
                ' It seems that "Active" does not evaluate on any Project 2010 or 2007 or prior.
830:            If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False) 'Inserted because Inactive Tasks SHOULD NOT count against the Project

840:            SafeFilter(FILTERNAME)
850:            objProject.SelectSheet()

860:            imsTasksUnmatched = objProject.ActiveSelection.Tasks

870:            If imsTasksUnmatched IsNot Nothing Then
880:                For Each imsTask In imsTasksUnmatched
890:                    If Array.IndexOf(liaMatchIDs, imsTask.UniqueID) <> LBound(liaMatchIDs) - 1 Then
                            '''''' We have a Matching Key!!!! Now we have to do Work!!!

                            'Check for Remaining Duration Variance
900:                        If (MinsToDays(Math.Abs(imsTask.RemainingDuration - imsCurr.Tasks.UniqueID(imsTask.UniqueID).RemainingDuration), objProject.ActiveProject.HoursPerDay) <= 2) = True Then
                                'check if this is an Exempt Task
910:                            If ((Not bUseExempt) OrElse ((bUseExempt) AndAlso InStr(imsTask.GetField(objProject.FieldNameToFieldConstant(ExemptFLD)), sExemptCode) = 0)) And
                                        (InStr(imsCurr.Tasks.UniqueID(imsTask.UniqueID).GetField(objProject.FieldNameToFieldConstant(TagFLD)), sKey) = 0) Then
                                    'this task does not have a DECM tag yet, and is not exempt, so let's check it out
920:                                lliDeliAtRiskCount += 1

930:                                InsertCurrentTag(sKey, Nothing, imsCurr.Tasks.UniqueID(imsTask.UniqueID))
940:                            ElseIf ((bUseExempt) AndAlso InStr(imsTask.GetField(objProject.FieldNameToFieldConstant(ExemptFLD)), sExemptCode) > 0) And
                                        (InStr(imsCurr.Tasks.UniqueID(imsTask.UniqueID).GetField(objProject.FieldNameToFieldConstant(TagFLD)), sKey) = 0) Then
                                    'if it's exempt, then record that, too
950:                                lliInspectedTasksExempted += 1
960:                            End If
970:                        End If
980:                    End If
990:                Next
1000:           End If
1010:       End If


            '     ================================================================================================================================
            ' PART THREE:  Configure the check_DECM_RideSD Return Variable and Exit!!!!
            '     ================================================================================================================================

1020:       imsCurr.Activate()

1030:       check_DECM_RideSD.Count = lliDeliAtRiskCount
1040:       check_DECM_RideSD.Denom = dDECMDiv
1050:       check_DECM_RideSD.Exempt = lliInspectedTasksExempted
1060:       check_DECM_RideSD.Percentage = (lliDeliAtRiskCount / dDECMDiv * 100)
1070:       check_DECM_RideSD.Goal = " <= " & liDECMGoal

1080:       check_DECM_RideSD.Score = check_DECM_RideSD.Percentage <= liDECMGoal
1090:   Catch ex As Exception
1100:       ex.Data.Add("Procedure", "check_DECM_RideSD")
1110:       ex.Data.Add("ERL", Err.Erl.ToString)
1120:       Throw ex
1130:   End Try

    End Function

    ''' <summary>
    ''' 06A504a: tasks whose Actual Start in the prior period's schedule reads otherwise in the
    ''' current one, matched by UniqueID. Denom is the tasks with an Actual Start in the prior
    ''' schedule; goal 10. With no prior snapshot, Count, Exempt, Percentage and Score are -1.
    ''' </summary>
    Public Function check_DECM_PriorAS(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
        ' Runs the shared comparison on the Actual Start field. It passes this method's name, so
        ' an exception raised inside carries that name under the Procedure key of its Data before
        ' it is rethrown.
        Return PriorActualChange(sKey, sExemptCode, "Actual Start", "check_DECM_PriorAS")
    End Function

    ''' <summary>06A504b: as check_DECM_PriorAS, on Actual Finish.</summary>
    Public Function check_DECM_PriorAF(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
        ' Runs the same comparison on Actual Finish. Only prior tasks that already had a finish
        ' are mapped, so a current task whose finish reads differently, NA included, is counted.
        Return PriorActualChange(sKey, sExemptCode, "Actual Finish", "check_DECM_PriorAF")
    End Function

    ''' <summary>
    ''' Backs check_DECM_PriorAS and check_DECM_PriorAF: sField names the Project field to compare,
    ''' and sProc is the name recorded in the exception data. The prior pass maps each non-summary
    ''' task (and, with bProj10Pro, each active one) whose sField is not NA to that field's text,
    ''' and a repeated UniqueID overwrites the earlier entry. The current pass compares the text, so
    ''' a date cleared back to NA counts as a change. A task gone from the current snapshot is never
    ''' counted but still adds to Denom. Exemption reads the current task's ExemptFLD. For example,
    ''' 3 changed tasks out of 40 give 7.5, within 10, and an empty map gives 0.
    ''' </summary>
    Private Function PriorActualChange(ByVal sKey As String, ByVal sExemptCode As String, ByVal sField As String, ByVal sProc As String) As DCMACheck
10:     Dim dicPrior As New Dictionary(Of Integer, String)
20:     Dim imsTasks As MSP.Tasks = Nothing
30:     Dim imsTask As MSP.Task = Nothing
40:     Dim lliChangedCount As Long = 0
50:     Dim lliInspectedTasksExempted As Long = 0
60:     Dim liDECMGoal As Long = 10

70:     Try
80:         If imsPrior Is Nothing Then
90:             PriorActualChange.Count = -1
100:            PriorActualChange.Exempt = -1
110:            PriorActualChange.Percentage = -1
120:            PriorActualChange.Score = "-1"
130:            Exit Function
140:        End If

            ' PART ONE: the prior period's actual dates, by UniqueID
150:        imsPrior.Activate()
160:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=sField, Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
170:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
180:        If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
190:        SafeFilter(FILTERNAME)
200:        objProject.SelectSheet()
210:        imsTasks = objProject.ActiveSelection.Tasks
220:        If imsTasks IsNot Nothing Then
230:            For Each imsTask In imsTasks
240:                dicPrior(imsTask.UniqueID) = imsTask.GetField(objProject.FieldNameToFieldConstant(sField))
250:            Next
260:        End If

            ' PART TWO: the current tasks whose actual date no longer reads as it did
270:        imsCurr.Activate()
280:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
290:        If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
300:        SafeFilter(FILTERNAME)
310:        objProject.SelectSheet()
320:        imsTasks = objProject.ActiveSelection.Tasks
330:        If imsTasks IsNot Nothing Then
340:            For Each imsTask In imsTasks
350:                If dicPrior.ContainsKey(imsTask.UniqueID) AndAlso dicPrior(imsTask.UniqueID) <> imsTask.GetField(objProject.FieldNameToFieldConstant(sField)) Then
360:                    If bUseExempt AndAlso InStr(imsTask.GetField(objProject.FieldNameToFieldConstant(ExemptFLD)), sExemptCode) > 0 Then
370:                        lliInspectedTasksExempted += 1
380:                    Else
390:                        lliChangedCount += 1
400:                        InsertCurrentTag(sKey, Nothing, imsTask)
410:                    End If
420:                End If
430:            Next
440:        End If

            ' PART THREE: the return value
450:        PriorActualChange.Count = lliChangedCount
460:        PriorActualChange.Denom = dicPrior.Count
470:        PriorActualChange.Exempt = If(bUseExempt, lliInspectedTasksExempted, -1)
480:        PriorActualChange.Percentage = If(dicPrior.Count = 0, 0, lliChangedCount / dicPrior.Count * 100)
490:        PriorActualChange.Goal = " <= " & liDECMGoal
500:        PriorActualChange.Score = PriorActualChange.Percentage <= liDECMGoal
510:    Catch ex As Exception
520:        ex.Data.Add("Procedure", sProc)
530:        ex.Data.Add("ERL", Err.Erl.ToString)
540:        Throw ex
550:    End Try
    End Function

End Class

' Checks the project tasks tagged with the BCR number typed in txtBCRNum and collects each problem
' found as a LogicIssue. The method walks oFilterTasks once and runs a fixed sequence of checks on
' each in-scope task, stopping at the first failure for that task. A summary that has an EVT also
' scans the rows beneath it by outline number, and that scan can log several issues for its
' details. Package IDs and their EVTs are gathered in a dictionary during the walk and checked
' afterwards for packages left without an EVT. The result is an array of errors and warnings, or
' Nothing when no issue was found.
Imports Microsoft.Office.Interop.MSProject
Imports System.Xml

Partial Public Class frmBRIDEVIK_ExportBCR
    Inherits Form

    ''' <summary>
    ''' A task is in scope when InStr finds the text box value anywhere in its BCR field, whereas
    ''' the summary walk requires an exact CStr match for details. Each issue is written at index
    ''' lErrorCount right after ReDim Preserve grows the array to lErrorCount + 1 slots, so the
    ''' array length always equals the count. Entries with ID and UID of -1 describe a package
    ''' rather than one task. Example: tasks with package P1 and EVTs "" then "MW" leave P1 mapped
    ''' to MW. A third P1 task with any non-empty EVT logs one package error, which
    ''' sReportedPackageIds keeps from repeating, and that task skips its remaining checks.
    ''' </summary>
    Private Function FindLogicIssues() As LogicIssue()

10:     Dim LogicIssues() As LogicIssue
20:     Dim vIssue As Task
30:     Dim lErrorCount As Long = 0
        'Check for required fields
40:     Dim lSumID As Long
50:     Dim sOutNumSumNew As String
60:     Dim sCASum As String
70:     Dim sPackageIDSum As String
80:     Dim sPackageEVT As String
90:     Dim lPackDetailsID As Long = 0
100:
110:    Dim bPackageMilestones As Boolean = False
        'Initialize variable
120:    Dim sMilestoneSumOutline As String = "Unused"
        'Dictionary of evts by packge id
130:    Dim dicEVTs As New Dictionary(Of String, String)
140:    Dim sReportedPackageIds As String = ""
150:
160:
170:    Try
180:        Try
190:            Call objProject.OutlineShowAllTasks()
200:
            Catch ex As Exception
210:            If Err.Number = 1100 Then
220:
                Else
240:
                End If
            End Try

250:        For Each vIssue In oFilterTasks
260:            If vIssue Is Nothing Then
270:                GoTo SkipTask
                    'Skip inactive tasks in MS Project Professional
                ElseIf (CLng(objProject.version) >= 14 And objProject.Edition = PjEditionType.pjEditionProfessional) AndAlso Not CObj(vIssue).Active Then
280:                GoTo SkipTask
                Else
290:                If InStr(vIssue.GetField(objProject.FieldNametoFieldConstant(BCRFLD)), Me.txtBCRNum.Text) > 0 Then
300:                    SetStat("Validating BCR activities - [UID: " & vIssue.UniqueID & "]")
310:                    Dim sPID As String = vIssue.GetField(objProject.FieldNameToFieldConstant(WPFLD))
320:                    Dim sEVT As String = vIssue.GetField(objProject.FieldNameToFieldCOnstant(EVTFLD))

330:                    If Not sPID = "" And Not dicEVTs.ContainsKey(sPID) Then
340:                        dicEVTs.Add(sPID, sEVT)
350:
                    ElseIf dicEVTs.ContainsKey(sPID) AndAlso dicEVTs(sPID) = "" And Not sEVT = "" Then
360:                        dicEVTs(sPID) = sEVT
370:
                    ElseIf dicEVTs.ContainsKey(sPID) AndAlso Not dicEVTs(sPID) = "" And Not sEVT = "" Then
                        'has this package already been reported?
380:                        If InStr(sReportedPackageIds, sPID & "|") = 0 Then
390:                            ReDim Preserve LogicIssues(lErrorCount)
400:                            LogicIssues(lErrorCount).ID = -1
410:                            LogicIssues(lErrorCount).UID = -1
420:                            LogicIssues(lErrorCount).Type = "ERROR"
430:                            LogicIssues(lErrorCount).Cause = "Package ID [" & sPID & "] has multiple EVTs assigned."
440:                            lErrorCount = lErrorCount + 1
450:                            sReportedPackageIds = sReportedPackageIds & sPID & "|"
460:
                        End If
470:                        GoTo SkipTask
                    End If

                    'Check BL start
490:                    If Not IsDate(vIssue.BaselineStart) Then
500:                        ReDim Preserve LogicIssues(lErrorCount)
510:                        LogicIssues(lErrorCount).ID = vIssue.ID
520:                        LogicIssues(lErrorCount).UID = vIssue.UniqueID
530:                        LogicIssues(lErrorCount).Type = "ERROR"
540:                        LogicIssues(lErrorCount).Cause = "Invalid Baseline Start."
550:                        lErrorCount = lErrorCount + 1
560:                        GoTo SkipTask
                    End If

                    'Check BL finish
580:                    If Not IsDate(vIssue.BaselineFinish) Then
590:                        ReDim Preserve LogicIssues(lErrorCount)
600:                        LogicIssues(lErrorCount).ID = vIssue.ID
610:                        LogicIssues(lErrorCount).UID = vIssue.UniqueID
620:                        LogicIssues(lErrorCount).Type = "ERROR"
630:                        LogicIssues(lErrorCount).Cause = "Invalid Baseline Finish."
640:                        lErrorCount = lErrorCount + 1
650:                        GoTo SkipTask
                    End If

670:                    If DateDiff(DateInterval.Minute, vIssue.BaselineFinish, vIssue.BaselineStart) > 0 Then
680:                        ReDim Preserve LogicIssues(lErrorCount)
690:                        LogicIssues(lErrorCount).ID = vIssue.ID
700:                        LogicIssues(lErrorCount).UID = vIssue.UniqueID
710:                        LogicIssues(lErrorCount).Type = "ERROR"
720:                        LogicIssues(lErrorCount).Cause = "Baseline Start must be prior to Baseline Finish."
730:                        lErrorCount = lErrorCount + 1
740:                        GoTo SkipTask
                    End If

                    'Check BL duration
760:                    If Not IsNumeric(vIssue.BaselineDuration) Then
770:                        ReDim Preserve LogicIssues(lErrorCount)
780:                        LogicIssues(lErrorCount).ID = vIssue.ID
790:                        LogicIssues(lErrorCount).UID = vIssue.UniqueID
800:                        LogicIssues(lErrorCount).Type = "ERROR"
810:                        LogicIssues(lErrorCount).Cause = "Invalid Baseline Duration."
820:                        lErrorCount = lErrorCount + 1
830:                        GoTo SkipTask
                    End If

850:                    If vIssue.BaselineDuration <> 0 And Not vIssue.Summary Then
860:                        If vIssue.GetField(objProject.FieldNametoFieldConstant(WPFLD)) = "" And (vIssue.GetField(objProject.FieldNametoFieldConstant(EXMPFLD)) = "0" Or vIssue.GetField(objProject.FieldNametoFieldConstant(EXMPFLD)) = "") Then
870:                            ReDim Preserve LogicIssues(lErrorCount)
880:                            LogicIssues(lErrorCount).ID = vIssue.ID
890:                            LogicIssues(lErrorCount).UID = vIssue.UniqueID
900:                            LogicIssues(lErrorCount).Type = "ERROR"
910:                            LogicIssues(lErrorCount).Cause = "Task has a duration without a Package or Exemption defined."
920:                            lErrorCount = lErrorCount + 1
930:                            GoTo SkipTask
                        End If
950:
                    End If

960:                    If InStr(UCase(vIssue.Name), ENDED) > 0 Then
970:                        If Not IsDate(vIssue.ActualStart) Or Not IsDate(vIssue.ActualFinish) Or vIssue.GetField(objProject.FieldNametoFieldConstant(CAMPCFLD)) <> "100" Then
980:                            ReDim Preserve LogicIssues(lErrorCount)
990:                            LogicIssues(lErrorCount).ID = vIssue.ID
1000:                           LogicIssues(lErrorCount).UID = vIssue.UniqueID
1010:                           LogicIssues(lErrorCount).Type = "ERROR"
1020:                           LogicIssues(lErrorCount).Cause = "Closed task with no Actual Start, Actual Finish, or CAM %C < 100."
1030:                           lErrorCount = lErrorCount + 1
1040:                           GoTo SkipTask
                        End If
1060:
                    End If

1070:                   If vIssue.GetField(objProject.FieldNametoFieldConstant(MSIDFLD)) <> "" And vIssue.GetField(objProject.FieldNametoFieldConstant(MSIDFLD)) <> "0" And (vIssue.GetField(objProject.FieldNametoFieldConstant(MSWtFLD)) = "" Or vIssue.GetField(objProject.FieldNametoFieldConstant(MSWtFLD)) = "0") Then
1080:                       ReDim Preserve LogicIssues(lErrorCount)
1090:                       LogicIssues(lErrorCount).ID = vIssue.ID
1100:                       LogicIssues(lErrorCount).UID = vIssue.UniqueID
1110:                       LogicIssues(lErrorCount).Type = "ERROR"
1120:                       LogicIssues(lErrorCount).Cause = "Task needs a Milestone Weight to accompany a Milestone ID."
1130:                       lErrorCount = lErrorCount + 1
1140:                       GoTo SkipTask
                    End If

1160:                   If (vIssue.GetField(objProject.FieldNametoFieldConstant(MSIDFLD)) = "" Or vIssue.GetField(objProject.FieldNametoFieldConstant(MSIDFLD)) = "0") And (vIssue.GetField(objProject.FieldNametoFieldConstant(MSWtFLD)) <> "" And vIssue.GetField(objProject.FieldNametoFieldConstant(MSWtFLD)) <> "0") Then
1170:                       ReDim Preserve LogicIssues(lErrorCount)
1180:                       LogicIssues(lErrorCount).ID = vIssue.ID
1190:                       LogicIssues(lErrorCount).UID = vIssue.UniqueID
1200:                       LogicIssues(lErrorCount).Type = "ERROR"
1210:                       LogicIssues(lErrorCount).Cause = "Task needs a Milestone ID to accompany a Milestone Weight."
1220:                       lErrorCount = lErrorCount + 1
1230:                       GoTo SkipTask
                    End If

1250:                   If IsMilestone(vIssue.ID) And Not IsValidDecimal(vIssue.GetField(objProject.FieldNametoFieldConstant(MSWtFLD))) Then
1260:                       ReDim Preserve LogicIssues(lErrorCount)
1270:                       LogicIssues(lErrorCount).ID = vIssue.ID
1280:                       LogicIssues(lErrorCount).UID = vIssue.UniqueID
1290:                       LogicIssues(lErrorCount).Type = "ERROR"
1300:                       LogicIssues(lErrorCount).Cause = "Milestone Weight value cannot exceed 16 digits or 4 decimal places."
1310:                       lErrorCount = lErrorCount + 1
1320:                       GoTo SkipTask
                    End If

                    'Check Base WBS field for "ae" check
1340:                   If BaseWBSFLD <> "Not" Then
1350:                       If vIssue.GetField(objProject.FieldNametoFieldConstant(BaseWBSFLD)) <> "" And Trim(UCase(vIssue.GetField(objProject.FieldNametoFieldConstant(EVTFLD)))) <> "AE" Then
1360:                           ReDim Preserve LogicIssues(lErrorCount)
1370:                           LogicIssues(lErrorCount).ID = vIssue.ID
1380:                           LogicIssues(lErrorCount).UID = vIssue.UniqueID
1390:                           LogicIssues(lErrorCount).Type = "ERROR"
1400:                           LogicIssues(lErrorCount).Cause = "Activity must have an EVT of 'AE' if Base WBS provided."
1410:                           lErrorCount = lErrorCount + 1
1420:                           GoTo SkipTask
                        End If
1440:
                    End If

                    'check if not in AllowedEVTs list --- then add error
1450:                   If Not (vIssue.GetField(objProject.FieldNametoFieldConstant(EVTFLD)) = "") Then
1460:                       If Array.IndexOf(Split(AllowedEVTS, "|"), vIssue.GetField(objProject.FieldNametoFieldConstant(EVTFLD))) = -1 Then
1470:                           ReDim Preserve LogicIssues(lErrorCount)
1480:                           LogicIssues(lErrorCount).ID = vIssue.ID
1490:                           LogicIssues(lErrorCount).UID = vIssue.UniqueID
1500:                           LogicIssues(lErrorCount).Type = "ERROR"
1510:                           LogicIssues(lErrorCount).Cause = "Activity with an unknown, invalid EVT."
1520:                           lErrorCount = lErrorCount + 1
1530:                           GoTo SkipTask

                        Else
                            'Check if activity with an ae EVT does not have a Base WBS field populated, send error
1550:                           If Trim(UCase(vIssue.GetField(objProject.FieldNametoFieldConstant(EVTFLD)))) = "AE" Then
1560:                               If BaseWBSFLD = "Not" Then
1570:                                   ReDim Preserve LogicIssues(lErrorCount)
1580:                                   LogicIssues(lErrorCount).ID = vIssue.ID
1590:                                   LogicIssues(lErrorCount).UID = vIssue.UniqueID
1600:                                   LogicIssues(lErrorCount).Type = "ERROR"
1610:                                   LogicIssues(lErrorCount).Cause = "Activity with 'AE' EVT must have a Base WBS field assigned in the settings."
1620:                                   lErrorCount = lErrorCount + 1
1630:                                   GoTo SkipTask
                                Else
1650:                                   If vIssue.GetField(objProject.FieldNametoFieldConstant(BaseWBSFLD)) = "" Then
1660:                                       ReDim Preserve LogicIssues(lErrorCount)
1670:                                       LogicIssues(lErrorCount).ID = vIssue.ID
1680:                                       LogicIssues(lErrorCount).UID = vIssue.UniqueID
1690:                                       LogicIssues(lErrorCount).Type = "ERROR"
1700:                                       LogicIssues(lErrorCount).Cause = "Activity with 'AE' EVT must have a a value in the Base WBS field."
1710:                                       lErrorCount = lErrorCount + 1
1720:                                       GoTo SkipTask

                                    ElseIf vIssue.GetField(objProject.FieldNametoFieldCOnstant(BaseWBSFLD)) = sPID Then
1740:                                       ReDim Preserve LogicIssues(lErrorCount)
1750:                                       LogicIssues(lErrorCount).ID = vIssue.ID
1760:                                       LogicIssues(lErrorCount).UID = vIssue.UniqueID
1770:                                       LogicIssues(lErrorCount).Type = "ERROR"
1780:                                       LogicIssues(lErrorCount).Cause = "Base WBS on 'AE' EVTs cannot be itself."
1790:                                       lErrorCount = lErrorCount + 1
1800:                                       GoTo SkipTask
                                    End If
1820:
                                End If
1830:
                            End If
                        End If

                        'make sure milestone ID/Weight are not present if an EVT is
1840:                       If IsMilestone(vIssue.ID) Then
1850:                           ReDim Preserve LogicIssues(lErrorCount)
1860:                           LogicIssues(lErrorCount).ID = vIssue.ID
1870:                           LogicIssues(lErrorCount).UID = vIssue.UniqueID
1880:                           LogicIssues(lErrorCount).Type = "ERROR"
1890:                           LogicIssues(lErrorCount).Cause = "Task cannot have both an EVT and Milestone ID/Weight."
1900:                           lErrorCount = lErrorCount + 1
1910:                           GoTo SkipTask
                        End If

1930:                       If vIssue.Summary Then
                            'check that summary has Package ID and Control Account
1940:                           If vIssue.GetField(objProject.FieldNametoFieldConstant(WPFLD)) = "" Then
1950:                               ReDim Preserve LogicIssues(lErrorCount)
1960:                               LogicIssues(lErrorCount).ID = vIssue.ID
1970:                               LogicIssues(lErrorCount).UID = vIssue.UniqueID
1980:                               LogicIssues(lErrorCount).Type = "ERROR"
1990:                               LogicIssues(lErrorCount).Cause = "Summary has EVT but no Package defined."
2000:                               lErrorCount = lErrorCount + 1
2010:                               GoTo SkipTask
                            End If
2030:                           If vIssue.GetField(objProject.FieldNametoFieldConstant(CAFLD)) = "" Then
2040:                               ReDim Preserve LogicIssues(lErrorCount)
2050:                               LogicIssues(lErrorCount).ID = vIssue.ID
2060:                               LogicIssues(lErrorCount).UID = vIssue.UniqueID
2070:                               LogicIssues(lErrorCount).Type = "ERROR"
2080:                               LogicIssues(lErrorCount).Cause = "Summary has EVT but no Control Account defined."
2090:                               lErrorCount = lErrorCount + 1
2100:                               GoTo SkipTask
                            End If
2120:                           lSumID = vIssue.ID + 1
                            ' sMilestoneSumOutline is declared once for the whole method, so it
                            ' must be reset for each summary. Without the reset, the outline of a
                            ' milestone summary found under an earlier package would make rows of
                            ' this walk skip the milestone steps. While the variable holds
                            ' "Unused", each MW or MWPC detail is tested. Once a milestone summary
                            ' is recorded, rows whose outline differs from it still get the
                            ' Package, Control Account and BCR checks but skip the milestone
                            ' steps.
                            sMilestoneSumOutline = "Unused"
2130:                           sOutNumSumNew = vIssue.OutlineNumber & "."
2140:                           sCASum = vIssue.GetField(objProject.FieldNametoFieldConstant(CAFLD))
2150:                           sPackageIDSum = vIssue.GetField(objProject.FieldNametoFieldConstant(WPFLD))
2160:                           sPackageEVT = UCase(vIssue.GetField(objProject.fieldnametofieldconstant(EVTFLD)))
2170:                           If sPackageEVT = "MW" Or sPackageEVT = "MWPC" Then
2180:                               bPackageMilestones = False
2190:
                            Else
2200:                               bPackageMilestones = True
2210:
                            End If

2220:                           Do While objProject.ActiveProject.Tasks(lSumID) Is Nothing OrElse (InStr(objProject.ActiveProject.Tasks(lSumID).OutlineNumber, sOutNumSumNew) > 0 Or objProject.ActiveProject.Tasks(lSumID).OutlineNumber = sOutNumSumNew)
                                'Skip blank rows
                                If objProject.ActiveProject.Tasks(lSumID) Is Nothing Then
                                    ' Tasks returns Nothing for blank rows, so the walk steps past
                                    ' them without any field checks. A blank row also satisfies
                                    ' the loop condition through OrElse, so blank rows never end
                                    ' the walk; only the first non-blank row outside the summary's
                                    ' outline does.
                                    lSumID = lSumID + 1
                                    ' Moving past the last task would make the next test of the
                                    ' loop condition index Tasks beyond Count, so the walk stops
                                    ' as soon as the index passes the end. The bottom of this loop
                                    ' and the milestone-detail loop use the same guard. Example:
                                    ' with 40 tasks and a blank row 40, lSumID becomes 41 and the
                                    ' loop exits.
                                    If lSumID > objProject.ActiveProject.Tasks.Count Then Exit Do
                                    ' Continue Do returns to the While test with the new index, so
                                    ' consecutive blank rows are skipped one by one. As a result,
                                    ' the Package, Control Account, BCR and milestone checks only
                                    ' ever see real tasks.
                                    Continue Do
                                End If
                                'Check Package ID
2230:                               If objProject.ActiveProject.Tasks(lSumID).GetField(objProject.FieldNametoFieldConstant(WPFLD)) <> sPackageIDSum Then
2240:                                   ReDim Preserve LogicIssues(lErrorCount)
2250:                                   LogicIssues(lErrorCount).ID = objProject.ActiveProject.Tasks(lSumID).ID
2260:                                   LogicIssues(lErrorCount).UID = objProject.ActiveProject.Tasks(lSumID).UniqueID
2270:                                   LogicIssues(lErrorCount).Type = "ERROR"
2280:                                   LogicIssues(lErrorCount).Cause = "Detail Package ID must match its summary Package ID."
2290:                                   lErrorCount = lErrorCount + 1
2300:
                                End If

                                'Check CA ID
2310:                               If objProject.ActiveProject.Tasks(lSumID).GetField(objProject.FieldNametoFieldConstant(CAFLD)) <> sCASum Then
2320:                                   ReDim Preserve LogicIssues(lErrorCount)
2330:                                   LogicIssues(lErrorCount).ID = objProject.ActiveProject.Tasks(lSumID).ID
2340:                                   LogicIssues(lErrorCount).UID = objProject.ActiveProject.Tasks(lSumID).UniqueID
2350:                                   LogicIssues(lErrorCount).Type = "ERROR"
2360:                                   LogicIssues(lErrorCount).Cause = "Detail Control Account must match its summary Control Account."
2370:                                   lErrorCount = lErrorCount + 1
2380:
                                End If
                                'Check BCR #
2390:                               If CStr(objProject.ActiveProject.Tasks(lSumID).GetField(objProject.FieldNametoFieldCOnstant(BCRFLD))) <> Me.txtBCRNum.Text Then
2400:                                   ReDim Preserve LogicIssues(lErrorCount)
2410:                                   LogicIssues(lErrorCount).ID = objProject.ActiveProject.Tasks(lSumID).ID
2420:                                   LogicIssues(lErrorCount).UID = objProject.ActiveProject.Tasks(lSumID).UniqueID
2430:                                   LogicIssues(lErrorCount).Type = "ERROR"
2440:                                   LogicIssues(lErrorCount).Cause = "Detail BCR # must match its summary BCR #."
2450:                                   lErrorCount = lErrorCount + 1
2460:
                                End If
                                'Check overall for milestones on summaries-- if any detail is a milestone then set bPackageMilestones to true
2470:                               If sPackageEVT = "MWPC" Or sPackageEVT = "MW" Then
2480:                                   If Not sMilestoneSumOutline = "Unused" And sMilestoneSumOutline <> objProject.ActiveProject.Tasks(lSumID).OutlineNumber Then
2490:                                       lSumID = lSumID + 1
2500:                                       If lSumID > objProject.ActiveProject.Tasks.Count Then Exit Do
2510:                                       Continue Do
                                    End If
2530:                                   If IsMilestone(objProject.ActiveProject.Tasks(lSumID).ID) Then
                                        bPackageMilestones = True
                                    End If
2540:                                   If objProject.ActiveProject.Tasks(lSumID).Summary Then
2550:                                       If IsMilestone(objProject.ActiveProject.Tasks(lSumID).ID) Then
2560:                                           sMilestoneSumOutline = objProject.ActiveProject.Tasks(lSumID).OutlineNumber
2570:                                           lPackDetailsID = lSumID + 1
2580:                                           Do While objProject.ActiveProject.Tasks(lPackDetailsID) Is Nothing OrElse InStr(objProject.ActiveProject.Tasks(lPackDetailsID).OutlineNumber, objProject.ActiveProject.Tasks(lSumID).OutlineNumber & ".") > 0
2590:                                               If Not objProject.ActiveProject.Tasks(lPackDetailsID) Is Nothing AndAlso IsMilestone(objProject.ActiveProject.Tasks(lPackDetailsID).ID) Then
2600:                                                   ReDim Preserve LogicIssues(lErrorCount)
2610:                                                   LogicIssues(lErrorCount).ID = objProject.ActiveProject.Tasks(lPackDetailsID).ID
2620:                                                   LogicIssues(lErrorCount).UID = objProject.ActiveProject.Tasks(lPackDetailsID).UniqueID
2630:                                                   LogicIssues(lErrorCount).Type = "ERROR"
2640:                                                   LogicIssues(lErrorCount).Cause = "Detail activities of a milestone summary cannot be milestones."
2650:                                                   lErrorCount = lErrorCount + 1
2660:
                                                End If
2670:                                               lPackDetailsID = lPackDetailsID + 1
2680:                                               If lPackDetailsID > objProject.ActiveProject.Tasks.Count Then Exit Do
2690:
                                            Loop
2700:
                                        End If
2710:
                                    End If
2720:
                                End If
2730:                               lSumID = lSumID + 1

                                'check to ensure we dont fall off the end of the barn
2740:                               If lSumID > objProject.ActiveProject.Tasks.Count Then Exit Do
2750:
                            Loop

2760:                           If Not bPackageMilestones Then
2770:                               ReDim Preserve LogicIssues(lErrorCount)
2780:                               LogicIssues(lErrorCount).ID = vIssue.ID
2790:                               LogicIssues(lErrorCount).UID = vIssue.UniqueID
2800:                               LogicIssues(lErrorCount).Type = "ERROR"
2810:                               LogicIssues(lErrorCount).Cause = "Weighted EVT Package has no milestones defined."
2820:                               lErrorCount = lErrorCount + 1
2830:                               GoTo SkipTask
                            End If
2850:
                        Else
                            'MW and MWPC EVTs must be summary tasks
2860:                           If UCase(vIssue.GetField(objProject.FieldNametoFieldConstant(EVTFLD))) = "MW" Or UCase(vIssue.GetField(objProject.FieldNametoFieldConstant(EVTFLD))) = "MWPC" Then
2870:                               ReDim Preserve LogicIssues(lErrorCount)
2880:                               LogicIssues(lErrorCount).ID = vIssue.ID
2890:                               LogicIssues(lErrorCount).UID = vIssue.UniqueID
2900:                               LogicIssues(lErrorCount).Type = "ERROR"
2910:                               LogicIssues(lErrorCount).Cause = "MW and MWPC EVTs must be summaries."
2920:                               lErrorCount = lErrorCount + 1
2930:                               GoTo SkipTask
                            End If
2950:
                        End If
2960:
                    End If

                    'Check unique name
2970:                   If Not (vIssue.GetField(objProject.FieldNametoFieldConstant(EVTFLD)) = "") And Not IsUniqueName(vIssue.Name) Then
2980:                       ReDim Preserve LogicIssues(lErrorCount)
2990:                       LogicIssues(lErrorCount).ID = vIssue.ID
3000:                       LogicIssues(lErrorCount).UID = vIssue.UniqueID
3010:                       LogicIssues(lErrorCount).Type = "WARNING"
3020:                       LogicIssues(lErrorCount).Cause = "Activity name is duplicated within this BCR #."
3030:                       lErrorCount = lErrorCount + 1
3040:                       GoTo SkipTask
                    End If

                    'Check milestone ID
3060:                   If IsMilestone(vIssue.ID) And Not CDbl(vIssue.GetField(objProject.FieldNametoFieldConstant(MSIDFLD))) = vIssue.UniqueID Then
3070:                       ReDim Preserve LogicIssues(lErrorCount)
3080:                       LogicIssues(lErrorCount).ID = vIssue.ID
3090:                       LogicIssues(lErrorCount).UID = vIssue.UniqueID
3100:                       LogicIssues(lErrorCount).Type = "WARNING"
3110:                       LogicIssues(lErrorCount).Cause = "Milestone ID does not equal activity UID."
3120:                       lErrorCount = lErrorCount + 1
3130:                       GoTo SkipTask
                    End If

                    'Check unique package id name
3150:                   If Not (vIssue.GetField(objProject.FieldNametoFieldConstant(CAFLD)) & "-" & vIssue.UniqueID) = vIssue.GetField(objProject.FieldNametoFieldConstant(WPFLD)) And Not (vIssue.GetField(objProject.FieldNametoFieldConstant(EVTFLD)) = "") Then
3160:                       ReDim Preserve LogicIssues(lErrorCount)
3170:                       LogicIssues(lErrorCount).ID = vIssue.ID
3180:                       LogicIssues(lErrorCount).UID = vIssue.UniqueID
3190:                       LogicIssues(lErrorCount).Type = "WARNING"
3200:                       LogicIssues(lErrorCount).Cause = "Package ID not in [Control Account]-[UID] format."
3210:                       lErrorCount = lErrorCount + 1
3220:                       GoTo SkipTask
                    End If
3240:
                End If
3250:
            End If

' Every failed per-task check jumps here, so a task gets at most one issue from those checks, and
' the order of the checks decides which one is reported. Baseline dates and duration come first,
' then the package, closure, milestone and EVT rules, then the three warnings. Only the summary
' walk can add several issues during one task's turn. Tasks outside the BCR fall through to here
' too. The dictionary check after the loop runs once, and an entry still has an empty EVT only if
' no in-scope task with that Package ID carried one.
SkipTask:
        Next vIssue

        'Check for package without EVT
        Dim pkg As KeyValuePair(Of String, String)
3260:       For Each pkg In dicEVTs
3270:           If pkg.Value = "" Then
3280:               ReDim Preserve LogicIssues(lErrorCount)
3290:               LogicIssues(lErrorCount).ID = -1
3300:               LogicIssues(lErrorCount).UID = -1
3310:               LogicIssues(lErrorCount).Type = "ERROR"
3320:               LogicIssues(lErrorCount).Cause = "Packge ID [" & pkg.Key & "] does not have an EVT assigned."
3330:               lErrorCount = lErrorCount + 1
3340:
                End If
3350:
            Next pkg

3360:       If lErrorCount > 0 Then
3370:           Return LogicIssues
            End If
3390:       Return Nothing

        Catch ex As Exception
3420:       ex.Data.Add("Procedure", "FindLogicIssues")
3430:       ex.Data.Add("ERL", Err.Erl.ToString)
3440:       Throw ex
        End Try
    End Function

End Class

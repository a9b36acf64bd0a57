' Runs the schedule checks ticked in the form's list against the active Microsoft Project file and
' writes each result back into that row. It first checks that something is ticked, that the
' settings are valid and that Project is not in edit mode. It then switches Project's date format,
' prepares Project for automation, clears the tag field and runs the prep routine for each check
' family in use. Each ticked row is dispatched by its list index and by Configuration to a routine
' named in ItemArr, called late-bound through CallByName. Most routines return a DCMACheck whose
' Count, Percentage, Goal, Exempt, Denom and Score fill the row's columns, tooltip and colour. The
' method ends by restoring the prior project, the date format and the automation settings, which
' it shares with other members through imsPrior, imsCurr, bUseExempt and bForceClose.
Imports MSP = Microsoft.Office.Interop.MSProject

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

#Region " Main Procedure "
    ''' <summary>
    ''' Results land in four subitems: column 1 holds the count, column 2 the percentage or
    ''' PASS/FAIL and the pass/fail colour, column 3 the goal, and column 4 the exempt figure.
    ''' Because rows are matched to ItemArr by lvwItm.Index, ItemArr must stay aligned one to one
    ''' with lvwChecks.Items, or the wrong routine runs for a row.
    ''' </summary>
    Private Sub RunChecks()
10:
20:
30:     Dim BRIDEVIKArray(1) As String
40:
50:     Dim bRunDCMAChecks As Boolean = False
60:     Dim bRunDECMChecks As Boolean = False
70:     Dim lvwItm As ListViewItem
80:     Dim iCurrDateFormat As Integer = -1
90:     Dim iCounter As Integer = 0
100:    Dim bHadErr As Boolean = False
110:    Dim ItmDCMA As DCMACheck

        ' iCurrDateFormat starts at -1 so that the later restore steps only write the date format
        ' back once it has actually been captured. Any exception thrown anywhere below, including
        ' inside a routine called through CallByName, lands in the Catch. The Catch restores
        ' Project's state and closes the form.
        Try
120:        If lvwChecks.CheckedItems.Count = 0 Then
130:            StatusBar("You must select at least one check to perform.")
140:            GoTo PROC_EXIT
            End If

160:        If CheckSettings() = True Then
170:            If AddinModule.CurrentInstance.InEditMode(objProject) = False Then
180:                imsCurr = objProject.ActiveProject
190:                Me.TopMost = True
200:                bUseExempt = chkExempt.Checked
210:                If ExemptFLD = "Not" Then
220:                    bUseExempt = False
230:                    chkExempt.Checked = False
240:
                    End If
250:                iCurrDateFormat = objProject.DefaultDateFormat
260:                objProject.DefaultDateFormat = MSP.PjDateFormat.pjDate_mm_dd_yy_hh_mmAM

270:                StatusBar("Preparing MS Project For Automation")
280:                PrepProjforAuto()

290:                StatusBar("Clearing the [" & TagFLD & "] field")
300:                RemoveCurrentTags()

310:                Select Case Configuration
                        ' The combined list holds DCMA checks at the low indices, DECM checks from
                        ' ALLCFG_DECM and BRIDEVIK checks from ALLCFG_BRIDEVIK. Each family's prep runs only
                        ' when at least one of its items is ticked. The old pass/fail colour is
                        ' cleared first.
                        Case "ALL"
320:                        For Each lvwItm In lvwChecks.CheckedItems
330:                            If lvwItm.Index >= ALLCFG_DCMA And lvwItm.Index <= 13 Then
340:                                bRunDCMAChecks = True
350:                                lvwItm.SubItems(2).BackColor = Control.DefaultBackColor
360:
                                ElseIf lvwItm.Index >= ALLCFG_DECM And lvwItm.Index <= 29 Then
370:                                bRunDECMChecks = True
380:                                lvwItm.SubItems(2).BackColor = Control.DefaultBackColor
390:
                                End If
400:
                            Next
410:                        If bRunDCMAChecks = True Then DCMAChecksPrep()
420:                        If bRunDECMChecks = True Then DECMChecksPrep()
430:
                        ' Single-family configurations run that family's prep without looking at
                        ' which rows are ticked. The empty-selection check above already ensures
                        ' that at least one row is ticked.
                        Case "DCMA"
440:                        DCMAChecksPrep()
450:
                        ' As with DCMA, the DECM prep runs once here, before the per-row loop
                        ' calls any DECM routine.
                        Case "DECM"
460:                        DECMChecksPrep()
470:
                        ' BRIDEVIK checks need no prep step.
                        Case "BRIDEVIK"
480:
                    End Select

485:                If bForceClose = True Then objProject.DefaultDateFormat = iCurrDateFormat
490:                If bForceClose = True Then GoTo PROC_EXIT

500:                For Each lvwItm In lvwChecks.CheckedItems
510:                    iCounter += 1

520:                    StatusBar("Check Progress (" & iCounter.ToString & " of " & lvwChecks.CheckedItems.Count.ToString & "): " & ItemArr(lvwItm.Index).Text)

530:                    System.Windows.Forms.Application.DoEvents()
540:                    BRIDEVIKArray(0) = ItemArr(lvwItm.Index).Key
550:                    If InStr(ItemArr(lvwItm.Index).Routine, "_DECM_") > 0 Then
560:                        BRIDEVIKArray(1) = "{" & Mid(ItemArr(lvwItm.Index).Text, 2, InStr(ItemArr(lvwItm.Index).Text, ")") - 2) & "}"
570:
                        ElseIf InStr(ItemArr(lvwItm.Index).Routine, "_DCMA_") > 0 Then
580:                        BRIDEVIKArray(1) = "{" & Strings.Left(ItemArr(lvwItm.Index).Text, InStr(ItemArr(lvwItm.Index).Text, ". ") - 1) & "}"
590:
                        Else
600:                        BRIDEVIKArray(1) = ""
610:
                        End If

620:                    Select Case Configuration
                            ' Rows are dispatched by list index, so moving a check between bands
                            ' means changing these ranges and ALLCFG_DECM or ALLCFG_BRIDEVIK together.
                            Case "ALL"
630:                            Select Case lvwItm.Index
                                    ' Rows whose text contains "Not Applicable" are never run. All
                                    ' four columns show "NA" and the old colour, cleared during
                                    ' prep, stays at the default. For other rows, a "Critical Path
                                    ' Test" row shows "-" as its count, PASS or FAIL from Score in
                                    ' the percentage column, a fixed "PASS" goal and "NA" for
                                    ' exempt. Every other row turns the -1 sentinel into a dash: a
                                    ' Count of -1 shows "-", and a Percentage of -1 becomes "-1"
                                    ' after Math.Round and then "-%". A Percentage of 87.5 shows
                                    ' as "87.5".
                                    Case ALLCFG_DCMA To 13
640:                                    If InStr(lvwItm.Text, "Not Applicable") = 0 Then
                                            ' Each routine gets BRIDEVIKArray: element 0 is the item
                                            ' key and element 1 is an id taken from the item text.
                                            ' A DECM item "(X1) Name" gives "{X1}", a DCMA item
                                            ' "3. Name" gives "{3}", and any other item gives "".
                                            ItmDCMA = CallByName(Me, ItemArr(lvwItm.Index).Routine, CallType.Method, BRIDEVIKArray)
650:                                        If InStr(lvwItm.Text, "Critical Path Test") > 0 Then
660:                                            lvwItm.SubItems(1).Text = "-"
670:                                            If ItmDCMA.Score = True Then
680:                                                lvwItm.SubItems(2).Text = "PASS"
690:
                                                Else
700:                                                lvwItm.SubItems(2).Text = "FAIL"
710:
                                                End If
720:                                            lvwItm.SubItems(3).Text = "PASS"
730:                                            lvwItm.SubItems(4).Text = "NA"
740:
                                            Else
750:                                            lvwItm.SubItems(1).Text = Replace(ItmDCMA.Count, "-1", "-")
760:                                            lvwItm.SubItems(2).Text = Replace(Math.Round(ItmDCMA.Percentage, 2), "-1", "-%")
770:                                            lvwItm.SubItems(3).Text = Replace(ItmDCMA.Goal, "-1", "-")
780:                                            If bUseExempt = False Then
790:                                                lvwItm.SubItems(4).Text = "-"
800:
                                                Else
                                                    ' With exemptions on, any row whose text contains
                                                    ' "Index" shows NA in the exempt column. For
                                                    ' Baseline Execution Index, the Exempt value is
                                                    ' reported instead in the tooltip as the Hit Task
                                                    ' Percentage, so it is not a count of exempt tasks
                                                    ' there.
                                                    If InStr(lvwItm.Text, "Index") > 0 Then
810:                                                    lvwItm.SubItems(4).Text = "NA"
820:
                                                    Else
830:                                                    lvwItm.SubItems(4).Text = Replace(Math.Round(ItmDCMA.Exempt, 0), "-1", "-")
840:
                                                    End If
                                                End If
850:
                                            End If
860:                                        If InStr(lvwItm.Text, "Baseline Execution Index") > 0 Then
870:                                            lvwItm.ToolTipText = "The Hit Task Percentage (HTP) is " & Math.Round(ItmDCMA.Exempt, 2)
880:
                                            ElseIf ItmDCMA.Count <> -1 Then
890:                                            lvwItm.ToolTipText = ItmDCMA.Count & " out of " & ItmDCMA.Denom & " (" & Math.Round(ItmDCMA.Percentage, 2) & "%)"
900:
                                            End If
970:                                        If ItmDCMA.Score = True Then
980:                                            lvwItm.SubItems(2).BackColor = Color.PaleGreen
990:
                                            Else
1000:                                           lvwItm.SubItems(2).BackColor = Color.PaleVioletRed
1010:
                                            End If
910:
                                        Else
920:                                        lvwItm.SubItems(1).Text = "NA"
930:                                        lvwItm.SubItems(2).Text = "NA"
940:                                        lvwItm.SubItems(3).Text = "NA"
950:                                        lvwItm.SubItems(4).Text = "NA"
960:
                                        End If

1020:
                                    ' DECM rows skip neither "Not Applicable" rows nor "Index"
                                    ' rows. A row counts as critical path when its text contains
                                    ' "Critical Path" anywhere, a looser match than the DCMA
                                    ' "Critical Path Test". The pass/fail colour is set for every
                                    ' DECM row, critical-path ones included, from Score.
                                    Case ALLCFG_DECM To 29
1030:                                   ItmDCMA = CallByName(Me, ItemArr(lvwItm.Index).Routine, CallType.Method, BRIDEVIKArray)
1040:                                   If InStr(lvwItm.Text, "Critical Path") > 0 Then
1050:                                       lvwItm.SubItems(1).Text = "-"
1060:                                       If ItmDCMA.Score = True Then
1070:                                           lvwItm.SubItems(2).Text = "PASS"
1080:
                                            Else
1090:                                           lvwItm.SubItems(2).Text = "FAIL"
1100:
                                            End If
1110:                                       lvwItm.SubItems(3).Text = "PASS"
1120:                                       lvwItm.SubItems(4).Text = "NA"
1130:
                                        Else
1140:                                       lvwItm.SubItems(1).Text = Replace(ItmDCMA.Count, "-1", "-")
1150:                                       lvwItm.SubItems(2).Text = Replace(Math.Round(ItmDCMA.Percentage, 2), "-1", "-%")
1160:                                       lvwItm.SubItems(3).Text = Replace(ItmDCMA.Goal, "-1", "-")
1170:                                       If bUseExempt = False Then
1180:                                           lvwItm.SubItems(4).Text = "-"
1190:
                                            Else
1200:                                           lvwItm.SubItems(4).Text = Replace(Math.Round(ItmDCMA.Exempt, 0), "-1", "-")
1210:
                                            End If
1220:                                       If ItmDCMA.Count <> -1 Then
                                                ' For example, Count 4, Denom 50 and Percentage 8
                                                ' give "4 out of 50 (8%)". A Count of -1 writes no
                                                ' tooltip, so any earlier tooltip text on the row
                                                ' remains.
                                                lvwItm.ToolTipText = ItmDCMA.Count & " out of " & ItmDCMA.Denom & " (" & Math.Round(ItmDCMA.Percentage, 2) & "%)"
                                            End If
1230:
                                        End If
1240:                                   If ItmDCMA.Score = True Then
1250:                                       lvwItm.SubItems(2).BackColor = Color.PaleGreen
1260:
                                        Else
1270:                                       lvwItm.SubItems(2).BackColor = Color.PaleVioletRed
1280:
                                        End If
1290:
                                    ' BRIDEVIK routines return display text rather than a DCMACheck, so
                                    ' these rows get no colour and no tooltip.
                                    Case ALLCFG_BRIDEVIK To UBound(ItemArr)
1300:                                   lvwItm.SubItems(1).Text = CallByName(Me, ItemArr(lvwItm.Index).Routine, CallType.Method, BRIDEVIKArray)
1310:
                                End Select
1320:
                            ' In the BRIDEVIK configuration every row returns plain text placed in
                            ' column 1.
                            Case "BRIDEVIK"
1330:                           lvwItm.SubItems(1).Text = CallByName(Me, ItemArr(lvwItm.Index).Routine, CallType.Method, BRIDEVIKArray)
1340:
                            ' This matches the DCMA band of the ALL configuration except for
                            ' tooltip order. Here the count tooltip is written first and the
                            ' Baseline Execution Index tooltip then overwrites it, while ALL
                            ' writes only one of the two.
                            Case "DCMA"
1350:                           If InStr(lvwItm.Text, "Not Applicable") = 0 Then
                                    ' CallByName returns Object, which is assigned to the
                                    ' DCMACheck variable. The routine named in ItemArr therefore
                                    ' has to take the two-element string array and return a
                                    ' DCMACheck, or the assignment throws and control passes to
                                    ' the Catch.
                                    ItmDCMA = CallByName(Me, ItemArr(lvwItm.Index).Routine, CallType.Method, BRIDEVIKArray)
1360:                               If InStr(lvwItm.Text, "Critical Path Test") > 0 Then
1370:                                   lvwItm.SubItems(1).Text = "-"
1380:                                   If ItmDCMA.Score = True Then
1390:                                       lvwItm.SubItems(2).Text = "PASS"
1400:
                                        Else
1410:                                       lvwItm.SubItems(2).Text = "FAIL"
1420:
                                        End If
1430:                                   lvwItm.SubItems(3).Text = "PASS"
1440:                                   lvwItm.SubItems(4).Text = "NA"
1450:
                                    Else
1460:                                   lvwItm.SubItems(1).Text = Replace(ItmDCMA.Count, "-1", "-")
1470:                                   lvwItm.SubItems(2).Text = Replace(Math.Round(ItmDCMA.Percentage, 2), "-1", "-%")
1480:                                   lvwItm.SubItems(3).Text = Replace(ItmDCMA.Goal, "-1", "-")
1490:                                   If bUseExempt = False Then
1500:                                       lvwItm.SubItems(4).Text = "-"
1510:
                                        Else
                                            ' The test matches "Index" anywhere in the row text,
                                            ' so it affects any item whose name contains that
                                            ' word, not only Baseline Execution Index.
                                            If InStr(lvwItm.Text, "Index") > 0 Then
1520:                                           lvwItm.SubItems(4).Text = "NA"
1530:
                                            Else
1540:                                           lvwItm.SubItems(4).Text = Replace(Math.Round(ItmDCMA.Exempt, 0), "-1", "-")
1550:
                                            End If
                                        End If
1560:
                                    End If
1570:                               If ItmDCMA.Count <> -1 Then
                                        ' Unlike the DECM branches, this tooltip is also written
                                        ' for critical-path rows whenever Count is not -1, even
                                        ' though their count column shows "-".
                                        lvwItm.ToolTipText = ItmDCMA.Count & " out of " & ItmDCMA.Denom & " (" & Math.Round(ItmDCMA.Percentage, 2) & "%)"
                                    End If
1580:                               If InStr(lvwItm.Text, "Baseline Execution Index") > 0 Then
1590:                                   lvwItm.ToolTipText = "The Hit Task Percentage (HTP) is " & Math.Round(ItmDCMA.Exempt, 2)
1600:
                                    End If
1610:                               If ItmDCMA.Score = True Then
1620:                                   lvwItm.SubItems(2).BackColor = Color.PaleGreen
1630:
                                    Else
1640:                                   lvwItm.SubItems(2).BackColor = Color.PaleVioletRed
1650:
                                    End If
1660:
                                Else
1670:                               lvwItm.SubItems(1).Text = "NA"
1680:                               lvwItm.SubItems(2).Text = "NA"
1690:                               lvwItm.SubItems(3).Text = "NA"
1700:                               lvwItm.SubItems(4).Text = "NA"
1710:
                                End If
1720:
                            ' Every ticked row calls its routine here, since there is no "Not
                            ' Applicable" skip. Display rules match the DECM band of the ALL
                            ' configuration.
                            Case "DECM"
1730:                           ItmDCMA = CallByName(Me, ItemArr(lvwItm.Index).Routine, CallType.Method, BRIDEVIKArray)
1740:                           If InStr(lvwItm.Text, "Critical Path") > 0 Then
1750:                               lvwItm.SubItems(1).Text = "-"
1760:                               If ItmDCMA.Score = True Then
1770:                                   lvwItm.SubItems(2).Text = "PASS"
1780:
                                    Else
1790:                                   lvwItm.SubItems(2).Text = "FAIL"
1800:
                                    End If
1810:                               lvwItm.SubItems(3).Text = "PASS"
1820:                               lvwItm.SubItems(4).Text = "NA"
1830:
                                Else
1840:                               lvwItm.SubItems(1).Text = Replace(ItmDCMA.Count, "-1", "-")
1850:                               lvwItm.SubItems(2).Text = Replace(Math.Round(ItmDCMA.Percentage, 2), "-1", "-%")
1860:                               lvwItm.SubItems(3).Text = Replace(ItmDCMA.Goal, "-1", "-")
1870:                               If bUseExempt = False Then
1880:                                   lvwItm.SubItems(4).Text = "-"
1890:
                                    Else
1900:                                   lvwItm.SubItems(4).Text = Replace(Math.Round(ItmDCMA.Exempt, 0), "-1", "-")
1910:
                                    End If
1920:                               If ItmDCMA.Count <> -1 Then
                                        ' Only non-critical-path DECM rows get this tooltip,
                                        ' because it sits inside the Else branch. Critical-path
                                        ' rows keep whatever tooltip they already had.
                                        lvwItm.ToolTipText = ItmDCMA.Count & " out of " & ItmDCMA.Denom & " (" & Math.Round(ItmDCMA.Percentage, 2) & "%)"
                                    End If
1930:
                                End If
1940:                           If ItmDCMA.Score = True Then
1950:                               lvwItm.SubItems(2).BackColor = Color.PaleGreen
1960:
                                Else
1970:                               lvwItm.SubItems(2).BackColor = Color.PaleVioletRed
1980:
                                End If
1990:
                        End Select
                    Next
2000:
                Else
2010:               MsgBox("The addin is unable to perform any processes while Microsoft Project is in edit mode. Please ensure you are not currently editing any tasks, and try again.", vbCritical, sApp)
2020:               bHadErr = True
2030:
                End If
2040:
            Else
2050:           MsgBox("Please check your settings to ensure that they match your active project file. Process cannot continue without valid settings.", vbCritical, sApp)
2060:           bHadErr = True
2070:
            End If

2080:       If imsPrior Is Nothing = False Then
2090:           imsPrior.Activate()
2100:           objProject.FileCloseEx(MSP.PjSaveType.pjDoNotSave)
2110:           imsPrior = Nothing
2120:
            End If
2130:       imsCurr = Nothing
2140:       Me.TopMost = False
2150:       If iCurrDateFormat >= 0 Then objProject.DefaultDateFormat = iCurrDateFormat
2160:       RestoreProjAuto()

2170:       If bHadErr = False Then
2180:           objProject.CalculateProject()
2190:           MsgBox("Process complete!", vbInformation, sApp)
2200:
            End If
2210:
        Catch ex As Exception
2220:       If ex.Data.Contains("Procedure") = True Then
2230:           DisplayUnknownError(ex.Data("Procedure").ToString, ex.Data("ERL").ToString, Err.Number, ex.Message)
2240:
            Else
2250:           DisplayUnknownError("btn_RunChecks", Err.Erl, Err.Number, ex.Message)
2260:
            End If

2270:       If imsPrior Is Nothing = False Then
2280:           imsPrior.Activate()
2290:           objProject.FileCloseEx(MSP.PjSaveType.pjDoNotSave)
2300:
            End If
2310:       If imsCurr Is Nothing = False Then imsCurr = Nothing
2320:       If iCurrDateFormat >= 0 Then objProject.DefaultDateFormat = iCurrDateFormat
2330:       bForceClose = True
2340:       RestoreProjAuto()

2350:       Me.Close()
2360:
        End Try

' Reached through GoTo when no check is ticked, or when bForceClose is set after the prep step, in
' which case the date format has just been put back. Both jumps bypass the restore block,
' CalculateProject and the completion message. A normal run and the Catch block also fall through
' to this point.
PROC_EXIT:
        Exit Sub
    End Sub
#End Region

End Class

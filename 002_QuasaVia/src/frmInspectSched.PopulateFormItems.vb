' Fills the lvwChecks ListView with the schedule checks of one configuration and, unless told not
' to, loads saved profile names into cbProfile from the registry. The form-level ItemArr array
' carries the chosen checks. Each entry gets its display Text and a Routine name, and then a Pos,
' a Key from ColumnLetter and a placeholder ResCount of "-" as its row is built. Columns and rows
' are rebuilt on each call, and the form width moves through bScrollBar between the wider combined
' layout and DEFAULTFORMWIDTH. Any exception is reported through DisplayUnknownError, which sets
' bForceClose, calls RestoreProjAuto and closes the form.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop.MSProject
Imports Microsoft.Win32

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' sTargetConfig picks "ALL", "BRIDEVIK", "DCMA" or "DECM". When bOnlyListView is True, the
    ''' profile step is skipped, so the list can be rebuilt without touching cbProfile. ReDim
    ''' without Preserve discards whatever ItemArr held and sizes it 0..100, so entries a branch
    ''' does not fill have no Text and stop that branch's counting loop. A set can therefore fill at
    ''' most 100 entries, because the loop needs a blank one to stop. The profile step reads the
    ''' subkeys of the SharedFlds_OthUtils key under VB And VBA Program Settings. It keeps each name
    ''' that contains PROFTAG and has more than the tag, and adds it with the tag removed, matching
    ''' case-insensitively.
    ''' </summary>
    Private Sub PopulateFormItems(ByVal sTargetConfig As String, Optional ByVal bOnlyListView As Boolean = False)
        ' This procedure populates the lvwChecks ListView object with the schedule checks of the selected configuration.
10:     Dim tmpLngIndex As Long
20:     Dim ItemTextArr() As String, tmpLvItem As System.Windows.Forms.ListViewItem, regProfiles As RegistryKey
30:     Dim tmpStr As String, tmpFullStr As String
40:     Dim colCheckName As System.Windows.Forms.ColumnHeader
50:     Dim colCount As System.Windows.Forms.ColumnHeader
60:     Dim colPercent As System.Windows.Forms.ColumnHeader
70:     Dim colGoal As System.Windows.Forms.ColumnHeader
80:     Dim colExempt As System.Windows.Forms.ColumnHeader
90:     Dim grpDCMA As ListViewGroup
100:    Dim grpDECM As ListViewGroup
110:    Dim grpBRIDEVIK As ListViewGroup
120:    Dim grpGENERIC As ListViewGroup
130:
140:
150:
160:    Try
            ' Make sure the ListView control is empty.
170:        lvwChecks.Clear()
180:        ReDim ItemArr(100)
190:        Select Case sTargetConfig
                ' The combined set widens the form by the system's vertical scroll bar width.
                ' bScrollBar makes this happen only once across repeated calls, and the single-set
                ' branches undo it by setting the width back to DEFAULTFORMWIDTH. The indexes are
                ' fixed by set: 0-13 are the DCMA checks, 14-29 the DECM checks and 30-51 the BRIDEVIK
                ' checks. The group Select further down relies on exactly these ranges, so adding,
                ' removing or moving a check here means changing those Case bounds too. The
                ' counting loop stops at the first empty Text. With 52 entries filled it stops at
                ' 52, and ReDim Preserve trims ItemArr to 0..51. Every entry must therefore have
                ' non-empty Text, or the entries after it are dropped. The columns take 300 + 4 x
                ' 75 = 600 pixels. Pos and Key are assigned from the index in the combined order,
                ' so the same check gets a different Pos and Key here than in its single-set
                ' layout.
                Case "ALL"
200:                If Not (bScrollBar) Then
210:                    Me.Width = Me.Width + SystemInformation.VerticalScrollBarWidth
220:                    bScrollBar = True
230:
                    End If
240:                ItemArr(0).Text = "1.  Missing Logic"
250:                ItemArr(1).Text = "2.  Leads"
260:                ItemArr(2).Text = "3.  Lags"
270:                ItemArr(3).Text = "4.  FS Relationship Types"
280:                ItemArr(4).Text = "5.  Hard Constraints"
290:                ItemArr(5).Text = "6.  High Float"
300:                ItemArr(6).Text = "7.  Negative Float"
310:                ItemArr(7).Text = "8.  High Duration"
320:                ItemArr(8).Text = "9.  Invalid Dates"
330:                ItemArr(9).Text = "10. Missing Resources (Not Applicable)"
340:                ItemArr(10).Text = "11. Missed Tasks"
350:                ItemArr(11).Text = "12. Critical Path Test"
360:                ItemArr(12).Text = "13. Critical Path Length Index"
370:                ItemArr(13).Text = "14. Baseline Execution Index"
380:                ItemArr(0).Routine = "check_DCMA_MissingLogic"
390:                ItemArr(1).Routine = "check_DCMA_Leads"
400:                ItemArr(2).Routine = "check_DCMA_Lags"
410:                ItemArr(3).Routine = "check_DCMA_FSRels"
420:                ItemArr(4).Routine = "check_DCMA_HardConstraints"
430:                ItemArr(5).Routine = "check_DCMA_HighFloat"
440:                ItemArr(6).Routine = "check_DCMA_NegFloat"
450:                ItemArr(7).Routine = "check_DCMA_HighDurs"
460:                ItemArr(8).Routine = "check_DCMA_InvalidDates"
470:                ItemArr(9).Routine = "check_DCMA_MissingRsc"
480:                ItemArr(10).Routine = "check_DCMA_MissedTasks"
490:                ItemArr(11).Routine = "check_DCMA_CritPath"
500:                ItemArr(12).Routine = "check_DCMA_CPLI"
510:                ItemArr(13).Routine = "check_DCMA_BEI"
520:                ItemArr(14).Text = "(06A203a) SF Relationships"
530:                ItemArr(15).Text = "(06A204b) Dangling Starts Or Finishes"
540:                ItemArr(16).Text = "(06A205a) Use Of Lags"
550:                ItemArr(17).Text = "(06A206a) Use Of Leads"
560:                ItemArr(18).Text = "(06A208a) Summary With Logic"
570:                ItemArr(19).Text = "(06A209a) Use Of Hard Constraints"
580:                ItemArr(20).Text = "(06A210a) LOE Tasks With Discrete Successor"
590:                ItemArr(21).Text = "(06A212a) Out Of Sequence"
600:                ItemArr(22).Text = "(06A401a) Critical Path"
610:                ItemArr(23).Text = "(06A501a) Missing Baseline Start Or Finish Dates"
620:                ItemArr(24).Text = "(06A504a) Prior Month Actual Start Change"
630:                ItemArr(25).Text = "(06A504b) Prior Month Actual Finish Change"
640:                ItemArr(26).Text = "(06A506a) Invalid Actual Start And Finish"
650:                ItemArr(27).Text = "(06A506b) Invalid Forecast Start And Finish"
660:                ItemArr(28).Text = "(06A506c) Forecast Dates Riding the Status Date"
670:                ItemArr(29).Text = "(10A303a) Zero Duration Planning Package"
680:                ItemArr(14).Routine = "check_DECM_SFRels"
690:                ItemArr(15).Routine = "check_DECM_Dangling"
700:                ItemArr(16).Routine = "check_DECM_Lags"
710:                ItemArr(17).Routine = "check_DECM_Leads"
720:                ItemArr(18).Routine = "check_DECM_SummLog"
730:                ItemArr(19).Routine = "check_DECM_HardConst"
740:                ItemArr(20).Routine = "check_DECM_LOESucc"
750:                ItemArr(21).Routine = "check_DECM_OOS"
760:                ItemArr(22).Routine = "check_DECM_CritPath"
770:                ItemArr(23).Routine = "check_DECM_MissBslDates"
780:                ItemArr(24).Routine = "check_DECM_PriorAS"
790:                ItemArr(25).Routine = "check_DECM_PriorAF"
800:                ItemArr(26).Routine = "check_DECM_InvalASAF"
810:                ItemArr(27).Routine = "check_DECM_InvalSF"
820:                ItemArr(28).Routine = "check_DECM_RideSD"
830:                ItemArr(29).Routine = "check_DECM_ZeroDurPP"
840:                ItemArr(30).Text = "Out Of Sequence Tasks"
850:                ItemArr(31).Text = "Tasks Needing Status"
860:                ItemArr(32).Text = "Invalid Performance"
870:                ItemArr(33).Text = "Invalid Baseline Data"
880:                ItemArr(34).Text = "Baseline Summary Alignment"
890:                ItemArr(35).Text = "Split Tasks"
900:                ItemArr(36).Text = "Effort Driven"
910:                ItemArr(37).Text = "Unknown EVT"
920:                ItemArr(38).Text = "Constraint On Completed Tasks"
930:                ItemArr(39).Text = "Constraint On Summary Tasks"
940:                ItemArr(40).Text = "Consecutive Constraints"
950:                ItemArr(41).Text = "SNET within 1WK of Pred Finish"
960:                ItemArr(42).Text = "SNET Not Pushing"
970:                ItemArr(43).Text = "? Durations"
980:                ItemArr(44).Text = "Non-Fixed Duration Types"
990:                ItemArr(45).Text = "Elapsed Durations"
1000:               ItemArr(46).Text = "Non-Day Duration Types"
1010:               ItemArr(47).Text = "Fractional Durations"
1020:               ItemArr(48).Text = "Resources Assigned In Project"
1030:               ItemArr(49).Text = "Inactive Tasks"
1040:               ItemArr(50).Text = "Manually Scheduled Tasks"
1050:               ItemArr(51).Text = "Multiple Calendars"
1060:               ItemArr(30).Routine = "check_BRIDEVIK_OutOfSeq"
1070:               ItemArr(31).Routine = "check_BRIDEVIK_NeedStat"
1080:               ItemArr(32).Routine = "check_BRIDEVIK_InvalidPerf"
1090:               ItemArr(33).Routine = "check_BRIDEVIK_InvalidBSLData"
1100:               ItemArr(34).Routine = "check_BRIDEVIK_BSLSummAlign"
1110:               ItemArr(35).Routine = "check_BRIDEVIK_SplitTasks"
1120:               ItemArr(36).Routine = "check_BRIDEVIK_EffortDriven"
1130:               ItemArr(37).Routine = "check_BRIDEVIK_UnknownEVT"
1140:               ItemArr(38).Routine = "check_BRIDEVIK_ConstraintCompl"
1150:               ItemArr(39).Routine = "check_BRIDEVIK_ConstraintSumm"
1160:               ItemArr(40).Routine = "check_BRIDEVIK_ConsecConst"
1170:               ItemArr(41).Routine = "check_BRIDEVIK_SNET1WK"
1180:               ItemArr(42).Routine = "check_BRIDEVIK_SNETPush"
1190:               ItemArr(43).Routine = "check_BRIDEVIK_QDurs"
1200:               ItemArr(44).Routine = "check_BRIDEVIK_NonFixDurs"
1210:               ItemArr(45).Routine = "check_BRIDEVIK_ElapsedDurs"
1220:               ItemArr(46).Routine = "check_BRIDEVIK_NonDayDurs"
1230:               ItemArr(47).Routine = "check_BRIDEVIK_FractionDurs"
1240:               ItemArr(48).Routine = "check_BRIDEVIK_RscAssigned"
1250:               ItemArr(49).Routine = "check_BRIDEVIK_InactiveTasks"
1260:               ItemArr(50).Routine = "check_BRIDEVIK_ManSched"
1270:               ItemArr(51).Routine = "check_BRIDEVIK_MultiCals"
                ' ===============================================================================================
1280:               tmpLngIndex = 0
1290:               Do While ItemArr(tmpLngIndex).Text <> ""
1300:                   tmpLngIndex = tmpLngIndex + 1
1310:
                    Loop
1320:               ReDim Preserve ItemArr(tmpLngIndex - 1)
                    ' =========================================================
                    ' Set the columns
                    ' =========================================================
                    ' Column 1 - Check name
1330:               colCheckName = New System.Windows.Forms.ColumnHeader
1340:               colCheckName.Name = "colChecks"
1350:               colCheckName.Text = "Check Name"
1360:               colCheckName.Width = 300
1370:               colCheckName.TextAlign = HorizontalAlignment.Left
1380:               lvwChecks.Columns.Add(colCheckName)
                    ' Column 2 - Count
1390:               colCount = New System.Windows.Forms.ColumnHeader
1400:               colCount.Name = "colCount"
1410:               colCount.Text = "Count"
1420:               colCount.Width = 75
1430:               colCount.TextAlign = HorizontalAlignment.Center
1440:               lvwChecks.Columns.Add(colCount)
                    ' Column 3 - Percent
1450:               colPercent = New System.Windows.Forms.ColumnHeader
1460:               colPercent.Name = "colPercent"
1470:               colPercent.Text = "%"
1480:               colPercent.Width = 75
1490:               colPercent.TextAlign = HorizontalAlignment.Center
1500:               lvwChecks.Columns.Add(colPercent)
                    ' Column 4 - Goal
1510:               colGoal = New System.Windows.Forms.ColumnHeader
1520:               colGoal.Name = "colGoal"
1530:               colGoal.Text = "Goal"
1540:               colGoal.Width = 75
1550:               colGoal.TextAlign = HorizontalAlignment.Center
1560:               lvwChecks.Columns.Add(colGoal)
                    ' Column 5 - Exempt
1570:               colExempt = New System.Windows.Forms.ColumnHeader
1580:               colExempt.Name = "colExempt"
1590:               colExempt.Text = "Exempt"
1600:               colExempt.Width = 75
1610:               colExempt.TextAlign = HorizontalAlignment.Center
1620:               lvwChecks.Columns.Add(colExempt)
                    ' =========================================================
1630:               grpDCMA = New System.Windows.Forms.ListViewGroup
1640:               grpDCMA.Name = "grpDCMA"
1650:               grpDCMA.Header = "DCMA 14-point"
1660:               lvwChecks.Groups.Add(grpDCMA)
1670:               grpDECM = New System.Windows.Forms.ListViewGroup
1680:               grpDECM.Name = "grpDECM"
1690:               grpDECM.Header = "DCMA EVMS Compliance Metrics"
1700:               lvwChecks.Groups.Add(grpDECM)
1710:               grpBRIDEVIK = New System.Windows.Forms.ListViewGroup
1720:               grpBRIDEVIK.Name = "grpBRIDEVIK"
1730:               grpBRIDEVIK.Header = "BRIDEVIK Checks"
1740:               lvwChecks.Groups.Add(grpBRIDEVIK)
1750:               For tmpLngIndex = LBound(ItemArr) To UBound(ItemArr)
1760:                   ItemArr(tmpLngIndex).Pos = tmpLngIndex
1770:                   ItemArr(tmpLngIndex).Key = ColumnLetter(tmpLngIndex)
1780:                   ItemArr(tmpLngIndex).ResCount = "-"
1790:                   Select Case tmpLngIndex
                            ' Select Case takes the first Case that matches, so the order of these
                            ' ranges decides the group whenever bounds overlap. Indexes from
                            ' ALLCFG_DCMA through 13 become DCMA rows with five cells: the name,
                            ' ResCount "-", and the placeholders "- %", "-" and "-". Tag stores
                            ' the Routine name as a string, so the check a row runs can be read
                            ' from the row itself. For example, index 13 gives "14. Baseline
                            ' Execution Index" in group "grpDCMA" with Tag "check_DCMA_BEI".
                            ' UseItemStyleForSubItems is set to False after the Select so each
                            ' cell can be styled on its own.
                            Case ALLCFG_DCMA To 13
1800:                           ItemTextArr = {ItemArr(tmpLngIndex).Text, ItemArr(tmpLngIndex).ResCount, "- %", "-", "-"}
1810:                           tmpLvItem = New System.Windows.Forms.ListViewItem(ItemTextArr)
1820:                           tmpLvItem.Tag = ItemArr(tmpLngIndex).Routine
1830:                           tmpLvItem.Group = lvwChecks.Groups(grpDCMA.Name)
1840:
                            ' Indexes from ALLCFG_DECM through 29 become DECM rows with the same
                            ' five-cell layout and placeholders as the DCMA rows, and their Tag
                            ' also carries the Routine name. Because the earlier matching Case
                            ' wins, any index that also falls in the DCMA range stays in that
                            ' group. For example, index 14 gives "(06A203a) SF Relationships" in
                            ' group "grpDECM" with Tag "check_DECM_SFRels". Index 29 gives
                            ' "(10A303a) Zero Duration Planning Package" with Tag
                            ' "check_DECM_ZeroDurPP". The group is fetched from lvwChecks.Groups
                            ' by its Name, so that lookup and the Name set on the group must stay
                            ' the same string.
                            Case ALLCFG_DECM To 29
1850:                           ItemTextArr = {ItemArr(tmpLngIndex).Text, ItemArr(tmpLngIndex).ResCount, "- %", "-", "-"}
1860:                           tmpLvItem = New System.Windows.Forms.ListViewItem(ItemTextArr)
1870:                           tmpLvItem.Tag = ItemArr(tmpLngIndex).Routine
1880:                           tmpLvItem.Group = lvwChecks.Groups(grpDECM.Name)
1890:
                            ' BRIDEVIK rows have no percent, goal or exempt value, so those cells are
                            ' empty strings rather than "-". The upper bound follows UBound, so
                            ' BRIDEVIK checks appended after index 51 fall into this group without a
                            ' change here, as long as they stay last.
                            Case ALLCFG_BRIDEVIK To UBound(ItemArr)
1900:                           ItemTextArr = {ItemArr(tmpLngIndex).Text, ItemArr(tmpLngIndex).ResCount, "", "", ""}
1910:                           tmpLvItem = New System.Windows.Forms.ListViewItem(ItemTextArr)
1920:                           tmpLvItem.Tag = ItemArr(tmpLngIndex).Routine
1930:                           tmpLvItem.Group = lvwChecks.Groups(grpBRIDEVIK.Name)
1940:
                            ' Only an index that none of the three ranges covers reaches this
                            ' case, such as one below ALLCFG_DCMA or one between the ranges. No
                            ' row is built then. tmpLvItem is left as Nothing, the property set
                            ' after End Select raises an exception, and the Catch block reports it
                            ' and closes the form. Keeping every check inside one of the ranges
                            ' keeps execution off this path.
                            Case Else
1950:                           tmpLvItem = Nothing
1960:
                        End Select
1970:                   tmpLvItem.UseItemStyleForSubItems = False
1980:                   lvwChecks.Items.Add(tmpLvItem)
1990:
                    Next tmpLngIndex
2000:
                ' The BRIDEVIK set uses only two columns. The name column is widened to 520, so the
                ' total is 520 + 75 = 595. Only "Count" is shown because these checks carry no
                ' percent, goal or exempt value. If the combined set had widened the form, the
                ' width goes back to DEFAULTFORMWIDTH. The 22 entries occupy 0..21 and are trimmed
                ' the same way, by counting up to the first empty Text. The group's Name comes
                ' from the GENGROUP constant, and rows find the group by that same constant, so
                ' both must keep using it. Pos and Key follow the position within this set alone.
                ' Rows here get no Tag and keep the default item style. This differs from how the
                ' BRIDEVIK rows are built in the combined set, so code that reads Tag or per-cell style
                ' must allow for it.
                Case "BRIDEVIK"
2010:               If bScrollBar Then
2020:                   Me.Width = DEFAULTFORMWIDTH
2030:                   bScrollBar = False
2040:
                    End If
2050:               ItemArr(0).Text = "Out Of Sequence Tasks"
2060:               ItemArr(1).Text = "Tasks Needing Status"
2070:               ItemArr(2).Text = "Invalid Performance"
2080:               ItemArr(3).Text = "Invalid Baseline Data"
2090:               ItemArr(4).Text = "Baseline Summary Alignment"
2100:               ItemArr(5).Text = "Split Tasks"
2110:               ItemArr(6).Text = "Effort Driven"
2120:               ItemArr(7).Text = "Unknown EVT"
2130:               ItemArr(8).Text = "Constraint On Completed Tasks"
2140:               ItemArr(9).Text = "Constraint On Summary Tasks"
2150:               ItemArr(10).Text = "Consecutive Constraints"
2160:               ItemArr(11).Text = "SNET within 1WK of Pred Finish"
2170:               ItemArr(12).Text = "SNET Not Pushing"
2180:               ItemArr(13).Text = "? Durations"
2190:               ItemArr(14).Text = "Non-Fixed Duration Types"
2200:               ItemArr(15).Text = "Elapsed Durations"
2210:               ItemArr(16).Text = "Non-Day Duration Types"
2220:               ItemArr(17).Text = "Fractional Durations"
2230:               ItemArr(18).Text = "Resources Assigned In Project"
2240:               ItemArr(19).Text = "Inactive Tasks"
2250:               ItemArr(20).Text = "Manually Scheduled Tasks"
2260:               ItemArr(21).Text = "Multiple Calendars"
2270:               ItemArr(0).Routine = "check_BRIDEVIK_OutOfSeq"
2280:               ItemArr(1).Routine = "check_BRIDEVIK_NeedStat"
2290:               ItemArr(2).Routine = "check_BRIDEVIK_InvalidPerf"
2300:               ItemArr(3).Routine = "check_BRIDEVIK_InvalidBSLData"
2310:               ItemArr(4).Routine = "check_BRIDEVIK_BSLSummAlign"
2320:               ItemArr(5).Routine = "check_BRIDEVIK_SplitTasks"
2330:               ItemArr(6).Routine = "check_BRIDEVIK_EffortDriven"
2340:               ItemArr(7).Routine = "check_BRIDEVIK_UnknownEVT"
2350:               ItemArr(8).Routine = "check_BRIDEVIK_ConstraintCompl"
2360:               ItemArr(9).Routine = "check_BRIDEVIK_ConstraintSumm"
2370:               ItemArr(10).Routine = "check_BRIDEVIK_ConsecConst"
2380:               ItemArr(11).Routine = "check_BRIDEVIK_SNET1WK"
2390:               ItemArr(12).Routine = "check_BRIDEVIK_SNETPush"
2400:               ItemArr(13).Routine = "check_BRIDEVIK_QDurs"
2410:               ItemArr(14).Routine = "check_BRIDEVIK_NonFixDurs"
2420:               ItemArr(15).Routine = "check_BRIDEVIK_ElapsedDurs"
2430:               ItemArr(16).Routine = "check_BRIDEVIK_NonDayDurs"
2440:               ItemArr(17).Routine = "check_BRIDEVIK_FractionDurs"
2450:               ItemArr(18).Routine = "check_BRIDEVIK_RscAssigned"
2460:               ItemArr(19).Routine = "check_BRIDEVIK_InactiveTasks"
2470:               ItemArr(20).Routine = "check_BRIDEVIK_ManSched"
2480:               ItemArr(21).Routine = "check_BRIDEVIK_MultiCals"
                    ' ===============================================================================================
2490:               tmpLngIndex = 0
2500:               Do While ItemArr(tmpLngIndex).Text <> ""
2510:                   tmpLngIndex = tmpLngIndex + 1
2520:
                    Loop
2530:               ReDim Preserve ItemArr(tmpLngIndex - 1)
                    ' =========================================================
                    ' Set the columns
                    ' =========================================================
                    ' Column 1 - Check name
2540:               colCheckName = New System.Windows.Forms.ColumnHeader
2550:               colCheckName.Name = "colChecks"
2560:               colCheckName.Text = "Check Name"
2570:               colCheckName.Width = 520
2580:               colCheckName.TextAlign = HorizontalAlignment.Left
2590:               lvwChecks.Columns.Add(colCheckName)
                    ' Column 2 - Count
2600:               colCount = New System.Windows.Forms.ColumnHeader
2610:               colCount.Name = "colCount"
2620:               colCount.Text = "Count"
2630:               colCount.Width = 75
2640:               colCount.TextAlign = HorizontalAlignment.Center
2650:               lvwChecks.Columns.Add(colCount)
2660:               grpGENERIC = New System.Windows.Forms.ListViewGroup
2670:               grpGENERIC.Name = GENGROUP
2680:               grpGENERIC.Header = "BRIDEVIK Checks"
2690:               lvwChecks.Groups.Add(grpGENERIC)
2700:               For tmpLngIndex = LBound(ItemArr) To UBound(ItemArr)
2710:                   ItemArr(tmpLngIndex).Pos = tmpLngIndex
2720:                   ItemArr(tmpLngIndex).Key = ColumnLetter(tmpLngIndex)
2730:                   ItemArr(tmpLngIndex).ResCount = "-"
2740:                   ItemTextArr = {ItemArr(tmpLngIndex).Text, ItemArr(tmpLngIndex).ResCount}
2750:                   tmpLvItem = New System.Windows.Forms.ListViewItem(ItemTextArr)
2760:                   tmpLvItem.Group = lvwChecks.Groups(GENGROUP)
2770:                   lvwChecks.Items.Add(tmpLvItem)
2780:
                    Next tmpLngIndex
2790:
                ' Rebuilds the list with the 14 DCMA checks alone at indexes 0..13. The counting
                ' loop stops at 14 and ItemArr is trimmed to 0..13. Pos and Key match what the
                ' same checks get in the combined set, because DCMA comes first there. The form
                ' goes back to DEFAULTFORMWIDTH if the combined set had widened it, and the five
                ' columns again total 300 + 4 x 75 = 600 pixels. Rows keep the five-cell
                ' placeholders and per-cell styling but get no Tag, unlike the DCMA rows of the
                ' combined set, so code that reads Tag must allow for that here.
                Case "DCMA"
2800:               If bScrollBar Then
2810:                   Me.Width = DEFAULTFORMWIDTH
2820:                   bScrollBar = False
2830:
                    End If
2840:               ItemArr(0).Text = "1.  Missing Logic"
2850:               ItemArr(1).Text = "2.  Leads"
2860:               ItemArr(2).Text = "3.  Lags"
2870:               ItemArr(3).Text = "4.  FS Relationship Types"
2880:               ItemArr(4).Text = "5.  Hard Constraints"
2890:               ItemArr(5).Text = "6.  High Float"
2900:               ItemArr(6).Text = "7.  Negative Float"
2910:               ItemArr(7).Text = "8.  High Duration"
2920:               ItemArr(8).Text = "9.  Invalid Dates"
2930:               ItemArr(9).Text = "10. Missing Resources (Not Applicable)"
2940:               ItemArr(10).Text = "11. Missed Tasks"
2950:               ItemArr(11).Text = "12. Critical Path Test"
2960:               ItemArr(12).Text = "13. Critical Path Length Index"
2970:               ItemArr(13).Text = "14. Baseline Execution Index"
2980:               ItemArr(0).Routine = "check_DCMA_MissingLogic"
2990:               ItemArr(1).Routine = "check_DCMA_Leads"
3000:               ItemArr(2).Routine = "check_DCMA_Lags"
3010:               ItemArr(3).Routine = "check_DCMA_FSRels"
3020:               ItemArr(4).Routine = "check_DCMA_HardConstraints"
3030:               ItemArr(5).Routine = "check_DCMA_HighFloat"
3040:               ItemArr(6).Routine = "check_DCMA_NegFloat"
3050:               ItemArr(7).Routine = "check_DCMA_HighDurs"
3060:               ItemArr(8).Routine = "check_DCMA_InvalidDates"
3070:               ItemArr(9).Routine = "check_DCMA_MissingRsc"
3080:               ItemArr(10).Routine = "check_DCMA_MissedTasks"
3090:               ItemArr(11).Routine = "check_DCMA_CritPath"
3100:               ItemArr(12).Routine = "check_DCMA_CPLI"
3110:               ItemArr(13).Routine = "check_DCMA_BEI"
                    ' ===============================================================================================
3120:               tmpLngIndex = 0
3130:               Do While ItemArr(tmpLngIndex).Text <> ""
3140:                   tmpLngIndex = tmpLngIndex + 1
3150:
                    Loop
3160:               ReDim Preserve ItemArr(tmpLngIndex - 1)
3170:               grpDCMA = New System.Windows.Forms.ListViewGroup
3180:               grpDCMA.Name = "grpDCMA"
3190:               grpDCMA.Header = "DCMA 14-point"
3200:               lvwChecks.Groups.Add(grpDCMA)
                    ' =========================================================
                    ' Set the columns
                    ' =========================================================
                    ' Column 1 - Check name
3210:               colCheckName = New System.Windows.Forms.ColumnHeader
3220:               colCheckName.Name = "colChecks"
3230:               colCheckName.Text = "Check Name"
3240:               colCheckName.Width = 300
3250:               colCheckName.TextAlign = HorizontalAlignment.Left
3260:               lvwChecks.Columns.Add(colCheckName)
                    ' Column 2 - Count
3270:               colCount = New System.Windows.Forms.ColumnHeader
3280:               colCount.Name = "colCount"
3290:               colCount.Text = "Count"
3300:               colCount.Width = 75
3310:               colCount.TextAlign = HorizontalAlignment.Center
3320:               lvwChecks.Columns.Add(colCount)
                    ' Column 3 - Percent
3330:               colPercent = New System.Windows.Forms.ColumnHeader
3340:               colPercent.Name = "colPercent"
3350:               colPercent.Text = "%"
3360:               colPercent.Width = 75
3370:               colPercent.TextAlign = HorizontalAlignment.Center
3380:               lvwChecks.Columns.Add(colPercent)
                    ' Column 4 - Goal
3390:               colGoal = New System.Windows.Forms.ColumnHeader
3400:               colGoal.Name = "colGoal"
3410:               colGoal.Text = "Goal"
3420:               colGoal.Width = 75
3430:               colGoal.TextAlign = HorizontalAlignment.Center
3440:               lvwChecks.Columns.Add(colGoal)
                    ' Column 5 - Exempt
3450:               colExempt = New System.Windows.Forms.ColumnHeader
3460:               colExempt.Name = "colExempt"
3470:               colExempt.Text = "Exempt"
3480:               colExempt.Width = 75
3490:               colExempt.TextAlign = HorizontalAlignment.Center
3500:               lvwChecks.Columns.Add(colExempt)
                    ' =========================================================
3510:               For tmpLngIndex = LBound(ItemArr) To UBound(ItemArr)
3520:                   ItemArr(tmpLngIndex).Pos = tmpLngIndex
3530:                   ItemArr(tmpLngIndex).Key = ColumnLetter(tmpLngIndex)
3540:                   ItemArr(tmpLngIndex).ResCount = "-"
3550:                   ItemTextArr = {ItemArr(tmpLngIndex).Text, ItemArr(tmpLngIndex).ResCount, "- %", "-", "-"}
3560:                   tmpLvItem = New System.Windows.Forms.ListViewItem(ItemTextArr)
3570:                   tmpLvItem.Group = lvwChecks.Groups(grpDCMA.Name)
3580:                   tmpLvItem.UseItemStyleForSubItems = False
3590:                   lvwChecks.Items.Add(tmpLvItem)
3600:
                    Next tmpLngIndex
3610:
                ' Rebuilds the list with the 16 DECM checks alone at indexes 0..15. The loop stops
                ' at 16 and ItemArr is trimmed to 0..15. Pos and Key start from 0 here. For
                ' example, "(06A203a) SF Relationships" gets Pos 0 and ColumnLetter(0) as its Key,
                ' while in the combined set it gets Pos 14 and ColumnLetter(14). The width resets
                ' to DEFAULTFORMWIDTH when bScrollBar is set, and the five columns total 600
                ' pixels. Rows get per-cell styling but no Tag.
                Case "DECM"
3620:               If bScrollBar Then
3630:                   Me.Width = DEFAULTFORMWIDTH
3640:                   bScrollBar = False
3650:
                    End If
3660:               ItemArr(0).Text = "(06A203a) SF Relationships"
3670:               ItemArr(1).Text = "(06A204b) Dangling Starts Or Finishes"
3680:               ItemArr(2).Text = "(06A205a) Use Of Lags"
3690:               ItemArr(3).Text = "(06A206a) Use Of Leads"
3700:               ItemArr(4).Text = "(06A208a) Summary With Logic"
3710:               ItemArr(5).Text = "(06A209a) Use Of Hard Constraints"
3720:               ItemArr(6).Text = "(06A210a) LOE Tasks With Discrete Successor"
3730:               ItemArr(7).Text = "(06A212a) Out Of Sequence"
3740:               ItemArr(8).Text = "(06A401a) Critical Path"
3750:               ItemArr(9).Text = "(06A501a) Missing Baseline Start Or Finish Dates"
3760:               ItemArr(10).Text = "(06A504a) Prior Month Actual Start Change"
3770:               ItemArr(11).Text = "(06A504b) Prior Month Actual Finish Change"
3780:               ItemArr(12).Text = "(06A506a) Invalid Actual Start And Finish"
3790:               ItemArr(13).Text = "(06A506b) Invalid Forecast Start And Finish"
3800:               ItemArr(14).Text = "(06A506c) Forecast Dates Riding the Status Date"
3810:               ItemArr(15).Text = "(10A303a) Zero Duration Planning Package"
3820:               ItemArr(0).Routine = "check_DECM_SFRels"
3830:               ItemArr(1).Routine = "check_DECM_Dangling"
3840:               ItemArr(2).Routine = "check_DECM_Lags"
3850:               ItemArr(3).Routine = "check_DECM_Leads"
3860:               ItemArr(4).Routine = "check_DECM_SummLog"
3870:               ItemArr(5).Routine = "check_DECM_HardConst"
3880:               ItemArr(6).Routine = "check_DECM_LOESucc"
3890:               ItemArr(7).Routine = "check_DECM_OOS"
3900:               ItemArr(8).Routine = "check_DECM_CritPath"
3910:               ItemArr(9).Routine = "check_DECM_MissBslDates"
3920:               ItemArr(10).Routine = "check_DECM_PriorAS"
3930:               ItemArr(11).Routine = "check_DECM_PriorAF"
3940:               ItemArr(12).Routine = "check_DECM_InvalASAF"
3950:               ItemArr(13).Routine = "check_DECM_InvalSF"
3960:               ItemArr(14).Routine = "check_DECM_RideSD"
3970:               ItemArr(15).Routine = "check_DECM_ZeroDurPP"
                    ' ===============================================================================================
3980:               tmpLngIndex = 0
3990:               Do While ItemArr(tmpLngIndex).Text <> ""
4000:                   tmpLngIndex = tmpLngIndex + 1
4010:
                    Loop
4020:               ReDim Preserve ItemArr(tmpLngIndex - 1)
4030:               grpDECM = New System.Windows.Forms.ListViewGroup
4040:               grpDECM.Name = "grpDECM"
4050:               grpDECM.Header = "DCMA EVMS Compliance Metrics"
4060:               lvwChecks.Groups.Add(grpDECM)
                    ' =========================================================
                    ' Set the columns
                    ' =========================================================
                    ' Column 1 - Check name
4070:               colCheckName = New System.Windows.Forms.ColumnHeader
4080:               colCheckName.Name = "colChecks"
4090:               colCheckName.Text = "Check Name"
4100:               colCheckName.Width = 300
4110:               colCheckName.TextAlign = HorizontalAlignment.Left
4120:               lvwChecks.Columns.Add(colCheckName)
                    ' Column 2 - Count
4130:               colCount = New System.Windows.Forms.ColumnHeader
4140:               colCount.Name = "colCount"
4150:               colCount.Text = "Count"
4160:               colCount.Width = 75
4170:               colCount.TextAlign = HorizontalAlignment.Center
4180:               lvwChecks.Columns.Add(colCount)
                    ' Column 3 - Percent
4190:               colPercent = New System.Windows.Forms.ColumnHeader
4200:               colPercent.Name = "colPercent"
4210:               colPercent.Text = "%"
4220:               colPercent.Width = 75
4230:               colPercent.TextAlign = HorizontalAlignment.Center
4240:               lvwChecks.Columns.Add(colPercent)
                    ' Column 4 - Goal
4250:               colGoal = New System.Windows.Forms.ColumnHeader
4260:               colGoal.Name = "colGoal"
4270:               colGoal.Text = "Goal"
4280:               colGoal.Width = 75
4290:               colGoal.TextAlign = HorizontalAlignment.Center
4300:               lvwChecks.Columns.Add(colGoal)
                    ' Column 5 - Exempt
4310:               colExempt = New System.Windows.Forms.ColumnHeader
4320:               colExempt.Name = "colExempt"
4330:               colExempt.Text = "Exempt"
4340:               colExempt.Width = 75
4350:               colExempt.TextAlign = HorizontalAlignment.Center
4360:               lvwChecks.Columns.Add(colExempt)
                    ' =========================================================
4370:               For tmpLngIndex = LBound(ItemArr) To UBound(ItemArr)
4380:                   ItemArr(tmpLngIndex).Pos = tmpLngIndex
4390:                   ItemArr(tmpLngIndex).Key = ColumnLetter(tmpLngIndex)
4400:                   ItemArr(tmpLngIndex).ResCount = "-"
4410:                   ItemTextArr = {ItemArr(tmpLngIndex).Text, ItemArr(tmpLngIndex).ResCount, "- %", "-", "-"}
4420:                   tmpLvItem = New System.Windows.Forms.ListViewItem(ItemTextArr)
4430:                   tmpLvItem.Group = lvwChecks.Groups(grpDECM.Name)
4440:                   tmpLvItem.UseItemStyleForSubItems = False
4450:                   lvwChecks.Items.Add(tmpLvItem)
4460:
                    Next tmpLngIndex
4470:
                ' Any other sTargetConfig leaves lvwChecks cleared with no rows or columns, keeps
                ' ItemArr at its 101 untrimmed blank entries, and leaves the form width as it was.
                ' The profile step that follows still runs unless bOnlyListView is True. In that
                ' step, a missing registry key leaves nothing selected. Otherwise the add-in's
                ' current profile tag is chosen when ProfExists accepts it, or else the name
                ' stored as LastUsedProf under OTHSETTINGS_SAVE, which defaults to empty.
                ' FindStringExact returns -1 when no listed name matches, so an unknown name also
                ' leaves cbProfile with no selection.
                Case Else
            End Select
4480:       If Not (bOnlyListView) Then
4490:           regProfiles = Registry.CurrentUser.OpenSubKey("Software\VB And VBA Program Settings\SharedFlds_OthUtils")
4500:           If regProfiles Is Nothing Then
4510:               cbProfile.SelectedIndex = -1
4520:
                Else
4530:               For Each tmpStr In regProfiles.GetSubKeyNames
                        ' Compare each subkey value to the profile tag.
                        ' If it contains the correct value, then check its length.
                        ' The PROFTAG constant is assumed to be the last part of the profile subkey.
4540:                   If ((InStr(1, tmpStr, PROFTAG, CompareMethod.Text) > 0) And (Len(Replace(tmpStr, PROFTAG, "", , , CompareMethod.Text)) > 0)) Then
4550:                       cbProfile.Items.Add(Replace(tmpStr, PROFTAG, "", , , CompareMethod.Text))
4560:
                        End If
4570:
                    Next tmpStr
4580:               regProfiles.Close()
4590:               tmpFullStr = AddinModule.CurrentInstance.GetProfileTag()
                    ' For this single settings tag version, assume no prior version(s)
4600:               If ProfExists(tmpFullStr) Then
4610:                   tmpStr = tmpFullStr
4620:
                    Else
4630:                   tmpStr = GetSetting(OTHSETTINGS_SAVE, "LastUsedProf", "LastUsedProf", "")
4640:
                    End If
4650:               If tmpStr <> "" Then
4660:                   cbProfile.SelectedIndex = cbProfile.FindStringExact(tmpStr)
4670:
                    Else
4680:                   cbProfile.SelectedIndex = -1
4690:
                    End If
4700:
                End If
4710:
            End If
4720:
        Catch ex As Exception
4730:       DisplayUnknownError("PopulateFormItems", Err.Erl, Err.Number, Err.Description)
4740:       bForceClose = True
4750:       RestoreProjAuto()
4760:       Me.Close()
4770:
        End Try
    End Sub

End Class

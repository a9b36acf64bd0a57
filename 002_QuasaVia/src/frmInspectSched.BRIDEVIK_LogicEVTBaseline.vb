Option Strict Off
Option Explicit On

Imports MSP = Microsoft.Office.Interop.MSProject
Imports EXCEL = Microsoft.Office.Interop.Excel

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

    ' ************************************************************************************************
    ' check_BRIDEVIK_MissingPreds - Flag tasks which have no predecessors (Excluding summary and started tasks)
    ' ************************************************************************************************
    Function check_BRIDEVIK_MissingPreds(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long

        Dim wrkTasks As MSP.Tasks
        Dim lCount As Long
10:
20:
        Try
            ' Apply the Filter
30:
            ' Create with OverwriteExisting resets the shared filter, so criteria left by a
            ' previous check do not carry over. The calls that follow pass FieldName "" to add
            ' "And" rows.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No", ShowInMenu:=False, ShowSummaryTasks:=False)
40:
            ' The Active test is added only when bProj10Pro is set. Otherwise inactive tasks can
            ' be flagged too.
            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

50:
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="equals", Value:="", Operation:="And", ShowSummaryTasks:=False)

60:
            ' "NA" in Actual Start means the task has not started, so started tasks are not
            ' reported.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

70:
            SafeFilter(FILTERNAME)

80:
            ' SelectSheet selects every visible row, so ActiveSelection.Tasks holds exactly the
            ' tasks that passed the filter.
            objProject.SelectSheet

90:
            wrkTasks = objProject.ActiveSelection.Tasks

100:
            ' When the filter leaves nothing to select, lCount stays 0 and nothing is tagged.
            If Not wrkTasks Is Nothing Then

110:
                lCount = wrkTasks.Count

120:
                InsertCurrentTag(sKey, wrkTasks, Nothing)

130:
            End If

140:
            SafeFilter("All Tasks")

150:
            ' Return the number of flagged Tasks
            check_BRIDEVIK_MissingPreds = lCount

        Catch ex As Exception
            ' Errors will be logged by InspectSched
160:
            ' Err.Erl gives the last numbered label reached, and that is what the numeric labels
            ' exist for. The caller logs both Data entries.
            ex.Data.Add("Procedure", "check_BRIDEVIK_MissingPreds")
170:
            ex.Data.Add("ERL", Err.Erl.ToString)
180:
            Throw ex
        End Try

    End Function

    ' ************************************************************************************************
    ' check_BRIDEVIK_MissingSuccs - Flag tasks which have no successors (Excluding summary, major event and finished tasks)
    ' ************************************************************************************************
    Function check_BRIDEVIK_MissingSuccs(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long

        Dim wrkTasks As MSP.Tasks
        Dim lCount As Long
10:
20:
        Try
            ' Apply the Filter
30:
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No", ShowInMenu:=False, ShowSummaryTasks:=False)
40:
            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

50:
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Successors", Test:="equals", Value:="", Operation:="And", ShowSummaryTasks:=False)

60:
            ' A task with any value in the major event field is excluded, because a major event
            ' may end a chain.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=MjEvFLD, Test:="equals", Value:="", Operation:="And", ShowSummaryTasks:=False)

70:
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

80:
            SafeFilter(FILTERNAME)

90:
            objProject.SelectSheet

100:
            wrkTasks = objProject.ActiveSelection.Tasks

110:
            If Not wrkTasks Is Nothing Then

120:
                lCount = wrkTasks.Count

130:
                InsertCurrentTag(sKey, wrkTasks, Nothing)

140:
            End If

150:
            SafeFilter("All Tasks")

160:
            ' Return the number of flagged Tasks
            check_BRIDEVIK_MissingSuccs = lCount

        Catch ex As Exception
            ' Errors will be logged by InspectSched
170:
            ex.Data.Add("Procedure", "check_BRIDEVIK_MissingSuccs")
180:
            ex.Data.Add("ERL", Err.Erl.ToString)
190:
            Throw ex
        End Try

    End Function

    ' ************************************************************************************************
    ' check_BRIDEVIK_UnknownEVT - Flag tasks using unknown EVT methods (Case Sensitive requirement)
    ' ************************************************************************************************
    Function check_BRIDEVIK_UnknownEVT(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long

        Dim wrkTasks As MSP.Tasks
        Dim lCount As Long
10:
20:
        ' Apply the Filter
30:
        ' Get the Allowed EVT methods
        Dim myEVTS() As String, iEvt As Integer

40:
        Try
50:
            myEVTS = Split(AllowedEVTS, "|")

60:
            ' Iterate thru the EVT array creating a custom filter
            For iEvt = LBound(myEVTS) To UBound(myEVTS)

70:
                ' Only the first pass creates the filter and overwrites any earlier criteria. Its
                ' value is the leading blank, so tasks with no EVT are excluded from the start.
                ' Every later code is appended with "And".
                If iEvt = LBound(myEVTS) Then
                    ' The first items uses a "does not equal" operation (to filter out the "AllowedEVTS" methods) 
                    ' Subsequent items use a "And does not equal" operation to further restrict "AllowedEVTS" methods)

80:
                    ' Each code is matched exactly, so a code in a different case, such as "pp",
                    ' is not an allowed code and the task is flagged.
                    objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=EVTFLD, Test:="does not equal", Value:=myEVTS(iEvt), ShowInMenu:=True, ShowSummaryTasks:=False)
90:

                ElseIf myEVTS(iEvt) <> "" Then
100:
                    objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=EVTFLD, Test:="does not equal", Value:=myEVTS(iEvt), Operation:="And", ShowSummaryTasks:=False)
110:

                End If
120:
            Next

130:
            ' The blank value is excluded again, so a task with an empty EVT is never reported as
            ' unknown.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=EVTFLD, Test:="does not equal", Value:="", Operation:="And", ShowSummaryTasks:=False)

140:
            If bProj10Pro Then
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

150:
            SafeFilter(FILTERNAME)

160:
            objProject.SelectSheet

170:
            wrkTasks = objProject.ActiveSelection.Tasks

180:
            If Not wrkTasks Is Nothing Then

190:
                lCount = wrkTasks.Count

200:
                InsertCurrentTag(sKey, wrkTasks, Nothing)

210:
            End If

220:
            SafeFilter("All Tasks")

230:
            ' Return the number of flagged Tasks
            check_BRIDEVIK_UnknownEVT = lCount

        Catch ex As Exception
            ' Errors will be logged by InspectSched
240:
            ex.Data.Add("Procedure", "check_BRIDEVIK_UnknownEVT")
250:
            ex.Data.Add("ERL", Err.Erl.ToString)
260:
            Throw ex
        End Try

    End Function

    ' ************************************************************************************************
    ' check_BRIDEVIK_InvalidBSLData - Flag tasks with missing or inconsistent baseline data
    ' ************************************************************************************************
    Function check_BRIDEVIK_InvalidBSLData(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As Long

        Dim strBslDur As String
        Dim iIDX As Integer
        Dim hasChar As Boolean
        Dim hasNum As Boolean
        Dim lCount As Long
        Dim lInvalidCount As Long
10:
20:
30:
40:
        ' If tasks not active, then .BaselineStart property errors with "451: Property let procedure not defined and... " when the task actually has baseline data

50:
60:
        lCount = 0

        Dim objTask As MSP.Task
70:
        Dim AppStatusBar As String
        ' The status text is captured once, so each progress update replaces the previous one and
        ' does not pile onto it.
        AppStatusBar = tsslStatus.Text

80:
        Try
90:
            lInvalidCount = 0

100:
            For Each objTask In objProject.Application.ActiveProject.Tasks

110:
                ' Nothing entries are skipped, and so are inactive tasks when bProj10Pro is set.
                ' lCount only drives the progress display; the count returned is lInvalidCount.
                If Not (objTask Is Nothing OrElse bProj10Pro AndAlso Not objTask.Active) Then

120:
                    lCount = lCount + 1

130:
                    ' Progress is shown every 50 processed tasks. For example, the 150th processed
                    ' task out of 600 shows 25%. The total includes skipped tasks, so the figure
                    ' may stop short of 100%.
                    If lCount Mod 50 = 0 Then
140:
                        StatusBar(AppStatusBar & " ... " & Math.Round(lCount / CDbl(objProject.Application.ActiveProject.Tasks.Count) * 100, 0) & "% Complete")

150:
                        ' DoEvents lets the status bar repaint during a long loop.
                        Application.DoEvents()

160:
                    End If

170:
                    ' The checks form one ElseIf chain that ends in GoTo nextTask, so a task is
                    ' tagged at most once and lInvalidCount equals the number of tasks tagged. The
                    ' start > finish test is only reached when both baseline dates are present or
                    ' both are missing.
                    If Not IsDate(objTask.BaselineStart) And IsDate(objTask.BaselineFinish) Then
180:
                        lInvalidCount = lInvalidCount + 1

190:
                        InsertCurrentTag(sKey, Nothing, objTask)

200:
                    ElseIf IsDate(objTask.BaselineStart) And Not IsDate(objTask.BaselineFinish) Then
220:
                        lInvalidCount = lInvalidCount + 1

230:
                        InsertCurrentTag(sKey, Nothing, objTask)

240:
                    ElseIf objTask.BaselineStart > objTask.BaselineFinish Then
260:
                        lInvalidCount = lInvalidCount + 1

270:
                        InsertCurrentTag(sKey, Nothing, objTask)

280:
                    Else
300:
                        If Not IsNumeric(objTask.BaselineDuration) Then
310:
                            lInvalidCount = lInvalidCount + 1

320:
                            InsertCurrentTag(sKey, Nothing, objTask)

330:
                        Else
350:
                            If String.IsNullOrEmpty(objTask.BaselineDurationText.ToString) Then
360:
                                lInvalidCount = lInvalidCount + 1

370:
                                InsertCurrentTag(sKey, Nothing, objTask)

380:
                            Else
400:
                                strBslDur = objTask.BaselineDurationText.ToString

410:
                                hasNum = False

420:
                                hasChar = False

430:
                                ' The text must contain at least one digit and nothing other than
                                ' letters, digits and whitespace. "5 days" passes, "days" fails
                                ' because it has no digit, and "2.5 days" fails because of the
                                ' ".".
                                For iIDX = 0 To strBslDur.Length - 1

440:
                                    If Not Char.IsLetterOrDigit(strBslDur.Chars(iIDX)) And Not Char.IsWhiteSpace(strBslDur.Chars(iIDX)) Then
450:
                                        hasChar = True

460:
                                    ElseIf Char.IsDigit(strBslDur.Chars(iIDX)) Then
470:
                                        hasNum = True

480:
                                    End If

490:
                                Next

500:
                                If Not hasNum Or hasChar Then
510:
                                    lInvalidCount = lInvalidCount + 1

520:
                                    InsertCurrentTag(sKey, Nothing, objTask)

530:
                                Else

550:
                                    ' Validate the BaselineDates as interpreted
                                    ' Sometimes we can have a "EndOf Month Date" or some other date convention
                                    ' that MS Project cannot interpret the date properly.

560:
                                    If IsDate(objTask.BaselineStart) Then
570:
                                        ' This compares the displayed text with Project's own
                                        ' rendering of the stored date in the default format. A
                                        ' mismatch means the text does not show the date Project
                                        ' actually holds.
                                        If objTask.BaselineStartText <> objProject.DateFormat(objTask.BaselineStart, objProject.DefaultDateFormat) Then
580:
                                            lInvalidCount = lInvalidCount + 1

590:
                                            InsertCurrentTag(sKey, Nothing, objTask)

600:
                                            ' Jumping to nextTask skips the finish checks, so the
                                            ' task is not counted twice.
                                            GoTo nextTask   '  break to the next task
                                        End If
620:
                                    Else
630:
                                        ' When the baseline is not a date, such as "NA", the text
                                        ' must match the raw value exactly.
                                        If objTask.BaselineStartText <> CStr(objTask.BaselineStart) Then
640:
                                            lInvalidCount = lInvalidCount + 1

650:
                                            InsertCurrentTag(sKey, Nothing, objTask)

660:
                                            GoTo nextTask   '  break to the next task
                                        End If
680:
                                    End If

690:
                                    If IsDate(objTask.BaselineFinish) Then
700:
                                        If objTask.BaselineFinishText <> objProject.DateFormat(objTask.BaselineFinish, objProject.DefaultDateFormat) Then
710:
                                            lInvalidCount = lInvalidCount + 1

720:
                                            InsertCurrentTag(sKey, Nothing, objTask)

730:
                                            GoTo nextTask   '  break to the next task
                                        End If
750:
                                    Else
760:
                                        If objTask.BaselineFinishText <> CStr(objTask.BaselineFinish) Then
770:
                                            lInvalidCount = lInvalidCount + 1

780:
                                            InsertCurrentTag(sKey, Nothing, objTask)

790:
                                            GoTo nextTask   '  break to the next task
                                        End If
810:
                                    End If

820:
nextTask:
                                End If
                            End If
                        End If
                    End If
                End If

            Next

830:
            ' Return the number of flagged Tasks
            check_BRIDEVIK_InvalidBSLData = lInvalidCount
840:

        Catch ex As Exception
            ' Errors will be logged by InspectSched
850:
            ex.Data.Add("Procedure", "check_BRIDEVIK_InvalidBSLData")
860:
            ex.Data.Add("ERL", Err.Erl.ToString)
870:
            Throw ex
        End Try

    End Function

End Class

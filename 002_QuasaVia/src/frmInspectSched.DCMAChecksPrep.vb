' Prepares the DCMA checks on a Microsoft Project schedule by tagging the tasks to leave out and
' then counting the tasks that remain. DCMAChecksPrep first calls DCMAFilterPrep, which adds the
' markers DCMAXTOT and DCMAXNAF to tasks through InsertCurrentTag. It then counts the tasks whose
' TagFLD lacks each marker. Both methods share objProject and the named filter FILTERNAME: each
' step rebuilds that filter, applies it with SafeFilter and reads the result through SelectSheet
' and ActiveSelection. bForceClose carries a user's refusal from DCMAFilterPrep back to the
' caller. Errors get the procedure name and the Err.Erl line label added to Data and are thrown
' again.
Imports MSP = Microsoft.Office.Interop.MSProject

Partial Public Class frmInspectSched
    Inherits Form

    ''' <summary>
    ''' Stores in dDcmaDivNAF the number of non-summary tasks whose TagFLD does not contain
    ''' DCMAXNAF, and in dDcmaDivTOT the number whose TagFLD does not contain DCMAXTOT. The tagging
    ''' must come first, because both counts read the markers that DCMAFilterPrep writes. If the
    ''' user declined there, bForceClose is set and the form is already closing, so no count is
    ''' taken. When a filter leaves no selection and Tasks comes back Nothing, the value is set to 1
    ''' instead of a count. Each count overwrites FILTERNAME with a single criterion, so nothing
    ''' from the tagging filters carries over.
    ''' </summary>
    Private Sub DCMAChecksPrep()
10:     Dim tsks As MSP.Tasks = Nothing
20:     Try
30:         StatusBar("Gathering required preliminary data for DCMA checks")
40:         DCMAFilterPrep()
45:         If bForceClose Then Exit Sub
50:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, ShowSummaryTasks:=False)
60:         SafeFilter(FILTERNAME)
70:         objProject.SelectSheet()
80:         tsks = objProject.ActiveSelection.Tasks
90:         If tsks IsNot Nothing Then
100:            dDcmaDivNAF = tsks.Count
110:        Else
120:            dDcmaDivNAF = 1
130:        End If
140:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXTOT, ShowSummaryTasks:=False)
150:        SafeFilter(FILTERNAME)
160:        objProject.SelectSheet()
170:        tsks = objProject.ActiveSelection.Tasks
180:        If tsks IsNot Nothing Then
190:            dDcmaDivTOT = tsks.Count
200:        Else
210:            dDcmaDivTOT = 1
220:        End If
230:    Catch ex As Exception
240:        ex.Data.Add("Procedure", "DCMAChecksPrep")
250:        ex.Data.Add("ERL", Err.Erl.ToString())
260:        Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Tags excluded tasks in three passes over one named filter. Pass one matches LOE tasks by
    ''' EVTFLD, tasks with a zero Baseline Duration, summaries, and, when bProj10Pro is set,
    ''' inactive tasks, and tags them DCMAXTOT. Pass two appends an Or on Actual Finish not being NA
    ''' to that same filter, so finished tasks join the set, and tags the result DCMAXNAF. Each pass
    ''' compares its match count with dTotal. For example, 45 of 50 tasks gives 0.9 and raises a
    ''' Yes/No prompt; answering No sets bForceClose and closes the form. The second prompt appears
    ''' only if the first was not shown. Pass three visits each LOE summary: it tags every subtask
    ''' DCMAXTOT and tags the unfinished subtasks DCMAXNAF.
    ''' </summary>
    Private Sub DCMAFilterPrep()
10:     Dim tsk As MSP.Task = Nothing
20:     Dim tsks As MSP.Tasks = Nothing
30:     Dim tsksSub As MSP.Tasks = Nothing
40:     Dim sOutline As String, sNextOutline As String, dTotal As Double, bWarned As Boolean
50:     sOutline = ""
60:     sNextOutline = ""
70:     dTotal = 0
80:     bWarned = False
90:     Try
100:        dTotal = objProject.ActiveProject.Tasks.Count
110:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=EVTFLD, Test:="equals", Value:="LOE", ShowInMenu:=False, ShowSummaryTasks:=False)
120:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Duration", Test:="equals", Value:="0", Operation:="Or", ShowSummaryTasks:=False)
130:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="Yes", Operation:="Or", ShowSummaryTasks:=False)
140:        If bProj10Pro Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="No", Operation:="Or", ShowSummaryTasks:=False)
150:        SafeFilter(FILTERNAME)
160:        objProject.SelectSheet()
170:        tsks = objProject.ActiveSelection.Tasks
180:        If tsks IsNot Nothing Then
190:            InsertCurrentTag(DCMAXTOT, tsks, Nothing)
200:            If tsks.Count / dTotal >= 0.9 Then
210:                If MsgBox("More than 90% of the tasks in your schedule will be excluded from the DCMA checks. They are either LOE tasks, milestones (0-day Baseline Duration), summaries, or inactive. Are you sure you want to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, sApp) = MsgBoxResult.No Then
220:                    bForceClose = True
230:                    Close()
240:                    Exit Sub
250:                Else
260:                    bWarned = True
270:                End If
280:            End If
290:        End If
300:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="does not equal", Value:="NA", Operation:="Or", ShowSummaryTasks:=False)
310:        SafeFilter(FILTERNAME)
320:        objProject.SelectSheet()
330:        tsks = objProject.ActiveSelection.Tasks
340:        If tsks IsNot Nothing Then
350:            InsertCurrentTag(DCMAXNAF, tsks, Nothing)
360:            If Not bWarned Then
370:                If tsks.Count / dTotal >= 0.9 Then
380:                    If MsgBox("More than 90% of the tasks in your schedule will be excluded from some DCMA checks. They are either LOE tasks, milestones (0-day Baseline Duration), summaries, inactive, or finished. Are you sure you want to continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, sApp) = MsgBoxResult.No Then
390:                        bForceClose = True
400:                        Close()
410:                        Exit Sub
420:                    End If
430:                End If
440:            End If
450:        End If
460:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="Yes", ShowInMenu:=False, ShowSummaryTasks:=False)
470:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=EVTFLD, Test:="equals", Value:="LOE", Operation:="And", ShowSummaryTasks:=False)
480:        SafeFilter(FILTERNAME)
490:        objProject.SelectSheet()
500:        tsks = objProject.ActiveSelection.Tasks
510:        If tsks IsNot Nothing Then
520:            For Each tsk In tsks
530:                sOutline = tsk.OutlineNumber
                ' Outline numbers compare as text, and "/" follows "." there, so the range from
                ' "1.9" to "1.9/" holds exactly the tasks below 1.9 (1.9.1 ...), not 1.10 or 1.90.
540:                sNextOutline = sOutline & "/"
550:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Outline Number", Test:="is greater than", Value:=sOutline, ShowInMenu:=False, ShowSummaryTasks:=False)
560:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Outline Number", Test:="is less than", Value:=sNextOutline, Operation:="And", ShowSummaryTasks:=False)
570:                SafeFilter(FILTERNAME)
580:                objProject.SelectSheet()
590:                tsksSub = objProject.ActiveSelection.Tasks
600:                If tsksSub IsNot Nothing Then
610:                    InsertCurrentTag(DCMAXTOT, tsksSub, Nothing)
620:                End If
630:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Outline Number", Test:="is greater than", Value:=sOutline, ShowInMenu:=False, ShowSummaryTasks:=False)
640:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Outline Number", Test:="is less than", Value:=sNextOutline, Operation:="And", ShowSummaryTasks:=False)
650:                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
660:                SafeFilter(FILTERNAME)
670:                objProject.SelectSheet()
680:                tsksSub = objProject.ActiveSelection.Tasks
690:                If tsksSub IsNot Nothing Then
700:                    InsertCurrentTag(DCMAXNAF, tsksSub, Nothing)
710:                End If
720:            Next
730:        End If
740:    Catch ex As Exception
750:        ex.Data.Add("Procedure", "DCMAFilterPrep")
760:        ex.Data.Add("ERL", Err.Erl.ToString())
770:        Throw ex
        End Try
    End Sub
End Class

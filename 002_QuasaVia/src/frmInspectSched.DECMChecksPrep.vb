' Prepares what the DECM checks need before they run. It filters the project to unfinished
' non-summary tasks and stores the filtered task count in dDECMDiv. When a checked trending DECM
' needs a prior schedule and imsPrior is unset, it asks once for the prior IMS file and opens it
' read-only. If no usable prior file is obtained, the trending DECMs are unchecked. Errors are
' tagged with the procedure name and last line label, then rethrown.
Imports System.IO
Imports System.Threading
Imports System.Math

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The filter is recreated with OverwriteExisting on each run, so its criteria are rebuilt from
    ''' scratch before the later FilterEdit calls append And conditions.
    ''' </summary>
    Private Const FILTERNAME As String = "BRIDEVIK Utils Filter"
    ''' <summary>
    ''' Pipe-separated DECM codes that need prior-period data; an item matches when InStr finds its
    ''' bracketed code anywhere in this string.
    ''' </summary>
    Private Const NEEDPRIORDECM As String = "06A504a|06A504b|06A506c"

    ''' <summary>
    ''' The code comes from the item text between brackets: for "(06A504a) Trend", "(" is at 1 and
    ''' ")" at 9, so Mid(text, 2, 7) gives "06A504a". Only the first matching item opens the dialog,
    ''' because every outcome of that branch exits the loop.
    ''' </summary>
    Private Sub DECMChecksPrep()
        ' The numeric labels let Err.Erl report the last label reached, which the Catch adds to
        ' ex.Data before rethrowing.
        Try

            Dim lvwCheckItem As ListViewItem
            ' Reused for the single prior-file prompt and disposed once the loop ends.
            Dim oDialogOpenFile As OpenFileDialog

            ' Holds the tasks left after the filter and sheet selection; when it is Nothing, the
            ' divisor is set to 1 instead of a count.
            Dim tsksFiltered As Microsoft.Office.Interop.MSProject.Tasks

            ' Set when the user cancels or picks a file with the same name as the open schedule;
            ' it triggers the pass that unchecks the trending DECMs.
            Dim bPriorMissing As Boolean
10:
20:         oDialogOpenFile = New OpenFileDialog

30:         tsksFiltered = Nothing
40:         bPriorMissing = False
50:         ' Filter already called
60:         StatusBar("Gathering required preliminary data for DECM checks")
70:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)
80:         objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="Summary", NewFieldName:="", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)

90:         If bProj10Pro Then
                ' Filtering in MSP2010 Pro is overly complicated. This will screen out tasks in assigned
                ' active schedule from other schedules (25% margin and RM/CA also captured).
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If
100:        SafeFilter(FILTERNAME)

110:        objProject.SelectSheet()
120:        tsksFiltered = objProject.ActiveSelection.Tasks

            ' Set a variable for DECM check percentage calculations in MainScheduleChecks.ReportsByGroup
130:        If Not tsksFiltered Is Nothing Then
140:            dDECMDiv = tsksFiltered.Count
150:        Else
160:            dDECMDiv = 1
170:        End If

180:        For Each lvwCheckItem In lvwChecks.CheckedItems
190:            If lvwCheckItem.Group.Name = "grpDECM" Then
200:                If imsPrior Is Nothing And InStr(NEEDPRIORDECM, Mid(lvwCheckItem.Text, InStr(lvwCheckItem.Text, "(") + 1, InStr(lvwCheckItem.Text, ")") - 2)) > 0 Then
                        ' DECM for 8th level with trending that must be compared to prior DECM

                        oDialogOpenFile.InitialDirectory = objProject.ActiveProject.Path & "\"
210:                    oDialogOpenFile.Filter = "Microsoft Project Files (*.mpp)|*.mpp"
220:                    oDialogOpenFile.Multiselect = False
230:                    oDialogOpenFile.Title = "Select the previous consecutive period IMS file for DECMs requiring trending data."
240:                    If oDialogOpenFile.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
250:                        If oDialogOpenFile.SafeFileName = objProject.ActiveProject.Name Then
260:                            MsgBox("The prior file selected has the same filename as the schedule currently open. Please select a different project file or rename one of the schedules.", MsgBoxStyle.Critical, sApp)
270:                            bPriorMissing = True
280:                            imsPrior = Nothing
290:                            Exit For
300:                        End If

310:                        objProject.FileOpenEx(Name:=oDialogOpenFile.FileName, ReadOnly:=True)
320:                        imsPrior = objProject.Projects(oDialogOpenFile.FileName)
330:                        imsCurr.Activate()
340:                        Exit For
350:
360:                    Else
370:                        imsPrior = Nothing
380:                        bPriorMissing = True
390:                        Exit For
400:                    End If
410:                End If
420:            End If
430:        Next
435:        oDialogOpenFile.Dispose()

440:        If bPriorMissing Then
                ' Uncheck DECMs that required trending
450:            For Each lvwCheckItem In lvwChecks.CheckedItems
460:                If lvwCheckItem.Group.Name = "grpDECM" Then
470:                    If InStr(NEEDPRIORDECM, Mid(lvwCheckItem.Text, InStr(lvwCheckItem.Text, "(") + 1, InStr(lvwCheckItem.Text, ")") - 2)) > 0 Then
480:                        lvwCheckItem.Checked = False
490:                    End If
500:                End If
510:            Next
520:        End If
530:
        Catch ex As Exception

540:        ex.Data.Add("Procedure", "DECMChecksPrep")
550:        ex.Data.Add("ERL", Err.Erl.ToString)
560:        Throw

        End Try
    End Sub
End Class

Option Strict Off
Option Explicit On

Imports MSProject = Microsoft.Office.Interop.MSProject

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

    Public Structure DCMACheck
        Dim Count As Long
        Dim Denom As Long
        Dim Percentage As Double
        Dim Score As Boolean
        Dim Exempt As Double
        Dim Goal As String
    End Structure


    Private Structure Milestone
        Dim ID As Long
        Dim ConstType As Integer
        Dim ConstDate As Object
        Dim Deadline As Object
    End Structure

    Private Structure lvItemInfo
        Dim Text As String
        Dim Key As String
        Dim Pos As Long
        Dim ResCount As Object
        Dim Group As String
        Dim Config As String
        Dim Routine As String
    End Structure

    Private Sub InsertCurrentTag(ByVal sKey As String, Optional ByRef oTaskstoTag As MSProject.Tasks = Nothing, Optional ByRef oTasktoTag As MSProject.Task = Nothing)
        '----- Code added 11-29-2012 to add a keyword to the DCMA Metric field, to highlight
        '      the associated tasks. This keywork will serve as the base for future filters
        'Updated 12-18-2012 after some testing
        Dim oTask As MSProject.Task
10:
20: 'Initialize variables
        Dim sep As String = ","
30:
        Try
40:
            If oTaskstoTag IsNot Nothing Then 'It was a task set
50:
                For Each oTask In oTaskstoTag
60:
                    If oTask IsNot Nothing Then 'Generally shouldn't but just in case there is a null sneaking in
70:
                        ' The key is wrapped in commas and added after any value already in the
                        ' field, so tagging twice leaves two entries, as in ",A,,A,".
                        oTask.SetField(objProject.FieldNameToFieldConstant(TagFLD), oTask.GetField(objProject.FieldNameToFieldConstant(TagFLD)) & sep & sKey & sep)
                    End If
                Next
80:
            Else
100:
                If oTasktoTag IsNot Nothing Then 'It was a task
110:
                    ' This uses the same comma wrapping as the task set branch, so a single task
                    ' can be matched by the same filter.
                    oTasktoTag.SetField(objProject.FieldNameToFieldConstant(TagFLD), oTasktoTag.GetField(objProject.FieldNameToFieldConstant(TagFLD)) & sep & sKey & sep)
120:
                Else 'Its probably a null
140:
                End If
            End If

        Catch ex As Exception
150:
            ' The procedure name and Err.Erl (the last numbered label reached) travel with the
            ' rethrown exception.
            ex.Data.Add("Procedure", "InsertCurrentTag")
160:
            ex.Data.Add("ERL", Err.Erl.ToString())
170:
            Throw ex
        End Try
    End Sub

    Private Sub ViewCheckResult(ByVal sKey As String)
        ' Pre:  Requires an sKey to filter by.
        ' Post: View is filtered by the sKey and unique for the project.
10:
        Dim sep As String = ","
20:
        ' When no tag field is configured, the view is left unfiltered.
        If TagFLD = "" Then
30:
            Exit Sub
        End If

50:
        Try
60:
            ' The commas around the key match those written by InsertCurrentTag, so key "A1" does
            ' not match a task tagged ",A12,". The named filter is rebuilt on every call.
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="contains", Value:=sep & sKey & sep, ShowInMenu:=False, ShowSummaryTasks:=False)
70:
            SafeFilter(FILTERNAME)
80:
            objProject.SelectBeginning() 'Streamlined expected behavior for the user
90:

            If objProject.WindowState = 2 Then
100:
                objProject.WindowState = 3
110:
                objProject.WindowActivate(lWindowIndex) 'Set Project focus back to Safe Project
120:
            End If
130:
        Catch ex As System.NullReferenceException
140:
            RestoreProjAuto()
150:
        Catch ex As Exception
170:
            ex.Data.Add("Procedure", "ViewCheckResult")
180:
            ex.Data.Add("ERL", Err.Erl.ToString())
190:
            Throw ex
        End Try
    End Sub

    Private Sub PrepProjforAuto()
        'Purpose: Improves code efficiency by turning off screen updating while code is active
        'Inputs:  None
        'Outputs: None

10:
        Try
20:
            objProject.ScreenUpdating = False
30:
            objProject.displayalerts = False
40:
            btn_RunChecks.Enabled = False
50:
            ' The user's calculation mode is saved before it is changed, so RestoreProjAuto can
            ' put it back. Recalculating first leaves current values in place while calculation is
            ' off.
            iDefaultCalc = objProject.Calculation
60:
            objProject.CalculateProject()
70:
            objProject.Calculation = MSProject.PjCalculation.pjManual
80:
            objProject.ActiveProject.Activate()
90:

            ' Changed 12/09/2010 to avoid an issue with hour spacing cal
            SafeFilter("All Tasks")

100:
            Try
110:
                objProject.outlineshowalltasks()
120:
            Catch ex As System.Runtime.InteropServices.COMException
130:
                ' Error 1100 ends the procedure quietly; nothing after this point runs.
                If (Err.Number = 1100) Then
140:
                    Exit Sub
                Else
160:
                End If
            End Try
170:


        Catch ex As Exception
180:
            DisplayUnknownError("PrepProjforAuto", Err.Erl, Err.Number, Err.Description)
190:
            ' bForceClose is set before Close, so DisplayUnknownError and SafeFilter show no
            ' further messages while the form shuts down.
            bForceClose = True
200:
            Close()
210:
        End Try
    End Sub

    Private Sub RestoreProjAuto()
        'Purpose: Restores project formatting to its original state  
        'Inputs:  Original project format upon calling this code
        'Outputs: Project formatting should remain the same as it was before calling the code

10:
        Try
20:
            objProject.ScreenUpdating = True
30:
            objProject.Calculation = iDefaultCalc
40:
            objProject.DisplayAlerts = True
50:
            StatusBar("")
60:
            btn_RunChecks.Enabled = True

70:
            'By running a try catch, we can escape when the file closes before encountering an unhandled error
            Try
80:
                objProject.OutlineShowAllTasks()
90:
            Catch ex As System.Runtime.InteropServices.COMException
100:
                ' Exiting here also skips reapplying the user's filter below.
                If (Err.Number = 1100) Then
110:
                    Exit Sub
                Else
130:
                End If
            End Try

140:
            ' The user's filter is reapplied only when one was recorded and the profile allows it.
            If (UserFilter <> "" And bRestoreFilter) Then
150:
                SafeFilter(UserFilter)
160:
            End If
170:
        Catch ex As Exception
180:
            DisplayUnknownError("RestoreProjAuto", Err.Erl, Err.Number, Err.Description)
190:
            bForceClose = True
200:
            Close()
210:
        End Try
    End Sub

    Private Function CheckSettings() As Boolean
10:
        Dim sCurProf As String
20:
        Dim sCheckSet(5) As String
30:
        Try
40:
            sCurProf = GetSetting(OTHSETTINGS_SAVE, "LastUsedProf", "LastUsedProf", "Default Profile")
50:
            CheckSettings = True
60:
            ' Only the first space-separated word of the stored text is kept as the field name. An
            ' unset entry gives an empty name, because Split of "" yields one empty element.
            TagFLD = Split(GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "cbTag", ""))(0)
70:
            PcFLD = Split(GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "cbCAMPC", ""))(0)
80:
            MjEvFLD = Split(GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "cbMjrEvents", ""))(0)
90:
            EVTFLD = Split(GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "cbEVT", ""))(0)
100:
            EmptyDateFLD = Split(GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "cbEmptyDate", ""))(0)
110:
            ExemptFLD = Split(GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "cbExempt", ""))(0)
120:
            ' "Not" means no exempt field is used. The box is unchecked and the exempt field is
            ' skipped in the display text check below.
            If ExemptFLD = "Not" Then
130:
                chkExempt.Checked = False
140:
                chkExempt.Refresh()
150:
            End If

160:
            ' An empty value counts as True. Any other value is converted to Boolean at run time,
            ' and the default "-1" converts to True.
            If GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "ckRestoreFilter", "-1") = "" Then
170:
                bRestoreFilter = True
180:
            Else
190:
                bRestoreFilter = GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "ckRestoreFilter", "-1")
200:
            End If

210:
            sCheckSet(0) = TagFLD
220:
            sCheckSet(1) = PcFLD
230:
            sCheckSet(2) = MjEvFLD
240:
            sCheckSet(3) = EVTFLD
250:
            sCheckSet(4) = EmptyDateFLD
260:
            sCheckSet(5) = ExemptFLD
270:
            ' No two roles may share a field. Two unset roles are both empty, so they also count
            ' as duplicates and fail the check.
            If HasDuplicates(sCheckSet) Then
280:
                CheckSettings = False
290:
            ElseIf (GetFieldDisplayText(TagFLD) <> GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "cbTag", "")) Then
300:
                CheckSettings = False
310:
            ElseIf (GetFieldDisplayText(PcFLD) <> GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "cbCAMPC", "")) Then
320:
                CheckSettings = False
330:
            ElseIf (GetFieldDisplayText(MjEvFLD) <> GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "cbMjrEvents", "")) Then
340:
                CheckSettings = False
350:
            ElseIf (GetFieldDisplayText(EVTFLD) <> GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "cbEVT", "")) Then
360:
                CheckSettings = False
370:
            ElseIf (GetFieldDisplayText(EmptyDateFLD) <> GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "cbEmptyDate", "")) Then
380:
                CheckSettings = False
390:
            ElseIf (ExemptFLD <> "Not" And GetFieldDisplayText(ExemptFLD) <> GetSetting(OTHSETTINGS_SAVE, PROFTAG & sCurProf, "cbExempt", "")) Then
400:
                CheckSettings = False
410:
            End If
420:


        Catch ex As Exception
430:
            ex.Data.Add("Procedure", "CheckSettings")
440:
            ex.Data.Add("ERL", Err.Erl.ToString())
450:
            Throw ex
        End Try
    End Function

    Private Sub SafeFilter(Optional ByVal sFilterName As String = "All Tasks")
10:
        Try
20:
            ' For the Gantt Chart and Task Sheet screens, the top pane is activated and row 0
            ' selected before the filter is applied.
            If (objProject.ActiveWindow.TopPane.View.Screen = MSProject.PjViewScreen.pjTaskSheet Or objProject.ActiveWindow.TopPane.View.Screen = MSProject.PjViewScreen.pjGantt) Then
30:
                objProject.WindowActivate(TopPane:=True)
40:
                objProject.SelectRow(Row:=0)
50:
            End If
60:
            objProject.FilterApply(Name:=sFilterName)
70:
        Catch ex As Exception
80:
            ' Any failure closes the form. The message is shown only if no forced close has
            ' started yet.
            If (Not bForceClose) Then
90:
                MsgBox("The utility failed to focus a task based view to filter your Project file, and is unable to continue. Please set the top pane of your project as a task based view and try again.", vbCritical, sApp)
100:
            End If
110:
            bForceClose = True
120:
            Me.Close()
130:
        End Try
    End Sub

    Private Function GetDurationDisplay(ByVal lConstant As Long) As String
        ' Only these five unit constants have names. Any other value returns "".
        Select Case lConstant
            Case = MSProject.PjFormatUnit.pjMinute
                GetDurationDisplay = "minutes"
            Case = MSProject.PjFormatUnit.pjHour
                GetDurationDisplay = "hours"
            Case = MSProject.PjFormatUnit.pjDay
                GetDurationDisplay = "days"
            Case = MSProject.PjFormatUnit.pjWeek
                GetDurationDisplay = "weeks"
            Case = MSProject.PjFormatUnit.pjMonthUnit
                GetDurationDisplay = "months"
            Case Else
                GetDurationDisplay = ""
        End Select
    End Function

    Private Sub DisplayUnknownError(ByVal sProcedure As String, ByVal lLineNum As Long, ByVal lErrNum As Long, ByVal sDesc As String)
        If (Not bForceClose) Then
            MsgBox("The " & sProcedure & " procedure encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf & "Procedure: " & sProcedure & vbCrLf & "Line Number: " & lLineNum & vbCrLf & "Error Number: " & lErrNum & vbCrLf & "Description: " & sDesc, vbCritical, sApp)
        End If
    End Sub

    ''' <summary>
    ''' Saves the profile on every selection change; CheckSettings reads it back as "LastUsedProf".
    ''' </summary>
    Private Sub cbProfile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbProfile.SelectedIndexChanged
        '----------------------------------------------------------------------------------------------------------------
        'Procedure:  cbProfile_SelectedIndexChanged
        'Purpose:    Updates the last used profile by the user
        '----------------------------------------------------------------------------------------------------------------

        SaveSetting(OTHSETTINGS_SAVE, "LastUsedProf", "LastUsedProf", cbProfile.Text)
    End Sub

    Private Function HasDuplicates(ByVal sValues As String()) As Object
        'Copied from FLTCHK_BRIDEVIK frmAWPCreate
        '19-Apr-2010 - added if/else to allow .net compatibility
        Dim i As Long
        Dim j As Long
        HasDuplicates = False
        ' Every pair is compared, so the cost grows with the square of the length. It returns True
        ' on the first equal pair.
        For i = LBound(sValues) To UBound(sValues)
            For j = LBound(sValues) To UBound(sValues)
                If sValues(i) = sValues(j) And i <> j Then
                    HasDuplicates = True
                    Exit Function
                End If
            Next
        Next
    End Function

    ''' <summary>
    ''' The input is zero based. ColumnLetter(26) becomes 27, which gives "A" from Int(26/26)=1 and
    ''' "A" from 26 Mod 26=0, so "AA". Two letters cover inputs 0 to 701.
    ''' </summary>
    Private Function ColumnLetter(ByVal ColumnNumber As Integer) As String
        'This function takes a number (ColumnNumber) and returns the
        'letter code for the Excel column in that number position
        'E.g. ColumnLetter(4) returns "E"
        ColumnNumber = ColumnNumber + 1
        If ColumnNumber > 26 Then
            ColumnLetter = Chr(Int((ColumnNumber - 1) / 26) + 64) & Chr(((ColumnNumber - 1) Mod 26) + 65)
        Else
            ColumnLetter = Chr(ColumnNumber + 64)
        End If
    End Function

    Private Function UIDExists(ByRef oTaskSet As MSProject.Tasks, ByVal lUID As Long)
        '12-13-2012 Took code from Nestr procedure NodeExists
        'Purpose: Tests if the task UID exists in the task set
        'Inputs:  Task UID, ref to a task set to test it on
        'Outputs: Boolean

        Dim oTask As MSProject.Task
        UIDExists = False
        ' Linear scan. An empty task set returns False.
        For Each oTask In oTaskSet
            If oTask.UniqueID = lUID Then
                UIDExists = True
                Exit Function
            End If
        Next
    End Function

    Private Sub UncheckMnuItems(ByRef TSMenuItem As ToolStripMenuItem, ByRef DropItem As ToolStripDropDownItem)
        'This procedure will uncheck items in a toolstripmenu given that
        'there are only two to choose from, and one has just been clicked (e.g. DropItem)

        Dim mnuItem As ToolStripMenuItem

        ' Every dropdown item except DropItem is unchecked. DropItem's own checked state is not
        ' touched.
        For Each mnuItem In TSMenuItem.DropDownItems
            If mnuItem IsNot DropItem Then
                mnuItem.Checked = False
            End If
        Next
    End Sub


End Class

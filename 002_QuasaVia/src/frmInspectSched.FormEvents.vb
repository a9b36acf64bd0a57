' Event handlers for a Microsoft Project add-in form that lists schedule checks. The menu items
' pick a check configuration and refill the list. Clicking a row opens that check's result. The
' select-all box and the row checkboxes keep each other in step through the shared IgnoreEvents
' flag. Load binds objProject to the host Project application and records its version, edition,
' window, status date, filter and calculation mode, and closing restores automation and releases
' that COM object. Handlers with a Try report errors through DisplayUnknownError, then set
' bForceClose and close the form.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.MSProject

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each name is wrapped in pipes so the Configuration setter can look up a whole name with a
    ''' single InStr call.
    ''' </summary>
    Private Const AvailableConfigs As String = "|ALL|BRIDEVIK|DCMA|DECM|"

    ''' <summary>
    ''' CurrentConfig backs this property, and Load passes it to PopulateFormItems to build the
    ''' first list.
    ''' </summary>
    Public Property Configuration As String
        Get
            Return CurrentConfig
        End Get
        Set(value As String)
            ' Anything empty or not one of the names in AvailableConfigs falls back to BRIDEVIK. The
            ' pipes around the value make only a whole name match, so "DC" does not match "DCMA".
            If String.IsNullOrEmpty(value) _
            Or InStr(AvailableConfigs, "|" & value & "|") = 0 Then
                CurrentConfig = "BRIDEVIK"
            Else
                CurrentConfig = value
            End If
        End Set
    End Property

#Region "Configuration Selection"
    ''' <summary>
    ''' Each configuration handler sets Configuration, passes the clicked item to UncheckMnuItems,
    ''' then refills the list with True, whereas Load passes False.
    ''' </summary>
    Private Sub mnuiDCMA_Click(sender As System.Object, e As System.EventArgs) Handles mnuiDCMA.Click
        Configuration = "DCMA"
        UncheckMnuItems(mnusChecks, mnuiDCMA)
        PopulateFormItems("DCMA", True)
    End Sub

    Private Sub mnuiDECM_Click(sender As System.Object, e As System.EventArgs) Handles mnuiDECM.Click
        Configuration = "DECM"
        UncheckMnuItems(mnusChecks, mnuiDECM)
        PopulateFormItems("DECM", True)
    End Sub

    Private Sub mnuiBRIDEVIK_Click(sender As System.Object, e As System.EventArgs) Handles mnuiBRIDEVIK.Click
        Configuration = "BRIDEVIK"
        UncheckMnuItems(mnusChecks, mnuiBRIDEVIK)
        PopulateFormItems("BRIDEVIK", True)
    End Sub

    Private Sub mnuiAll_Click(sender As System.Object, e As System.EventArgs) Handles mnuiAll.Click
        Configuration = "ALL"
        UncheckMnuItems(mnusChecks, mnuiAll)
        PopulateFormItems("ALL", True)
    End Sub
#End Region

#Region "Form Layout"
    ''' <summary>
    ''' Resizing columns 0 and 1 is cancelled and their width is reset to the current value, so
    ''' those two stay fixed while any other column resizes normally.
    ''' </summary>
    Private Sub lvwChecks_ColumnWidthChanging(Sender As System.Object, E As ColumnWidthChangingEventArgs) Handles lvwChecks.ColumnWidthChanging
        For Each iCol As Integer In New Integer() {0, 1}
            If E.ColumnIndex = iCol Then
                E.Cancel = True
                E.NewWidth = lvwChecks.Columns(iCol).Width
            End If
        Next
    End Sub

#End Region

#Region "Double-click"
    Private Sub lvwChecks_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lvwChecks.MouseClick
        Dim lvHit As ListViewHitTestInfo
        Dim lvItem As ListViewItem
        Dim lvSubItem As ListViewItem.ListViewSubItem

10:
        lvHit = lvwChecks.HitTest(e.X, e.Y)

20:

30:

40:
        Try
50:
            ' A click on a row's checkbox only toggles the check and does not open a result; the
            ' enum name of the hit location is compared as text.
            If lvHit.Location.ToString = "StateImage" Then Exit Sub
60:
            ' Because And evaluates both sides, a click on empty space still reaches SubItems on a
            ' Nothing item. The NullReferenceException handler below then exits quietly unless a
            ' Procedure entry is attached.
            If Not IsNothing(lvHit.Item) And Not IsNothing(lvHit.Item.SubItems(1)) Then

70:
                lvItem = lvHit.Item

80:
                lvSubItem = lvItem.SubItems(1)

90:
                ' For example, a row whose text lacks "Critical Path" opens unless its second
                ' column shows "-". "Critical Path Length Index" always opens, and any other
                ' "Critical Path" row never does.
                If (InStr(lvItem.Text, "Critical Path") = 0 And lvSubItem.Text <> "-") Or (InStr(lvItem.Text, "Critical Path Length Index") > 0) Then

100:
                    ' ItemArr is read by the row's position, so its order has to match the order
                    ' of the rows in lvwChecks.
                    ViewCheckResult(ItemArr(lvItem.Index).Key)
110:
                End If

120:
            End If
130:
        Catch exNRE As NullReferenceException
140:
            ' Only errors tagged with a Procedure entry are shown; an untagged
            ' NullReferenceException leaves the form open with no message.
            If exNRE.Data.Contains("Procedure") Then
150:
                DisplayUnknownError(exNRE.Data.Item("Procedure").ToString, Err.Erl, Err.Number, exNRE.Message)
160:
            Else
170:
                Exit Sub
            End If
190:
        Catch ex As Exception
200:
            If ex.Data.Contains("Procedure") Then
210:
                DisplayUnknownError(ex.Data.Item("Procedure").ToString, Err.Erl, Err.Number, ex.Message)
220:
            Else
230:
                ' Errors without a Procedure entry are reported under the name btn_RunChecks.
                DisplayUnknownError("btn_RunChecks", Err.Erl, Err.Number, ex.Message)
240:
            End If
250:
            ' bForceClose is set before Close so that FormClosing takes its forced branch.
            bForceClose = True
260:
            Me.Close()
270:
        End Try

    End Sub

#End Region

#Region "Form Load/Close"
    Private Sub frmBRIDEVIK_SchedCheck_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
10:

        Try
20:
            ' Both branches run the same cleanup: RestoreProjAuto, release of objProject when it
            ' is a COM object, clearing the flag that Load sets, and a DialogResult of Abort.
            If bForceClose Then
30:
                If objProject IsNot Nothing Then
40:
                    RestoreProjAuto()
50:
                    If System.Runtime.InteropServices.Marshal.IsComObject(objProject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objProject)
60:
                End If
70:
                AddinModule.CurrentInstance.bInspectSchedOpen = False
80:
                Me.DialogResult = Windows.Forms.DialogResult.Abort
90:
            Else
100:
                If objProject IsNot Nothing Then
110:
                    RestoreProjAuto()
120:
                    If System.Runtime.InteropServices.Marshal.IsComObject(objProject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objProject)
130:
                End If
140:
                AddinModule.CurrentInstance.bInspectSchedOpen = False
150:
                Me.DialogResult = Windows.Forms.DialogResult.Abort
160:
            End If
170:
        Catch ex As Exception
180:
            DisplayUnknownError("frmBRIDEVIK_SchedCheck_FormClosing", Err.Erl, Err.Number, Err.Description)
190:
            ' Closing again from inside the closing handler uses the forced branch.
            bForceClose = True
200:
            Me.Close()
210:
        End Try

    End Sub

    Private Sub frmInspectSched_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
10:

        Try
20:
            lvwChecks.DoubleBuffering(True)

30:
            AddinModule.CurrentInstance.bInspectSchedOpen = True
40:
            If objProject Is Nothing Then
                ' Project's application is the one the add-in holds; with no schedule open a COMException
                ' follows, which the handler below reports as no open schedule.
                objProject = CType(AddinModule.CurrentInstance.HostApplication, MSProject.Application)
            End If
50:
            ' The version text becomes a whole number, so "16.0" gives 16, and only version 14 or
            ' later in Professional edition sets bProj10Pro.
            bProj10Pro = CLng(objProject.Version) >= 14 AndAlso objProject.Edition = PjEditionType.pjEditionProfessional
60:
            Call PopulateFormItems(CurrentConfig, False)
70:
            ' The active window's index is kept in lWindowIndex.
            lWindowIndex = CLng(objProject.ActiveWindow.Index)
80:
            Me.lblStatusDate.Text = Format(objProject.ActiveProject.StatusDate, "MM/dd/yyyy hh:mm tt")
90:
            Me.lblStatusDate.Refresh()
100:
            ' Only the time of day is compared. A status time of 5:00 PM with a default finish
            ' time of 5:00 PM hides the warning icon, while 8:00 AM against 5:00 PM shows it.
            If Not Format(objProject.ActiveProject.StatusDate, "hh:mm tt") = Format(objProject.ActiveProject.DefaultFinishTime, "hh:mm tt") Then
110:
                picbxStatWarn.Visible = True
120:
                picbxStatWarn.Enabled = True
130:
            Else
140:
                picbxStatWarn.Visible = False
150:
                picbxStatWarn.Enabled = False
160:
            End If
170:
            ' This runs only after the list has been filled, so from this point the check handlers
            ' react to the user's changes.
            Me.IgnoreEvents = False
180:
            ' The user's current filter and calculation mode are stored in form fields.
            Me.UserFilter = objProject.ActiveProject.CurrentFilter
190:
            Me.iDefaultCalc = objProject.Calculation
200:
        Catch exCOM As Runtime.InteropServices.COMException
210:
            ' This path closes the form without calling RestoreProjAuto, unlike the general
            ' handler below.
            MsgBox("You must have a valid schedule open in order to use the utilities.", MsgBoxStyle.Critical, sApp)
220:
            bForceClose = True
230:
            Me.Close()
240:
        Catch ex As Exception
250:
            DisplayUnknownError("frmBRIDEVIK_SchedCheck_Load", Err.Erl, Err.Number, Err.Description)
260:
            bForceClose = True
270:
            RestoreProjAuto()
280:
            Me.Close()
290:
        End Try

    End Sub

#End Region

#Region "Tick All"
    Private Sub ck_SelectAll_CheckStateChanged(sender As Object, e As System.EventArgs) Handles ck_SelectAll.CheckStateChanged
        Dim objLvItem As ListViewItem

10:

20:
        Try
30:
            ' While IgnoreEvents is set, lvwChecks_ItemChecked does nothing. This stops each row
            ' ticked in the loop from flipping the select-all box back mid-loop.
            If Not IgnoreEvents Then
40:
                IgnoreEvents = True

50:
                For Each objLvItem In lvwChecks.Items

60:
                    ' Rows whose text contains "NOT APPLICABLE" in any case are left unchanged.
                    If InStr(UCase(objLvItem.Text), "NOT APPLICABLE") = 0 Then
70:
                        objLvItem.Checked = ck_SelectAll.Checked
80:
                    End If
90:
                Next objLvItem

100:
                IgnoreEvents = False
110:
            End If
120:
        Catch ex As Exception
130:
            DisplayUnknownError("ck_SelectAll_CheckStateChanged", Err.Erl, Err.Number, Err.Description)
140:
            bForceClose = True
150:
            RestoreProjAuto()
160:
            Me.Close()
170:
        End Try

    End Sub

    Private Sub lvwChecks_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvwChecks.ItemChecked
10:
        Dim objLvItem As ListViewItem = Nothing

20:
        Try
30:
            If Not IgnoreEvents Then
40:
                ' IgnoreEvents is not raised here, so ticking the box runs its own handler, which
                ' sets Checked on every applicable row again.
                If (lvwChecks.CheckedItems.Count = lvwChecks.Items.Count) And Not ck_SelectAll.Checked Then
                    ck_SelectAll.Checked = True
                End If

50:
                ' The flag is raised around the untick so that clearing the box does not uncheck
                ' every row.
                If (lvwChecks.CheckedItems.Count <> lvwChecks.Items.Count) And ck_SelectAll.Checked Then
60:
                    IgnoreEvents = True
70:
                    ck_SelectAll.Checked = False
80:
                    IgnoreEvents = False
90:
                End If
100:

                ' Under DCMA or ALL, the first checked "NOT APPLICABLE" row is unchecked. That
                ' raises ItemChecked again, and Exit For leaves the loop at once because the
                ' CheckedItems collection has just changed.
                If Configuration = "DCMA" Or Configuration = "ALL" Then
110:
                    For Each objLvItem In lvwChecks.CheckedItems
120:
                        If InStr(UCase(objLvItem.Text), "NOT APPLICABLE") > 0 Then
130:
                            objLvItem.Checked = False
140:
                            Exit For
                        End If
160:
                    Next objLvItem
170:
                End If
180:
            End If
190:
        Catch ex As Exception
200:
            DisplayUnknownError("lvwChecks_ItemChecked", Err.Erl, Err.Number, Err.Description)
210:
            bForceClose = True
220:
            RestoreProjAuto()
230:
            Me.Close()
240:
        End Try

    End Sub


#End Region

    Private Sub btn_RunChecks_Click(sender As System.Object, e As System.EventArgs) Handles btn_RunChecks.Click
        ' The check run happens entirely in RunChecks.
        Call RunChecks()
    End Sub
End Class

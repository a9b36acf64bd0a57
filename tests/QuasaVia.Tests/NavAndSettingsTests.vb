' Exercises Navigate Tasks and Other Utility Settings through the host form. The navigation tests
' select a row in Project and open the form from the ribbon. They then read its current,
' predecessor and successor grids while driving it by cell clicks, Back and Forward, selections
' and edits made in Project, and the UID and ID find boxes. The settings tests clear or seed the
' add-in's registry section, then queue Script answers for the form, the InputBox and the message
' boxes in the order they appear. A single ribbon click plays the queue, and the tests check the
' texts seen and the profile keys left in the registry.
Imports System.Reflection
Imports Microsoft.Win32

''' <summary>Navigate Tasks (frmNavTasks) and Other Utility Settings (frmOthSettings).</summary>
Public Class NavAndSettingsTests
    Inherits LibTest

    ''' <summary>
    ''' The same registry application name the inspection tests use for profiles.
    ''' </summary>
    Private Const SAVE As String = "SharedFlds_OthUtils"

    Private Shared Function Grid(ByVal f As Form, ByVal name As String) As DataGridView
        Return CType(Ctl(f, name), DataGridView)
    End Function

    ''' <summary>"name type gap [OOS]" for each row of the predecessor (P) or successor (S) grid.</summary>
    Private Shared Function Links(ByVal f As Form, ByVal p As String) As String()
        Dim l As New List(Of String)
        ' p chooses both the grid and the column prefix: "P" reads dgvPred with PCol_ columns, and
        ' any other value reads dgvSucc with SCol_ columns.
        For Each r As DataGridViewRow In Grid(f, If(p = "P", "dgvPred", "dgvSucc")).Rows
            ' " OOS" is appended whenever the flag cell holds any value at all.
            l.Add(CStr(r.Cells(p & "Col_Name").Value) & " " & CStr(r.Cells(p & "Col_Type").Value) & " " & CStr(r.Cells(p & "Col_Gap").Value) &
                  If(r.Cells(p & "Col_OOS").Value Is Nothing, "", " OOS"))
        Next
        Return l.ToArray()
    End Function

    Private Shared Function Shown(ByVal f As Form) As String
        ' Row 0 of the current grid is the task the form is showing.
        Return CStr(Grid(f, "dgvCurr").Rows(0).Cells("CCol_Name").Value)
    End Function

    ''' <summary>Raises a control's protected On... method, as a click or a key press does.</summary>
    Private Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As EventArgs)
        ' Looks the method up by the argument's exact runtime type, so the On... overload taking
        ' that EventArgs type is the one invoked.
        c.GetType().GetMethod(method, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    Private Shared Sub Find(ByVal f As Form, ByVal box As String, ByVal text As String)
        SetText(f, box, text)
        ' A Return key press in the box is what starts the search.
        Raise(Ctl(f, box), "OnKeyDown", New KeyEventArgs(Keys.Return))
    End Sub

    ''' <summary>Selects the row in Project and opens Navigate Tasks from the ribbon.</summary>
    Private Shared Function OpenNav(ByVal host As ProjectHost.frmProject, ByVal row As Integer) As Form
        ' RowRelative False makes Row an absolute sheet row, so which task it selects depends on
        ' the filter applied at the time.
        host.App.SelectRow(Row:=row, RowRelative:=False)
        ' The Script answers only the licence prompts; the form stays open after Run returns, so
        ' it is found among OpenForms by its type name.
        Call New Script().Later().Run(Sub() ClickRibbon(host, "Navigate Tasks"), 60)
        Return Application.OpenForms.Cast(Of Form)().First(Function(x) x.GetType().Name = "frmNavTasks")
    End Function

    <Fact>
    Public Sub NavigateTasks_ShowsLinksGapsAndFlags_FollowsSelectionLinksHistoryAndEdits()
        Dim host As ProjectHost.frmProject = StartHost("NavLinks.xml")
        ' dates shown as weekday and day; Beta filtered out of the task sheet
        host.App.DefaultDateFormat = Microsoft.Office.Interop.MSProject.PjDateFormat.pjDate_ddd_dd
        host.App.FilterEdit(Name:="NoBeta", TaskFilter:=True, Create:=True, FieldName:="Name", Test:="does not equal", Value:="Beta")
        host.App.FilterApply(Name:="NoBeta")
        Dim nav As Form = OpenNav(host, 2)
        Assert.Equal("Alpha", Shown(nav))
        Assert.Equal("Mon 12", CStr(Grid(nav, "dgvCurr").Rows(0).Cells("CCol_Start").Value))
        Assert.Equal({"Start FS 0"}, Links(nav, "P"))
        ' SS +2 days, FS -1 day (a lead), FS +2 edays (elapsed) and SF: all in sequence
        Assert.Equal({"Beta SS 0", "Delta FS 0", "Epsilon FS 0", "Zeta SF 1"}, Links(nav, "S"))

        ' clicking a successor goes to it, the filter removed; the FF +1 day successor finishes a day too early
        Dim hidden As Script = New Script().Box("Yes")
        ' The click is raised on the Name cell of the first successor row; Beta is filtered out,
        ' so the add-in asks first, and Yes is given.
        hidden.Run(Sub() Raise(Grid(nav, "dgvSucc"), "OnCellContentClick", New DataGridViewCellEventArgs(Grid(nav, "dgvSucc").Columns("SCol_Name").Index, 0)))
        Assert.Contains("box: The task is currently hidden. Do you want the utility to remove filters and expand outline levels?", hidden.Seen)
        Assert.Equal(3, CInt(host.App.ActiveCell.Task.UniqueID))
        Assert.Equal({"Gamma FF -1 OOS"}, Links(nav, "S"))
        CType(Ctl(nav, "btnNavBack"), Button).PerformClick()
        Assert.Equal("Alpha", Shown(nav))
        ' With one step of history, each button turns off once it reaches its end.
        Assert.False(Ctl(nav, "btnNavBack").Enabled)
        CType(Ctl(nav, "btnNavFwd"), Button).PerformClick()
        Assert.Equal("Beta", Shown(nav))
        Assert.False(Ctl(nav, "btnNavFwd").Enabled)

        ' a selection made in Project, then an edit of the task shown
        host.App.SelectRow(Row:=4, RowRelative:=False)
        ' The form follows a selection made in Project without any click in the form itself.
        Assert.Equal({"Beta FF -1 OOS"}, Links(nav, "P"))
        host.App.ActiveProject.Tasks(4).Name = "Gamma (edited)"
        ' Renaming the task in Project updates the row that the form shows.
        Assert.Equal("Gamma (edited)", Shown(nav))

        ' the UID and ID boxes
        Dim wrong As Script = New Script().Box()
        ' An unknown UID produces a message naming it.
        wrong.Run(Sub() Find(nav, "txtFindUID", "99"))
        Assert.Contains("box: The task UID [99] does not exist in the active project.", wrong.Seen)
        Find(nav, "txtFindUID", "7")
        Assert.Equal("Zeta", Shown(nav))
        Find(nav, "txtFindID", "5")
        Assert.Equal("Delta", Shown(nav))
        Assert.Equal({"Alpha FS 0"}, Links(nav, "P"))               ' FS -1 day: the lead is counted
        CType(Ctl(nav, "btnNavBack"), Button).PerformClick()
        ' Back after two finds returns to Zeta, so each find adds a step to the history.
        Assert.Equal("Zeta", Shown(nav))
        nav.Close()
        host.Close()
    End Sub

    <Fact>
    Public Sub NavigateTasks_ElapsedLagInHours_CountsThePartOfADay()
        Dim host As ProjectHost.frmProject = StartHost("NavLinks.xml")
        ' Gaps are shown in days, including fractions of a day.
        Dim nav As Form = OpenNav(host, 9)
        Assert.Equal({"Supply FF 0.875"}, Links(nav, "P"))      ' FF +16 ehrs: 1/19 17:00 drives 1/20 9:00
        Assert.Equal({"Handover SF 1"}, Links(nav, "S"))        ' SF +12 ehrs: 1/20 8:00 drives 1/20 20:00
        nav.Close()
        host.Close()
    End Sub

    ''' <summary>Picks the list item with this text in each named combo box of the form.</summary>
    Private Shared Sub Pick(ByVal f As Form, ByVal ParamArray pairs() As String)
        ' Items are read as combo name and item text in pairs. FindStringExact returns -1 when the
        ' text is absent, which leaves nothing selected.
        For i As Integer = 0 To pairs.Length - 1 Step 2
            Dim cb As ComboBox = CType(Ctl(f, pairs(i)), ComboBox)
            cb.SelectedIndex = cb.FindStringExact(pairs(i + 1))
        Next
    End Sub

    Private Shared Sub Menu(ByVal f As Form, ByVal item As String)
        ' Searches only the drop-down items of the first MenuStrip's top menus, by Name. The click
        ' is posted so the answer handler returns before the menu action opens its own dialogs.
        Dim m As ToolStripItem = f.Controls.OfType(Of MenuStrip)().First().Items.Cast(Of ToolStripMenuItem)().SelectMany(Function(x) x.DropDownItems.Cast(Of ToolStripItem)()).First(Function(x) x.Name = item)
        f.BeginInvoke(New MethodInvoker(AddressOf m.PerformClick))
    End Sub

    ''' <summary>Answers an InputBox with this text.</summary>
    Private Shared Function Reply(ByVal s As Script, ByVal text As String) As Script
        ' The InputBox window's type name is plain Form; its first TextBox gets the reply, and OK
        ' is posted like the other answers.
        Return s.Answer("Form", Sub(f)
                                    f.Controls.OfType(Of TextBox)().First().Text = text
                                    Dim ok As Button = f.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "OK")
                                    f.BeginInvoke(New MethodInvoker(AddressOf ok.PerformClick))
                                End Sub)
    End Function

    Private Shared Function Prof(ByVal name As String, ByVal key As String) As String
        ' Reads one key of a profile section; a missing key gives the default instead of an error.
        Return GetSetting(SAVE, "Profile: " & name, key, "")
    End Function

    <Fact>
    Public Sub OtherUtilitySettings_CreatesAndSavesProfiles_RefusesBlankAndRepeatedFields()
        ' Starts with no saved profiles; False means no error is raised when the section is
        ' already absent.
        Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\" & SAVE, False)
        Dim host As ProjectHost.frmProject = StartHost("NavLinks.xml")
        ' Pairs of combo name and field, filling every setting with a distinct field.
        Dim roles() As String = {"cbCAMPC", "Number1", "cbMjrEvents", "Text1", "cbTag", "Text2", "cbEVT", "Text3", "cbEmptyDate", "Start1", "cbExempt", "Not Applicable"}
        Dim s As Script = New Script().Later()
        ' On the first showing, every field is filled and a new profile is created with unsaved
        ' changes. The InputBox answer is Alpha, and the save question after it is answered Yes.
        s.Answer("frmOthSettings", Sub(f)
                                       s.Seen.Add("shown: " & Ctl(f, "cbProfile").Text)
                                       Pick(f, roles)
                                       Menu(f, "CreateNewProfileToolStripMenuItem")
                                   End Sub)
        Reply(s, "Alpha").Box("Yes")
        s.Answer("frmOthSettings", Sub(f)
                                       ' A new profile starts with no fields chosen, as the
                                       ' expected "new: Alpha|" shows.
                                       s.Seen.Add("new: " & Ctl(f, "cbProfile").Text & "|" & Ctl(f, "cbCAMPC").Text)
                                       Click(f, "btnSaveSettings")
                                   End Sub).Box()
        s.Answer("frmOthSettings", Sub(f)
                                       Pick(f, roles)
                                       ' Renaming to ALPHA is refused as a duplicate, so profile
                                       ' names are compared without regard to case.
                                       Menu(f, "RenameToolStripMenuItem")
                                   End Sub)
        Reply(s, "ALPHA").Box()
        s.Answer("frmOthSettings", Sub(f)
                                       Pick(f, roles)
                                       ' Text1 is now on both cbMjrEvents and cbTag, so the save
                                       ' is refused as a repeated field.
                                       Pick(f, "cbTag", "Text1")
                                       Click(f, "btnSaveSettings")
                                   End Sub).Box()
        ' The profile switch is posted; its unsaved-changes question is answered Yes, and a
        ' further message follows. "kept: Alpha Text1" then shows the form stayed on Alpha.
        s.Answer("frmOthSettings", Sub(f) f.BeginInvoke(New MethodInvoker(Sub() Pick(f, "cbProfile", "Default Profile")))).Box("Yes").Box()
        s.Answer("frmOthSettings", Sub(f)
                                       s.Seen.Add("kept: " & Ctl(f, "cbProfile").Text & " " & Ctl(f, "cbTag").Text)
                                       Pick(f, "cbTag", "Text4")
                                       ' Once ticked, ckRestoreFilter is saved as -1, as the
                                       ' registry check below expects.
                                       CType(Ctl(f, "ckRestoreFilter"), CheckBox).Checked = True
                                       Click(f, "btnSaveSettings")
                                   End Sub)
        s.Run(Sub() ClickRibbon(host, "Other Utility Settings"), 60)
        Assert.Contains("shown: default profile", s.Seen)
        Assert.Contains("box: You have unsaved changes in the current profile. Would you like to save now?", s.Seen)
        Assert.Contains("new: Alpha|", s.Seen)
        Assert.Contains("kept: Alpha Text1", s.Seen)
        Assert.Contains("box: Cannot have duplicate profile names", s.Seen)
        Assert.Contains("box: A setting was left blank, and your changes will not be saved. Please fill in all settings and try again.", s.Seen)
        Assert.Contains("box: The same Project field was listed for more than one setting. Please list a unique field for each setting and try again.", s.Seen)
        Assert.Equal({"Number1", "Text4", "-1"}, {Prof("Alpha", "cbCAMPC"), Prof("Alpha", "cbTag"), Prof("Alpha", "ckRestoreFilter")})
        Assert.Equal("Text2", Prof("Default Profile", "cbTag"))
        Assert.Equal("Alpha", GetSetting(SAVE, "LastUsedProf", "LastUsedProf"))

        ' opened again: the profiles listed from the registry, the last used one shown
        Dim again As Script = New Script().Answer("frmOthSettings", Sub(f)
                                                                        Dim cb As ComboBox = CType(Ctl(f, "cbProfile"), ComboBox)
                                                                        ' Items are sorted before joining so the list order
                                                                        ' on the form does not matter; the names come back
                                                                        ' in lower case.
                                                                        again.Seen.Add(String.Join("|", cb.Items.Cast(Of String)().OrderBy(Function(x) x)) & " > " & cb.Text & " " & Ctl(f, "cbTag").Text)
                                                                        Menu(f, "ExitToolStripMenuItem")
                                                                    End Sub)
        again.Run(Sub() ClickRibbon(host, "Other Utility Settings"), 60)
        Assert.Equal("alpha|default profile > alpha Text4", again.Seen(1))
        host.Close()
    End Sub

    <Fact>
    Public Sub OtherUtilitySettings_RenameDeleteAndExit_AskBeforeLosingEdits()
        Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\" & SAVE, False)
        For Each name As String In {"Default Profile", "Alpha"}
            ' Both profiles start identical, with cbExempt on Notes and ckRestoreFilter set to 0.
            For Each kv As String() In {({"cbCAMPC", "Number1"}), ({"cbTag", "Text2"}), ({"cbEmptyDate", "Start1"}), ({"cbMjrEvents", "Text1"}), ({"cbEVT", "Text3"}), ({"cbExempt", "Notes"}), ({"ckRestoreFilter", "0"})}
                SaveSetting(SAVE, "Profile: " & name, kv(0), kv(1))
            Next
        Next
        SaveSetting(SAVE, "LastUsedProf", "LastUsedProf", "Alpha")
        Dim host As ProjectHost.frmProject = StartHost("NavLinks.xml")
        Dim s As Script = New Script().Later()
        s.Answer("frmOthSettings", Sub(f) Menu(f, "CreateNewProfileToolStripMenuItem"))
        Reply(s, "ALPHA").Box()
        s.Answer("frmOthSettings", Sub(f) Menu(f, "RenameToolStripMenuItem"))
        ' Renaming to a new name goes through without any message box.
        Reply(s, "Beta")
        s.Answer("frmOthSettings", Sub(f)
                                       ' After the rename, Beta holds Text2 and Alpha's tag key is
                                       ' gone, so nothing follows the second space in the recorded
                                       ' text.
                                       s.Seen.Add("renamed: " & Ctl(f, "cbProfile").Text & " " & Prof("Beta", "cbTag") & " " & Prof("Alpha", "cbTag"))
                                       Pick(f, "cbTag", "Text4")
                                       ' Deleting while a change is unsaved asks for confirmation,
                                       ' answered Yes; the unsaved-changes question must not
                                       ' appear, as the DoesNotContain check below requires.
                                       Menu(f, "DeleteToolStripMenuItem")
                                   End Sub).Box("Yes")
        s.Answer("frmOthSettings", Sub(f)
                                       s.Seen.Add("after delete: " & Ctl(f, "cbProfile").Text)
                                       Pick(f, "cbTag", "Text1")
                                       ' Exiting with a change asks to save it, answered Yes, and
                                       ' a further message follows.
                                       Menu(f, "ExitToolStripMenuItem")
                                   End Sub).Box("Yes").Box()
        s.Answer("frmOthSettings", Sub(f)
                                       ' This Exit is answered No, so Text5 is discarded and
                                       ' Default Profile keeps Text2.
                                       Pick(f, "cbTag", "Text5")
                                       Menu(f, "ExitToolStripMenuItem")
                                   End Sub).Box("No")
        s.Run(Sub() ClickRibbon(host, "Other Utility Settings"), 60)
        Assert.Contains("box: Cannot have duplicate profile names", s.Seen)
        Assert.Contains("renamed: Beta Text2 ", s.Seen)
        Assert.Contains("after delete: default profile", s.Seen)
        Assert.Contains("box: You have unsaved changes that will be lost upon exiting. Save your changes now?", s.Seen)
        Assert.DoesNotContain("box: You have unsaved changes in the current profile. Would you like to save now?", s.Seen)
        ' OpenSubKey returns Nothing here, showing that the delete removed Beta's whole section.
        Assert.Null(Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\" & SAVE & "\Profile: Beta"))
        Assert.Equal("Text2", Prof("Default Profile", "cbTag"))
        ' After the delete, Default Profile becomes the recorded last-used profile.
        Assert.Equal("Default Profile", GetSetting(SAVE, "LastUsedProf", "LastUsedProf"))
        host.Close()
    End Sub

End Class

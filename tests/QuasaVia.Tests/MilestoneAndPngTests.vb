''' <summary>Set/Release Milestones and MilestonesPro to PNG.</summary>
Public Class MilestoneAndPngTests
    Inherits LibTest
    Implements IDisposable

    ''' <summary>
    ''' Registry application name under which SaveSetting stores the Other Utility Settings profiles
    ''' and the last-used profile choice; Dispose removes the MSTest profile from it after every
    ''' test.
    ''' </summary>
    Private Const OTH As String = "SharedFlds_OthUtils"
    ''' <summary>
    ''' Registry application name whose Options section holds the import folder, export folder and
    ''' subfolder-search flag that the MilestonesPro to PNG form shows (checked against txtImportLoc
    ''' and txtExportLoc in the first PNG test).
    ''' </summary>
    Private Const SAVE As String = "SharedFlds_BRIDEVIKUtils"
    ''' <summary>
    ''' Tail of the message shown for each file the utility cannot open; a full message is "box: The
    ''' file [" plus the file's full path plus this text.
    ''' </summary>
    Private Const NOTREC As String = "] was not recognized as a Milestones Professional file. Please ensure you have Milestones Professional installed and that this file is valid. The file will be skipped; please contact OBTEREL for assistance."

    ''' <summary>The profile Other Utility Settings last used, with this major events field.</summary>
    Private Shared Sub MajorEvents(ByVal field As String)
        ' Naming MSTest as the last-used profile makes the add-in load that profile, so the field
        ' saved next is the one it uses. An empty field, as the second Set/Release test writes,
        ' produces the "select the Major Events field" message.
        SaveSetting(OTH, "LastUsedProf", "LastUsedProf", "MSTest")
        SaveSetting(OTH, "Profile: MSTest", "cbMjrEvents", field)
    End Sub

    ''' <summary>The profile choice is shared by every test of the run: leave none behind.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The last-used marker is removed only while it still names MSTest, so a choice made by
        ' another test stays. DeleteSubKeyTree with False does not throw when the key is missing,
        ' so Dispose also works when MajorEvents never ran. xUnit disposes the class instance
        ' after each test.
        If GetSetting(OTH, "LastUsedProf", "LastUsedProf") = "MSTest" Then DeleteSetting(OTH, "LastUsedProf")
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings\" & OTH & "\Profile: MSTest", False)
    End Sub

    ''' <summary>Constraint type, its date (none for As Soon As Possible) and deadline of each task.</summary>
    Private Shared Function Pins(ByVal host As ProjectHost.frmProject) As String()
        ' Builds one entry per task, in task order, as "UID:type[ date] deadline". For example,
        ' "2:4 1/5 8:00 1/16 17:00" is UID 2 with constraint type 4, constraint date 1/5 8:00 and
        ' deadline 1/16 17:00. Type 0 leaves out the date, giving "1:0 NA".
        Dim out As New List(Of String)
        For Each t As Microsoft.Office.Interop.MSProject.Task In host.App.ActiveProject.Tasks
            out.Add(t.UniqueID & ":" & t.ConstraintType & If(t.ConstraintType = 0, "", " " & Dt(t.ConstraintDate)) & " " & Dt(t.Deadline))
        Next
        Return out.ToArray()
    End Function

    Private Shared Function Dt(ByVal d As Object) As String
        ' Dates are written without a year in 24-hour time. Anything that is not a date, such as
        ' the "NA" a task gives when it has no deadline, passes through as text.
        Return If(IsDate(d), CDate(d).ToString("M/d H:mm"), CStr(d))
    End Function

    <Fact>
    Public Sub SetRelease_ReleasesTheMajorEventsThenPinsThemToBaselineFinish()
        MajorEvents("Text1 (Major Event)")
        Dim host As ProjectHost.frmProject = StartHost("MilestoneEvents.xml")
        Dim released() As String = Nothing
        ' The answers are queued in the order the dialogs should appear. The first showing of the
        ' form clicks Release and a message box follows. The second snapshots the pins and then
        ' clicks Set, followed by another box. The third closes the form.
        Dim s As Script = New Script().Later().Answer("frmMilestoneSetRelease", Sub(f) Click(f, "btnRelease")).Box() _
            .Answer("frmMilestoneSetRelease", Sub(f)
                                                  released = Pins(host)
                                                  Click(f, "btnSet")
                                              End Sub).Box() _
            .Answer("frmMilestoneSetRelease", Sub(f) Click(f, "btnClose"))
        s.Run(Sub() ClickRibbon(host, "Set/Release Milestones"), 60)
        ' Only message-box entries of Seen are compared, and their order matters: the release
        ' count comes before the set count.
        Assert.Equal({"box: 3 milestone(s) released.", "box: 2 milestone(s) set."}, s.Seen.Where(Function(x) x.StartsWith("box:")))
        ' As Soon As Possible with no deadline; Build has no major event and keeps its own
        Assert.Equal({"1:0 NA", "2:4 1/5 8:00 1/16 17:00", "3:0 NA", "4:0 NA"}, released)
        ' Finish No Later Than the baseline finish; Review has no baseline and stays released
        Assert.Equal({"1:7 1/5 8:00 NA", "2:4 1/5 8:00 1/16 17:00", "3:7 1/15 17:00 NA", "4:0 NA"}, Pins(host))
        ' Setting and releasing must not add, remove or reorder tasks.
        Assert.Equal({"1", "2", "3", "4"}, Rows(host, "ID"))
        Assert.Equal({"ME1", "", "ME2", "ME3"}, Rows(host, "Text1"))
        ' After btnClose, no instance of the form may remain open.
        Assert.False(Application.OpenForms.OfType(Of QuasaVia.frmMilestoneSetRelease)().Any())
        host.Close()
    End Sub

    <Fact>
    Public Sub SetRelease_NoMajorEventOnTheSchedule_OrNoFieldChosen_ChangesNothing()
        MajorEvents("Text1 (Major Event)")
        ' This schedule has no major event milestones, so Release can only report that none were
        ' found.
        Dim host As ProjectHost.frmProject = StartHost("MilestoneNone.xml")
        Dim before() As String = Pins(host)
        Dim s As Script = New Script().Later().Answer("frmMilestoneSetRelease", Sub(f) Click(f, "btnRelease")).Box() _
            .Answer("frmMilestoneSetRelease", Sub(f)
                                                  ' The field is cleared between the two clicks, so
                                                  ' Set reaches the "no field chosen" check and not
                                                  ' the milestone search.
                                                  MajorEvents("")
                                                  Click(f, "btnSet")
                                              End Sub).Box() _
            .Answer("frmMilestoneSetRelease", Sub(f) Click(f, "btnClose"))
        s.Run(Sub() ClickRibbon(host, "Set/Release Milestones"), 60)
        Assert.Equal({"box: No major event milestones were found.", "box: Please select the Major Events field in Other Utility Settings first."},
                     s.Seen.Where(Function(x) x.StartsWith("box:")))
        ' Neither refused action may change any constraint or deadline.
        Assert.Equal(before, Pins(host))
        Assert.Equal({"1", "2"}, Rows(host, "ID"))
        host.Close()
    End Sub

    ''' <summary>A folder with two Milestones Professional files and one other file, remembered as the import folder.</summary>
    Private Shared Function MlFolder(ByVal host As ProjectHost.frmProject) As String
        ' A random six-character suffix gives each call its own folder beside the project, so runs
        ' do not see each other's files.
        Dim root As String = Path.Combine(host.App.ActiveProject.Path, "ml_" & Guid.NewGuid().ToString("N").Substring(0, 6))
        Directory.CreateDirectory(Path.Combine(root, "png"))
        Directory.CreateDirectory(Path.Combine(root, "sub"))
        ' The .mlp files hold plain text, so the utility cannot open them; each one produces a
        ' NOTREC message.
        File.WriteAllText(Path.Combine(root, "Master plan.mlp"), "plan")
        File.WriteAllText(Path.Combine(root, "roadmap.mlp"), "roadmap")
        ' The .txt file and the .mlp file in sub are never listed while SearchSubDirs is False;
        ' the first PNG test expects only the two top-level .mlp files.
        File.WriteAllText(Path.Combine(root, "notes.txt"), "notes")
        File.WriteAllText(Path.Combine(root, "sub", "later.mlp"), "later")
        SaveSetting(SAVE, "Options", "ImportLoc", root)
        SaveSetting(SAVE, "Options", "ExportLoc", Path.Combine(root, "png"))
        SaveSetting(SAVE, "Options", "SearchSubDirs", "False")
        Return root
    End Function

    Private Shared Function Listed(ByVal f As Form) As String()
        ' Each row becomes "name=selected", sorted so the assertions do not depend on the grid's
        ' row order.
        Return CType(Ctl(f, "dgvFoundFiles"), DataGridView).Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Col_Name").Value & "=" & r.Cells("Col_Select").Value)).OrderBy(Function(x) x).ToArray()
    End Function

    <Fact>
    Public Sub MLtoPNG_ListsTheFilesOfTheRememberedFolder_SkipsEachItCannotOpen()
        Dim host As ProjectHost.frmProject = StartHost("MilestoneNone.xml")
        Dim root As String = MlFolder(host)
        Dim folders() As String = Nothing, found() As String = Nothing
        ' The first Box answers the warning that no installed version was detected. The three
        ' Boxes after the form's handler answer the two unreadable-file messages and the
        ' completion message.
        Dim s As Script = New Script().Later().Box() _
            .Answer("frmBRIDEVIK_MLtoPNG", Sub(f)
                                               folders = {Ctl(f, "txtImportLoc").Text, Ctl(f, "txtExportLoc").Text}
                                               ' The clicks are queued with BeginInvoke so they run
                                               ' on the form's thread after this handler returns.
                                               ' They are not run inside the form's own showing.
                                               f.BeginInvoke(New MethodInvoker(Sub()
                                                                                   CType(Ctl(f, "btnSearch"), Button).PerformClick()
                                                                                   found = Listed(f)
                                                                                   CType(Ctl(f, "btnSaveFiles"), Button).PerformClick()
                                                                               End Sub))
                                           End Sub).Box().Box().Box() _
            .Answer("frmBRIDEVIK_MLtoPNG", Sub(f) f.BeginInvoke(New MethodInvoker(AddressOf f.Close)))
        s.Run(Sub() ClickRibbon(host, "MilestonesPro to PNG"), 60)
        Assert.Equal({root, Path.Combine(root, "png")}, folders)
        Assert.Equal({"Master plan.mlp=True", "roadmap.mlp=True"}, found)
        Dim boxes As List(Of String) = s.Seen.Where(Function(x) x.StartsWith("box:")).ToList()
        Assert.Equal("box: We were unable to detect an installed version of Milestones Professional on your computer. The utility may not work as expected.", boxes(0))
        ' Both unreadable-file messages are sorted before comparing, so their relative order is
        ' not fixed by the test.
        Assert.Equal({"box: The file [" & root & "\Master plan.mlp" & NOTREC, "box: The file [" & root & "\roadmap.mlp" & NOTREC}, boxes.Skip(1).Take(2).OrderBy(Function(x) x))
        Assert.Equal({"box: Export process complete!"}, boxes.Skip(3))
        ' Because no input file could be opened, no PNG is written.
        Assert.Empty(Directory.GetFiles(Path.Combine(root, "png")))
        host.Close()
    End Sub

    <Fact>
    Public Sub MLtoPNG_StopEndsTheSubfolderSearch_SelectAllOffExportsNothing()
        Dim host As ProjectHost.frmProject = StartHost("MilestoneNone.xml")
        Dim root As String = MlFolder(host)
        Dim stopped() As String = Nothing, cleared() As String = Nothing
        Dim s As Script = New Script().Later().Box() _
            .Answer("frmBRIDEVIK_MLtoPNG", Sub(f)
                                               Dim grid As DataGridView = CType(Ctl(f, "dgvFoundFiles"), DataGridView)
                                               ' Stop is pressed once the first folder is listed
                                               AddHandler grid.RowsAdded, Sub() If grid.Rows.Count = 2 Then Click(f, "btnStop")
                                               f.BeginInvoke(New MethodInvoker(Sub()
                                                                                   CType(Ctl(f, "chkSearchSubs"), CheckBox).Checked = True
                                                                                   CType(Ctl(f, "btnSearch"), Button).PerformClick()
                                                                                   stopped = Listed(f)
                                                                                   ' as a click sets it: Mono's Checked setter raises no CheckStateChanged
                                                                                   CType(Ctl(f, "chkSelectAll"), CheckBox).CheckState = CheckState.Unchecked
                                                                                   cleared = Listed(f)
                                                                                   CType(Ctl(f, "btnSaveFiles"), Button).PerformClick()
                                                                               End Sub))
                                           End Sub).Box() _
            .Answer("frmBRIDEVIK_MLtoPNG", Sub(f) f.BeginInvoke(New MethodInvoker(AddressOf f.Close)))
        s.Run(Sub() ClickRibbon(host, "MilestonesPro to PNG"), 60)
        ' Only the two top-level files are listed, which shows the search ended at Stop even with
        ' subfolders switched on.
        Assert.Equal({"Master plan.mlp=True", "roadmap.mlp=True"}, stopped)
        Assert.Equal({"Master plan.mlp=False", "roadmap.mlp=False"}, cleared)
        Assert.Equal("box: Export process complete!", s.Seen.Last(Function(x) x.StartsWith("box:")))
        ' Two boxes in all, the detection warning and the completion, shows that exporting with
        ' nothing selected raises no unreadable-file message.
        Assert.Equal(2, s.Seen.Where(Function(x) x.StartsWith("box:")).Count())
        ' Checking chkSearchSubs is written back to the registry as "True".
        Assert.Equal("True", GetSetting(SAVE, "Options", "SearchSubDirs"))
        host.Close()
    End Sub

End Class

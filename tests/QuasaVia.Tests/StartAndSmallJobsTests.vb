' Tests that drive the add-in's smaller ribbon commands through the host form and check what each
' one leaves behind: the trial gate, the calendar export, project initialization, Find UID, About,
' Check for Update, Help, the activation links and ribbon enabling. Each test opens a schedule
' with StartHost, clicks a ribbon button and hands control to a Script. The Script's chained steps
' answer the forms and message boxes as they appear, and Seen records what was shown. Trial values
' in the registry outlast a test, so the trial test deletes its key in a Finally.
Imports Microsoft.Win32

''' <summary>The add-in started in the Microsoft Project stand-in, and its small jobs.</summary>
Public Class StartAndSmallJobsTests
    Inherits LibTest

    ''' <summary>
    ''' Used both when the trial values are written and when the key to delete is derived, so the
    ''' two must stay the same.
    ''' </summary>
    Private Const AppName As String = "QuasaVia2014"

    <Fact>
    Public Sub LicenceGate_TrialOverStopsTheJob_LaterInTrialRunsIt()
        Dim host As ProjectHost.frmProject = StartHost("Sample.xml")
        ' The calendar export writes next to the project file, as the project name without its
        ' extension followed by "-MSPCalendars.csv".
        Dim csv As String = Path.Combine(host.App.ActiveProject.Path, Path.GetFileNameWithoutExtension(host.App.ActiveProject.Name) & "-MSPCalendars.csv")
        ' The subkey name comes from the add-in's own module routine, called with the same
        ' AppName, so the Finally can remove the key under which the trial is stored.
        Dim trialKey As String = "Routines\" & CStr(CallModule("mFunctions", "EnDeCrypt", "appName" & AppName & "qabc", AppName, 1))
        Try
            ' the trial as it was stored when it started 31 days ago
            SaveTrialValue(AppName, "Start", CStr(Today.AddDays(-31)))
            ' A start 31 days back and an expiry of yesterday make the trial over, so the
            ' activation form should come up with its Later button disabled.
            SaveTrialValue(AppName, "Expiry", CStr(Today.AddDays(-1)))
            Dim laterEnabled As Boolean = True
            ' The handler reads cmdLater while the form is still open, then closes it through
            ' BeginInvoke so that Close runs after the handler has returned rather than inside it.
            Dim over As Script = New Script().Message().Answer("frmActivation", Sub(f)
                                                                                   laterEnabled = Ctl(f, "cmdLater").Enabled
                                                                                   f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                                                               End Sub)
            over.Run(Sub() ClickRibbon(host, "Export Calendars"))
            Assert.False(laterEnabled)
            ' Closing the activation form without Later ends the command, so no CSV may exist.
            Assert.False(File.Exists(csv))
        Finally
            ' With False, a missing key raises no error. This line runs even when an assert fails,
            ' so later tests start with no stored trial.
            Registry.CurrentUser.DeleteSubKeyTree(trialKey, False)
        End Try
        ' With the stored trial gone, the same click is answered with Later, and the export should
        ' reach its completion box.
        Dim trial As Script = New Script().Later().Box()
        trial.Run(Sub() ClickRibbon(host, "Export Calendars"), 60)
        Assert.Contains("box: Export Complete", trial.Seen)
        host.Close()
    End Sub

    <Fact>
    Public Sub ExportCalendars_WritesEachNonWorkingDayOfEachBaseCalendar()
        Dim host As ProjectHost.frmProject = StartHost("Sample.xml")
        Call New Script().Later().Box().Run(Sub() ClickRibbon(host, "Export Calendars"), 60)
        ' The last line is the project finish plus 365 days, so the export runs a year past the
        ' finish.
        Dim lines() As String = File.ReadAllLines(Path.Combine(host.App.ActiveProject.Path, Path.GetFileNameWithoutExtension(host.App.ActiveProject.Name) & "-MSPCalendars.csv"))
        Assert.Contains("""2026-01-10"",""Standard""", lines)     ' Saturday
        Assert.Contains("""2026-01-19"",""Standard""", lines)     ' the calendar's holiday
        Assert.DoesNotContain("""2026-01-12"",""Standard""", lines) ' a working Monday
        Assert.Equal("""2027-01-23"",""Standard""", lines.Last())   ' finish + 365 days, a Saturday
        host.Close()
    End Sub

    <Fact>
    Public Sub InitializeProject_ShowsAllTasksByIdAndSelectsRowOne()
        Dim host As ProjectHost.frmProject = StartHost("Sample.xml")
        ' A milestone filter and a sort by Name leave only ID 5 on screen, so the asserts that
        ' follow show Initialize Project undoing both.
        host.App.FilterEdit(Name:="Milestones", TaskFilter:=True, Create:=True, FieldName:="Milestone", Test:="equals", Value:="Yes")
        host.App.FilterApply(Name:="Milestones")
        host.App.Sort(Key1:="Name")
        Assert.Equal({"5"}, Rows(host, "ID"))
        Call New Script().Later().Run(Sub() ClickRibbon(host, "Initialize Project"), 60)
        Assert.Equal({"1", "2", "3", "4", "5"}, Rows(host, "ID"))
        Assert.Equal("All Tasks", host.App.ActiveProject.CurrentFilter)
        Assert.Equal("Design", host.App.ActiveCell.Task.Name)
        host.Close()
    End Sub

    <Fact>
    Public Sub FindUid_SelectsKnownTask_OffersResetForHidden_RejectsBadInput()
        Dim host As ProjectHost.frmProject = StartHost("Sample.xml")
        Call New Script().Later().Run(Sub() ClickRibbon(host, "Find UID"), 60)
        ' Find UID leaves frmUID open after the command returns, so the test finds it among the
        ' open forms and drives it directly.
        Dim uidForm As Form = Application.OpenForms.Cast(Of Form)().First(Function(f) f.GetType().Name = "frmUID")
        SetText(uidForm, "txtUID", "4")
        Call New Script().Run(Sub() CType(Ctl(uidForm, "btnRun"), Button).PerformClick())
        Assert.Equal(4, CInt(host.App.ActiveCell.Task.UniqueID))
        ' A successful lookup selects the task and hides the form instead of leaving it on screen.
        Assert.False(uidForm.Visible)

        ' hidden by a filter: the add-in offers to reset the view
        host.App.FilterEdit(Name:="Build only", TaskFilter:=True, Create:=True, FieldName:="Name", Test:="equals", Value:="Build")
        ' With only "Build" passing the filter, UID 2 is hidden, which makes the add-in offer to
        ' reset the view.
        host.App.FilterApply(Name:="Build only")
        Dim hidden As Script = New Script().Answer("frmUID", Sub(f)
                                                                 SetText(f, "txtUID", "2")
                                                                 Click(f, "btnRun")
                                                             End Sub).Box("Yes")
        hidden.Run(Sub() ClickRibbon(host, "Find UID"))
        Assert.Contains("box: The task is currently hidden. Do you want the utility to remove filters and expand outline levels?", hidden.Seen)
        Assert.Equal(2, CInt(host.App.ActiveCell.Task.UniqueID))

        ' "abc" is not a number and 99 names no task. Both must give the same Invalid UID box.
        For Each bad As String In {"abc", "99"}
            Dim s As Script = New Script().Answer("frmUID", Sub(f)
                                                                SetText(f, "txtUID", bad)
                                                                Click(f, "btnRun")
                                                            End Sub).Box().Answer("frmUID", Sub(f) f.BeginInvoke(New MethodInvoker(AddressOf f.Close)))
            ' This time the form opens through Ctrl+Shift+F, sent to the host's non-public
            ' OnKeyDown by reflection. The last step closes the form so that the next pass opens a
            ' new one.
            s.Run(Sub() host.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(host, {New KeyEventArgs(Keys.Control Or Keys.Shift Or Keys.F)}))
            Assert.Contains("box: Invalid UID", s.Seen)
        Next
        host.Close()
    End Sub

    <Fact>
    Public Sub AboutUpdateHelp_ShowVersion_NotConnectedSavesReminder_HelpFailsWithoutBrowser()
        Dim host As ProjectHost.frmProject = StartHost("Sample.xml")
        Dim version As String = ""
        Call New Script().Answer("frmAbout", Sub(f)
                                                 version = Ctl(f, "lblVersion").Text
                                                 f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                             End Sub).Run(Sub() ClickRibbon(host, "About"))
        ' The version label must read as three dot-separated numbers. The update text below must
        ' quote the same value.
        Assert.Matches("^\d+\.\d+\.\d+$", version)

        Dim text As String = ""
        ' With chkForUpdates cleared before closing, the reminder choice is saved, and the assert
        ' reads it back as NeverShow.
        Call New Script().Message().Answer("frmUpdate", Sub(f)
                                                            text = Ctl(f, "txtUpdate").Text
                                                            CType(Ctl(f, "chkForUpdates"), CheckBox).Checked = False
                                                            f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                                        End Sub).Run(Sub() ClickRibbon(host, "Check for Update"), 60)
        Assert.Equal("Your version (" & version & ") is currently up to date.", text)
        ' The default "Show" is returned only if nothing was saved, so NeverShow proves the write
        ' happened.
        Assert.Equal("NeverShow", GetSetting("SharedFlds_BRIDEVIKUtils", "AllProfiles", "ShowUpdateReminder", "Show"))

        Dim help As Script = New Script().Box()
        help.Run(Sub() ClickRibbon(host, "Help"))
        ' The last box seen is the error report, which names the LaunchHelp procedure.
        Assert.Contains("Procedure: LaunchHelp", help.Seen.Last())
        host.Close()
    End Sub

    <Fact>
    Public Sub ShellLinks_FailHere_TheProgramShowsTheErrorAndGoesOn()
        ' The program is started through Main with a copied schedule. The first step clicks Export
        ' Calendars once the host form shows, which brings up activation.
        Dim s As Script = New Script().Answer("frmProject", Sub(f) f.BeginInvoke(New MethodInvoker(Sub() ClickRibbon(CType(f, ProjectHost.frmProject), "Export Calendars")))).Message()
        ' Activating via the Internet leads to registration. After OK, the link it opens fails
        ' with a shell32 error box.
        s.Answer("frmActivation", Sub(f) MouseClick(f, "cmdActViaInternet")).Answer("frmRegistration", Sub(f)
                                                                                                   SetText(f, "txtName", "Test User")
                                                                                                   SetText(f, "txtEmail", "user@vendor.example")
                                                                                                   SetText(f, "txtSerial", "SN-0001")
                                                                                                   Click(f, "cmdOK")
                                                                                               End Sub).Box()
        ' Phone activation's email link fails the same way, giving the second shell32 box.
        s.Answer("frmActivation", Sub(f) Click(f, "cmdActViaPhone")).Answer("frmPhoneActivation", Sub(f) MouseClick(f, "cmdEmail")).Message().Box()
        s.Answer("frmPhoneActivation", Sub(f) f.BeginInvoke(New MethodInvoker(AddressOf f.Close)))
        ' Later at last lets the export run and finish.
        s.Answer("frmActivation", Sub(f) Click(f, "cmdLater")).Box()
        ' Closing the host form ends Main, which lets Run return.
        s.Answer("frmProject", Sub(f) f.BeginInvoke(New MethodInvoker(AddressOf f.Close)))
        s.Run(Sub() ProjectHost.Program.Main({CopySchedule("Sample.xml")}), 60)
        ' Exactly two shell32 boxes are expected, one for each link that failed.
        Assert.Equal(2, s.Seen.Where(Function(x) x.StartsWith("box: shell32")).Count())
        Assert.Contains("box: Export Complete", s.Seen)
    End Sub

    <Fact>
    Public Sub Buttons_EnabledWithTasks_DisabledWithout_FormsClosedWithTheProgram()
        ' Empty.xml has no tasks, so Find UID is disabled, while About, which needs none, stays
        ' enabled.
        Dim empty As ProjectHost.frmProject = StartHost("Empty.xml")
        Assert.False(RibbonEnabled(empty, "Find UID"))
        Assert.True(RibbonEnabled(empty, "About"))
        empty.Close()

        Dim host As ProjectHost.frmProject = StartHost("Sample.xml")
        Assert.True(RibbonEnabled(host, "Find UID"))
        Call New Script().Later().Run(Sub() ClickRibbon(host, "Find UID"), 60)
        Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) f.GetType().Name = "frmUID")
        host.Close()
        ' Closing the host must also close the frmUID that Find UID left open.
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) f.GetType().Name = "frmUID")
    End Sub

End Class

' Drives Inspect Schedule from start to finish. Each test saves a field profile where the add-in
' reads it, opens a copied schedule in the host form and clicks a ribbon configuration. A Script
' answers, in queue order, the licence prompt, the inspection form, the prior-file dialog when one
' is needed and the closing message box. RunConfig returns the form's check list, Results turns
' its ticked rows into Count|%|Goal|Exempt strings, and ClickRow clicks a result cell to read
' which task names the grid then shows. The two Filters tests call FilterEdit and FilterApply
' directly to pin down how filter rows join and how test values compare. Every test closes the
' host form at its end.
Imports System.Reflection
Imports MSP = Microsoft.Office.Interop.MSProject

''' <summary>Inspect Schedule: the BRIDEVIK, DCMA 14-Point, DECM and ALL configurations, and the filters they rest on.</summary>
Public Class InspectScheduleTests
    Inherits LibTest

    ''' <summary>
    ''' Registry application name under which SaveSetting and GetSetting keep the profile sections
    ''' and the LastUsedProf entry.
    ''' </summary>
    Private Const OTH As String = "SharedFlds_OthUtils"

    ''' <summary>The profile of data/InspectCurrent.xml, saved as Other Utility Settings saves it; withTag False leaves the tag field unsaved.</summary>
    Private Shared Sub SaveProfile(Optional ByVal name As String = "Insp", Optional ByVal withTag As Boolean = True)
        ' Overwrites LastUsedProf on each call, so when SaveProfile runs twice (as in the no-tag
        ' test) the second name is the one recorded.
        SaveSetting(OTH, "LastUsedProf", "LastUsedProf", name)
        ' Each pair is a settings combo box name and the field it held; the parenthesised parts
        ' are kept as part of the stored text, and ckRestoreFilter is written as the text True.
        For Each kv As String() In {({"cbTag", "Text10"}), ({"cbCAMPC", "Number3 (CAMPC)"}), ({"cbMjrEvents", "Text9"}), ({"cbEVT", "Text2 (EVT)"}),
                                    ({"cbEmptyDate", "Date1"}), ({"cbExempt", "Text5 (Exempt)"}), ({"ckRestoreFilter", "True"})}
            ' Only the cbTag key is skipped when withTag is False, so that section has every other
            ' key but no tag field.
            If withTag OrElse kv(0) <> "cbTag" Then SaveSetting(OTH, "Profile: " & name, kv(0), kv(1))
        Next
    End Sub

    ''' <summary>
    ''' Looks the list up by control name on whichever form instance is passed, so it serves each
    ''' run of the form.
    ''' </summary>
    Private Shared Function Checks(ByVal f As Form) As ListView
        Return CType(Ctl(f, "lvwChecks"), ListView)
    End Function

    ''' <summary>Opens the form from the ribbon, ticks the rows named (all when none), runs them (picking the prior file when one is given) and returns the form.</summary>
    Private Shared Function RunConfig(ByVal host As ProjectHost.frmProject, ByVal caption As String, ByVal exempt As Boolean, ByVal prior As String, ByVal seen As List(Of String), ByVal ParamArray rows() As String) As ListView
        ' Set inside the answer handler, which runs only when the inspection form shows during
        ' s.Run; it stays Nothing if the form never appears.
        Dim form As ListView = Nothing
        ' Answers are queued in the order the dialogs come: the licence message and activation
        ' form first, then the inspection form.
        Dim s As Script = New Script().Later().Answer("frmInspectSched", Sub(f)
                                                                              form = Checks(f)
                                                                              CType(Ctl(f, "chkExempt"), CheckBox).Checked = exempt
                                                                              For Each it As ListViewItem In Checks(f).Items
                                                                                  ' A substring match, so a fragment such as "Critical
                                                                                  ' Path" ticks every row whose text contains it; with
                                                                                  ' no names given, every row is ticked.
                                                                                  it.Checked = rows.Length = 0 OrElse rows.Any(Function(r) it.Text.Contains(r))
                                                                              Next
                                                                              ' The run is started from inside the handler, so the
                                                                              ' dialogs the run raises are answered by the entries
                                                                              ' queued after this one.
                                                                              Click(f, "btn_RunChecks")
                                                                          End Sub)
        ' Only trend configurations open the file dialog, so Pick is queued only when a prior path
        ' is given, between the form and the final box.
        If prior IsNot Nothing Then Pick(s, prior)
        ' The closing message box, answered OK; its text reaches seen as "box: ...", for example
        ' "box: Process complete!".
        s.Box()
        ' The ribbon click sets off the whole chain of queued answers; the second argument is
        ' simply passed on to Script.Run.
        s.Run(Sub() ClickRibbon(host, caption), 120)
        ' The texts are copied out because the Script is local to this call.
        seen.AddRange(s.Seen)
        Return form
    End Function


    ''' <summary>Row text -> Count|%|Goal|Exempt.</summary>
    Private Shared Function Results(ByVal lv As ListView) As Dictionary(Of String, String)
        ' Keeps only ticked rows and joins subitems 1 to 4, putting "" where a subitem is missing.
        ' A row with only a count gives "1|||", as the BRIDEVIK rows do. Ticked rows sharing a
        ' text would make ToDictionary throw.
        Return lv.Items.Cast(Of ListViewItem)().Where(Function(i) i.Checked).ToDictionary(Function(i) i.Text, Function(i) String.Join("|", Enumerable.Range(1, 4).Select(Function(n) If(n < i.SubItems.Count, i.SubItems(n).Text, ""))))
    End Function

    Private Shared Function PriorFile() As String
        Dim prior As String = Path.Combine(Sandbox.Root, "InspectPrior.mpp")
        ' Overwrite is True, so a second call replaces the earlier copy rather than throwing.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "InspectPrior.xml"), prior, True)
        Return prior
    End Function

    ''' <summary>Clicks a result row as the user does and returns the names the task sheet then shows.</summary>
    Private Shared Function ClickRow(ByVal host As ProjectHost.frmProject, ByVal lv As ListView, ByVal row As String) As List(Of String)
        ' Picks a point 2 pixels inside the Count cell (subitem 1) of the named row, so the hit
        ' test lands on that row and column.
        Dim b As Drawing.Rectangle = lv.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = row).SubItems(1).Bounds
        ' OnMouseClick is protected, so it is called by reflection; this raises the list's
        ' MouseClick handlers the way a user's click does.
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lv, {New MouseEventArgs(MouseButtons.Left, 1, b.X + 2, b.Y + 2, 0)})
        ' Lets pending messages run before the grid is read.
        Application.DoEvents()
        Return Rows(host, "Name")
    End Function

    Private Shared Sub Close(ByVal host As ProjectHost.frmProject, ByVal lv As ListView)
        ' RunConfig hands back only the ListView, so the inspection form is reached through
        ' FindForm and closed before the host.
        lv.FindForm().Close()
        host.Close()
    End Sub

    <Fact>
    Public Sub Bridevik_CountsEachCheck_ZeroWhereNoneMatch_ClickShowsTheTasks()
        SaveProfile()
        Dim host As ProjectHost.frmProject = StartHost("InspectCurrent.xml")
        Dim seen As New List(Of String)
        Dim lv As ListView = RunConfig(host, "BRIDEVIK", False, Nothing, seen)
        Dim r As Dictionary(Of String, String) = Results(lv)
        Assert.Contains("box: Process complete!", seen)
        ' Only the Count field is compared; a check that matches no task must show 0, not a blank.
        Assert.Equal({"1", "1", "3", "1", "0", "0", "0"}, {"Out Of Sequence Tasks", "Tasks Needing Status", "Invalid Performance", "Non-Fixed Duration Types",
                                                           "? Durations", "Multiple Calendars", "Elapsed Durations"}.Select(Function(k) r(k).Split("|"c)(0)))
        ' After a click the task sheet lists just the tasks that the check counted.
        Assert.Equal({"Wire"}, ClickRow(host, lv, "Out Of Sequence Tasks"))
        Assert.Equal({"Paint"}, ClickRow(host, lv, "Tasks Needing Status"))
        ' Phase and Support start at their earliest subtask and finish at their latest; Area (UID 113) starts early, Zone (UID 13) finishes late
        Assert.Equal({"Area", "Zone"}, ClickRow(host, lv, "Baseline Summary Alignment"))
        Close(host, lv)
    End Sub

    <Fact>
    Public Sub Dcma_ShowsCountPercentGoal_ColoursPassAndFail()
        SaveProfile()
        Dim host As ProjectHost.frmProject = StartHost("InspectCurrent.xml")
        Dim seen As New List(Of String)
        Dim lv As ListView = RunConfig(host, "DCMA 14-Point", False, Nothing, seen)
        Dim r As Dictionary(Of String, String) = Results(lv)
        ' The Exempt column shows - because chkExempt was left off in this run.
        Assert.Equal("0|0| <= 5|-", r("1.  Missing Logic"))
        ' Admin, below the LOE summary Support (1.9), is left out of the counts as Slab and the summaries are
        Assert.Equal("1|25| <= 5|-", r("5.  Hard Constraints"))
        ' This check has no count: its cells hold -, FAIL, PASS and NA in the Count, %, Goal and
        ' Exempt positions.
        Assert.Equal("-|FAIL|PASS|NA", r("12. Critical Path Test"))
        ' The % cell (subitem 2) is coloured by the goal: 0 against <= 5 is green, and 25 against
        ' <= 5 is red.
        Assert.Equal(Drawing.Color.PaleGreen, lv.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "1.  Missing Logic").SubItems(2).BackColor)
        Assert.Equal(Drawing.Color.PaleVioletRed, lv.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "5.  Hard Constraints").SubItems(2).BackColor)
        Assert.Equal({"Test"}, ClickRow(host, lv, "5.  Hard Constraints"))
        Close(host, lv)
    End Sub

    <Fact>
    Public Sub Dcma_CriticalPathFailingPartWay_PutsTheMajorEventsConstraintAndDeadlineBack()
        SaveProfile()
        ' every task has a day of slack, so no task is on the critical path and the check fails after the milestones are released
        Dim sched As String = Path.Combine(Sandbox.Root, "InspectSlack.xml")
        ' Inserts the slack element at the end of every task by a plain string replace on the
        ' closing tag, writing a changed copy of the schedule into the sandbox.
        File.WriteAllText(sched, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "InspectCurrent.xml")).Replace("</Task>", "<TotalSlack>4800</TotalSlack></Task>"))
        Dim host As ProjectHost.frmProject = StartHost(sched)
        ' UID 12 gets a finish-no-later-than constraint and a deadline; the check must put them
        ' back even though it fails part way.
        Dim handover As MSP.Task = host.App.ActiveProject.Tasks.UniqueID(12)
        handover.ConstraintType = MSP.PjConstraint.pjFNLT
        handover.ConstraintDate = #1/23/2026 5:00:00 PM#
        handover.Deadline = #1/23/2026 5:00:00 PM#
        Dim seen As New List(Of String)
        ' Only the rows containing "Critical Path" are ticked, so that check is the one that
        ' fails.
        RunConfig(host, "DCMA 14-Point", False, Nothing, seen, "Critical Path")
        ' The run must end in the add-in's runtime-error box rather than the completion message.
        Assert.Contains(seen, Function(m) m.StartsWith("box: The btn_RunChecks procedure encountered a runtime error."))
        ' The task is fetched again instead of reusing handover, so its values are read from the
        ' project as it stands after the run.
        handover = host.App.ActiveProject.Tasks.UniqueID(12)
        Assert.Equal(New Object() {CInt(MSP.PjConstraint.pjFNLT), #1/23/2026 5:00:00 PM#, #1/23/2026 5:00:00 PM#}, New Object() {CInt(handover.ConstraintType), handover.ConstraintDate, handover.Deadline})
        host.Close()
    End Sub

    <Fact>
    Public Sub Decm_TrendChecksCompareThePriorSchedule_TagTheCurrentTasks_CloseThePrior()
        SaveProfile()
        Dim host As ProjectHost.frmProject = StartHost("InspectCurrent.xml")
        Dim seen As New List(Of String)
        Dim lv As ListView = RunConfig(host, "DECM", False, PriorFile(), seen)
        Dim r As Dictionary(Of String, String) = Results(lv)
        ' The Seen entry for the file dialog carries its title, which shows that the prior file
        ' was asked for.
        Assert.Contains("DialogForm: Select the previous consecutive period IMS file for DECMs requiring trending data.", seen)
        ' Percentages keep two decimals: 2 of 3 tasks gives 66.67, and 1 of 7 gives 14.29 for the
        ' riding-the-status-date row.
        Assert.Equal("2|66.67| <= 10|-", r("(06A504a) Prior Month Actual Start Change"))
        Assert.Equal("1|100| <= 10|-", r("(06A504b) Prior Month Actual Finish Change"))
        Assert.Equal("2|20| <= 1|-", r("(06A212a) Out Of Sequence"))
        Assert.Equal("1|14.29| <= 1|-", r("(06A506c) Forecast Dates Riding the Status Date"))
        ' Only the current schedule is still open, so the prior file that was opened for trending
        ' has been closed again.
        Assert.Equal(1, host.App.Projects.Count)
        Assert.Equal({"Build", "Paint"}, ClickRow(host, lv, "(06A504a) Prior Month Actual Start Change"))
        Assert.Equal({"Build"}, ClickRow(host, lv, "(06A506c) Forecast Dates Riding the Status Date"))
        Close(host, lv)
    End Sub

    <Fact>
    Public Sub All_WithExemptions_LeavesExemptTasksOutOfEachCount()
        SaveProfile()
        Dim host As ProjectHost.frmProject = StartHost("InspectCurrent.xml")
        Dim seen As New List(Of String)
        Dim lv As ListView = RunConfig(host, "ALL", True, PriorFile(), seen)
        Dim r As Dictionary(Of String, String) = Results(lv)
        ' 51 entries means every row of ALL was ticked, since no row names were passed.
        Assert.Equal(51, r.Count)
        Assert.Equal("1|20| <= 5|0", r("3.  Lags"))
        ' Against the DECM run without exemptions (2|66.67), one exempt task drops out of the
        ' count while the base of 3 stays: 1 of 3 gives 33.33, with 1 in Exempt.
        Assert.Equal("1|33.33| <= 10|1", r("(06A504a) Prior Month Actual Start Change"))
        Assert.Equal("0|0| <= 5|1", r("(06A506a) Invalid Actual Start And Finish"))
        Assert.Equal("0|0|  = 0|1", r("(06A208a) Summary With Logic"))
        ' BRIDEVIK rows fill only the Count cell, even in the ALL configuration.
        Assert.Equal("1|||", r("Out Of Sequence Tasks"))
        Assert.Equal({"Build"}, ClickRow(host, lv, "(06A504a) Prior Month Actual Start Change"))
        Close(host, lv)
    End Sub

    <Fact>
    Public Sub All_OneTickedRowAtTheEndOfItsBand_StillRunsThatBandsPrep()
        SaveProfile()
        Dim host As ProjectHost.frmProject = StartHost("InspectCurrent.xml")
        Dim seen As New List(Of String)
        ' Only Baseline Execution Index is ticked; it is the last row of its band, and its value
        ' must still come out as 0.5 against the >= 0.95 goal.
        Dim lv As ListView = RunConfig(host, "ALL", False, Nothing, seen, "Baseline Execution Index")
        Assert.Equal("-|0.5| >= 0.95|-", Results(lv)("14. Baseline Execution Index"))
        Close(host, lv)
    End Sub

    ''' <summary>
    ''' data/InspectChecks.xml: Cut's successor link (Fit, listed above it) comes before its own
    ''' predecessor link, and Coat's first predecessor is start-to-start with a finish-to-start one
    ''' after it. Begin, dangling, is exempt from that check among others.
    ''' </summary>
    <Fact>
    Public Sub All_LinkChecks_ReadEveryLinkOfATask_WhateverItsOrder()
        SaveProfile()
        Dim host As ProjectHost.frmProject = StartHost("InspectChecks.xml")
        Dim seen As New List(Of String)
        ' Three fragments tick the dangling, FS-type and SNET rows, with exemptions on.
        Dim lv As ListView = RunConfig(host, "ALL", True, Nothing, seen, "Dangling", "FS Relationship Types", "SNET within 1WK")
        Dim r As Dictionary(Of String, String) = Results(lv)
        Assert.Contains("box: Process complete!", seen)
        ' The goal reads " = 0" with a single space here, while the Summary With Logic row reads "
        ' = 0"; the strings are compared exactly.
        Assert.Equal("0|0| = 0|1", r("(06A204b) Dangling Starts Or Finishes"))
        ' 2 finish-to-start links out of 4 gives 50, below the >= 90 goal.
        Assert.Equal("2|50| >= 90|0", r("4.  FS Relationship Types"))
        Assert.Equal("1|||", r("SNET within 1WK of Pred Finish"))
        ' Coat is found even though its finish-to-start link comes after a start-to-start one.
        Assert.Equal({"Coat"}, ClickRow(host, lv, "SNET within 1WK of Pred Finish"))
        Close(host, lv)
    End Sub

    ''' <summary>After a run, the user picks a profile that names no tag field and runs again, then clicks a result.</summary>
    <Fact>
    Public Sub Bridevik_ProfileWithNoTagField_AsksForSettings_AResultClickLeavesTheView()
        ' "No Tag" is saved first and "Insp" second, so Insp is the last-used profile and the
        ' first run has a tag field.
        SaveProfile("No Tag", False)
        SaveProfile()
        Dim host As ProjectHost.frmProject = StartHost("InspectChecks.xml")
        Dim lv As ListView = RunConfig(host, "BRIDEVIK", False, Nothing, New List(Of String), "SNET within 1WK")
        Dim f As Form = lv.FindForm()
        Dim cb As ComboBox = CType(Ctl(f, "cbProfile"), ComboBox)
        ' Selecting the profile without cbTag makes the next run stop with the settings message
        ' instead of running.
        cb.SelectedIndex = cb.FindStringExact("No Tag")
        Dim s As Script = New Script().Box()
        s.Run(Sub() Click(f, "btn_RunChecks"))
        Assert.Contains("box: Please check your settings to ensure that they match your active project file. Process cannot continue without valid settings.", s.Seen)
        Dim onRow As New Script()
        ' After the refused run, a row click must raise no dialog and must leave the form open.
        onRow.Run(Sub() ClickRow(host, lv, "SNET within 1WK of Pred Finish"), 5)
        Assert.Empty(onRow.Seen)
        Assert.True(f.Visible)
        Close(host, lv)
    End Sub

    ''' <summary>Applies the filter as the checks do and returns the names of the selected tasks (Nothing when none).</summary>
    Private Shared Function Shown(ByVal app As MSP.Application) As String()
        ' The filter is always named F, and each test rebuilds it with Create and
        ' OverwriteExisting before applying it.
        app.FilterApply(Name:="F")
        ' SelectSheet selects every row the filter leaves showing. When none are left,
        ' ActiveSelection.Tasks is Nothing, and Shown passes that on.
        app.SelectSheet()
        Dim t As MSP.Tasks = app.ActiveSelection.Tasks
        Return If(t Is Nothing, Nothing, t.Cast(Of MSP.Task)().Select(Function(x) x.Name).ToArray())
    End Function

    <Fact>
    Public Sub Filters_GroupsJoinAndBeforeOr_RowsAddBothWays_NoneShownIsNothing()
        Dim host As ProjectHost.frmProject = StartHost("InspectCurrent.xml")
        Dim app As MSP.Application = host.App
        Dim sd As Date = CDate(app.ActiveProject.StatusDate)
        ' (start due, no actual start, not summary) Or (finish due, no actual finish, not summary), as Tasks Needing Status builds it
        app.FilterEdit(Name:="F", TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Start", Test:="is less than or equal to", Value:=sd)
        ' An empty FieldName together with a NewFieldName appends a row after the last one, joined
        ' by Operation.
        app.FilterEdit(Name:="F", TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="equals", Value:="NA", Operation:="And")
        app.FilterEdit(Name:="F", TaskFilter:=True, FieldName:="Summary", NewFieldName:="", Test:="equals", Value:="No", Operation:="And")
        ' Parenthesis opens a new group, so the two halves join by Or while And binds inside each
        ' of them.
        app.FilterEdit(Name:="F", TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Finish", Test:="is less than or equal to", Value:=sd, Operation:="Or")
        app.FilterEdit(Name:="F", TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="equals", Value:="NA", Operation:="And")
        Assert.Equal({"Paint"}, Shown(app))
        ' Summary Or Milestone And Active: And binds first
        app.FilterEdit(Name:="F", TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="Yes")
        app.FilterEdit(Name:="F", TaskFilter:=True, FieldName:="", NewFieldName:="Milestone", Test:="equals", Value:="Yes", Operation:="Or")
        app.FilterEdit(Name:="F", TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="does not equal", Value:="NA", Operation:="And")
        Assert.Equal({"Phase", "Area", "Zone", "Support", "Kickoff"}, Shown(app))
        ' Name equals "Nobody" matches no task, which covers the Nothing return of Shown.
        app.FilterEdit(Name:="F", TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Name", Test:="equals", Value:="Nobody")
        Assert.Null(Shown(app))
        host.Close()
    End Sub

    <Fact>
    Public Sub Filters_TestValuesAsProjectShowsThem()
        Dim host As ProjectHost.frmProject = StartHost("InspectCurrent.xml")
        Dim app As MSP.Application = host.App
        ' Each call rebuilds F as "Summary equals No" And the given test, so summary tasks never
        ' appear in these results.
        Dim one As Func(Of String, String, Object, String()) = Function(field As String, test As String, value As Object) As String()
                      app.FilterEdit(Name:="F", TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Summary", Test:="equals", Value:="No")
                      app.FilterEdit(Name:="F", TaskFilter:=True, FieldName:="", NewFieldName:=field, Test:=test, Value:=value, Operation:="And")
                      Return Shown(app)
                  End Function
        ' "NA" sorts after every date, so only "does not equal NA" keeps unstarted tasks out of a later-than test
        Assert.Equal({"Paint", "Test", "Handover", "Slab", "Admin"}, one("Actual Start", "is greater than", app.ActiveProject.StatusDate))
        Assert.Equal({"Design", "Build", "Wire", "Docs", "Kickoff"}, one("Actual Start", "does not equal", "NA"))
        ' Enumerated fields such as Constraint Type and Type are tested by their display text.
        Assert.Equal({"Test"}, one("Constraint Type", "equals", "Must Start On"))
        Assert.Equal({"Wire"}, one("Type", "does not equal", "Fixed Duration"))
        ' "contains" searches the predecessor text as displayed, for example 4FS+2 days,5 for UID
        ' 6.
        Assert.Equal({"Test"}, one("Predecessors", "contains", "+2 days"))
        ' A test that no task passes yields Nothing, not an empty array.
        Assert.Null(one("Total Slack", "contains", "?"))
        Assert.Null(one("Task Calendar", "does not equal", "None"))
        ' A value in brackets is compared with another field of the same task, here each task's
        ' own Finish.
        Assert.Equal({"Design", "Docs", "Kickoff"}, one("Actual Finish", "equals", "[Finish]"))
        ' Custom fields are named by their alias; intersecting the two results joins the tests
        ' with And.
        Assert.Equal({"Paint"}, one("EVT", "equals", "PC").Intersect(one("Exempt", "contains", "{06A504a}")).ToArray())
        Assert.Equal("4FS+2 days,5", app.ActiveProject.Tasks.UniqueID(6).GetField(app.FieldNameToFieldConstant("Predecessors")))
        host.Close()
    End Sub

End Class

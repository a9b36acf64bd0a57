Imports System.Reflection

''' <summary>Inspect Schedule: the checks that walk each task's links, and a profile that names no tag field.</summary>
Public Class InspectChecksTests
    Inherits LibTest

    Private Const OTH As String = "SharedFlds_OthUtils"

    ''' <summary>A profile for data/InspectChecks.xml, saved as Other Utility Settings saves it; withTag False leaves the tag field unsaved.</summary>
    Private Shared Sub SaveProfile(ByVal name As String, ByVal withTag As Boolean)
        SaveSetting(OTH, "LastUsedProf", "LastUsedProf", name)
        For Each kv As String() In {({"cbTag", "Text10"}), ({"cbCAMPC", "Number3 (CAMPC)"}), ({"cbMjrEvents", "Text9"}), ({"cbEVT", "Text2 (EVT)"}),
                                    ({"cbEmptyDate", "Date1"}), ({"cbExempt", "Text5 (Exempt)"}), ({"ckRestoreFilter", "True"})}
            If withTag OrElse kv(0) <> "cbTag" Then SaveSetting(OTH, "Profile: " & name, kv(0), kv(1))
        Next
    End Sub

    ''' <summary>Opens Inspect Schedule from the ribbon, ticks the rows named and runs them; returns the check list.</summary>
    Private Shared Function RunConfig(ByVal host As ProjectHost.frmProject, ByVal caption As String, ByVal exempt As Boolean, ByVal seen As List(Of String), ByVal ParamArray rows() As String) As ListView
        Dim lv As ListView = Nothing
        Dim s As Script = New Script().Later().Answer("frmInspectSched", Sub(f)
                                                                              lv = CType(Ctl(f, "lvwChecks"), ListView)
                                                                              CType(Ctl(f, "chkExempt"), CheckBox).Checked = exempt
                                                                              For Each it As ListViewItem In lv.Items
                                                                                  it.Checked = rows.Any(Function(r) it.Text.Contains(r))
                                                                              Next
                                                                              Click(f, "btn_RunChecks")
                                                                          End Sub).Box()
        s.Run(Sub() ClickRibbon(host, caption), 120)
        seen.AddRange(s.Seen)
        Return lv
    End Function

    Private Shared Function Result(ByVal lv As ListView, ByVal row As String) As String
        Dim i As ListViewItem = lv.Items.Cast(Of ListViewItem)().First(Function(x) x.Text = row)
        Return String.Join("|", Enumerable.Range(1, 4).Select(Function(n) i.SubItems(n).Text))
    End Function

    ''' <summary>Clicks a result row as the user does and returns the names the task sheet then shows.</summary>
    Private Shared Function ClickRow(ByVal host As ProjectHost.frmProject, ByVal lv As ListView, ByVal row As String) As List(Of String)
        Dim b As Drawing.Rectangle = lv.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = row).SubItems(1).Bounds
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lv, {New MouseEventArgs(MouseButtons.Left, 1, b.X + 2, b.Y + 2, 0)})
        Application.DoEvents()
        Return Rows(host, "Name")
    End Function

    ''' <summary>
    ''' Cut's successor link (Fit, listed above it) comes before its own predecessor link, and
    ''' Coat's first predecessor is start-to-start with a finish-to-start one after it. Begin, dangling,
    ''' is exempt from that check among others.
    ''' </summary>
    <Fact>
    Public Sub All_LinkChecks_ReadEveryLinkOfATask_WhateverItsOrder()
        SaveProfile("Checks", True)
        Dim host As ProjectHost.frmProject = StartHost("InspectChecks.xml")
        Dim seen As New List(Of String)
        Dim lv As ListView = RunConfig(host, "ALL", True, seen, "Dangling", "FS Relationship Types", "SNET within 1WK")
        Assert.Contains("box: Process complete!", seen)
        Assert.Equal("0|0| = 0|1", Result(lv, "(06A204b) Dangling Starts Or Finishes"))
        Assert.Equal("2|50| >= 90|0", Result(lv, "4.  FS Relationship Types"))
        Assert.Equal("1|||", Result(lv, "SNET within 1WK of Pred Finish"))
        Assert.Equal({"Coat"}, ClickRow(host, lv, "SNET within 1WK of Pred Finish"))
        lv.FindForm().Close()
        host.Close()
    End Sub

    ''' <summary>After a run, the user picks a profile that names no tag field and runs again, then clicks a result.</summary>
    <Fact>
    Public Sub Bridevik_ProfileWithNoTagField_AsksForSettings_AResultClickLeavesTheView()
        SaveProfile("No Tag", False)
        SaveProfile("Checks", True)
        Dim host As ProjectHost.frmProject = StartHost("InspectChecks.xml")
        Dim lv As ListView = RunConfig(host, "BRIDEVIK", False, New List(Of String), "SNET within 1WK")
        Dim f As Form = lv.FindForm()
        Dim cb As ComboBox = CType(Ctl(f, "cbProfile"), ComboBox)
        cb.SelectedIndex = cb.FindStringExact("No Tag")
        Dim s As Script = New Script().Box()
        s.Run(Sub() Click(f, "btn_RunChecks"))
        Assert.Contains("box: Please check your settings to ensure that they match your active project file. Process cannot continue without valid settings.", s.Seen)
        Dim onRow As New Script()
        onRow.Run(Sub() ClickRow(host, lv, "SNET within 1WK of Pred Finish"), 5)
        Assert.Empty(onRow.Seen)
        Assert.True(f.Visible)
        f.Close()
        host.Close()
    End Sub

End Class

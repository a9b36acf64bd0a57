' Drives the Export BCR form end to end against the stub Project host. Each test first saves the
' field roles to the registry, then opens the schedule in the host and runs a Script. The Script
' clicks the ribbon button, types a BCR number into the form and clicks Validate or Export, and
' also answers any message boxes that follow. The tests then check the texts the Script recorded
' in Seen, the issues grid, the status strip, the written .csv and the host's task rows and active
' cell.
Imports System.Reflection

''' <summary>Export BCR: the number is checked, the BCR's tasks validated, and a clean BCR written to a .csv.</summary>
Public Class ExportBcrTests
    Inherits LibTest

    ''' <summary>The field roles of data/BcrSchedule.xml, saved as the Settings form saves them.</summary>
    Private Shared Sub SaveRoles()
        ' Each pair is a combo box name and the field label it is set to. The label's leading
        ' field name, such as Text7, is the project field that holds that role.
        For Each kv As String() In {({"cbChangeCtrl", "Text7 (BCR)"}), ({"cbCA", "Text8 (CA)"}), ({"cbWorkPackage", "Text1 (WP)"}), ({"cbBaseWBS", "Text4 (BaseWBS)"}),
                                    ({"cbExemptions", "Text5 (Exempt)"}), ({"cbCAMPC", "Number3 (CAMPC)"}), ({"cbEVT", "Text2 (EVT)"}),
                                    ({"cbMileWgt", "Number2 (MSWgt)"}), ({"cbMileID", "Number1 (MSID)"}), ({"cbRiskID", "Text6 (Risk)"})}
            ' SaveSetting writes to the current user's registry. LibTest's constructor has already
            ' moved that registry into the sandbox folder, so tests never share real settings.
            SaveSetting("SharedFlds_BRIDEVIKUtils", "Options", kv(0), kv(1))
        Next
    End Sub

    ''' <summary>The file the export writes: "&lt;name&gt;-BCR_&lt;number&gt;.csv" beside the schedule.</summary>
    Private Shared Function CsvFile(ByVal host As ProjectHost.frmProject, ByVal bcr As String) As String
        Dim p As Microsoft.Office.Interop.MSProject.Project = host.App.ActiveProject
        ' For example, if the project's Name is BcrSchedule.xml and bcr is 1234567, the result is
        ' "<Path>\BcrSchedule-BCR_1234567.csv".
        Return p.Path & "\" & Path.GetFileNameWithoutExtension(p.Name) & "-BCR_" & bcr & ".csv"
    End Function

    ''' <summary>Opens the form from the ribbon, types the number and clicks the button; later steps follow.</summary>
    Private Shared Function Open(ByVal number As String, ByVal button As String, ByVal form As List(Of Form)) As Script
        ' The form is kept in the list because its steps run later on Script's timer. The test
        ' needs the form afterwards to read its grid and to close it.
        Return New Script().Later().Answer("frmBRIDEVIK_ExportBCR", Sub(f)
                                                                        form.Add(f)
                                                                        SetText(f, "txtBCRNum", number)
                                                                        ' Click posts the click through BeginInvoke, so this
                                                                        ' step returns before the button's work runs. The
                                                                        ' timer then stays free to answer a box that the
                                                                        ' work opens.
                                                                        Click(f, button)
                                                                    End Sub)
    End Function

    <Fact>
    Public Sub Export_CleanBcr_WritesItsTasksBesideTheSchedule()
        SaveRoles()
        Dim host As ProjectHost.frmProject = StartHost("BcrSchedule.xml")
        Dim form As New List(Of Form)
        Dim s As Script = Open("1234567", "btnExport", form).Box()
        ' The 60-second limit covers the whole validation and export, and Script closes any form
        ' still open after it.
        s.Run(Sub() ClickRibbon(host, "Export BCR"), 60)
        Dim file As String = CsvFile(host, "1234567")
        ' Seen holds one description per answered form, in order. This entry proves the completion
        ' box named the same path that CsvFile builds.
        Assert.Contains("box: Export Complete! Export Location: " & file, s.Seen)
        ' Touch-up (13.1, under summary 13 of no BCR, after Rework 3) starts its own level; a blank row follows it
        Assert.Equal({"""BCR Number"",""Level"",""Control Account"",""ID"",""UID"",""Package ID"",""Description"",""EVT"",""CAM %C"",""Base WBS"",""Milestone ID"",""Milestone Wgt"",""Baseline Start"",""Baseline Finish"",""Actual Start"",""Actual Finish"",""UID Predecessors"",""UID Successors"",""Exemption"",""Task Calendar"",""Risk ID""",
                      """1234567"",""0"",""CA1"",""1"",""1"",""CA1-1"",""Package A"",""MW"",""0"","""",""0"",""0"",""2026-02-02"",""2026-02-05"",""NA"",""NA"","""","""","""",""Standard"",""""",
                      """1234567"",""1"",""CA1"",""2"",""2"",""CA1-1"",""Design review"","""",""0"","""",""2"",""40"",""2026-02-03"",""2026-02-03"",""NA"",""NA"","""","""","""",""Standard"",""""",
                      """1234567"",""1"",""CA1"",""3"",""3"",""CA1-1"",""Design approved"","""",""0"","""",""3"",""60"",""2026-02-05"",""2026-02-05"",""NA"",""NA"","""","""","""",""Standard"",""""",
                      """1234567"",""0"",""CA1"",""4"",""4"",""CA1-4"",""Fabricate"",""50/50"",""0.4"","""",""0"",""0"",""2026-02-09"",""2026-02-13"",""2026-02-09"",""NA"","""",""5"","""",""Standard"",""R""""7""",
                      """1234567"",""0"",""CA1"",""5"",""5"",""CA1-5"",""Rework"",""AE"",""0"",""1.2 """"B"""""",""0"",""0"",""2026-02-16"",""2026-02-17"",""NA"",""NA"",""4"","""","""",""Standard"",""""",
                      """1234567"",""0"",""CA1"",""21"",""21"",""CA1-21"",""Touch-up"",""0/100"",""0"","""",""0"",""0"",""2026-02-16"",""2026-02-17"",""NA"",""NA"","""","""","""",""Standard"","""""},
                     IO.File.ReadAllLines(file))
        ' Both forms are closed here so they leave Application.OpenForms, which the next test's
        ' Script scans for its topmost form.
        form(0).Close()
        host.Close()
    End Sub

    <Fact>
    Public Sub Export_BcrWithErrors_ListsErrorsThenWarnings_WritesNothing_LinkGoesToTask()
        SaveRoles()
        Dim host As ProjectHost.frmProject = StartHost("BcrSchedule.xml")
        Dim form As New List(Of Form)
        ' No box step follows the form step, because the errors appear in the grid instead of in a
        ' box.
        Open("7654321", "btnExport", form).Run(Sub() ClickRibbon(host, "Export BCR"), 60)
        Dim grid As DataGridView = CType(Ctl(form(0), "dgvIssues"), DataGridView)
        ' Package C, a weighted package after Package B's milestone summary, finds its own milestone: no row
        ' A blank row (ID 10) between Gate A and Gate B is passed over by both scans of Package B; the IDs after it are one higher than the UIDs
        Assert.Equal({"9 9 ERROR Detail activities of a milestone summary cannot be milestones.", "11 10 ERROR Detail activities of a milestone summary cannot be milestones.",
                      "12 11 ERROR Activity with an unknown, invalid EVT.", "13 12 ERROR Invalid Baseline Start.", "14 13 WARNING Milestone ID does not equal activity UID."},
                     grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)))))
        Assert.Equal("Please resolve the identified errors and revalidate", CType(Ctl(form(0), "StatusStrip"), StatusStrip).Items(0).Text)
        ' Export stays disabled while errors are listed, so nothing can be written.
        Assert.False(Ctl(form(0), "btnExport").Enabled)
        Assert.False(IO.File.Exists(CsvFile(host, "7654321")))
        ' The host still shows 21 rows, the same count as after the test where no tasks are found.
        Assert.Equal(21, Rows(host, "ID").Count)

        ' DataGridView raises CellContentClick only from this protected method, so reflection
        ' stands in for a user click. Column 1 of row 3 is "12", the UID in the row "13 12 ERROR
        ' Invalid Baseline Start.".
        GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(1, 3)})
        ' Clicking that UID link makes the task with UniqueID 12 the host's active cell.
        Assert.Equal(12, CInt(host.App.ActiveCell.Task.UniqueID))
        form(0).Close()
        host.Close()
    End Sub

    <Fact>
    Public Sub Validate_NumberNotSevenDigits_ShowsTheFormsMessage()
        SaveRoles()
        Dim host As ProjectHost.frmProject = StartHost("BcrSchedule.xml")
        Dim form As New List(Of Form)
        Dim s As Script = Open("123456", "btnValidate", form).Box()
        s.Run(Sub() ClickRibbon(host, "Export BCR"), 60)
        ' "123456" has only six digits, so the number check fails first. The box that reports it
        ' is the last form Seen.
        Assert.Equal("box: Please check that the BCR Number you entered is valid. It must be a numeric, 7-digit code.", s.Seen.Last())
        ' The grid is empty because validation stopped at the number check, before any task was
        ' looked at.
        Assert.Equal(0, CType(Ctl(form(0), "dgvIssues"), DataGridView).Rows.Count)
        form(0).Close()
        host.Close()
    End Sub

    <Fact>
    Public Sub Validate_BcrWithoutTasks_SaysSo_AndShowsAllTasksAgain()
        SaveRoles()
        Dim host As ProjectHost.frmProject = StartHost("BcrSchedule.xml")
        Dim form As New List(Of Form)
        Dim s As Script = Open("9999999", "btnValidate", form).Box()
        s.Run(Sub() ClickRibbon(host, "Export BCR"), 60)
        Assert.Equal("box: The BCR number provided was not found in the active project. Please check field Text7 to ensure the BCR number is valid.", s.Seen.Last())
        ' After it reports that no tasks match, the form sets the project's filter back to "All
        ' Tasks".
        Assert.Equal("All Tasks", host.App.ActiveProject.CurrentFilter)
        Assert.Equal(21, Rows(host, "ID").Count)
        ' No export runs on a failed validation, so no file exists for 9999999.
        Assert.False(IO.File.Exists(CsvFile(host, "9999999")))
        form(0).Close()
        host.Close()
    End Sub

End Class

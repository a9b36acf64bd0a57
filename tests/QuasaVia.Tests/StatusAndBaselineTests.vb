' Tests for the settings profile form, status export in both formats, status import from a
' workbook, and the import of baseline EV data. SaveRoles writes the field roles to the registry
' under a profile, as the Settings form would. Book builds the input workbook in the project
' folder, Field reads a task field by UID as display text, and Output reads an export file that
' sits next to the project. Each test starts the host, clicks a ribbon button and answers the
' dialogs through a chained Script. It then checks the task fields, the files written and the
' messages seen.
Imports ClosedXML.Excel

''' <summary>BRIDEVIK Settings, Export Status (MPM, BRIDEVIK), Import Status and Import Baseline EV Data.</summary>
Public Class StatusAndBaselineTests
    Inherits LibTest

    ''' <summary>
    ''' Registry app name under which each profile's field roles are stored, one value per combo box
    ''' name.
    ''' </summary>
    Private Const SAVE As String = "SharedFlds_BRIDEVIKUtils"
    ''' <summary>
    ''' Registry app name under which the status form keeps its option check boxes.
    ''' </summary>
    Private Const STATUSAPP As String = "BRIDEVIK Utilites - Import/Export Status"

    ''' <summary>The field roles of data/EVStatus.xml, saved as the Settings form saves them.</summary>
    Private Shared Sub SaveRoles(ByVal profile As String)
        ' Each pair is a combo box name and the field chosen for that role. cbBaseWBS is set to
        ' Not Applicable, which is why the baseline import leaves Text4 empty.
        For Each kv As String() In {({"cbWorkPackage", "Text1 (WP)"}), ({"cbEVT", "Text2 (EVT)"}), ({"cbCONTGRPING", "Text3 (CC)"}),
                                    ({"cbBaseWBS", "Not Applicable"}), ({"cbExemptions", "Text5 (Exempt)"}), ({"cbMileID", "Number1 (MSID)"}),
                                    ({"cbMileWgt", "Number2 (MSWgt)"}), ({"cbCAMPC", "Number3 (CAMPC)"})}
            SaveSetting(SAVE, profile, kv(0), kv(1))
        Next
    End Sub


    ''' <summary>A workbook with a header row and these rows from row 2 (Nothing leaves a cell empty).</summary>
    Private Shared Function Book(ByVal folder As String, ByVal ParamArray rows()() As Object) As String
        ' Every call writes the same file name, so a later call in the same folder overwrites the
        ' earlier workbook.
        Dim file As String = Path.Combine(folder, "rows.xlsx")
        Using wb As New XLWorkbook()
            Dim ws As IXLWorksheet = wb.AddWorksheet("Data")
            ' Only A1 gets a header. Data starts at row 2, so a row's index in the rows array plus
            ' 2 is the row number the add-in reports; for example, the third array entry is Row 4.
            ws.Cell(1, 1).Value = "UID"
            For r As Integer = 0 To rows.Length - 1
                For c As Integer = 0 To rows(r).Length - 1
                    ' Array position c goes to column c + 1, so position 0 is the UID in column A.
                    ' A Nothing leaves the cell empty, which the import treats as "no value
                    ' given".
                    If rows(r)(c) IsNot Nothing Then ws.Cell(r + 2, c + 1).Value = rows(r)(c)
                Next
            Next
            wb.SaveAs(file)
        End Using
        Return file
    End Function

    Private Shared Function Field(ByVal host As ProjectHost.frmProject, ByVal uid As Integer, ByVal name As String) As String
        ' GetField returns the field as displayed, so the asserts compare formatted text such as
        ' "60%", "6 days" or "NA".
        Return host.App.ActiveProject.Tasks.UniqueID(uid).GetField(host.App.FieldNameToFieldConstant(name))
    End Function

    Private Shared Function Output(ByVal host As ProjectHost.frmProject, ByVal prefix As String, ByVal suffix As String) As String()
        Dim p As Microsoft.Office.Interop.MSProject.Project = host.App.ActiveProject
        ' The file name is prefix + project name without extension + suffix. For example, "{A} "
        ' and "-MST_STATUS.csv" give the code-A milestone file.
        Return File.ReadAllLines(Path.Combine(p.Path, prefix & Path.GetFileNameWithoutExtension(p.Name) & suffix))
    End Function

    <Fact>
    Public Sub Settings_SavesEachRoleUnderTheProfileNamed()
        Dim host As ProjectHost.frmProject = StartHost("EVStatus.xml")
        ' Pairs of combo box name and value, 13 in all. The last pair is cbRiskID.
        Dim roles() As String = {"cbEVT", "Text2 (EVT)", "cbWorkPackage", "Text1 (WP)", "cbMileID", "Number1 (MSID)", "cbMileWgt", "Number2 (MSWgt)",
                                 "cbBaseWBS", "Text4 (BaseWBS)", "cbExemptions", "Text5 (Exempt)", "cbCAMPC", "Number3 (CAMPC)", "cbTag", "Text6",
                                 "cbCONTGRPING", "Text3 (CC)", "cbChangeCtrl", "Text7", "cbCA", "Text8", "cbMjrEvents", "Text9", "cbRiskID", "Not Applicable"}
        Dim tag As String = ""
        ' first closed with cbRiskID, the last role, still blank: Yes to saving fails, and the form stays open
        Dim s As Script = New Script().Later().Answer("frmBRIDEVIK_Settings", Sub(f)
                                                                                  ' Stopping at Length - 3 skips the final pair (i =
                                                                                  ' 24), so cbRiskID stays blank on the first pass.
                                                                                  For i As Integer = 0 To roles.Length - 3 Step 2
                                                                                      CType(Ctl(f, roles(i)), ComboBox).SelectedItem = roles(i + 1)
                                                                                  Next
                                                                                  SetText(f, "txtSettingsProf", "EVTest")
                                                                                  ' Closing with changes asks whether to save.
                                                                                  ' Box("Yes") accepts, the next Box is the
                                                                                  ' blank-setting warning, and the form stays open for
                                                                                  ' the second Answer.
                                                                                  f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                                                              End Sub).Box("Yes").Box().Answer("frmBRIDEVIK_Settings", Sub(f)
                                                                                                                                        ' Read before the second save, so the profile tag is
                                                                                                                                        ' still the default, Options.
                                                                                                                                        tag = QuasaVia.AddinModule.CurrentInstance.GetProfileTag()
                                                                                                                                        CType(Ctl(f, "cbRiskID"), ComboBox).SelectedItem = "Not Applicable"
                                                                                                                                        ' With every role filled, the save succeeds and
                                                                                                                                        ' shows the note about saving the project for the
                                                                                                                                        ' new profile name.
                                                                                                                                        Click(f, "btnSaveSettings")
                                                                                                                                    End Sub).Box()
        s.Run(Sub() ClickRibbon(host, "BRIDEVIK Settings"), 60)
        Assert.Contains("box: A setting was left blank, and your changes will not be saved. Please fill in all settings and try again.", s.Seen)
        Assert.Equal("Options", tag)
        Assert.Contains("box: Please note that you must save your Project file in order for your new Settings profile name to take effect.", s.Seen)
        Assert.Equal("EVTest", QuasaVia.AddinModule.CurrentInstance.GetProfileTag())
        ' Every pair, cbRiskID included, must now be stored under the EVTest profile.
        For i As Integer = 0 To roles.Length - 1 Step 2
            Assert.Equal(roles(i + 1), GetSetting(SAVE, "EVTest", roles(i)))
        Next
        host.Close()
    End Sub

    <Fact>
    Public Sub ExportStatus_Mpm_WritesMilestoneAndBcwpFilesForEachContractCode()
        ' Options is the profile tag the project starts with, so the export reads these roles.
        SaveRoles("Options")
        Dim host As ProjectHost.frmProject = StartHost("EVStatus.xml")
        Dim s As Script = New Script().Later().Answer("frmBRIDEVIK_Status", Sub(f)
                                                                                ' Index 0 picks the milestone-and-BCWP format, which
                                                                                ' is the one this test covers.
                                                                                CType(Ctl(f, "cbExpFormat"), ComboBox).SelectedIndex = 0
                                                                                Click(f, "btnRun")
                                                                            End Sub).Answer("Form", Sub(f) f.BeginInvoke(New MethodInvoker(AddressOf AllControls(f).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick))).Box()
        s.Run(Sub() ClickRibbon(host, "Export Status"), 60)
        Assert.Contains("box: Export Process Complete", s.Seen)
        ' One milestone file is written per contract code (Text3), with the code in braces as a
        ' prefix. Code A gets four rows and code B three.
        Assert.Equal({"""CA1-WP1"",""WP1-S"",,,,,""1/5/2026"",""Y"",100", """CA1-WP1"",""WP1-C"",,,,,""1/7/2026"",""Y"",100",
                      """CA1-WP2"",""WP2-S"",,,,,""1/8/2026"",""Y"",100", """CA1-WP2"",""WP2-C"",,,,,""1/14/2026"",""N"",0"}, Output(host, "{A} ", "-MST_STATUS.csv"))
        Assert.Equal({"""CA2-WP3"",""WP3-S"",,,,,""1/15/2026"",""N"",0", """CA2-WP3"",""WP3-C"",,,,,""1/22/2026"",""N"",0",
                      """CA2-WP3"",""7"",,,,,""1/23/2026"",""N"",0"}, Output(host, "{B} ", "-MST_STATUS.csv"))
        ' Only CA1-WP2 has a BCWP row, with period 202601 and value 40. Code B has none, so no B
        ' file is written at all.
        Assert.Equal({"""CA1-WP2"",""202601"",""40"","}, Output(host, "{A} ", "-BCWP_STATUS.csv"))
        Assert.False(File.Exists(Path.Combine(host.App.ActiveProject.Path, "{B} " & Path.GetFileNameWithoutExtension(host.App.ActiveProject.Name) & "-BCWP_STATUS.csv")))
        ' no status date: the tasks are not held against one, and the period is typed in
        host.App.ActiveProject.StatusDate = "NA"
        ' Deleting A's milestone file first means the row count below comes from this run only.
        File.Delete(Path.Combine(host.App.ActiveProject.Path, "{A} " & Path.GetFileNameWithoutExtension(host.App.ActiveProject.Name) & "-MST_STATUS.csv"))
        s = New Script().Answer("frmBRIDEVIK_Status", Sub(f) Click(f, "btnRun")).Answer("Form", Sub(f)
                                                                                                      AllControls(f).OfType(Of TextBox)().First().Text = "202601"
                                                                                                      f.BeginInvoke(New MethodInvoker(AddressOf AllControls(f).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick))
                                                                                                  End Sub).Box()
        s.Run(Sub() ClickRibbon(host, "Export Status"), 60)
        Assert.Contains("box: Export Process Complete", s.Seen)
        ' Without a status date, code A still yields the same four milestone rows.
        Assert.Equal(4, Output(host, "{A} ", "-MST_STATUS.csv").Length)
        host.Close()
    End Sub

    <Fact>
    Public Sub ExportStatus_Bridevik_WritesOneFileForEachContractCode()
        SaveRoles("Options")
        Dim host As ProjectHost.frmProject = StartHost("EVStatus.xml")
        ' the codes run A, A, B, B, A: the last row joins the first two
        host.App.ActiveProject.Tasks.UniqueID(5).SetField(host.App.FieldNameToFieldConstant("Text3"), "A")
        Dim s As Script = New Script().Later().Answer("frmBRIDEVIK_Status", Sub(f)
                                                                                ' Index 1 picks the format that writes one file per
                                                                                ' code, with the code in square brackets as the
                                                                                ' prefix.
                                                                                CType(Ctl(f, "cbExpFormat"), ComboBox).SelectedIndex = 1
                                                                                Click(f, "btnRun")
                                                                            End Sub).Box()
        s.Run(Sub() ClickRibbon(host, "Export Status"), 60)
        Assert.Contains("box: Process Complete! Export is in the same folder as the project file.", s.Seen)
        Assert.Equal({"CA1-WP1,0,2026-01-05,2026-01-07,2026-01-05,2026-01-07,100", "CA1-WP2,0,2026-01-08,2026-01-14,2026-01-08,,40", "CA2-WP3,7,2026-01-23,2026-01-23,,,0"},
                     Output(host, "[A] ", "-BRIDEVIK_STATUS.csv"))
        Assert.Equal({"CA2-WP3,0,2026-01-15,2026-01-23,,,0", "CA2-WP3,0,2026-01-15,2026-01-22,,,0"},
                     Output(host, "[B] ", "-BRIDEVIK_STATUS.csv"))
        ' no status date: the tasks are not held against one
        host.App.ActiveProject.StatusDate = "NA"
        ' Deleting B's file first lets the two-line count below show what this run wrote.
        File.Delete(Path.Combine(host.App.ActiveProject.Path, "[B] " & Path.GetFileNameWithoutExtension(host.App.ActiveProject.Name) & "-BRIDEVIK_STATUS.csv"))
        s = New Script().Answer("frmBRIDEVIK_Status", Sub(f) Click(f, "btnRun")).Box()
        s.Run(Sub() ClickRibbon(host, "Export Status"), 60)
        Assert.Contains("box: Process Complete! Export is in the same folder as the project file.", s.Seen)
        Assert.Equal(2, Output(host, "[B] ", "-BRIDEVIK_STATUS.csv").Length)
        host.Close()
    End Sub

    <Fact>
    Public Sub ImportStatus_WritesCheckedRows_ReportsUnknownUidAndBadDateInFormAndWorkbook()
        SaveRoles("Options")
        Dim host As ProjectHost.frmProject = StartHost("EVStatus.xml")
        ' Columns run A UID, B CAM %, C Start, D Finish, E Actual Start, F Actual Finish and G
        ' Duration. Row 2 sets CAM % and Finish, row 3 sets Start and Duration, row 4 has an
        ' unknown UID, and row 5 has an unreadable Actual Finish.
        Dim file As String = Book(host.App.ActiveProject.Path,
                                  {3, 60, Nothing, New Date(2026, 1, 16)},
                                  {6, Nothing, New Date(2026, 1, 12), Nothing, Nothing, Nothing, "6d"},
                                  {99, 10},
                                  {5, 100, Nothing, Nothing, Nothing, "2026-13-45"})
        Dim errors As String = ""
        Dim s As Script = New Script().Later().Answer("frmBRIDEVIK_Status", Sub(f)
                                                                                ' With ckSetPhyPC checked, the CAM % also goes into
                                                                                ' Physical % Complete (60 becomes 60%). The check
                                                                                ' state is saved under the Options profile.
                                                                                CType(Ctl(f, "ckSetPhyPC"), CheckBox).Checked = True
                                                                                Click(f, "btnRun")
                                                                            End Sub)
        ' Pick answers the file dialog with the workbook built above. The dialog's title is then
        ' recorded in Seen.
        Pick(s, file).Box().Answer("frmBRIDEVIK_Status", Sub(f)
                                                             errors = Ctl(f, "txtErrors").Text
                                                             f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                                         End Sub)
        s.Run(Sub() ClickRibbon(host, "Import Status"), 60)
        Assert.Contains("DialogForm: Please select the Excel status file", s.Seen)
        ' The errors are numbered one per line, each with its worksheet row and cell.
        Assert.Equal("1) Row 4, cell A4: No task has the UID '99'." & vbNewLine & "2) Row 5, cell F5: Actual Finish '2026-13-45' is not a date.", errors)
        Assert.Equal("True", GetSetting(STATUSAPP, "Options", "ckSetPhyPC"))
        Assert.Equal({"60", "60%", "1/16/26"}, {Field(host, 3, "Number3"), Field(host, 3, "Physical % Complete"), Field(host, 3, "Finish")})
        Assert.Equal({"1/12/26", "6 days"}, {Field(host, 6, "Start"), Field(host, 6, "Duration")})
        ' Row 5 has an error, so none of it is written: the valid CAM % of 100 is dropped too,
        ' Number3 stays 0 and Actual Finish stays NA.
        Assert.Equal({"0", "NA"}, {Field(host, 5, "Number3"), Field(host, 5, "Actual Finish")})
        Using wb As New XLWorkbook(file)
            Dim ws As IXLWorksheet = wb.Worksheet(1)
            Assert.Equal({"Updated", "Updated", "", "Updated"}, {ws.Cell(2, 9).GetString(), ws.Cell(2, 10).GetString(), ws.Cell(2, 11).GetString(), ws.Cell(2, 12).GetString()})
            Assert.Equal({"Updated", "Updated", "Updated"}, {ws.Cell(3, 9).GetString(), ws.Cell(3, 11).GetString(), ws.Cell(3, 15).GetString()})
            Assert.Equal("No task has the UID '99'.", ws.Cell(4, 9).GetString())
            Assert.Equal({"Not updated: the row has errors", "", "Actual Finish '2026-13-45' is not a date."}, {ws.Cell(5, 9).GetString(), ws.Cell(5, 10).GetString(), ws.Cell(5, 14).GetString()})
        End Using
        host.Close()
    End Sub

    <Fact>
    Public Sub ImportStatus_ChecksActualsAgainstStatusDateAndCamPercent()
        SaveRoles("Options")
        Dim host As ProjectHost.frmProject = StartHost("EVStatus.xml")
        ' Each of the four rows breaks one rule. The missing-Actual-Finish case is reported at B4
        ' because the CAM % it implies (none given, so below 100) is in column B.
        Dim file As String = Book(host.App.ActiveProject.Path,
                                  {6, 20},
                                  {6, Nothing, Nothing, Nothing, New Date(2026, 1, 12)},
                                  {3, Nothing, Nothing, Nothing, Nothing, New Date(2026, 1, 9)},
                                  {3, Nothing, Nothing, Nothing, Nothing, Nothing, "3 edays"})
        Dim errors As String = ""
        Dim s As Script = New Script().Later().Answer("frmBRIDEVIK_Status", Sub(f) Click(f, "btnRun"))
        Pick(s, file).Box().Answer("frmBRIDEVIK_Status", Sub(f)
                                                             errors = Ctl(f, "txtErrors").Text
                                                             f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                                         End Sub)
        s.Run(Sub() ClickRibbon(host, "Import Status"), 60)
        Assert.Equal({"1) Row 2, cell B2: CAM % Complete is > 0 but no Actual Start given.", "2) Row 3, cell E3: Actual Start is after the Status Date.",
                      "3) Row 4, cell B4: Actual Finish given with CAM % Complete < 100.", "4) Row 5, cell G5: Duration '3 edays' is elapsed; elapsed durations are not accepted."},
                     Split(errors, vbNewLine))
        ' No rejected value reaches the tasks: both actual dates stay NA and Number3 stays 0.
        Assert.Equal({"NA", "NA", "0"}, {Field(host, 6, "Actual Start"), Field(host, 3, "Actual Finish"), Field(host, 6, "Number3")})
        host.Close()
    End Sub

    <Fact>
    Public Sub ImportBaselineEV_WritesProfileFields_SkipsNotApplicable_ReportsBadRows()
        SaveRoles("Options")
        Dim host As ProjectHost.frmProject = StartHost("EVStatus.xml")
        ' Column roles follow SaveRoles: B Text1, C Text2, D Number1, E Number2, F the base WBS
        ' role (Not Applicable), and G Text5. Row 3's UID 42 matches no task, and row 4 puts text
        ' into the numeric weight field.
        Dim file As String = Book(host.App.ActiveProject.Path,
                                  {6, "CA2-WP4", "PC", Nothing, Nothing, "1.2.3", "X1"},
                                  {42, "CA9-WP9", "PC"},
                                  {5, "CA2-WP3", Nothing, 8, "heavy"})
        ' Keywords hold an old-style profile with no name: its settings can't be read, so nothing is imported
        host.App.ActiveProject.BuiltinDocumentProperties("Keywords").Value = "BRIDEVIK:"
        ' Two boxes are answered: the settings-not-valid message, and one more before the command
        ' ends.
        Dim s0 As Script = New Script().Later().Answer("frmBRIDEVIK_Baseline", Sub(f) Click(f, "btnRun")).Box().Box()
        s0.Run(Sub() ClickRibbon(host, "Import Baseline EV Data"), 60)
        Assert.Contains("box: Settings are not valid. Please check the BRIDEVIK Utilities Settings and make corrections as necessary.", s0.Seen)
        Dim s As Script = New Script().Answer("frmBRIDEVIK_Baseline", Sub(f) Click(f, "btnRun"))
        Pick(s, file).Box()
        s.Run(Sub() ClickRibbon(host, "Import Baseline EV Data"), 60)
        ' Two tasks count as imported: UID 6 in full, and UID 5 except its bad weight. Each bad
        ' row is listed by its worksheet row.
        Assert.Contains("box: Baseline EV data was imported for 2 task(s). These errors were found:" & vbNewLine & "Row 3: No task has the UID '42'." &
                        vbNewLine & "Row 4: 'heavy' can't be written to Number2 (MSWgt).", s.Seen)
        ' The value in column F is ignored because its role is Not Applicable, so Text4 stays
        ' empty.
        Assert.Equal({"CA2-WP4", "PC", "", "X1"}, {Field(host, 6, "Text1"), Field(host, 6, "Text2"), Field(host, 6, "Text4"), Field(host, 6, "Text5")})
        ' Number2 keeps its prior value of 100 because "heavy" could not be written, while the
        ' other cells in the row were.
        Assert.Equal({"CA2-WP3", "8", "100"}, {Field(host, 5, "Text1"), Field(host, 5, "Number1"), Field(host, 5, "Number2")})
        host.Close()
    End Sub

End Class

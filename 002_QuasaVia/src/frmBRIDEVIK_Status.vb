' Imports task status from an Excel workbook into the active Microsoft Project schedule, or
' exports milestone status from that schedule to CSV files in the project's folder. StatusSwitch
' must hold "STATUS IMPORT" or "STATUS EXPORT" before the form loads, because Load uses it to
' choose captions and controls and the Run button uses it to choose the path. The Run button first
' has CheckSettings read the field choices saved per profile in the registry and confirm that they
' still match the schedule's custom field names. It then resolves those names into the field
' constants that ImportStatus, ExportStatus_MPM and ExportStatus_BRIDEVIK read and write through
' GetField and SetField. Each path numbers its problems in the Process Errors box through
' InsertExpErr, and sets bDontClose when it found any so that the form stays open to show them.
Imports System.IO
Imports MSP = Microsoft.Office.Interop.MSProject

Public Class frmBRIDEVIK_Status
    'Tool Name
    Const sApp = "BRIDEVIK Utilites - Import/Export Status"
    'MS Project Objects
    Dim objProject As Object
    'Custom Column numbers (export only the first 12 columns of data...)
    Const IPMSETTINGS_SAVE As String = "SharedFlds_BRIDEVIKUtils"

    ''' <summary>
    ''' Pipe-separated list of accepted EVT codes. Both exports split it on "|" and accept an EVT
    ''' only when it equals one whole entry, so "50" or "0/10" fail.
    ''' </summary>
    Const AllowedEVTS As String = "PP|0/100|25/75|40/60|50/50|PC|LOE|MW|BE|AE|MWPC"

    ''' <summary>
    ''' Input columns of the status sheet, numbered from 1 as Excel cells are: UID, CAM % Complete,
    ''' forecast start and finish, actual start and finish, and duration.
    ''' </summary>
    Const iUIDCol = 1
    Const iCAMPCCol = 2
    Const iFSCol = 3
    Const iFFCol = 4
    Const iASCol = 5
    Const iAFCol = 6
    Const iDurCol = 7
    Const iIssueCol = 8

    ''' <summary>
    ''' Result columns sit eight to the right of the matching input columns, so UID 1 maps to 9 and
    ''' duration 7 maps to 15. ImportStatus writes a status or an error text into each of them for
    ''' every row it reads.
    ''' </summary>
    Const iUIDResCol = 9
    Const iCAMPCResCol = 10
    Const iFSResCol = 11
    Const iFFResCol = 12
    Const iASResCol = 13
    Const iAFResCol = 14
    Const iDurResCol = 15

    ''' <summary>
    ''' First data row; the import reads downward from here.
    ''' </summary>
    Const iStartRow = 2

    'Main CSV File specific paths
    Dim sWorkPackageFld As String
    Dim sEVMFld As String
    Dim sMileIDFld As String
    Dim sCAMPCFld As String
    Dim sMileWgtFld As String
    Dim sCONTGRPINGFld As String
    Dim sNWMilestoneFld As String

    ''' <summary>
    ''' Field constants resolved from those names in btnRun_Click, with -1 marking a field that is
    ''' not in use. The import and exports pass them to GetField and SetField.
    ''' </summary>
    Dim lWorkPackageFld As Long
    Dim lEVTFld As Long
    Dim lMileIDFld As Long
    Dim lCAMPCFld As Long
    Dim lMileWgtFld As Long
    Dim lCONTGRPINGFld As Long
    Dim lNWMilestoneFld As Long

    Const sOpenTitle As String = "Please select the Excel status file"

    ''' <summary>
    ''' Set by an import or export that logged errors. btnRun_Click then keeps the form open instead
    ''' of closing it.
    ''' </summary>
    Dim bDontClose As Boolean
    Dim sBRIDEVIKStatusSwitch As String

    ''' <summary>
    ''' Selects the mode. Load and btnRun_Click act only on the exact strings "STATUS IMPORT" and
    ''' "STATUS EXPORT". Any other value leaves the captions as designed, and Run then checks the
    ''' settings and closes the form without importing or exporting.
    ''' </summary>
    Public Property StatusSwitch As String
        Get
            Return sBRIDEVIKStatusSwitch
        End Get
        Set(ByVal value As String)
            sBRIDEVIKStatusSwitch = value
        End Set
    End Property

    ''' <summary>
    ''' Runs once as the form opens, so StatusSwitch must already be set. Any failure here shows a
    ''' message and closes the form.
    ''' </summary>
    Private Sub frmBRIDEVIK_Status_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'PURPOSE: Determine if we are exporting or reimporting progress and change the captions appropriately.
        'PARAMETERS : None.
        'RETURNS : Nothing.
        '***Local Variables***
10:
        Dim sTemp As String
20:
        Dim sCaption As String
30:
        Try
40:
            If objProject Is Nothing Then 'If the project is not about to be closed then....
                objProject = CType(AddinModule.CurrentInstance.HostApplication, MSP.Application)
            End If
50:
            ' Reading the active window raises a COMException when no schedule is open, which
            ' sends control to the first Catch.
            sCaption = objProject.ActiveWindow.Caption
60:
            ' Only the import uses the physical % option, and only the export uses the format
            ' list, so each mode hides the other's controls.
            If sBRIDEVIKStatusSwitch = "STATUS IMPORT" Then
70:
                Me.Text = "BRIDEVIK Import Utility"
80:
                btnRun.Text = "Import Status"
90:
                ckSetPhyPC.Visible = True
100:
                cbExpFormat.Visible = False
110:
                lblExpFmt.Visible = False
120:
            ElseIf sBRIDEVIKStatusSwitch = "STATUS EXPORT" Then
130:
                Me.Text = "BRIDEVIK Export Utility"
140:
                btnRun.Text = "Export Status"
150:
                ckSetPhyPC.Visible = False
160:
                cbExpFormat.Visible = True
170:
                lblExpFmt.Visible = True
180:
            End If
190:
            ' Restores the last physical % choice, and the box starts unchecked when nothing is
            ' saved. A saved value that CBool can't read raises an error, which the general Catch
            ' reports.
            sTemp = GetSetting(sApp, "Options", "ckSetPhyPC", "")
200:
            If sTemp <> "" Then
210:
                ckSetPhyPC.Checked = CBool(sTemp)
220:
            Else
230:
                ckSetPhyPC.Checked = False
240:
            End If
250:
            ' Index 0 chooses the MPM export and index 1 the BRIDEVIK export in btnRun_Click. With
            ' nothing saved the index defaults to 0.
            cbExpFormat.SelectedIndex = CInt(GetSetting(sApp, "Options", "cbExpFormat", CStr(0)))
260:
        Catch ex As System.Runtime.InteropServices.COMException
            'If a project isn't open then the form is closed
270:
            MsgBox("You must have a valid schedule open to use the utilities.", vbCritical, sApp)
280:
            Me.Close()
290:
        Catch ex As Exception
300:
            MsgBox("The Import/Export Status form encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbNewLine _
                & "Module: frmBRIDEVIK_Status" & vbNewLine _
                & "Procedure: frmBRIDEVIK_Status_Load" & vbNewLine _
                & "Line Number: " & Err.Erl & vbNewLine _
                & "Error Number: " & Err.Number & vbNewLine _
                & "Description: " & Err.Description, _
                vbCritical, sApp)
310:
            Me.Close()
320:
        End Try
    End Sub
    ''' <summary>
    ''' Builds the same "name (custom name)" text that the saved settings hold, so CheckSettings can
    ''' compare the two as strings. A field with no custom name gives its bare name. A failed lookup
    ''' gives "ERROR", which differs from a saved entry of the usual form, so the settings check
    ''' fails.
    ''' </summary>
    Private Function GetFieldDisplayText(ByVal sField As String) As String
        'PURPOSE: Takes a custom field name and converts it to the display text if set.
        'PARAMETERS: sField - String - Internal field name to be converted.
        'RETURNS : Custom name for the passed in field, "ERROR" if the field can't be read.
        '***Local Variables***
10:
        Dim sReferenceName As String
20:
        Try
30:
            ' FieldNameToFieldConstant turns the internal name into the constant that
            ' CustomFieldGetName needs.
            sReferenceName = objProject.CustomFieldGetName(objProject.FieldNameToFieldConstant(sField))
40:
            If sReferenceName <> "" Then
50:
                GetFieldDisplayText = sField & " (" & sReferenceName & ")"
60:
            Else
70:
                GetFieldDisplayText = sField
80:
            End If
90:
        Catch ex As NullReferenceException 'This error occurs when a custom field name is not set
100:
            GetFieldDisplayText = "ERROR"
        Catch ex As System.Runtime.InteropServices.COMException 'This error occurs when no fields exist by that name
120:
            GetFieldDisplayText = "ERROR"
        Catch ex As Exception
140:
            DisplayUnknownError("GetFieldDisplayText", Err.Erl, Err.Number, Err.Description)
150:
            Me.Close()
160:
        End Try

    End Function

    ''' <summary>
    ''' Shared error report for this form. Callers pass Err.Erl, which is the numeric label last
    ''' passed before the error, so those numbered labels are what the report shows. Every caller
    ''' closes the form right after this returns.
    ''' </summary>
    Private Sub DisplayUnknownError(ByVal sProcedure As String, ByVal lLineNum As Long, ByVal lErrNum As Long, ByVal sDesc As String)
        'PURPOSE: Used by error handler for Error reporting
        'PARAMETERS: sProcedure - String - Name of the procedure code was run from.
        ' lLineNum - Long - Line number where error occured.
        ' lErrNum - Long - Err.Number
        ' sDesc - String - Err.Description
        'Return - nothing

        MsgBox("The " & sProcedure & " procedure encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbNewLine _
            & "Procedure: " & sProcedure & vbNewLine _
            & "Line Number: " & lLineNum & vbNewLine _
            & "Error Number: " & lErrNum & vbNewLine _
            & "Description: " & sDesc, _
            vbCritical, sApp)

    End Sub
    ''' <summary>
    ''' Order matters here. The settings are checked and the field constants resolved before either
    ''' path runs, because the import and the exports read fields only through those constants.
    ''' </summary>
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        'PURPOSE: Checks settings, then either calls the "import status" function or the "export status" function
        'PARAMETERS : None.
        'RETURNS : Nothing.

10:
        On Error GoTo DisplayError
20:
        ' When the saved fields no longer match the schedule, nothing is read or written.
        If CheckSettings() = True Then
30:
            ' Disabled for the run, so a click processed during DoEvents can't start a second
            ' pass.
            btnRun.Enabled = False
40:
            ' The "NA" that CheckSettings sets for "Not Applicable" becomes -1. Both exports test
            ' for -1 to decide whether to split their output by contract code.
            If sCONTGRPINGFld = "NA" Then
50:
                lCONTGRPINGFld = -1
60:
            Else
70:
                lCONTGRPINGFld = objProject.FieldNameToFieldConstant(sCONTGRPINGFld)
80:
            End If
90:
            ' These names are resolved only now, after CheckSettings has confirmed that each one
            ' still carries its saved custom name.
            lEVTFld = objProject.FieldNameToFieldConstant(sEVMFld)
100:
            lWorkPackageFld = objProject.FieldNameToFieldConstant(sWorkPackageFld)
110:
            lMileIDFld = objProject.FieldNameToFieldConstant(sMileIDFld)
120:
            lMileWgtFld = objProject.FieldNameToFieldConstant(sMileWgtFld)
130:
            lCAMPCFld = objProject.FieldNameToFieldConstant(sCAMPCFld)
140:
            sNWMilestoneFld = "NA"
150:
            lNWMilestoneFld = -1
160:
            ' Cleared before each run, so only errors from this run can keep the form open.
            bDontClose = False
170:
            If sBRIDEVIKStatusSwitch = "STATUS IMPORT" Then
180:
                StatusSwitch = "STATUS IMPORT"
190:
                Me.Activate()
200:
                Me.Refresh()
210:
                ImportStatus()
220:
            ElseIf sBRIDEVIKStatusSwitch = "STATUS EXPORT" Then
230:
                StatusSwitch = "STATUS EXPORT"
240:
                Me.Activate()
250:
                Me.Refresh()
260:
                ' The export clears the error box here; the import clears it itself.
                txtErrors.Text = ""
270:
                ' The chosen format is saved only when an export actually starts, so the next Load
                ' offers it again.
                If cbExpFormat.SelectedIndex = 0 Then
280:
                    SaveSetting(sApp, "Options", "cbExpFormat", CStr(cbExpFormat.SelectedIndex))
290:
                    ExportStatus_MPM()
300:
                ElseIf cbExpFormat.SelectedIndex = 1 Then
310:
                    SaveSetting(sApp, "Options", "cbExpFormat", CStr(cbExpFormat.SelectedIndex))
320:
                    ExportStatus_BRIDEVIK()
330:
                End If
340:
            End If
350:
            ' With no errors the form closes. With errors it is set to a fixed height to show the
            ' error box, and Run is enabled again for another pass.
            If bDontClose = False Then
360:
                Me.Close()
370:
            Else
380:
                Me.Height = 383
390:
                btnRun.Enabled = True
400:
            End If
410:
        Else
420:
            ' Incomplete covers any saved field whose name or custom name no longer matches the
            ' schedule.
            MsgBox("Settings are incomplete", vbCritical, sApp)
430:
            StatusBar("")
440:
        End If
450:
        Exit Sub
DisplayError:
460:
        DisplayUnknownError("btnRun_Click", Err.Erl, Err.Number, Err.Description)
470:
        Me.Close()
    End Sub
    ''' <summary>
    ''' Each saved entry is display text of the form "name (custom name)", and the first
    ''' space-separated word is taken as the field name. A field passes only when
    ''' GetFieldDisplayText rebuilds exactly the saved text. For example, a saved "Text5 (WP)" gives
    ''' "Text5"; if Text5 is now named "WPID", the rebuilt "Text5 (WPID)" differs and the function
    ''' returns False.
    ''' </summary>
    Private Function CheckSettings() As Boolean
        'PURPOSE: Retrieves saved settings. Ensures combo helper box and name options match settings.
        'PARAMETERS : None.
        'RETURNS : Boolean.
        '***Local Variables***
10:
20:
        ' Filled in the same order as the Select Case below, which pairs each index with its
        ' registry key.
        Dim vFieldNames(0 To 5) As String
30:
        Dim i As Integer
40:
        Dim sProfileTag As String 'scope limited to the function.
50:
60:
        On Error GoTo DisplayError
70:
        ' Starts as True. The first mismatch sets False and returns at once, so the fields after
        ' it are not checked.
        CheckSettings = True
80:
        StatusBar("Checking Settings")
        'set sProfile tag
90:
        ' Settings are stored per profile tag from the add-in, so each profile keeps its own field
        ' choices.
        sProfileTag = QuasaVia.AddinModule.CurrentInstance.GetProfileTag
        'read saved settings data from Registry
100:
        sWorkPackageFld = Split(GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbWorkPackage", ""))(0)
110:
        sEVMFld = Split(GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbEVT", ""))(0)
120:
        sMileWgtFld = Split(GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbMileWgt", ""))(0)
130:
        sMileIDFld = Split(GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbMileID", ""))(0)
140:
        sCAMPCFld = Split(GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbCAMPC", ""))(0)
150:
        ' Only the contract grouping field may be set to "Not Applicable". That value becomes the
        ' "NA" marker, and the check below skips it.
        If GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbCONTGRPING", "") = "Not Applicable" Then
160:
            sCONTGRPINGFld = "NA"
170:
        Else
180:
            sCONTGRPINGFld = Split(GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbCONTGRPING", ""))(0)
190:
        End If
200:
        vFieldNames(0) = sWorkPackageFld
210:
        vFieldNames(1) = sEVMFld
220:
        vFieldNames(2) = sMileWgtFld
230:
        vFieldNames(3) = sMileIDFld
240:
        vFieldNames(4) = sCAMPCFld
250:
        vFieldNames(5) = sCONTGRPINGFld
260:
        For i = LBound(vFieldNames, 1) To UBound(vFieldNames, 1)
270:
            Select Case i
                Case 0
280:
                    If GetFieldDisplayText(vFieldNames(i)) <> GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbWorkPackage", "") Then
290:
                        CheckSettings = False
300:
                        Exit Function
                    End If
320:
                Case 1
330:
                    If GetFieldDisplayText(vFieldNames(i)) <> GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbEVT", "") Then
340:
                        CheckSettings = False
350:
                        Exit Function
                    End If
370:
                Case 2
380:
                    If GetFieldDisplayText(vFieldNames(i)) <> GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbMileWgt", "") Then
390:
                        CheckSettings = False
400:
                        Exit Function
                    End If
420:
                Case 3
430:
                    If GetFieldDisplayText(vFieldNames(i)) <> GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbMileID", "") Then
440:
                        CheckSettings = False
450:
                        Exit Function
                    End If
470:
                Case 4
480:
                    If GetFieldDisplayText(vFieldNames(i)) <> GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbCAMPC", "") Then
490:
                        CheckSettings = False
500:
                        Exit Function
                    End If
520:
                Case 5
530:
                    ' Without this test, "NA" would be looked up as a field name and could not
                    ' rebuild the saved "Not Applicable" text.
                    If sCONTGRPINGFld <> "NA" Then
540:
                        If GetFieldDisplayText(vFieldNames(i)) <> GetSetting(IPMSETTINGS_SAVE, sProfileTag, "cbCONTGRPING", "") Then
550:
                            CheckSettings = False
560:
                            Exit Function
                        End If
580:
                    End If
590:
            End Select
600:
        Next
610:
        Exit Function
DisplayError:
620:
        DisplayUnknownError("CheckSettings", Err.Erl, Err.Number, Err.Description)
        ' Returns False on an unexpected error as well as closing the form.
        CheckSettings = False
630:
        Me.Close()

    End Function

    ''' <summary>
    ''' Releases the COM reference to Project however the form closes. When a handle was held, it
    ''' also sets Abort as the dialog result.
    ''' </summary>
    Private Sub frmBRIDEVIK_Status_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not objProject Is Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(objProject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objProject)
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If

    End Sub
    ''' <summary>
    ''' Reads the status file the user picks, from row 2 down to the first row with an empty UID
    ''' cell. Every value of a row is checked before any is written, so a row with an error changes
    ''' nothing in the schedule. A blank cell leaves that value of the task as it is. Each row's
    ''' results go into columns 9 to 15 of the same row, and each error into the Process Errors box.
    ''' </summary>
    Private Sub ImportStatus()
        'PURPOSE: Imports CAM % Complete, forecast and actual dates and durations from the Excel status file
        'PARAMETERS: NONE
        'RETURNS : Nothing
        '***Local Variables***
        Dim fd As New OpenFileDialog
        ' The Excel objects are late bound and start as Nothing, so the Finally block can tell
        ' which ones exist on any exit path.
        Dim xlApp As Object = Nothing
        Dim xlBook As Object = Nothing
        Dim xlSheet As Object = Nothing
        Dim tskCur As MSP.Task
        ' Indexed by sheet column, so sRes(j) is written to column j. Only indexes 9 to 15 are
        ' used.
        Dim sRes(iDurResCol) As String
        Dim sUID As String
        Dim sCAMPC As String
        Dim sDur As String
        Dim vFS As Object
        Dim vFF As Object
        Dim vAS As Object
        Dim vAF As Object
        Dim vNewAS As Object
        Dim vNewAF As Object
        Dim fCAMPC As Single
        Dim dStatus As Date
        Dim i As Integer
        Dim j As Integer
        ' iError counts every error in the run. iRowError holds its value at the start of a row,
        ' so a row is clean exactly when the two still match after its checks.
        Dim iError As Integer
        Dim iRowError As Integer
        Dim iRows As Integer

10:
        Try
20:
            txtErrors.Text = ""
30:
            iError = 0
40:
            iRows = 0
50:
            ' The physical % choice is saved before any check, so it is kept even when the import
            ' stops early.
            SaveSetting(sApp, "Options", "ckSetPhyPC", CStr(ckSetPhyPC.Checked))
60:
            ' Actual dates are checked against the status date and forecasts are compared with it,
            ' so without a status date nothing is read.
            If Not IsDate(objProject.ActiveProject.StatusDate) Then
70:
                MsgBox("The schedule has no Status Date. Please set the Status Date and run the import again.", vbCritical, sApp)
80:
                Exit Sub
            End If
90:
            dStatus = CDate(objProject.ActiveProject.StatusDate)
100:
            fd.Title = sOpenTitle
110:
            fd.Filter = "Excel Files (*.xlsx;*.xlsm;*.xls)|*.xlsx;*.xlsm;*.xls"
120:
            fd.InitialDirectory = objProject.ActiveProject.Path
130:
            fd.Multiselect = False
140:
            If fd.ShowDialog() <> Windows.Forms.DialogResult.OK Then
150:
                StatusBar("")
160:
                Exit Sub
            End If
170:
            StatusBar("Opening the Excel status file")
180:
            ' A separate Excel instance, started without being shown. With DisplayAlerts off,
            ' Excel does not prompt when the workbook is opened and saved.
            xlApp = CreateObject("Excel.Application")
190:
            xlApp.DisplayAlerts = False
200:
            xlBook = xlApp.Workbooks.Open(fd.FileName)
210:
            ' Only the first worksheet is read.
            xlSheet = xlBook.Worksheets(1)
220:
            i = iStartRow
230:
            ' Stops at the first row whose UID cell is blank or holds only spaces, so a gap in the
            ' UID column ends the import even when rows follow it.
            While Trim(CStr(xlSheet.Cells(i, iUIDCol).Value)) <> ""
240:
                StatusBar("Importing status row " & CStr(i))
250:
                iRowError = iError
260:
                For j = iUIDResCol To iDurResCol
                    sRes(j) = ""
                Next
270:
                sUID = Trim(CStr(xlSheet.Cells(i, iUIDCol).Value))
280:
                ' Reset for each row, so a failed lookup can't leave the previous row's task in
                ' place.
                tskCur = Nothing
290:
                ' A UID that is not numeric, or that names no task, leaves tskCur as Nothing. That
                ' gives one error on the UID column, and the row's other cells are then not
                ' checked.
                If IsNumeric(sUID) Then
300:
                    Try
                        tskCur = objProject.ActiveProject.Tasks.UniqueID(CLng(sUID))
                    Catch ex As System.Runtime.InteropServices.COMException
                        'No task has this UID
                        tskCur = Nothing
                    End Try
                End If
310:
                If tskCur Is Nothing Then
320:
                    StatusRowError(i, iUIDCol, "No task has the UID '" & sUID & "'.", iError, sRes(iUIDResCol))
330:
                Else
340:
                    ' The dates are kept as raw cell values, so both a real Excel date and
                    ' date-like text can pass IsDate below.
                    sCAMPC = Trim(CStr(xlSheet.Cells(i, iCAMPCCol).Value))
350:
                    vFS = xlSheet.Cells(i, iFSCol).Value
360:
                    vFF = xlSheet.Cells(i, iFFCol).Value
370:
                    vAS = xlSheet.Cells(i, iASCol).Value
380:
                    vAF = xlSheet.Cells(i, iAFCol).Value
390:
                    sDur = Trim(CStr(xlSheet.Cells(i, iDurCol).Value))
400:
                    ' The actual dates and CAM % as they stand once this row is in, for the checks
                    ' between columns.
                    vNewAS = IIf(Trim(CStr(vAS)) = "", tskCur.ActualStart, vAS)
410:
                    ' When the cell is blank, the task's current value stands in. If the task has
                    ' no actual date, that value is not a date, so the IsDate checks below treat
                    ' the task as not started or not finished.
                    vNewAF = IIf(Trim(CStr(vAF)) = "", tskCur.ActualFinish, vAF)
420:
                    ' A blank CAM % leaves the field alone. Otherwise the value must parse as a
                    ' number from 0 to 100 inclusive, so "100" passes while "100.5" and "-1" fail.
                    If sCAMPC <> "" Then
430:
                        If Not IsNumeric(sCAMPC) OrElse CSng(sCAMPC) < 0 OrElse CSng(sCAMPC) > 100 Then
440:
                            StatusRowError(i, iCAMPCCol, "CAM % Complete '" & sCAMPC & "' is not a number from 0 to 100.", iError, sRes(iCAMPCResCol))
450:
                        End If
460:
                    End If
470:
                    ' Actual dates may not be later than the status date; a date equal to it
                    ' passes.
                    If Trim(CStr(vAS)) <> "" Then
480:
                        If Not IsDate(vAS) Then
490:
                            StatusRowError(i, iASCol, "Actual Start '" & CStr(vAS) & "' is not a date.", iError, sRes(iASResCol))
500:
                        ElseIf CDate(vAS) > dStatus Then
510:
                            StatusRowError(i, iASCol, "Actual Start is after the Status Date.", iError, sRes(iASResCol))
520:
                        End If
530:
                    End If
540:
                    ' The chain stops at the first failure, so each actual finish gets at most one
                    ' message. The start it is checked against is the row's own, or the task's
                    ' when the cell is blank, so a row may give only a finish for a task that has
                    ' already started.
                    If Trim(CStr(vAF)) <> "" Then
550:
                        If Not IsDate(vAF) Then
560:
                            StatusRowError(i, iAFCol, "Actual Finish '" & CStr(vAF) & "' is not a date.", iError, sRes(iAFResCol))
570:
                        ElseIf CDate(vAF) > dStatus Then
580:
                            StatusRowError(i, iAFCol, "Actual Finish is after the Status Date.", iError, sRes(iAFResCol))
590:
                        ElseIf Not IsDate(vNewAS) Then
600:
                            StatusRowError(i, iAFCol, "Actual Finish given with no Actual Start.", iError, sRes(iAFResCol))
610:
                        ElseIf CDate(vAF) < CDate(vNewAS) Then
620:
                            StatusRowError(i, iAFCol, "Actual Finish is before the Actual Start.", iError, sRes(iAFResCol))
630:
                        End If
640:
                    End If
650:
                    ' Forecast dates may not be earlier than the status date; a date equal to it
                    ' passes.
                    If Trim(CStr(vFS)) <> "" Then
660:
                        If Not IsDate(vFS) Then
670:
                            StatusRowError(i, iFSCol, "Forecast Start '" & CStr(vFS) & "' is not a date.", iError, sRes(iFSResCol))
680:
                        ElseIf CDate(vFS) < dStatus Then
690:
                            StatusRowError(i, iFSCol, "Forecast Start is before the Status Date.", iError, sRes(iFSResCol))
700:
                        End If
710:
                    End If
720:
                    ' The finish is compared with the row's forecast start only when that cell
                    ' holds a date. The task's current start is not used here.
                    If Trim(CStr(vFF)) <> "" Then
730:
                        If Not IsDate(vFF) Then
740:
                            StatusRowError(i, iFFCol, "Forecast Finish '" & CStr(vFF) & "' is not a date.", iError, sRes(iFFResCol))
750:
                        ElseIf CDate(vFF) < dStatus Then
760:
                            StatusRowError(i, iFFCol, "Forecast Finish is before the Status Date.", iError, sRes(iFFResCol))
770:
                        ElseIf IsDate(vFS) AndAlso CDate(vFF) < CDate(vFS) Then
780:
                            StatusRowError(i, iFFCol, "Forecast Finish is before the Forecast Start.", iError, sRes(iFFResCol))
790:
                        End If
800:
                    End If
810:
                    ' A duration starts with its number, and its unit (none means days) is minutes,
                    ' hours, days or weeks; elapsed durations are not taken.
                    If sDur <> "" Then
820:
                        ' Trace: "5d" and "5" pass, because only "d" or nothing follows the
                        ' number. "5ed" is caught as elapsed. "5Ed" is not elapsed under the
                        ' case-sensitive test, but "ed" does not start with m, h, d or w, so it is
                        ' still rejected. "d5" fails the first test.
                        If Not sDur Like "#*" Then
830:
                            StatusRowError(i, iDurCol, "Duration '" & sDur & "' is not a duration.", iError, sRes(iDurResCol))
840:
                        ElseIf IsElapsedDuration(sDur) Then
850:
                            StatusRowError(i, iDurCol, "Duration '" & sDur & "' is elapsed; elapsed durations are not accepted.", iError, sRes(iDurResCol))
860:
                        ElseIf Not (StripLeadingNumber(sDur) = "" Or LCase(StripLeadingNumber(sDur)) Like "[mhdw]*") Then
870:
                            StatusRowError(i, iDurCol, "Duration '" & sDur & "' is not a duration.", iError, sRes(iDurResCol))
880:
                        End If
890:
                    End If
900:
                    ' The export's rules between CAM % Complete and the actual dates, checked when the
                    ' row gives any of them.
                    If sRes(iCAMPCResCol) & sRes(iASResCol) & sRes(iAFResCol) = "" And (sCAMPC <> "" Or Trim(CStr(vAS)) <> "" Or Trim(CStr(vAF)) <> "") Then
910:
                        If sCAMPC <> "" Then
920:
                            fCAMPC = CSng(sCAMPC)
930:
                        ElseIf IsNumeric(tskCur.GetField(CInt(lCAMPCFld))) Then
940:
                            fCAMPC = CSng(tskCur.GetField(CInt(lCAMPCFld)))
950:
                        Else
960:
                            fCAMPC = 0
970:
                        End If
980:
                        ' Example: a row gives only an actual finish, for a started task whose CAM
                        ' % field holds 80. fCAMPC is then 80 and vNewAF is a date, so the second
                        ' rule reports a finish with CAM % below 100.
                        If fCAMPC > 0 And Not IsDate(vNewAS) Then
990:
                            StatusRowError(i, iCAMPCCol, "CAM % Complete is > 0 but no Actual Start given.", iError, sRes(iCAMPCResCol))
1000:
                        ElseIf IsDate(vNewAF) And fCAMPC < 100 Then
1010:
                            StatusRowError(i, iCAMPCCol, "Actual Finish given with CAM % Complete < 100.", iError, sRes(iCAMPCResCol))
1020:
                        ElseIf Not IsDate(vNewAF) And fCAMPC >= 100 Then
1030:
                            StatusRowError(i, iCAMPCCol, "CAM % Complete = 100 but no Actual Finish given.", iError, sRes(iCAMPCResCol))
1040:
                        End If
1050:
                    End If
1060:
                    If iError = iRowError Then
                        'The row passed every check, so its values are written. Forecasts apply to
                        'the work still to do: none for a finished task, and no start for a started one.
1070:
                        If Trim(CStr(vAS)) <> "" Then
1080:
                            tskCur.ActualStart = CDate(vAS)
1090:
                            sRes(iASResCol) = "Updated"
1100:
                        End If
1110:
                        If Trim(CStr(vAF)) <> "" Then
1120:
                            tskCur.ActualFinish = CDate(vAF)
1130:
                            sRes(iAFResCol) = "Updated"
1140:
                        End If
1150:
                        ' The forecast start and finish are checked against vNewAS and vNewAF,
                        ' which were worked out before any write, so the actual dates written just
                        ' above don't change these choices.
                        If Trim(CStr(vFS)) <> "" Then
1160:
                            If IsDate(vNewAS) Then
1170:
                                sRes(iFSResCol) = "Not used: the task has an Actual Start"
1180:
                            Else
1190:
                                tskCur.Start = CDate(vFS)
1200:
                                sRes(iFSResCol) = "Updated"
1210:
                            End If
1220:
                        End If
1230:
                        If sDur <> "" Then
1240:
                            If IsDate(vNewAF) Then
1250:
                                sRes(iDurResCol) = "Not used: the task has an Actual Finish"
1260:
                            Else
1270:
                                ' The duration text goes through SetField, so Project parses its
                                ' number and unit itself.
                                tskCur.SetField(objProject.FieldNameToFieldConstant("Duration"), sDur)
1280:
                                sRes(iDurResCol) = "Updated"
1290:
                            End If
1300:
                        End If
1310:
                        ' The finish is written after the duration, so when a row gives both, the
                        ' finish is the last value set.
                        If Trim(CStr(vFF)) <> "" Then
1320:
                            If IsDate(vNewAF) Then
1330:
                                sRes(iFFResCol) = "Not used: the task has an Actual Finish"
1340:
                            Else
1350:
                                tskCur.Finish = CDate(vFF)
1360:
                                sRes(iFFResCol) = "Updated"
1370:
                            End If
1380:
                        End If
1390:
                        If sCAMPC <> "" Then
1400:
                            ' CAM % is written as the row's text. When the option is on, the
                            ' physical % complete is CInt of that text, which rounds halves to
                            ' even: "42.5" gives 42 and "43.5" gives 44.
                            tskCur.SetField(CInt(lCAMPCFld), sCAMPC)
1410:
                            If ckSetPhyPC.Checked Then tskCur.PhysicalPercentComplete = CInt(sCAMPC)
1420:
                            sRes(iCAMPCResCol) = "Updated"
1430:
                        End If
1440:
                        sRes(iUIDResCol) = "Updated"
1450:
                    Else
1460:
                        ' Nothing from a row with errors is written, not even its valid cells. Its
                        ' per-column messages are already in the result array.
                        sRes(iUIDResCol) = "Not updated: the row has errors"
1470:
                    End If
1480:
                End If
1490:
                ' All seven result cells of each row read are rewritten, and left blank where
                ' nothing applies, so text from an earlier run is cleared.
                For j = iUIDResCol To iDurResCol
                    xlSheet.Cells(i, j).Value = sRes(j)
                Next
1500:
                iRows = iRows + 1
1510:
                i = i + 1
1520:
            End While
1530:
            ' The results are saved back into the same workbook before it closes. xlBook is then
            ' set to Nothing so that the Finally block does not close it a second time.
            xlBook.Save()
1540:
            xlBook.Close()
1550:
            xlBook = Nothing
1560:
            StatusBar("")
1570:
            If iRows = 0 Then
1580:
                MsgBox("No Data to Import", vbInformation, sApp)
1590:
            ElseIf iError > 0 Then
1600:
                MsgBox("Errors were encountered that need to be addressed. Please see the Process Errors box on the form, and columns " & ColumnLetter(iUIDResCol) & " to " & ColumnLetter(iDurResCol) & " of the status file.", vbExclamation, sApp)
1610:
                bDontClose = True
1620:
            Else
1630:
                MsgBox("Import Process Complete", vbInformation, sApp)
1640:
            End If
1650:
        Catch ex As Exception
1660:
            DisplayUnknownError("ImportStatus", Err.Erl, Err.Number, Err.Description)
1670:
            Me.Close()
1680:
        Finally
1690:
            ' After an exception the workbook is still open, so it is closed without saving and
            ' the result text written so far is lost. Excel is then quit and its COM reference
            ' released.
            If Not xlBook Is Nothing Then xlBook.Close(SaveChanges:=False)
1700:
            If Not xlApp Is Nothing Then xlApp.Quit()
1710:
            If Not xlApp Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(xlApp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
1720:
        End Try
    End Sub

    ''' <summary>
    ''' Counts one import error: it goes to the Process Errors box with its cell, and to the
    ''' result column of that row.
    ''' </summary>
    Private Sub StatusRowError(ByVal iRow As Integer, ByVal iCol As Integer, ByVal sMessage As String, ByRef iError As Integer, ByRef sResult As String)
        ' Because iError is passed ByRef, the caller's counter goes up. The new value numbers the
        ' message in the error box and lets ImportStatus see that the row failed. The message
        ' appears as, for example, "Row 5, cell B5: ..." and is also added, after a space, to any
        ' text already in that result cell.
        iError = iError + 1
        InsertExpErr("Row " & iRow & ", cell " & ColumnLetter(iCol) & iRow & ": " & sMessage, iError)
        sResult = Trim(sResult & " " & sMessage)
    End Sub
    ''' <summary>
    ''' Walks tasks in outline order. Each MW/MWPC task becomes tskMWSummary and the milestone tasks
    ''' after it are checked against it, so a summary must appear before its detail milestones. A
    ''' summary's finish check runs only when the next MW/MWPC task is reached.
    ''' </summary>
    Private Sub ExportStatus_BRIDEVIK()
        'PURPOSE: Writes an Milestone Status .csv to the project directory
        'PARAMETERS: NONE
        'RETURNS : Nothing
        '***Local Variables***
        Dim tskCur As MSP.Task
        ' The MW/MWPC task that the following milestones belong to. It stays Nothing until the
        ' first such task is reached, and until then every milestone is reported as not
        ' summarized.
        Dim tskMWSummary As MSP.Task
        Dim sMileID As String
        Dim sWP As String
        Dim sEVT As String
        Dim fCAMPC As Single
        Dim sCost As String
        Dim iError As Integer
        ' Latest actual finish among the current summary's detail milestones. It is reset to a
        ' fixed early date whenever a new summary starts.
        Dim dHighestActualFini As Date
        ' Cleared when a detail milestone has no actual finish, which turns off the summary finish
        ' comparison for that summary.
        Dim bCheckMilFinish As Boolean
        ' CSV text for the contract code now being collected. Without grouping it holds the whole
        ' file.
        Dim sCsvRows As String
        Dim sPrevCost As String
        Dim sActualStart As String
        Dim sActualFinish As String
        ' Rows per contract code, so tasks of one code that are not next to each other still end
        ' up in one file.
        Dim dicCodeRows As New Dictionary(Of String, String)

10:
20:
        tskMWSummary = Nothing
30:
40:
50:
60:
70:
        sCost = ""
80:
        iError = 0
90:
        dHighestActualFini = #1/1/1900#
100:
        bCheckMilFinish = True
110:
120:
        sPrevCost = ""
130:
        sActualStart = ""
140:
        sActualFinish = ""
150:
        Try
160:
            ' Recalculates first, so the start and finish dates that are compared and exported are
            ' current.
            objProject.CalculateProject()
170:
            For Each tskCur In objProject.ActiveProject.Tasks
180:
                ' The branches before Else only filter. Blank task rows, tasks with no work
                ' package, tasks with no EVT and no nonzero milestone ID, AE and BE tasks, and
                ' inactive tasks under the version and edition test are all skipped without a row
                ' or an error.
                If tskCur Is Nothing Then
190:
                ElseIf tskCur.GetField(CInt(lWorkPackageFld)) = "" Then
210:
                ElseIf tskCur.GetField(CInt(lEVTFld)) = "" And (tskCur.GetField(CInt(lMileIDFld)) = "" Or tskCur.GetField(CInt(lMileIDFld)) = "0") Then
230:
                    'No Milestone ID, therefore just regular task...
                ElseIf tskCur.GetField(CInt(lEVTFld)) = "AE" Or tskCur.GetField(CInt(lEVTFld)) = "BE" Then
250:
                    '"AE" & "BE" don't need to be checked...
                ElseIf (CLng(objProject.Version) >= 14 And objProject.Edition = 1) AndAlso Not CObj(tskCur).Active Then
270:
                    'Inactive tasks in project version 14 professional are skipped
                Else
280:
                    ' Lets the form repaint and process its messages during a long pass.
                    System.Windows.Forms.Application.DoEvents()
290:
                    StatusBar("Checking Task ID: " & CStr(tskCur.ID) & " of " & objProject.ActiveProject.Tasks.Count)
300:
                    sWP = tskCur.GetField(CInt(lWorkPackageFld))
310:
                    sMileID = tskCur.GetField(CInt(lMileIDFld))
320:
                    sEVT = tskCur.GetField(CInt(lEVTFld))
                    'Check for valid EVT.
330:
                    ' An unknown EVT is logged and that task gets no row, but the walk carries on.
                    If sEVT <> "" AndAlso Array.IndexOf(Split(AllowedEVTS, "|"), sEVT) = -1 Then
340:
                        iError = iError + 1
350:
                        InsertExpErr("Task UID [" & tskCur.UniqueID & "]: The assigned earned value technique of '" & sEVT & "' is invalid", iError)
360:
                    Else
                        'Check to make sure any Milestone with a "MW" or "MWPC" is in fact a summary task...
380:
                        If sEVT = "MW" Or sEVT = "MWPC" Then
390:
                            ' The previous MW/MWPC summary's Actual Finish must equal the latest
                            ' Actual Finish among its detail milestones. This check is skipped
                            ' when any detail lacked an Actual Finish (see label 1560).
                            If bCheckMilFinish = True And Not (tskMWSummary Is Nothing) AndAlso IsDate(tskMWSummary.ActualFinish) = True Then
400:
                                If tskMWSummary.ActualFinish <> dHighestActualFini Then
410:
                                    iError = iError + 1
420:
                                    InsertExpErr("Task UID [" & tskMWSummary.UniqueID & "]: MW/MWPC Summary's Actual Finish doesn't match latest Actual Finish of its detail", iError)
430:
                                End If
440:
                            End If
450:
                            ' The new summary replaces the previous one before the summary test. A
                            ' non-summary MW/MWPC task still becomes tskMWSummary, so later
                            ' milestones are compared against it.
                            tskMWSummary = tskCur
460:
                            dHighestActualFini = #1/1/1900#
470:
                            bCheckMilFinish = True
480:
                            If Not tskMWSummary.Summary Then
490:
                                iError = iError + 1
500:
                                InsertExpErr("Task UID [" & tskCur.UniqueID & "]: A 'MW' or 'MWPC' EVT assigned to a non-summary task", iError)
510:
                                GoTo GetNextTask
                            End If
530:
                        End If '"MW" OR "MWPC" CLOSED
                        'Check for valid performance percent. Must be a number (can be 0)...
540:
                        ' The CAM % field must be numeric, zero included. Otherwise the task is
                        ' logged and skipped.
                        If IsNumeric(tskCur.GetField(CInt(lCAMPCFld))) Then
550:
                            fCAMPC = CType(tskCur.GetField(CInt(lCAMPCFld)), Single)
560:
                        Else
570:
                            iError = iError + 1
580:
                            InsertExpErr("Task UID [" & tskCur.UniqueID & "]: Non-numeric value in CAM % Complete field", iError)
590:
                            GoTo GetNextTask
                        End If
610:
                        ' Actual dates are written as yyyy-MM-dd, or left empty when the task has
                        ' none.
                        If IsDate(tskCur.ActualFinish) = True Then
620:
                            sActualFinish = Format(tskCur.ActualFinish, "yyyy-MM-dd")
630:
                        Else
640:
                            sActualFinish = ""
650:
                        End If
660:
                        If IsDate(tskCur.ActualStart) = True Then
670:
                            sActualStart = Format(tskCur.ActualStart, "yyyy-MM-dd")
680:
                        Else
690:
                            sActualStart = ""
700:
                        End If
710:
                        ' An unfinished MW task exports 0 for CAM % whatever its field holds; MWPC
                        ' keeps its value.
                        If sActualFinish = "" And sEVT = "MW" And fCAMPC <> 0 Then
720:
                            fCAMPC = 0
730:
                        End If
740:
                        ' These are the same status-date rules as in the MPM export. They apply
                        ' only to non-summary tasks and only when a status date exists, and the
                        ' first rule broken is logged and leaves the task without a row.
                        If Not tskCur.Summary AndAlso IsDate(objProject.ActiveProject.StatusDate) Then
750:
                            If tskCur.Start < objProject.ActiveProject.StatusDate And Not IsDate(tskCur.ActualStart) Then
760:
                                iError = iError + 1
770:
                                InsertExpErr("Task UID [" & tskCur.UniqueID & "]: The task has a forecast Start date prior to the Status Date.", iError)
780:
                                GoTo GetNextTask
                            ElseIf tskCur.Finish < objProject.ActiveProject.StatusDate And Not IsDate(tskCur.ActualFinish) Then
800:
                                iError = iError + 1
810:
                                InsertExpErr("Task UID [" & tskCur.UniqueID & "]: The task has forecast Finish date prior to the Status Date.", iError)
820:
                                GoTo GetNextTask
                            End If
840:
                            If IsDate(tskCur.ActualStart) AndAlso tskCur.ActualStart > objProject.ActiveProject.StatusDate Then
850:
                                iError = iError + 1
860:
                                InsertExpErr("Task UID [" & tskCur.UniqueID & "]: The task has an Actual Start date beyond the Status Date.", iError)
870:
                                GoTo GetNextTask
                            ElseIf IsDate(tskCur.ActualFinish) AndAlso tskCur.ActualFinish > objProject.ActiveProject.StatusDate Then
890:
                                iError = iError + 1
900:
                                InsertExpErr("Task UID [" & tskCur.UniqueID & "]: The task has an Actual Finish date beyond the Status Date.", iError)
910:
                                GoTo GetNextTask
                            End If
930:
                        End If
940:
                        ' Rows are collected per code while the code stays the same. When it
                        ' changes, the buffer is stored under the previous code and reloaded with
                        ' any rows already stored for the new one. Trace for codes A, A, B, A:
                        ' reaching B stores A's rows and starts empty, the last A stores B's rows
                        ' and reloads A's, and the closing step stores the final buffer under A.
                        If lCONTGRPINGFld <> -1 Then
                            'Export all task statuses regardless of CC Code
950:
                            ' Spaces become underscores, so the code can go straight into the file
                            ' name.
                            sCost = Replace(tskCur.GetField(CInt(lCONTGRPINGFld)), " ", "_")
960:
                            ' An empty code is logged, and that error alone stops any file from
                            ' being written. The code-change step does not run for this task.
                            If Len(sCost) = 0 Then
970:
                                sCost = "UNDEFINED"
980:
                                iError = iError + 1
990:
                                InsertExpErr("Task UID [" & tskCur.UniqueID & "]: Cost Contract Code field didn't contain a value.", iError)
1000:
                            ElseIf sCost <> sPrevCost And sPrevCost <> "" Then
                                'All the output CSV's are gathered first and printed at end, so this code will only trigger for changing CC Codes to gather the rows per code
1010:
                                dicCodeRows(sPrevCost) = sCsvRows
1050:
                                sCsvRows = ""
                                If dicCodeRows.ContainsKey(sCost) Then sCsvRows = dicCodeRows(sCost)
1060:
1070:
                            End If
                            sPrevCost = sCost
1080:
                        End If
                        'Perform validation now as all these rows must be checked when exporting to the 2.0 import format
1090:
                        ' Start/stop EVTs and milestones share these rules: any CAM % above 0
                        ' needs an actual start, an actual finish needs 100 or more, and 100 or
                        ' more needs an actual finish. Breaking a rule is logged, but the row is
                        ' still added.
                        If RequiresStartStopMilestones(sEVT) Or ((sMileID <> "") And (sMileID <> "0")) Then
1100:
                            If IsDate(tskCur.ActualStart) = False And fCAMPC > 0 Then
1110:
                                iError = iError + 1
1120:
                                InsertExpErr("Task UID [" & tskCur.UniqueID & "]: CAM % Complete is > 0 but no Actual Start given.", iError)
1130:
                            End If
1140:
                            If IsDate(tskCur.ActualFinish) = True And fCAMPC < 100 Then
1150:
                                iError = iError + 1
1160:
                                InsertExpErr("Task UID [" & tskCur.UniqueID & "]: Actual Finish given with CAM % Complete < 100.", iError)
1170:
                            ElseIf IsDate(tskCur.ActualFinish) = False And fCAMPC >= 100 Then
1180:
                                iError = iError + 1
1190:
                                InsertExpErr("Task UID [" & tskCur.UniqueID & "]: CAM % Complete = 100 but no Actual Finish given.", iError)
1200:
                            End If
1210:
                        End If
                        'If it's a milestone, check for Milestone Weight...
1220:
                        ' A milestone is a task whose milestone ID is neither empty nor "0". Its
                        ' weight must also be neither empty nor "0".
                        If (sMileID <> "") And (sMileID <> "0") Then
1230:
                            If tskCur.GetField(CInt(lMileWgtFld)) = "0" Or tskCur.GetField(CInt(lMileWgtFld)) = "" Then
1240:
                                iError = iError + 1
1250:
                                InsertExpErr("Milestone UID [" & tskCur.UniqueID & "]: No milestone weight assigned.", iError)
1260:
                            End If
                            'Check for valid Work Package ID & a summary milestone that can check CAM % Complete of each milestone detail task
1270:
                            ' The milestone belongs to the current summary only when climbing its
                            ' outline parents ends at that summary. Otherwise it is reported as
                            ' not summarized.
                            If Not (tskMWSummary Is Nothing) Then
1280:
                                If tskMWSummary.UniqueID = FindHighestMilestoneParent(tskCur).UniqueID Then
1290:
                                    ' The milestone's work package must equal the summary's
                                    ' exactly.
                                    If sWP = "" Then
1300:
                                        iError = iError + 1
1310:
                                        InsertExpErr("Milestone UID [" & tskCur.UniqueID & "]: No Work Package ID assigned.", iError)
1320:
                                    ElseIf sWP <> tskMWSummary.GetField(CInt(lWorkPackageFld)) Then
1330:
                                        iError = iError + 1
1340:
                                        InsertExpErr("Milestone UID [" & tskCur.UniqueID & "]: Work Package ID doesn't match its summary's.", iError)
1350:
                                    End If
                                    'Check for rules if tasks have Actual Start/Finish
1360:
                                    ' Finished details raise dHighestActualFini for the summary
                                    ' check at label 390.
                                    If IsDate(tskCur.ActualFinish) = True Then
1370:
                                        If tskCur.ActualFinish > dHighestActualFini Then
1380:
                                            dHighestActualFini = CDate(tskCur.ActualFinish)
1390:
                                        End If
1400:
                                        ' A finished milestone needs a summary that has started.
                                        ' It may not finish before the summary's actual start, nor
                                        ' after the summary's actual finish when the summary has
                                        ' one.
                                        If IsDate(tskMWSummary.ActualStart) = False Then
1410:
                                            iError = iError + 1
1420:
                                            InsertExpErr("Milestone UID [" & tskCur.UniqueID & "]: Cannot have an Actual Finish if parent doesn't have Actual Start.", iError)
1430:
                                        Else
1440:
                                            If tskCur.ActualFinish < tskMWSummary.ActualStart Then
1450:
                                                iError = iError + 1
1460:
                                                InsertExpErr("Milestone UID [" & tskCur.UniqueID & "]: Cannot have an Actual Finish before its parent's Actual Start date.", iError)
1470:
                                            End If
1480:
                                            If IsDate(tskMWSummary.ActualFinish) = True Then
1490:
                                                If tskCur.ActualFinish > tskMWSummary.ActualFinish Then
1500:
                                                    iError = iError + 1
1510:
                                                    InsertExpErr("Milestone UID [" & tskCur.UniqueID & "]: Cannot have an Actual Finish later than its parent's Actual Finish.", iError)
1520:
                                                End If
1530:
                                            End If
1540:
                                        End If
1550:
                                    Else
1560:
                                        bCheckMilFinish = False
1570:
                                        If IsDate(tskMWSummary.ActualFinish) = True Then
1580:
                                            iError = iError + 1
1590:
                                            InsertExpErr("Milestone UID [" & tskCur.UniqueID & "]: Doesn't have an Actual Finish while its parent does.", iError)
1600:
                                        End If
1610:
                                        ' The forecast finish of an unfinished milestone must fall
                                        ' between the summary's start and finish.
                                        If tskCur.Finish < tskMWSummary.Start Then
1620:
                                            iError = iError + 1
1630:
                                            InsertExpErr("Milestone UID [" & tskCur.UniqueID & "]: Forecasted to finish before its parent's Start date.", iError)
1640:
                                        ElseIf tskCur.Finish > tskMWSummary.Finish Then
1650:
                                            iError = iError + 1
1660:
                                            InsertExpErr("Milestone UID [" & tskCur.UniqueID & "]: Forecasted to finish after its parent's Finish date.", iError)
1670:
                                        End If
1680:
                                    End If
1690:
                                Else
1700:
                                    iError = iError + 1
1710:
                                    InsertExpErr("Milestone UID [" & tskCur.UniqueID & "]: Not summarized by a task with EVT of MW or MWPC.", iError)
1720:
                                End If
1730:
                            Else
1740:
                                iError = iError + 1
1750:
                                InsertExpErr("Milestone UID [" & tskCur.UniqueID & "]: Not summarized by a task with EVT of MW or MWPC.", iError)
1760:
                            End If
1770:
                        End If
                        'Code checks are complete, now write data to output.
1780:
                        ' Rows are added even for tasks that logged errors above, but no file is
                        ' written unless the run ends with none. The columns are work package,
                        ' milestone ID, start, finish, actual start, actual finish and CAM %.
                        sCsvRows = sCsvRows & sWP & "," & sMileID & "," & Format(tskCur.Start, "yyyy-MM-dd") & "," & Format(tskCur.Finish, "yyyy-MM-dd") & "," & sActualStart & "," & sActualFinish & "," & CStr(fCAMPC) & vbNewLine
1790:
                    End If
                End If
' Every skipped or rejected task jumps here, so it adds no row.
GetNextTask:
            Next
            ' The last MW/MWPC summary has no later MW/MWPC task to check it, so it is checked here.
1795:
            If bCheckMilFinish = True And Not (tskMWSummary Is Nothing) AndAlso IsDate(tskMWSummary.ActualFinish) = True Then
                If tskMWSummary.ActualFinish <> dHighestActualFini Then
                    iError = iError + 1
                    InsertExpErr("Task UID [" & tskMWSummary.UniqueID & "]: MW/MWPC Summary's Actual Finish doesn't match latest Actual Finish of its detail", iError)
                End If
            End If
1800:
            ' Files are written only for a run with no errors.
            If iError = 0 Then
1810:
                If lCONTGRPINGFld <> -1 Then
1820:
                    ' Stores the last buffer under the last code read, then writes one file per
                    ' code, named "[code] <project name>-BRIDEVIK_STATUS.csv", in the project's
                    ' folder. WriteAllText replaces any existing file with that name.
                    dicCodeRows(sCost) = sCsvRows
                    For Each sCost In dicCodeRows.Keys
                        StatusBar("Exporting file for Cost Contract Code [" & sCost & "]")
                        File.WriteAllText(objProject.ActiveProject.path & "\[" & sCost & "] " & Path.GetFileNameWithoutExtension(objProject.ActiveProject.Name) & "-BRIDEVIK_STATUS.csv", dicCodeRows(sCost))
                    Next
1830:
                Else
1840:
                    ' Without grouping, one file holds every row.
                    File.WriteAllText(objProject.ActiveProject.path & "\" & Path.GetFileNameWithoutExtension(objProject.ActiveProject.Name) & "-BRIDEVIK_STATUS.csv", sCsvRows)
1850:
                End If
1860:
                MsgBox("Process Complete! Export is in the same folder as the project file.", vbInformation, sApp)
1870:
            Else
1880:
                MsgBox("Errors were encountered that need to be addressed. Please see the Process Errors box on the form.", vbCritical, sApp)
1890:
                bDontClose = True
1900:
            End If
1910:
        Catch ex As Exception
1920:
            DisplayUnknownError("ExportStatus_BRIDEVIK", Err.Erl, Err.Number, Err.Description)
1930:
            Me.Close()
1940:
        End Try
    End Sub

    ''' <summary>
    ''' Looks at every active task and stops the whole run, with no file written, at the first
    ''' unknown EVT or the first non-numeric milestone ID or CAM %. Rows are gathered in VarData and
    ''' written at the end: one milestone file per contract code, plus a BCWP file per code when PC
    ''' tasks were exported.
    ''' </summary>
    Private Sub ExportStatus_MPM()
        'PURPOSE: reads milestone status from the active schedule and writes MPM-format data to a .csv in the project directory
        'PARAMETERS: NONE
        'RETURNS : Nothing

        '***Local Variables***
10:
        Dim objTask As Object
20:
        Dim objTasks As Object
30:
        Dim iTasks As Integer
40:
        Dim ctr As Integer
50:
        Dim sEVT As String
60:
        Dim sWP As String
70:
        Dim sMileStem As String
80:
        Dim sStartMileID As String
90:
        Dim sFinishMileID As String
100:
        Dim lMileID As Long
110:
        Dim dblCAMPC As Double
120:
        Dim i As Integer
130:
        Dim j As Integer
140:
        ' Column indexes into VarData, starting at 0. iUIDCol and iCAMPCCol hide the class
        ' constants of the same names within this method.
        Dim iWPCol As Integer
150:
        Dim iUIDCol As Integer
160:
        Dim iSDCol As Integer
170:
        Dim iActCol As Integer
180:
        Dim iCAMPCCol As Integer
190:
        Dim iBCWPCol As Integer
200:
        Dim iMaxCol As Integer
210:
        ' Set once any PC start/stop task is exported; only then is the BCWP file produced.
        Dim bdoPC As Boolean
220:
        Dim sCost As String = ""
230:
        Dim iUIDCount As Integer
240:
        Dim iCostCol As Integer
        ' Each code seen, kept as a "[code]" group and listed once. These groups drive one
        ' milestone file per code.
        Dim sInCostGroup As String = ""
250:
        ' The same kind of list, limited to codes that have PC tasks, which drives the BCWP files.
        Dim sPCCostGroups As String = ""
260:
        Dim sFilePath As String
        Dim sComplete As Object
        Dim sQuote As String
        Dim sPeriod As String
        Dim sFilePrefix As String
        Dim sFullCost As String
270:
280:
290:
        On Error GoTo DisplayError
300:
        iWPCol = 0
310:
        iUIDCol = 1
320:
        iSDCol = 2
330:
        iActCol = 3
340:
        iCAMPCCol = 4
350:
        iBCWPCol = 5
360:
        iCostCol = 6
370:
        Dim iEVTCol As Integer = 7
380:
        iMaxCol = 7
390:
        bdoPC = False
400:
        iUIDCount = 0
410:
        objProject.CalculateProject()
420:
        iTasks = objProject.ActiveProject.Tasks.Count
430:
        Dim iError As Integer = 0
440:
        ' Row 0 stays empty, because the counter is raised before each write. A task adds at most
        ' two rows, so twice the task count fits.
        Dim VarData As Object = New Object(iTasks * 2, iMaxCol) {} 'Larger than needed to account for CC Code rollups, will just delete blank rows...
450:
        objTasks = objProject.ActiveProject.Tasks
460:
        For Each objTask In objTasks
470:
            ' Counts every entry, blank and inactive ones included, for the progress text only.
            ctr = ctr + 1
480:
            If Not objTask Is Nothing Then
                'Don't deal with Inactive tasks in project version 14 professional
490:
                If (CLng(objProject.Version) >= 14 And objProject.Edition = 1) AndAlso Not objTask.Active Then
500:
                    GoTo GetNextTask
                End If
510:
                System.Windows.Forms.Application.DoEvents()
520:
                StatusBar("Reading IMS Task " & CStr(ctr) & " of " & CStr(iTasks))
530:
                sEVT = objTask.GetField(lEVTFld)
540:
                ' AllowedEVTS is split on "|" and only a whole entry, or no EVT at all, passes
                ' this test.
                If sEVT <> "" AndAlso Array.IndexOf(Split(AllowedEVTS, "|"), sEVT) = -1 Then
550:
                    MsgBox("An invalid earned value technique was assigned for task UID:" & objTask.UniqueID & ". Process cannot continue.", vbCritical, sApp)
560:
                    Exit Sub
                End If
580:
                sWP = objTask.GetField(lWorkPackageFld)
590:
                ' A non-numeric milestone ID or CAM % stops the whole export with a message before
                ' any file is written.
                If IsNumeric(objTask.GetField(lMileIDFld)) Then
600:
                    lMileID = CLng(objTask.GetField(lMileIDFld))
610:
                Else
620:
                    MsgBox("Non-numeric value was found in the Milestone ID field for task UID:" & objTask.UniqueID & ". Process cannot continue.", vbCritical, sApp)
630:
                    Exit Sub
                End If
650:
                If IsNumeric(objTask.GetField(lCAMPCFld)) Then
660:
                    dblCAMPC = CDbl(objTask.GetField(lCAMPCFld))
670:
                Else
680:
                    MsgBox("Non-numeric value was found in the CAM % Complete field for task UID:" & objTask.UniqueID & ". Process cannot continue.", vbCritical, sApp)
690:
                    Exit Sub
                End If
710:
                ' With grouping, an empty code becomes "UNDEFINED". That value is logged as an
                ' error below only for start/stop tasks.
                If lCONTGRPINGFld <> -1 Then
                    'This value now allows for an actual "0" value
720:
                    sCost = objTask.GetField(lCONTGRPINGFld)
730:
                    If Len(sCost & "") = 0 Then
740:
                        sCost = "UNDEFINED"
750:
                    Else
760:
                        sCost = Replace(sCost, " ", "_")
770:
                    End If
780:
                End If
790:
                ' Takes the text after the last hyphen of the work package as the milestone stem.
                ' For example, "CA12-WP3-M7" gives "M7", which becomes "M7-S" and "M7-C" at labels 1100 and 1110.
                ' With no hyphen the stem is empty, and start/stop tasks are then rejected at label
                ' 1050.
                If InStr(sWP, "-") <> 0 Then
800:
                    sMileStem = Split(sWP, "-")(UBound(Split(sWP, "-")))
810:
                Else
820:
                    sMileStem = ""
830:
                End If
840:
                ' Summary tasks, and all tasks while the schedule has no status date, are exempt
                ' from the status-date checks. Non-summary tasks fail on the first rule they break
                ' and are not exported.
                If Not objTask.Summary AndAlso IsDate(objProject.ActiveProject.StatusDate) Then
850:
                    If objTask.Start < objProject.ActiveProject.StatusDate And Not IsDate(objTask.ActualStart) Then
860:
                        iError = iError + 1
870:
                        InsertExpErr("Task ID [" & objTask.ID & "]: The task has a forecast Start date prior to the Status Date.", iError)
880:
                        GoTo GetNextTask
                    ElseIf objTask.Finish < objProject.ActiveProject.StatusDate And Not IsDate(objTask.ActualFinish) Then
900:
                        iError = iError + 1
910:
                        InsertExpErr("Task ID [" & objTask.ID & "]: The task has forecast Finish date prior to the Status Date.", iError)
920:
                        GoTo GetNextTask
                    End If
940:
                    If IsDate(objTask.ActualStart) AndAlso objTask.ActualStart > objProject.ActiveProject.StatusDate Then
950:
                        iError = iError + 1
960:
                        InsertExpErr("Task ID [" & objTask.ID & "]: The task has an Actual Start date beyond the Status Date.", iError)
970:
                        GoTo GetNextTask
                    ElseIf IsDate(objTask.ActualFinish) AndAlso objTask.ActualFinish > objProject.ActiveProject.StatusDate Then
990:
                        iError = iError + 1
1000:
                        InsertExpErr("Task ID [" & objTask.ID & "]: The task has an Actual Finish date beyond the Status Date.", iError)
1010:
                        GoTo GetNextTask
                    End If
1030:
                End If
1040:
                ' A start/stop task gives two rows: a start milestone "<stem>-S" dated at the
                ' task's start and a complete milestone "<stem>-C" dated at its finish. Each row
                ' shows "Y" with 100 when the matching actual date exists, and "N" with 0
                ' otherwise.
                If RequiresStartStopMilestones(sEVT) Then
1050:
                    If sMileStem = "" Then
1060:
                        iError = iError + 1
1070:
                        InsertExpErr("Work Package """ & sWP & """ on Task ID [" & objTask.ID & "] is missing a hyphen to delineate the Milestone ID.", iError)
1080:
                        GoTo GetNextTask
                    End If
1100:
                    sStartMileID = sMileStem & "-S"
1110:
                    sFinishMileID = sMileStem & "-C"
                    'Check on summary level %Complete
1120:
                    If sEVT = "PC" Then bdoPC = True
1130:
                    If lCONTGRPINGFld <> -1 And sCost = "UNDEFINED" Then
1140:
                        iError = iError + 1
1150:
                        InsertExpErr("Task ID [" & objTask.ID & "] has an empty cost contract code field.", iError)
1160:
                    End If
1170:
                    iUIDCount = iUIDCount + 1
1180:
                    ' Only the start row records the EVT.
                    VarData(iUIDCount, iEVTCol) = sEVT
1190:
                    VarData(iUIDCount, iWPCol) = sWP
1200:
                    VarData(iUIDCount, iUIDCol) = sStartMileID
1210:
                    ' Dates use Project's DateFormat with the month, day and year pattern named by
                    ' the constant.
                    VarData(iUIDCount, iSDCol) = objProject.DateFormat(objTask.Start.Date, MSP.PjDateFormat.pjDate_mm_dd_yyyy)
1220:
                    If lCONTGRPINGFld <> -1 Then
1230:
                        VarData(iUIDCount, iCostCol) = sCost
1240:
                    End If
1250:
                    If IsDate(objTask.ActualStart) Then
                        'Exported milestone has a start date
1260:
                        VarData(iUIDCount, iActCol) = "Y"
1270:
                        VarData(iUIDCount, iCAMPCCol) = 100
1280:
                    Else
                        'Exported milestone has no start date
1290:
                        VarData(iUIDCount, iActCol) = "N"
1300:
                        VarData(iUIDCount, iCAMPCCol) = 0
1310:
                        ' A task that has not started may not carry any CAM %.
                        If dblCAMPC > 0 Then
1320:
                            iError = iError + 1
1330:
                            InsertExpErr("Task ID [" & objTask.ID & "] has an CAM %C > 0 but no Actual Start date.", iError)
1340:
                        End If
1350:
                    End If
1360:
                    iUIDCount = iUIDCount + 1
1370:
                    VarData(iUIDCount, iWPCol) = sWP
1380:
                    VarData(iUIDCount, iUIDCol) = sFinishMileID
1390:
                    VarData(iUIDCount, iSDCol) = objProject.DateFormat(objTask.Finish.Date, MSP.PjDateFormat.pjDate_mm_dd_yyyy)
1400:
                    If lCONTGRPINGFld <> -1 Then
1410:
                        VarData(iUIDCount, iCostCol) = sCost
1420:
                    End If
1430:
                    If IsDate(objTask.ActualFinish) Then
                        'Exported milestone has a Finish date
1440:
                        VarData(iUIDCount, iActCol) = "Y"
1450:
                        VarData(iUIDCount, iCAMPCCol) = 100
1460:
                        ' A finished task's CAM % must be exactly 100.
                        If dblCAMPC <> 100 Then
1470:
                            iError = iError + 1
1480:
                            InsertExpErr("Task ID [" & objTask.ID & "] has an Actual Finish yet CAM %C is not 100.", iError)
1490:
                        End If
1500:
                    Else
                        'Exported milestone has no Finish date
1510:
                        VarData(iUIDCount, iActCol) = "N"
1520:
                        VarData(iUIDCount, iCAMPCCol) = 0
1530:
                        If dblCAMPC >= 100 Then
1540:
                            iError = iError + 1
1550:
                            InsertExpErr("Task ID [" & objTask.ID & "] has an CAM %C of 100 but no Actual Finish date.", iError)
1560:
                        End If
1570:
                    End If
1580:
                    ' Each code is added only once, and the file loop relies on that.
                    If lCONTGRPINGFld <> -1 Then
1590:
                        If InStr(sInCostGroup, "[" & sCost & "]") = 0 Then
1600:
                            sInCostGroup = sInCostGroup & "[" & sCost & "]"
1610:
                        End If
1620:
                    End If
1630:
                    ' A PC task also puts its own CAM % on the complete row as the BCWP value, and
                    ' records its code for the BCWP file.
                    If sEVT = "PC" Then
1640:
                        VarData(iUIDCount, iBCWPCol) = dblCAMPC
1650:
                        If lCONTGRPINGFld <> -1 Then
1660:
                            If InStr(sPCCostGroups, "[" & sCost & "]") = 0 Then
1670:
                                sPCCostGroups = sPCCostGroups & "[" & sCost & "]"
1680:
                            End If
1690:
                        End If
1700:
                    End If
1710:
                ElseIf lMileID <> 0 And sMileStem <> "" Then
1720:
                    ' Any other task gets one row, and only when it has a nonzero milestone ID and
                    ' a work package with a hyphen. The row uses the numeric milestone ID, the
                    ' task's finish date and its CAM %, with "Y" and 100 once the task has
                    ' finished.
                    If lCONTGRPINGFld <> -1 Then
1730:
                        If InStr(sInCostGroup, "[" & sCost & "]") = 0 Then
1740:
                            sInCostGroup = sInCostGroup & "[" & sCost & "]"
1750:
                        End If
1760:
                    End If
1770:
                    iUIDCount = iUIDCount + 1
1780:
                    VarData(iUIDCount, iWPCol) = sWP
1790:
                    VarData(iUIDCount, iUIDCol) = lMileID
1800:
                    VarData(iUIDCount, iSDCol) = objProject.DateFormat(objTask.Finish.Date, MSP.PjDateFormat.pjDate_mm_dd_yyyy)
1810:
                    If lCONTGRPINGFld <> -1 Then
1820:
                        VarData(iUIDCount, iCostCol) = sCost
1830:
                    End If
1840:
                    If IsDate(objTask.ActualFinish) Then
1850:
                        VarData(iUIDCount, iActCol) = "Y"
1860:
                        VarData(iUIDCount, iCAMPCCol) = 100
1870:
                        If dblCAMPC <> 100 Then
1880:
                            iError = iError + 1
1890:
                            InsertExpErr("Task ID [" & objTask.ID & "] has an Actual Finish yet CAM %C is not 100.", iError)
1900:
                        End If
1910:
                    Else
1920:
                        VarData(iUIDCount, iActCol) = "N"
1930:
                        ' An unfinished MW task exports 0. Other EVTs keep the field value, which
                        ' must then be below 100.
                        If sEVT = "MW" Then
1940:
                            dblCAMPC = 0
1950:
                        End If
1960:
                        VarData(iUIDCount, iCAMPCCol) = dblCAMPC
1970:
                        If dblCAMPC >= 100 Then
1980:
                            iError = iError + 1
1990:
                            InsertExpErr("Task ID [" & objTask.ID & "] has an CAM %C of 100 but no Actual Finish date.", iError)
2000:
                        End If
2010:
                    End If
2020:
                End If
2030:
            End If
2040:
GetNextTask:
        Next
2050:
        ' Unlike the BRIDEVIK export, files here are written even when errors were logged. iError only
        ' decides the closing message and whether the form stays open. Tasks rejected by a GoTo
        ' GetNextTask contribute no rows.
        If iUIDCount > 0 Then
2060:
            StatusBar("Exporting Milestones to CSV")
2070:
2080:
            sComplete = ""
2090:
2100:
2110:
2120:
2130:
2140:
2150:
            sQuote = """"
2160:
            ' "[]" makes the loop run once with an empty code. That gives one file with no "{code}
            ' " prefix, and with no grouping every row matches at label 2330.
            If lCONTGRPINGFld = -1 Then
2170:
                sInCostGroup = "[]"
2180:
            End If
2190:
            ' Each pass takes the first "[code]" group, removes it from the list and strips the
            ' brackets. For example, "[A][B_2]" gives "A" first and then "B_2", and the loop ends
            ' when the list is empty. The InStr checks at labels 1590 and 1730 keep each code in the list
            ' only once.
            While Len(sInCostGroup) > 0
                'Potential CostGroups are in format "[aaa][bbb][ccc]"
                'So this code rips off first occurance thru the first "]"
2200:
                i = InStr(sInCostGroup, "]")
2210:
                sFullCost = Strings.Left(sInCostGroup, i)
2220:
                sInCostGroup = Replace(sInCostGroup, sFullCost, "")
2230:
                sFullCost = Strings.Right(sFullCost, Len(sFullCost) - 1)
2240:
                sFullCost = Strings.Left(sFullCost, Len(sFullCost) - 1)
2250:
                ' With grouping, files are named "{code} <project name>-MST_STATUS.csv"; without
                ' it the prefix is empty.
                If lCONTGRPINGFld <> -1 Then
2260:
                    sFilePrefix = "{" & sFullCost & "} "
2270:
                Else
2280:
                    sFilePrefix = sFullCost
2290:
                End If
2300:
                sFilePath = objProject.ActiveProject.path & "\" & sFilePrefix & Path.GetFileNameWithoutExtension(objProject.ActiveProject.name) & "-MST_STATUS.csv"
2310:
                For j = 1 To iUIDCount
2320:
                    StatusBar("Exporting Milestones to CSV ; Step " & CStr(j))
2330:
                    ' With grouping, only rows whose code equals the current one are written, so
                    ' each row lands in exactly one file. Each line reads "wp","id",,,,"date","Y
                    ' or N",percent, with the percent unquoted.
                    If lCONTGRPINGFld = -1 Or VarData(j, iCostCol) = sFullCost Then
2340:
                        sComplete = sComplete & sQuote & VarData(j, iWPCol) & sQuote & ","
2350:
                        sComplete = sComplete & sQuote & VarData(j, iUIDCol) & sQuote & ","
2360:
                        sComplete = sComplete & ",,,,"
2370:
                        sComplete = sComplete & sQuote & VarData(j, iSDCol) & sQuote & ","
2380:
                        sComplete = sComplete & sQuote & VarData(j, iActCol) & sQuote & ","
2390:
                        sComplete = sComplete & VarData(j, iCAMPCCol) & vbNewLine
2400:
                    End If
2410:
                Next
2420:
                ' The text is cleared after each file so the next code starts empty. WriteAllText
                ' replaces any existing file with that name.
                File.WriteAllText(sFilePath, sComplete)
                sComplete = ""
2430:
            End While
2440:
            If bdoPC = True Then
                'Now we will deal with "PC" records and their explicit recording
2450:
                StatusBar("Exporting BCWP to CSV")
2460:
                j = 0
2470:
                sComplete = ""
2480:
2490:
                sFilePath = ""
2500:
                sQuote = """"
2510:
2520:
2530:
                ' When the status date is not a date, the box is pre-filled with placeholder text,
                ' which fails the six-digit check at label 2590 unless the user replaces it.
                If IsDate(objProject.ActiveProject.StatusDate) Then
2540:
                    sPeriod = Format(objProject.ActiveProject.StatusDate, "yyyyMM")
2550:
                Else
2560:
                    sPeriod = "YYYYMM"
2570:
                End If
2580:
                ' The suggested period comes from the status date. Cancelling returns an empty
                ' string, which fails the check below.
                sPeriod = InputBox("Please enter the Status Period in YYYYMM format", "Status Period for BCWP", sPeriod)
2590:
                ' Any six-character numeric text passes. The value is not checked further as a
                ' year and month.
                If IsNumeric(sPeriod) = True And Len(sPeriod) = 6 Then
2600:
                    If lCONTGRPINGFld = -1 Then
2610:
                        sPCCostGroups = "[]"
2620:
                    End If
2630:
                    While Len(sPCCostGroups) > 0
                        'Potential CostGroups are in format "[aaa][bbb][ccc]"
                        'So this code rips off first occurance thru the first "]"
2640:
                        i = InStr(sPCCostGroups, "]")
2650:
                        sFullCost = Strings.Left(sPCCostGroups, i)
2660:
                        sPCCostGroups = Replace(sPCCostGroups, sFullCost, "")
2670:
                        sFullCost = Strings.Right(sFullCost, Len(sFullCost) - 1)
2680:
                        sFullCost = Strings.Left(sFullCost, Len(sFullCost) - 1)
2690:
                        If lCONTGRPINGFld <> -1 Then
2700:
                            sFilePrefix = "{" & sFullCost & "} "
2710:
                        Else
2720:
                            sFilePrefix = sFullCost
2730:
                        End If
2740:
                        sFilePath = objProject.ActiveProject.path & "\" & sFilePrefix & Path.GetFileNameWithoutExtension(objProject.ActiveProject.Name) & "-BCWP_STATUS.csv"
2750:
                        For j = 1 To iUIDCount
2760:
                            StatusBar("Exporting BCWP to CSV ; Step " & CStr(j))
2770:
                            ' Only rows with a BCWP value, which are the complete rows of PC
                            ' tasks, are written. Each line reads "wp","period","value" followed
                            ' by a comma.
                            If IsNothing(VarData(j, iBCWPCol)) = False Then
2780:
                                If lCONTGRPINGFld = -1 Or VarData(j, iCostCol) = sFullCost Then
2790:
                                    sComplete = sComplete & sQuote & VarData(j, iWPCol) & sQuote & ","
2800:
                                    sComplete = sComplete & sQuote & sPeriod & sQuote & ","
2810:
                                    sComplete = sComplete & sQuote & VarData(j, iBCWPCol) & sQuote
2820:
                                    sComplete = sComplete & "," & vbNewLine
2830:
                                End If
2840:
                            End If
2850:
                        Next
2860:
                        File.WriteAllText(sFilePath, sComplete)
                        sComplete = ""
2870:
                    End While
2880:
                Else
2890:
                    MsgBox("BCWP export not generated due to invalid status date", vbCritical, sApp)
2900:
                End If
2910:
            End If
2920:
            StatusBar("")
2930:
            If iError > 0 Then
2940:
                MsgBox("Errors were encountered that need to be addressed. Please see the Process Errors box on the form.", vbExclamation, sApp)
2950:
                bDontClose = True
2960:
            Else
2970:
                MsgBox("Export Process Complete", vbInformation, sApp)
2980:
                bDontClose = False
2990:
            End If
3000:
        Else
3010:
            MsgBox("No Data to Export", vbInformation, sApp)
3020:
            bDontClose = False
3030:
        End If
3040:
        Exit Sub
DisplayError:
3050:
        DisplayUnknownError("ExportStatus_MPM", Err.Erl, Err.Number, Err.Description)
3060:
        Me.Close()

    End Sub

    ''' <summary>
    ''' Start/stop EVTs are exported as separate start and complete milestones in the MPM format. In
    ''' the BRIDEVIK format they trigger the start/finish consistency checks.
    ''' </summary>
    Private Function RequiresStartStopMilestones(ByVal sEVT As String) As Boolean
        'PURPOSE: Checks to see if a start/stop milestone set will be looked for two look alike percent tasks...

10:
        On Error GoTo ErrorHandler
20:
        ' The list includes ES and AP, which AllowedEVTS does not accept, and AE and BE, which the
        ' BRIDEVIK export filters out before it calls this.
        If sEVT = "PP" Or sEVT = "0/100" Or sEVT = "50/50" Or _
            sEVT = "25/75" Or sEVT = "40/60" Or sEVT = "LOE" Or _
            sEVT = "BE" Or sEVT = "PC" Or sEVT = "ES" Or sEVT = "AE" Or sEVT = "AP" Then
30:
            RequiresStartStopMilestones = True
40:
        Else
50:
            RequiresStartStopMilestones = False
60:
        End If
70:
        Exit Function
ErrorHandler:
80:
        DisplayUnknownError("RequiresStartStop", Err.Erl, Err.Number, Err.Description)
90:
        Me.Close()

    End Function

    Private Function IsElapsedDuration(ByVal strDuration As String) As Boolean
        'PURPOSE: checks to see if duration value passed to function is an elapsed duration
        'PARAMETERS : strDuration - String
        '           - Will be forced to string
        'RETURNS : Boolean

        'Local Variables
10:
        Dim i As Integer 'Used to hold the character number the first "e" is found
20:
        Dim strTempDuration As String
        'Strip off leading numbers
30:
        On Error GoTo ErrorHandler
40:
        strTempDuration = StripLeadingNumber(strDuration)
50:
        ' Works on the text after the last digit. "3ed" gives "ed" and True, and "3 edays" gives
        ' "edays" and True, while "3d" gives "d" and False. The test is case-sensitive, so "3Ed"
        ' gives False.
        i = InStr(strTempDuration, "e")
60:
        If i = 1 Then
            'Tempduration starts with "e" so is elapsed...
70:
            IsElapsedDuration = True
80:
        Else
            'Tempduration doesn't start with an "e" value...
90:
            IsElapsedDuration = False
100:
        End If
110:
        Exit Function
ErrorHandler:
120:
        DisplayUnknownError("IsElapsed", Err.Erl, Err.Number, Err.Description)
130:
        Me.Close()

    End Function


    ''' <summary>
    ''' Scans from the end back to the last digit and returns the trimmed text after it. Trace for
    ''' "12.5 days": the scan passes s, y, a, d and the space and stops at the 5 in position 5,
    ''' leaving LCV at 4, so Right takes 9 - 4 - 1 = 4 characters, "days". A string with no digit
    ''' runs the scan down to position 0, where Mid raises an error that goes to the handler. The
    ''' import calls this only on text that starts with a digit.
    ''' </summary>
    Private Function StripLeadingNumber(ByVal strDuration As String) As String
        'PURPOSE: strips off leading numeric value by "seeking" the alpha characters
        'PARAMETERS : strDuration - String
        '           - Will be forced to string
        'RETURNS : String

        'Local Variables
10:
        Dim LCV As Integer
20:
        Dim strTemp As String
30:
        On Error GoTo ErrorHandler
40:
        LCV = Len(strDuration)
50:
        strTemp = ""
60:
        While Not IsNumeric(strTemp)
70:
            strTemp = Mid(strDuration, LCV, 1)
80:
            LCV = LCV - 1
90:
        End While
100:
        StripLeadingNumber = LTrim(Strings.Right(strDuration, Len(strDuration) - LCV - 1))
110:
        Exit Function
ErrorHandler:
120:
        DisplayUnknownError("StripLead", Err.Erl, Err.Number, Err.Description)
130:
        Me.Close()

    End Function

    ''' <summary>
    ''' Column 9 gives "I". Column 28 gives Chr(Int(27 / 26) + 64) = "A" followed by Chr((27 Mod 26)
    ''' + 65) = "B", so "AB".
    ''' </summary>
    Private Function ColumnLetter(ByVal ColumnNumber As Integer) As String
        'PURPOSE: returns the column letter(s) for a column number, with two characters above column 26
        'PARAMETERS: ColumnNumber - Integer
        'RETURNS : String
10:
        On Error GoTo DisplayError
20:
        If ColumnNumber > 26 Then
30:
            ColumnLetter = Chr(Int((ColumnNumber - 1) / 26) + 64) & Chr(((ColumnNumber - 1) Mod 26) + 65)
40:
        Else
50:
            ColumnLetter = Chr(ColumnNumber + 64)
60:
        End If
70:
        Exit Function
DisplayError:
80:
        DisplayUnknownError("ColLet", Err.Erl, Err.Number, Err.Description)
90:
        Me.Close()

    End Function

    ''' <summary>
    ''' DoEvents first lets pending paints and clicks run. The label is then set and the strip
    ''' repainted at once, so progress shows during loops that don't return to the message loop.
    ''' </summary>
    Private Sub StatusBar(ByVal sStat As String)
        'PURPOSE: Shows the status text in the form's status strip.
        'PARAMETERS : sStat - String - String to be displayed in status bar
        'RETURNS : Nothing

10:
        Try
20:
            System.Windows.Forms.Application.DoEvents()
30:
            tsslStatus.Text = sStat
40:
            StatusStrip.Refresh()
50:
        Catch ex As Exception
60:
            DisplayUnknownError("StatusBar", Err.Erl, Err.Number, Err.Description)
70:
            Me.Close()
80:
        End Try

    End Sub

    ''' <summary>
    ''' A count of 1 replaces the box's text, so each run's list starts fresh. Callers raise their
    ''' counter before calling, which numbers the entries 1), 2) and so on.
    ''' </summary>
    Private Sub InsertExpErr(ByVal sMessage As String, ByVal iCount As Integer)
        If iCount = 1 Then
            txtErrors.Text = iCount & ") " & sMessage
        Else
            txtErrors.Text = txtErrors.Text & vbNewLine & iCount & ") " & sMessage
        End If

    End Sub

    ''' <summary>
    ''' Climbs the outline parents and stops at a task whose EVT is MW or MWPC, or whose parent has
    ''' Index 0. The climb goes on only through summary parents. For a milestone two levels below an
    ''' MW summary, it returns that summary; with no MW/MWPC ancestor, it returns the outermost
    ''' ancestor reached.
    ''' </summary>
    Private Function FindHighestMilestoneParent(ByVal Task As MSP.Task) As MSP.Task
        'PURPOSE: finds the highest summary task to work with milestones...
        If Task.OutlineParent.Index = 0 Or Task.GetField(lEVTFld) = "MW" Or Task.GetField(lEVTFld) = "MWPC" Then
            FindHighestMilestoneParent = Task
        Else
            FindHighestMilestoneParent = Task.OutlineParent
            If Task.OutlineParent.Summary Then FindHighestMilestoneParent = FindHighestMilestoneParent(Task.OutlineParent)
        End If
    End Function

End Class

' Imports baseline earned-value data from an Excel workbook into task fields of the schedule open
' in the host Microsoft Project application. On load the form binds to the host application.
' Clicking Run reads six field choices saved for the current profile, checks that each still
' matches the field's current display text, and turns the field names into field constants before
' starting the import. The import walks the first worksheet row by row, finds each task by unique
' ID, writes columns 2 to 7 into the mapped fields and gathers per-row errors into one closing
' message. The form closes after a run or an unexpected error, and closing releases the Project
' COM reference.
Imports Microsoft.Office.Interop

Public Class frmBRIDEVIK_Baseline
    Private Const sApp As String = "BRIDEVIK Utilities - Baseline EV Data Import"
    ''' <summary>
    ''' Application name passed to GetSetting; the profile tag is the section and each combo box
    ''' name, such as cbEVT, is the key.
    ''' </summary>
    Private Const IPMSETTINGS_SAVE As String = "SharedFlds_BRIDEVIKUtils"
    ''' <summary>
    ''' Declared without a type, so it is Object and its members are bound at run time; it holds the
    ''' host Project application, not a single project.
    ''' </summary>
    Private objProject
    ''' <summary>
    ''' Worksheet columns, 1-based as Excel's Cells expects; column 1 is the task UID and columns 2
    ''' to 7 line up with the field arrays built in ImportBaseEV, so a column change needs those
    ''' arrays changed too.
    ''' </summary>
    Private Const iUIDCol As Integer = 1
    Private Const iWBSCol As Integer = 2
    Private Const iEVMCol As Integer = 3
    Private Const iMileIDCol As Integer = 4
    Private Const iMileWgtCol As Integer = 5
    Private Const iBaseWBSCol As Integer = 6
    Private Const iExemptionsCol As Integer = 7
    ''' <summary>
    ''' Row 1 is not read; data starts on row 2.
    ''' </summary>
    Private Const iStartRow As Integer = 2
    ''' <summary>
    ''' Field names are the first word of each saved setting, so a saved "Text1 (WP)" gives "Text1".
    ''' </summary>
    Private sWorkPackageFld As String
    Private sEVMFld As String
    Private sMileIDFld As String
    Private sMileWgtFld As String
    Private sBaseWBSFld As String
    Private sExemptionFld As String
    ''' <summary>
    ''' Field constants are filled by btnRun_Click just before the import; lBaseWBSFld is -1 when
    ''' that setting is "Not Applicable".
    ''' </summary>
    Private lWorkPackageFld As Long
    Private lEVMFld As Long
    Private lMileIDFld As Long
    Private lMileWgtFld As Long
    Private lBaseWBSFld As Long
    Private lExemptionFld As Long

    Private Sub frmBRIDEVIK_Baseline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
10:
20:
        Try
30:
            ' The reference is bound only once; the form's closing handler releases it.
            If objProject Is Nothing Then
                objProject = CType(AddinModule.CurrentInstance.HostApplication, MSProject.Application)
            End If
40:
            ' The caption is not used; reading it makes the host raise a COMException when no
            ' schedule window is open, and the first Catch then shows the message and closes the
            ' form.
            Dim sCaption As String = objProject.ActiveWindow.Caption
50:
        Catch comEx As System.Runtime.InteropServices.COMException
60:
            MsgBox("You must have a valid schedule open to use the utilities.", vbCritical, sApp)
70:
            Close()
80:
        Catch ex As Exception
90:
            MsgBox("The frmBRIDEVIK_Baseline Activated Event encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbNewLine & "Procedure: frmBRIDEVIK_Baseline_Activated" & vbNewLine & "Line Number: " & Err.Erl & vbNewLine & "Error Number: " & Err.Number & vbNewLine & "Description: " & Err.Description, vbCritical, sApp)
100:
            Close()
110:
        End Try
    End Sub

    ''' <summary>
    ''' Returns the field in the same "Field (Alias)" form the settings store, so CheckSettings can
    ''' compare the two strings: "Text1" with the custom name "WP" gives "Text1 (WP)", and with no
    ''' custom name just "Text1".
    ''' </summary>
    Private Function GetFieldDisplayText(ByVal sField As String) As String
10:
        Dim sFieldName As String
        Dim sCustomFieldName As String
20:
        Try
30:
            sCustomFieldName = objProject.CustomFieldGetName(objProject.FieldNameToFieldConstant(sField))
40:
            If sCustomFieldName <> "" Then
50:
                sFieldName = sField & " (" & sCustomFieldName & ")"
60:
            Else
70:
                sFieldName = sField
80:
            End If
90:
        Catch nullEx As NullReferenceException
            'this result doesn't match the expected result - don't throw another error, just change the name to "ERROR"
100:
            ' "ERROR" won't equal a normal saved setting, so CheckSettings reports the settings as
            ' invalid instead of failing.
            sFieldName = "ERROR"
        Catch comEx As Runtime.InteropServices.COMException
            'probably a field that isn't supported - give the field name a value of "ERROR"
120:
            sFieldName = "ERROR"
        Catch Ex As Exception
140:
            ' On an unexpected error sFieldName is left unset and the form closes.
            DisplayUnknownError("GetFieldDisplayText", Err.Erl, Err.Number, Err.Description)
150:
            Close()
160:
        End Try
        Return sFieldName
    End Function

    ''' <summary>
    ''' Shared message format for the unstructured and Try-based error paths.
    ''' </summary>
    Private Sub DisplayUnknownError(ByVal sProcedure As String, ByVal lLineNum As Long, ByVal lErrNum As Long, ByVal sDesc As String)
        MsgBox("The " & sProcedure & " procedure encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbNewLine & "Procedure: " & sProcedure & vbNewLine & "Line Number: " & lLineNum & vbNewLine & "Error Number: " & lErrNum & vbNewLine & "Description: " & sDesc, vbCritical, sApp)
    End Sub

    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
10:
        On Error GoTo DisplayError
20:
        If CheckSettings() = True Then
30:
            ' StatusBar calls DoEvents during the import, so a second click could start another
            ' run; the button stays off until the import returns.
            btnRun.Enabled = False
40:
            lEVMFld = objProject.FieldNameToFieldConstant(sEVMFld)
50:
            lWorkPackageFld = objProject.FieldNameToFieldConstant(sWorkPackageFld)
60:
            lMileIDFld = objProject.FieldNameToFieldConstant(sMileIDFld)
70:
            lMileWgtFld = objProject.FieldNameToFieldConstant(sMileWgtFld)
80:
            lExemptionFld = objProject.FieldNameToFieldConstant(sExemptionFld)
90:
            ' The "NA" marker set by CheckSettings becomes -1, which ImportBaseEV treats as a
            ' column to skip.
            If sBaseWBSFld = "NA" Then
100:
                lBaseWBSFld = -1
110:
            Else
120:
                lBaseWBSFld = objProject.FieldNameToFieldConstant(sBaseWBSFld)
130:
            End If
140:
            ImportBaseEV()
150:
            btnRun.Enabled = True
160:
            Close()
170:
        Else
180:
            MsgBox("Settings are not valid. Please check the BRIDEVIK Utilities Settings and make corrections as necessary.", vbCritical, sApp)
190:
        End If
200:
        ' Leaves before the handler so the normal path doesn't fall into DisplayError.
        Exit Sub
DisplayError:
        DisplayUnknownError("btnRun_Click", Err.Erl, Err.Number, Err.Description)
        Close()
    End Sub

    Private Function CheckSettings() As Boolean
10:
        Dim sSettingName() As String
20:
        ' ReDim with 5 gives six slots, indexes 0 to 5, one per saved field.
        ReDim sSettingName(5)
30:
        Dim i As Integer = 0
40:
50:
60:
        On Error GoTo DisplayError
70:
        CheckSettings = True
80:
        StatusBar("Checking Settings")
90:
        Dim sProfTag As String = AddinModule.CurrentInstance.GetProfileTag()
100:
        sWorkPackageFld = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbWorkPackage", ""), " ")(0)
110:
        sEVMFld = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbEVT", ""), " ")(0)
120:
        sMileWgtFld = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbMileWgt", ""), " ")(0)
130:
        sMileIDFld = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbMileID", ""), " ")(0)
140:
        ' The whole saved text is compared here, since splitting "Not Applicable" would give
        ' "Not".
        If GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbBaseWBS", "") = "Not Applicable" Then
150:
            sBaseWBSFld = "NA"
160:
        Else
170:
            sBaseWBSFld = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbBaseWBS", ""), " ")(0)
180:
        End If
190:
        sExemptionFld = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbExemptions", ""), " ")(0)
200:
        sSettingName(0) = sWorkPackageFld
210:
        sSettingName(1) = sEVMFld
220:
        sSettingName(2) = sMileWgtFld
230:
        sSettingName(3) = sMileIDFld
240:
        sSettingName(4) = sBaseWBSFld
250:
        sSettingName(5) = sExemptionFld
260:
        ' Each field name is rebuilt into display text and compared with the full saved string;
        ' the first mismatch returns False, for example when a field's custom name was renamed
        ' after the settings were saved.
        For i = LBound(sSettingName) To UBound(sSettingName)
270:
            Select Case i
                Case 0
280:
                    If GetFieldDisplayText(sSettingName(i)) <> GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbWorkPackage", "") Then
290:
                        CheckSettings = False
300:
                        Exit Function
                    End If
320:
                Case 1
330:
                    If GetFieldDisplayText(sSettingName(i)) <> GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbEVT", "") Then
340:
                        CheckSettings = False
350:
                        Exit Function
                    End If
370:
                Case 2
380:
                    If GetFieldDisplayText(sSettingName(i)) <> GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbMileWgt", "") Then
390:
                        CheckSettings = False
400:
                        Exit Function
                    End If
420:
                Case 3
430:
                    If GetFieldDisplayText(sSettingName(i)) <> GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbMileID", "") Then
440:
                        CheckSettings = False
450:
                        Exit Function
                    End If
470:
                Case 4
480:
                    ' No check is made for the Base WBS field when it is marked Not Applicable.
                    If sBaseWBSFld <> "NA" Then
490:
                        If GetFieldDisplayText(sSettingName(i)) <> GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbBaseWBS", "") Then
500:
                            CheckSettings = False
510:
                            Exit Function
                        End If
530:
                    End If
540:
                Case 5
550:
                    If GetFieldDisplayText(sSettingName(i)) <> GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbExemptions", "") Then
560:
                        CheckSettings = False
570:
                        Exit Function
                    End If
590:
            End Select
600:
        Next
610:
        CheckSettings = True
620:
        Exit Function
DisplayError:

        DisplayUnknownError("CheckSettings", Err.Erl, Err.Number, Err.Description)
        ' An error here counts as invalid settings as well as closing the form.
        CheckSettings = False
        Close()
    End Function

    Private Sub frmBRIDEVIK_Baseline_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not objProject Is Nothing Then
            If Runtime.InteropServices.Marshal.IsComObject(objProject) Then Runtime.InteropServices.Marshal.ReleaseComObject(objProject)
            ' When the Project reference was bound, the close reports Abort to a caller that shows
            ' the form modally, including after a finished import.
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If
    End Sub

    Private Sub StatusBar(ByVal sStat As String)
10:
        Try
20:
            ' Lets the form process pending messages so the status text paints during the long
            ' import loop.
            Application.DoEvents()
30:
            tsslStatus.Text = sStat
40:
            ' Repaints the strip now rather than on the next idle cycle.
            StatusStrip.Refresh()
50:
        Catch ex As Exception
60:
            DisplayUnknownError("StatusBar", Err.Erl, Err.Number, Err.Description)
70:
            Close()
80:
        End Try
    End Sub

    ''' <summary>
    ''' Reads the baseline EV workbook the user picks, from row 2 down to the first row with an
    ''' empty UID cell, and writes each row's values into the task's profile fields. A field set to
    ''' "Not Applicable" (-1) and an empty cell are skipped. Rows that fail are listed at the end.
    ''' </summary>
    Private Sub ImportBaseEV()
        Dim fd As New OpenFileDialog
        Dim xlApp As Object = Nothing
        Dim xlBook As Object = Nothing
        Dim xlSheet As Object = Nothing
        Dim tskCur As MSProject.Task
        ' The field of each column, indexed by column number.
        Dim lFields() As Long = {0, 0, lWorkPackageFld, lEVMFld, lMileIDFld, lMileWgtFld, lBaseWBSFld, lExemptionFld}
        ' Names in the same order, used only to name the field in error messages.
        Dim sFields() As String = {"", "", sWorkPackageFld, sEVMFld, sMileIDFld, sMileWgtFld, sBaseWBSFld, sExemptionFld}
        Dim sUID As String
        Dim sValue As String
        Dim sErrors As String = ""
        Dim iError As Integer = 0
        Dim iRows As Integer = 0
        Dim i As Integer
        Dim iCol As Integer
10:
        Try
20:
            fd.Title = "Please select the Excel baseline EV data file"
30:
            fd.Filter = "Excel Files (*.xlsx;*.xlsm;*.xls)|*.xlsx;*.xlsm;*.xls"
40:
            ' The dialog opens in the schedule file's folder.
            fd.InitialDirectory = objProject.ActiveProject.Path
50:
            fd.Multiselect = False
60:
            If fd.ShowDialog() <> Windows.Forms.DialogResult.OK Then
70:
                StatusBar("")
80:
                Exit Sub
            End If
90:
            StatusBar("Opening the Excel baseline EV data file")
100:
            ' Starts a separate, late-bound Excel instance, which the Finally block quits.
            xlApp = CreateObject("Excel.Application")
110:
            ' Stops Excel prompts from blocking the hidden instance while it opens the file.
            xlApp.DisplayAlerts = False
120:
            xlBook = xlApp.Workbooks.Open(fd.FileName)
130:
            xlSheet = xlBook.Worksheets(1)
140:
            i = iStartRow
150:
            ' The first blank UID ends the import, so data after an empty row is not read.
            While Trim(CStr(xlSheet.Cells(i, iUIDCol).Value)) <> ""
160:
                StatusBar("Importing baseline EV row " & CStr(i))
170:
                sUID = Trim(CStr(xlSheet.Cells(i, iUIDCol).Value))
180:
                tskCur = Nothing
190:
                ' A non-numeric UID such as "abc" skips the lookup, so CLng can't throw, and it is
                ' reported as an unknown UID.
                If IsNumeric(sUID) Then
200:
                    Try
                        ' Project raises a COMException when no task has the ID, caught just
                        ' below.
                        tskCur = objProject.ActiveProject.Tasks.UniqueID(CLng(sUID))
                    Catch comEx As Runtime.InteropServices.COMException
                        'No task has this UID
                        tskCur = Nothing
                    End Try
                End If
210:
                If tskCur Is Nothing Then
220:
                    iError = iError + 1
230:
                    sErrors = sErrors & vbNewLine & "Row " & i & ": No task has the UID '" & sUID & "'."
240:
                Else
250:
                    ' For row 5 with UID 42, column 3 goes to lEVMFld, column 4 to lMileIDFld, and
                    ' so on through column 7.
                    For iCol = iWBSCol To iExemptionsCol
260:
                        sValue = Trim(CStr(xlSheet.Cells(i, iCol).Value))
270:
                        ' A blank cell leaves the task's current value unchanged.
                        If lFields(iCol) <> -1 And sValue <> "" Then
280:
                            Try
                                ' Values are passed as text and the host converts them to the
                                ' field's type.
                                tskCur.SetField(lFields(iCol), sValue)
                            Catch ex As Exception
                                'A value the field can't hold, such as text in a number field
                                iError = iError + 1
                                ' Each failing cell adds its own line, so one row can report
                                ' several errors.
                                sErrors = sErrors & vbNewLine & "Row " & i & ": '" & sValue & "' can't be written to " & GetFieldDisplayText(sFields(iCol)) & "."
                            End Try
                        End If
290:
                    Next
300:
                    ' The task counts as imported even if some of its cells failed.
                    iRows = iRows + 1
310:
                End If
320:
                i = i + 1
330:
            End While
340:
            xlBook.Close(SaveChanges:=False)
350:
            ' Cleared so the Finally block doesn't close the workbook a second time.
            xlBook = Nothing
360:
            StatusBar("")
370:
            ' The message always gives the count of tasks touched, with the error list appended
            ' when there is one.
            If iError > 0 Then
380:
                MsgBox("Baseline EV data was imported for " & iRows & " task(s). These errors were found:" & sErrors, vbExclamation, sApp)
390:
            Else
400:
                MsgBox("Baseline EV data was imported for " & iRows & " task(s).", vbInformation, sApp)
410:
            End If
420:
        Catch ex As Exception
430:
            DisplayUnknownError("ImportBaseEV", Err.Erl, Err.Number, Err.Description)
440:
            Close()
450:
        Finally
460:
            ' Runs on success, error or cancel; after a cancel both Excel objects are still
            ' Nothing and nothing is done.
            If Not xlBook Is Nothing Then xlBook.Close(SaveChanges:=False)
470:
            ' Quitting ends the Excel instance started above, which otherwise stays running with
            ' no window.
            If Not xlApp Is Nothing Then xlApp.Quit()
480:
            ' Releases the interop reference so the Excel process can exit.
            If Not xlApp Is Nothing AndAlso Runtime.InteropServices.Marshal.IsComObject(xlApp) Then Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
490:
        End Try
    End Sub

End Class

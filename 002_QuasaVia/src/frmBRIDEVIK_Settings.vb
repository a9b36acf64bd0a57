#Region "Imports"
Imports MSP = Microsoft.Office.Interop.MSProject

#End Region

''' <summary>
''' Settings dialog that maps Project custom Number/Text fields to roles under a named profile.
''' It requires every role to be filled and distinct, except "Not Applicable", before writing to
''' the registry.
''' </summary>
Public Class frmBRIDEVIK_Settings

#Region "Declarations"
    Private objProject As Object
    ''' <summary>
    ''' Registry application name for GetSetting/SaveSetting. The section is the profile name
    ''' ("Options" when the profile box is empty) and each key is a ComboBox name. Changing this
    ''' constant or a key name leaves earlier saved values unread. Values are the ComboBox
    ''' display text, such as "Number3 (Weight)". If a custom field is renamed in Project, the
    ''' saved text no longer matches any list entry.
    ''' </summary>
    Private Const IPMSETTINGS_SAVE As String = "SharedFlds_BRIDEVIKUtils"
    ''' <summary>
    ''' Caption for this form's message boxes.
    ''' </summary>
    Private Const sApp As String = "BRIDEVIK Utilities - Settings"
    Private bSettingsSaved As Boolean
    ''' <summary>
    ''' One slot per ComboBox: its Name and its SelectedIndex at the last baseline.
    ''' </summary>
    Private Structure MyIndex
        Dim SelIndex As Integer
        Dim Name As String
    End Structure
    ''' <summary>
    ''' Holds up to 101 slots until SaveIndexes trims it to the real ComboBox count.
    ''' </summary>
    Private inxIndexes(100) As MyIndex
    ''' <summary>
    ''' Set on every error path, so the close that follows an error skips the unsaved-changes
    ''' prompt and does not run validation again.
    ''' </summary>
    Private bForceClose As Boolean = False

#End Region

#Region "Event Procedures"
    ''' <summary> Called when the form is about to close </summary>
    Private Sub frm_Settings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Skipped after an error, since the form's state may be incomplete.
        If bForceClose = False Then
            ' Only ComboBox SelectedIndex values are compared, so editing only the profile
            ' name does not prompt.
            If CheckForChanges() = True Then
                Select Case MsgBox("You have unsaved changes that will be lost upon exiting. Save your changes now?", MsgBoxStyle.YesNo, "Close Settings?")
                    Case MsgBoxResult.Yes
                        ' A save that fails its checks keeps the form open with the user's entries.
                        If SaveSettings() = False AndAlso bForceClose = False Then e.Cancel = True
                    Case Else
                End Select
            End If
        End If
        ' The Project reference is held for the life of the form and is released on every
        ' close, including forced ones.
        If objProject IsNot Nothing Then
            If System.Runtime.InteropServices.Marshal.IsComObject(objProject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objProject)
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        End If
    End Sub

    ''' <summary> Called when the form is opened </summary>
    Private Sub frm_Settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:
20:         Try
            'Grab a reference to Project
30:             If objProject Is Nothing Then
                ' Project's application is the one the add-in holds; with no schedule open the load
                ' handler catches the COMException, shows the "valid schedule" message and force-closes.
                ' objProject is declared Object, so calls such as CustomFieldGetName are
                ' late-bound.
                objProject = CType(AddinModule.CurrentInstance.HostApplication, MSP.Application)
            End If
40:             Dim sProjCaption As String = objProject.ActiveWindow.Caption
50:             bSettingsSaved = False
60:             Call PopulateDropDowns()
70:             Call GetSettings()
80:             SaveIndexes()
90:
        Catch exc As System.Runtime.InteropServices.COMException
100:            MsgBox("You must have a valid schedule open to use the utilities.", vbCritical, sApp)
110:            bForceClose = True
120:            Me.Close()
130:            Exit Sub
        Catch ex As Exception
140:            DisplayUnknownError("frm_Settings_Load", Err.Erl, Err.Number, Err.Description)
150:            bForceClose = True
160:            Me.Close()
170:            Exit Sub
        End Try
    End Sub

#End Region


#Region "Settings"
    ''' <summary> Save the indexes of all ComboBoxes at time of load
    '''           for change detection purposes </summary>
    Private Sub SaveIndexes()
10:
20:
30:         Dim objControl As Control
        ' Starts at -1 so the first ComboBox lands in slot 0. This runs after GetSettings on
        ' load and again after each successful save, so the baseline is always what is stored.
        ' With 14 ComboBoxes, the first call trims inxIndexes from 0..100 to 0..13. Later
        ' calls write into that trimmed array, so the ComboBox count must stay the same
        ' between calls.
        Dim I As Integer = -1
40:         Try
            ' Form-level controls go in first, then the group box's. cbNWMilestoneFld sits on
            ' the form itself, not in GroupBox_FieldSets, so both passes are needed. This
            ' order fixes which slot each ComboBox gets.
            Dim colControls As New List(Of Control)(Me.Controls.Cast(Of Control)())
            colControls.AddRange(GroupBox_FieldSets.Controls.Cast(Of Control)())
50:             For Each objControl In colControls
60:                 If TypeOf objControl Is ComboBox Then
70:                     Dim objCombo As ComboBox
                    objCombo = objControl
80:                     I = I + 1
90:                     inxIndexes(I).SelIndex = objCombo.SelectedIndex
100:                    inxIndexes(I).Name = objCombo.Name
110:
                End If
120:
            Next
130:            ReDim Preserve inxIndexes(I)
140:
        Catch ex As Exception
150:            Call DisplayUnknownError("SaveIndexes", Err.Erl, Err.Number, Err.Description)
160:            bForceClose = True
170:            Me.Close()
180:            Exit Sub
        End Try
    End Sub

    ''' <summary> Populate value options for the ComboBoxes </summary>
    Private Sub PopulateDropDowns()
10:
20:         On Error GoTo PopulateDropDowns_Error

30:         cbCONTGRPING.Items.Add("Not Applicable")
40:         cbNWMilestoneFld.Items.Add("Not Applicable") 'Add non-project fields here to these
50:         cbBaseWBS.Items.Add("Not Applicable") 'Add non-project fields here to these
60:         cbRiskID.Items.Add("Not Applicable")
70:         For i As Integer = 1 To 20
80:             cbMileWgt.Items.Add(GetFieldDisplayText("Number" & CStr(i)))
90:             cbMileID.Items.Add(GetFieldDisplayText("Number" & CStr(i)))
100:            cbExemptions.Items.Add(GetFieldDisplayText("Number" & CStr(i)))
110:            cbCONTGRPING.Items.Add(GetFieldDisplayText("Number" & CStr(i))) 'This is a text value in MSP but it needs to mimic number
120:            cbCAMPC.Items.Add(GetFieldDisplayText("Number" & CStr(i)))
130:            cbRiskID.Items.Add(GetFieldDisplayText("Number" & CStr(i)))
140:        Next
150:        Dim iCtr As Integer = 0
160:        For i As Integer = 1 To 30 'Custom Text Fields Text1 to Text30
170:            cbWorkPackage.Items.Add(GetFieldDisplayText("Text" & CStr(i)))
180:            cbExemptions.Items.Add(GetFieldDisplayText("Text" & CStr(i)))
190:            cbEVT.Items.Add(GetFieldDisplayText("Text" & CStr(i)))
200:            cbBaseWBS.Items.Add(GetFieldDisplayText("Text" & CStr(i)))
210:            cbTag.Items.Add(GetFieldDisplayText("Text" & CStr(i)))
220:            cbCONTGRPING.Items.Add(GetFieldDisplayText("Text" & CStr(i)))
230:            cbNWMilestoneFld.Items.Add(GetFieldDisplayText("Text" & CStr(i)))
240:            cbCA.Items.Add(GetFieldDisplayText("Text" & CStr(i)))
250:            cbChangeCtrl.Items.Add(GetFieldDisplayText("Text" & CStr(i)))
260:            cbMjrEvents.Items.Add(GetFieldDisplayText("Text" & CStr(i)))
270:            cbRiskID.Items.Add(GetFieldDisplayText("Text" & CStr(i)))
280:        Next
290:        Exit Sub
' Any failure while filling the lists ends here and closes the form. COM and null-reference
' failures for a single field do not reach this label, because GetFieldDisplayText returns "ERROR"
' for them.
PopulateDropDowns_Error:
300:        Call DisplayUnknownError("PopDropdowns", Err.Erl, Err.Number, Err.Description)
310:        bForceClose = True
320:        Me.Close()

    End Sub

    ''' <summary> Return string that shows field name plus text from MSP custom Field Dialog </summary>
    ''' <param name="sField">   The field to check </param>
    ''' <remarks> This utility is used to populate the ComboBoxes in
    '''           the Settings window. When saved settings are loaded,
    '''           the ComboBoxes are populated by exact text match;
    '''           this text includes the fields purpose as set in MSProject
    '''           Custom Field Attributes. </remarks>
    ''' <returns> Display text from MSP UI for the specified field </returns>
    Private Function GetFieldDisplayText(ByVal sField As String) As String
10:         Dim sCust As String
20:         Try
30:             sCust = objProject.CustomFieldGetName(objProject.FieldNameToFieldConstant(sField))
40:             If sCust <> vbNullString Then
50:                 GetFieldDisplayText = sField & " (" & sCust & ")"
60:
            Else
70:                 GetFieldDisplayText = sField
80:
            End If
90:
        Catch excNRE As System.NullReferenceException
100:            GetFieldDisplayText = "ERROR"
        Catch exc As System.Runtime.InteropServices.COMException
120:            GetFieldDisplayText = "ERROR"
        Catch ex As Exception
140:            Call DisplayUnknownError("GetFieldDisplayText", Err.Erl, Err.Number, Err.Description)
150:            bForceClose = True
160:            Me.Close()
170:            Exit Function
        End Try
    End Function

    ''' <summary> Universal error message </summary>
    ''' <param name="sProcedure">   The calling procedure </param>
    ''' <param name="lLineNum">     The line number </param>
    ''' <param name="lErrNum">      The error number </param>
    ''' <param name="sDesc">        The error description </param>
    Private Sub DisplayUnknownError(ByVal sProcedure As String, ByVal lLineNum As Long, _
                                    ByVal lErrNum As Long, ByVal sDesc As String)
        MsgBox("The " & sProcedure & " procedure encountered a runtime error. " & _
                            "Please close your file without saving and " & _
                            "contact OBTEREL with the error information below." & vbNewLine & _
                            "Procedure: " & sProcedure & vbNewLine & _
                            "Line Number: " & CStr(lLineNum) & vbNewLine & _
                            "Error Number: " & CStr(lErrNum) & vbNewLine & _
                            "Description: " & sDesc, vbCritical, sApp)

    End Sub

    ''' <summary> Load the user's saved settings into the ComboBoxes
    ''' </summary>
    Private Sub GetSettings()
10:         Dim strSetting As String
20:         Dim sBRIDEVIK_Profile As String
30:         Try
40:             sBRIDEVIK_Profile = AddinModule.CurrentInstance.GetProfileTag()
50:             If sBRIDEVIK_Profile <> "Options" Then
60:                 Me.txtSettingsProf.Text = sBRIDEVIK_Profile
70:
            End If
80:             strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbCAMPC")
90:             If strSetting <> vbNullString Then
100:                Me.cbCAMPC.Text = strSetting
110:
            Else
120:                Me.cbCAMPC.SelectedIndex = -1
130:
            End If
140:            strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbWorkPackage")
150:            If strSetting <> vbNullString Then
160:                Me.cbWorkPackage.Text = strSetting
170:
            Else
180:                Me.cbWorkPackage.SelectedIndex = -1
190:
            End If
200:            strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbEVT")
210:            If strSetting <> vbNullString Then
220:                Me.cbEVT.Text = strSetting
230:
            Else
240:                Me.cbEVT.SelectedIndex = -1
250:
            End If
260:            strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbMileID")
270:            If strSetting <> vbNullString Then
280:                Me.cbMileID.Text = strSetting
290:
            Else
300:                Me.cbMileID.SelectedIndex = -1
310:
            End If
320:            strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbMileWgt")
330:            If strSetting <> vbNullString Then
340:                Me.cbMileWgt.Text = strSetting
350:
            Else
360:                Me.cbMileWgt.SelectedIndex = -1
370:
            End If
380:            strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbCONTGRPING")
390:            If strSetting <> vbNullString Then
400:                Me.cbCONTGRPING.Text = strSetting
410:
            Else
420:                Me.cbCONTGRPING.SelectedIndex = -1
430:
            End If
440:            strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbBaseWBS")
450:            If strSetting <> vbNullString Then
460:                Me.cbBaseWBS.Text = strSetting
470:
            Else
480:                Me.cbBaseWBS.SelectedIndex = -1
490:
            End If
500:            strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbExemptions")
510:            If strSetting <> vbNullString Then
520:                Me.cbExemptions.Text = strSetting
530:
            Else
540:                Me.cbExemptions.SelectedIndex = -1
550:
            End If
560:            strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbTag")
570:            If strSetting <> vbNullString Then
580:                Me.cbTag.Text = strSetting
590:
            Else
600:                Me.cbTag.SelectedIndex = -1
610:
            End If
620:            strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbChangeCtrl")
630:            If strSetting <> vbNullString Then
640:                Me.cbChangeCtrl.Text = strSetting
650:
            Else
660:                Me.cbChangeCtrl.SelectedIndex = -1
670:
            End If
680:            strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbMjrEvents")
690:            If strSetting <> vbNullString Then
700:                Me.cbMjrEvents.Text = strSetting
710:
            Else
720:                Me.cbMjrEvents.SelectedIndex = -1
730:
            End If
740:            strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbCA")
750:            If strSetting <> vbNullString Then
760:                Me.cbCA.Text = strSetting
770:
            Else
780:                Me.cbCA.SelectedIndex = -1
790:
            End If
800:            strSetting = GetSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbRiskID")
810:            If strSetting <> vbNullString Then
820:                Me.cbRiskID.Text = strSetting
830:
            Else
840:                Me.cbRiskID.SelectedIndex = -1
850:
            End If
860:
        Catch ex As Exception
870:            Call DisplayUnknownError("GetSettings", Err.Erl, Err.Number, Err.Description)
880:            bForceClose = True
890:            Me.Close()
900:            Exit Sub
        End Try
    End Sub

    ''' <summary> Check to see if user has made changes to their settings </summary>
    ''' <returns> True if changes are found, False if not </returns>
    Private Function CheckForChanges() As Boolean
10:
20:
30:         Try
40:             CheckForChanges = False
            Dim I As Integer
50:             For I = LBound(inxIndexes) To UBound(inxIndexes)
60:                 Dim objFound As Control = Me.Controls(inxIndexes(I).Name)
                ' ControlCollection returns Nothing for a name it does not hold, so a name
                ' missing from the form is looked up in the group box next.
                If objFound Is Nothing Then objFound = GroupBox_FieldSets.Controls(inxIndexes(I).Name)
                ' A name found in neither collection leaves objFound as Nothing, which fails
                ' this test and is skipped.
                If TypeOf objFound Is ComboBox Then
70:                     Dim objCombo As ComboBox
                    objCombo = objFound
80:                     If objCombo.SelectedIndex <> inxIndexes(I).SelIndex Then
90:                         CheckForChanges = True
100:
                    End If
110:
                End If
120:
            Next
130:
        Catch ex As Exception
140:            Call DisplayUnknownError("CheckForChanges", Err.Erl, Err.Number, Err.Description)
150:            bForceClose = True
160:            Me.Close()
170:            Exit Function
        End Try
    End Function

    ''' <summary> Save user entries on this form to the registry
    ''' </summary>
    ''' <returns>   If the save process was successful, return true </returns>
    Private Function SaveSettings() As Boolean
10:         Dim sBRIDEVIK_Profile As String
20:         Dim sChosenFields(12) As String
30:         Dim i As Integer
40:         Dim inxCompare As Integer
50:         Try
60:             SaveSettings = True
70:             If txtSettingsProf.Text <> vbNullString Then
80:                 sBRIDEVIK_Profile = txtSettingsProf.Text
130:
            Else
140:                sBRIDEVIK_Profile = "Options"
150:
            End If
160:            sChosenFields(0) = cbEVT.Text
170:            sChosenFields(1) = cbWorkPackage.Text
180:            sChosenFields(2) = cbMileID.Text
190:            sChosenFields(3) = cbMileWgt.Text
200:            sChosenFields(4) = cbBaseWBS.Text
210:            sChosenFields(5) = cbExemptions.Text
220:            sChosenFields(6) = cbCAMPC.Text
230:            sChosenFields(7) = cbTag.Text
240:            sChosenFields(8) = cbCONTGRPING.Text
250:            sChosenFields(9) = cbChangeCtrl.Text
260:            sChosenFields(10) = cbCA.Text
270:            sChosenFields(11) = cbMjrEvents.Text
280:            sChosenFields(12) = cbRiskID.Text
290:            For i = LBound(sChosenFields) To UBound(sChosenFields)
300:                If sChosenFields(i) = vbNullString Then
310:                    MsgBox("A setting was left blank, and your changes will not be saved. Please fill in all settings and try again.", vbCritical, "BRIDEVIK Utilities Settings")
320:                    SaveSettings = False
                    ' The first blank setting stops the save before any registry key is
                    ' written, so a partial profile is never stored.
                    GoTo SaveSettings_Exit
                End If
340:                For inxCompare = LBound(sChosenFields) To UBound(sChosenFields)
350:                    If inxCompare <> i Then
360:                        If sChosenFields(i) = sChosenFields(inxCompare) And sChosenFields(i) <> "Not Applicable" Then
370:                            MsgBox("The same Project field was listed for more than one setting. Please list a unique field for each setting and try again.", vbCritical, "BRIDEVIK Utilities Settings")
380:                            SaveSettings = False
                            ' Each pair is checked twice: 13 × 12 = 156 comparisons. Only "Not
                            ' Applicable" may repeat. For example, cbBaseWBS and cbRiskID may
                            ' both be "Not Applicable", but two settings both naming "Text5"
                            ' fail. The comparison is on the full display text.
                            ' cbNWMilestoneFld is not in sChosenFields, so it is neither required
                            ' nor checked for duplicates, yet it is still written below.
                            GoTo SaveSettings_Exit
                        End If
400:
                    End If
410:
                Next inxCompare
420:
            Next i
            ' The document takes the new profile name only once every setting has passed.
421:        If txtSettingsProf.Text <> vbNullString AndAlso CStr(AddinModule.CurrentInstance.GetCustomDocumentProperty("BRIDEVIK_Profile")) <> sBRIDEVIK_Profile Then
422:            AddinModule.CurrentInstance.SetCustomDocumentProperty("BRIDEVIK_Profile", sBRIDEVIK_Profile, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString)
423:            MsgBox("Please note that you must save your Project file in order for your new Settings profile name to take effect.", MsgBoxStyle.Information, sApp)
424:
            End If
            '-----------------------------------------------------------
430:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbCONTGRPING", cbCONTGRPING.Text)
440:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbExemptions", cbExemptions.Text)
450:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbBaseWBS", cbBaseWBS.Text)
460:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbNWMilestoneFld", cbNWMilestoneFld.Text)
470:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbMileWgt", cbMileWgt.Text)
480:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbMileID", cbMileID.Text)
490:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbEVT", cbEVT.Text)
500:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbWorkPackage", cbWorkPackage.Text)
510:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbCAMPC", cbCAMPC.Text)
520:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbTag", cbTag.Text)
530:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbCA", cbCA.Text)
540:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbChangeCtrl", cbChangeCtrl.Text)
550:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbMjrEvents", cbMjrEvents.Text)
560:            SaveSetting(IPMSETTINGS_SAVE, sBRIDEVIK_Profile, "cbRiskID", cbRiskID.Text)
570:            SaveIndexes() 'reload indexes so changes don't trigger another save request
580:
        Catch ex As Exception
590:            Call DisplayUnknownError("SaveSettings", Err.Erl, Err.Number, Err.Description)
600:            SaveSettings = False
610:            bForceClose = True
620:            Me.Close()
630:            Exit Function
        End Try

' Validation failures land here with SaveSettings = False, nothing written to the registry and the
' BRIDEVIK_Profile document property unchanged.
SaveSettings_Exit:
        Exit Function
    End Function

    ''' <summary> User chooses to save changed to his settings </summary>
    Private Sub btnSaveSettings_Click(sender As Object, e As EventArgs) Handles btnSaveSettings.Click
        ' SaveSettings re-takes the baseline on success, so the closing handler finds no
        ' changes and does not ask again. On failure the form stays open with the user's
        ' entries.
        If SaveSettings() Then
            Me.Close()
        End If
    End Sub
#End Region

End Class

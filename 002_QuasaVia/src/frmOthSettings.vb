Option Compare Text
Public Class frmOthSettings
    '   'SECTION: DIM STATEMENTS********************************************************************************************************************************************************
    Private Const OTHSETTINGS_SAVE As String = "SharedFlds_OthUtils"
    Private objProject As Object
    Private Const sApp As String = "Other Utilities - Settings"
    ''' <summary>
    ''' Each profile is a settings section named with this prefix plus the profile name, such as
    ''' "Profile: Default Profile".
    ''' </summary>
    Private Const PROFTAG As String = "Profile: "
    Private bSettingsSaved As Boolean
    ''' <summary>
    ''' SaveIndexes trims this array to the tracked controls.
    ''' </summary>
    Private inxIndexes(100) As MyIndex
    Private bForceClose As Boolean

    Private sCurrProf As String

    ''' <summary>
    ''' One baseline entry per tracked control, keyed by control name. It holds the combo box
    ''' SelectedIndex, or -1/0 for the checkbox.
    ''' </summary>
    Private Structure MyIndex
        Dim SelIndex As Integer
        Dim Name As String
    End Structure

    '   'SECTION: VALIDATION OF CHANGES ************************************************************************************************************************************************
    '~~>Indicates if there are changes on the form
    Private Function CheckForChanges() As Boolean
        Dim bChanges As Boolean
        Dim lIndex As Integer
        Dim cbTemp As ComboBox
        Dim lVerLevel As Integer = 10

        lVerLevel = 20
        lVerLevel = 30
        Try
            lVerLevel = 40
            bChanges = False

            lVerLevel = 50
            For lIndex = LBound(inxIndexes) To UBound(inxIndexes)
                lVerLevel = 60

                ' ckRestoreFilter sits inside GroupBox_OtrSets, so looking it up by name in the
                ' form's own Controls returns Nothing. The TypeOf test then fails and its entry
                ' falls through to the checkbox branch below.
                If TypeOf Controls(inxIndexes(lIndex).Name) Is ComboBox Then
                    lVerLevel = 70
                    cbTemp = CType(Controls(inxIndexes(lIndex).Name), ComboBox)

                    lVerLevel = 80
                    If cbTemp.SelectedIndex <> inxIndexes(lIndex).SelIndex Then
                        lVerLevel = 90
                        '   Combobox changed
                        bChanges = True
                        lVerLevel = 100
                    End If
                    lVerLevel = 110
                Else
                    lVerLevel = 120
                    'Otherwise if it's the checkbox; checkboxes are Integers, CInt to convert
                    If inxIndexes(lIndex).Name = ckRestoreFilter.Name And CInt(ckRestoreFilter.Checked) <> inxIndexes(lIndex).SelIndex Then
                        '   Checkbox Changed
                        lVerLevel = 130
                        bChanges = True
                        lVerLevel = 140
                    End If
                    lVerLevel = 150
                End If
                lVerLevel = 160
            Next
            lVerLevel = 170

        Catch ex As Exception
            lVerLevel = 180
            DisplayUnknownError("CheckForChanges", Err.Erl, Err.Number, Err.Description)
            lVerLevel = 190
            bForceClose = True
            lVerLevel = 200
            Me.Close()
            lVerLevel = 210
        End Try
        CheckForChanges = bChanges
    End Function

    '~~> Saves the selected index for all combobox'
    Private Sub SaveIndexes()
        Dim ctlTemp As Control
        Dim cbTemp As ComboBox
        Dim lVerLevel, lIndex As Integer

        lVerLevel = 10
        lVerLevel = 20
        lVerLevel = 30
        lIndex = -1

        lVerLevel = 40
        Try
            lVerLevel = 50
            ' Only controls placed directly on the form are visited, so the checkbox inside the
            ' group box is never reached here despite its SaveIndex tag. cbProfile is skipped
            ' because its tag is "Profile".
            For Each ctlTemp In Controls
                lVerLevel = 60
                If ctlTemp.Tag = "SaveIndex" Then
                    lVerLevel = 70
                    cbTemp = CType(ctlTemp, ComboBox)

                    lVerLevel = 80
                    lIndex = lIndex + 1
                    lVerLevel = 90
                    inxIndexes(lIndex).SelIndex = cbTemp.SelectedIndex
                    lVerLevel = 100
                    inxIndexes(lIndex).Name = cbTemp.Name
                    lVerLevel = 110
                End If
                lVerLevel = 120
            Next

            'Handle the checkbox manually
            lVerLevel = 130
            lIndex = lIndex + 1
            lVerLevel = 140
            ' CInt(True) is -1 and CInt(False) is 0, so the checkbox baseline holds -1 or 0.
            inxIndexes(lIndex).SelIndex = CInt(ckRestoreFilter.Checked)   'Checkboxes are Integers, CInt to convert
            lVerLevel = 150
            inxIndexes(lIndex).Name = ckRestoreFilter.Name
            lVerLevel = 160
            ' Trims the 101-slot array to the entries actually filled. Six tagged combo boxes plus
            ' the checkbox give indexes 0 to 6. CheckForChanges walks the whole array, so every
            ' remaining slot must hold a tracked control.
            ReDim Preserve inxIndexes(lIndex)

            lVerLevel = 170

        Catch ex As Exception
            lVerLevel = 180
            DisplayUnknownError("SaveIndexes", Err.Erl, Err.Number, Err.Description)
            lVerLevel = 190
            bForceClose = True
            lVerLevel = 200
            Me.Close()
            lVerLevel = 210
        End Try
    End Sub

    '~~>Saves the settings on the form to the registry. It contains the primary logic for validating settings
    Private Function SaveSettings(Optional ByVal sProfile As String = "") As Boolean
        Dim lVerLevel, lIndex As Integer
        Dim lIndex2 As Integer

        Dim sVals() As String

        lVerLevel = 10

        lVerLevel = 20

        lVerLevel = 30
        ReDim sVals(5)


        lVerLevel = 40

        Try
            lVerLevel = 50
            SaveSettings = True

            lVerLevel = 60
            sVals(0) = cbCAMPC.Text
            lVerLevel = 70
            sVals(1) = cbMjrEvents.Text
            lVerLevel = 80
            sVals(2) = cbTag.Text
            lVerLevel = 90
            sVals(3) = cbEVT.Text
            lVerLevel = 100
            sVals(4) = cbEmptyDate.Text
            lVerLevel = 110
            sVals(5) = cbExempt.Text

            '~~>Checking for duplicates and empty values
            lVerLevel = 120
            For lIndex = LBound(sVals) To UBound(sVals)
                lVerLevel = 130
                ' All six field choices are required, and one blank value aborts the save before
                ' anything is written.
                If sVals(lIndex) = "" Then
                    lVerLevel = 140
                    MsgBox("A setting was left blank, and your changes will not be saved. Please fill in all settings and try again.", vbCritical, "BRIDEVIK Utilities Settings")
                    lVerLevel = 150
                    SaveSettings = False
                    Exit Function
                End If

                lVerLevel = 170
                For lIndex2 = LBound(sVals) To UBound(sVals)
                    lVerLevel = 180
                    If lIndex2 <> lIndex Then
                        lVerLevel = 190
                        ' "Not Applicable" is the only value allowed to repeat. Choosing Text5 for
                        ' both Empty Text Field and Major Events blocks the save. Each pair is
                        ' checked from both sides, and the first hit exits.
                        If sVals(lIndex) = sVals(lIndex2) And sVals(lIndex) <> "Not Applicable" Then
                            lVerLevel = 200
                            MsgBox("The same Project field was listed for more than one setting. Please list a unique field for each setting and try again.", vbCritical, "BRIDEVIK Utilities Settings")
                            lVerLevel = 210
                            SaveSettings = False
                            Exit Function
                        End If
                        lVerLevel = 230
                    End If
                    lVerLevel = 240
                Next
                lVerLevel = 250
            Next

            lVerLevel = 260
            ' With no profile passed, values go to the profile shown in cbProfile.
            If sProfile = "" Then
                lVerLevel = 270
                sProfile = cbProfile.Text
                lVerLevel = 280
            End If

            lVerLevel = 290
            SaveSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "cbCAMPC", cbCAMPC.Text)
            lVerLevel = 300
            SaveSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "cbTag", cbTag.Text)
            lVerLevel = 310
            SaveSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "cbEmptyDate", cbEmptyDate.Text)
            lVerLevel = 320
            SaveSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "cbMjrEvents", cbMjrEvents.Text)
            lVerLevel = 330
            SaveSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "cbEVT", cbEVT.Text)
            lVerLevel = 340
            SaveSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "cbExempt", cbExempt.Text)
            lVerLevel = 350
            ' Stored as "-1" or "0", which GetSettings turns back into a Boolean with CBool.
            SaveSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "ckRestoreFilter", CInt(ckRestoreFilter.Checked))

            '~~>Save the last used profile
            lVerLevel = 360
            SaveSetting(OTHSETTINGS_SAVE, "LastUsedProf", "LastUsedProf", sProfile)

            '~~>Save Indexes
            lVerLevel = 370
            ' Saving resets the change baseline, so closing right after a save does not prompt.
            SaveIndexes()

            lVerLevel = 380

        Catch ex As Exception
            lVerLevel = 390
            DisplayUnknownError("SaveSettings", Err.Erl, Err.Number, Err.Description)
            lVerLevel = 400
            SaveSettings = False
            lVerLevel = 410
            bForceClose = True
            lVerLevel = 420
            Me.Close()
            lVerLevel = 430
        End Try
    End Function

    '~~>Loads up the comboboxes
    Private Sub PopulateDropDowns()
        Dim lIndex As Integer
        Dim key As Microsoft.Win32.RegistryKey
        Dim sKeyName As String

        Dim lVerLevel As Integer = 10

        lVerLevel = 20

        lVerLevel = 30

        lVerLevel = 40
        Try
            lVerLevel = 50
            For lIndex = 1 To 20
                lVerLevel = 60
                cbCAMPC.Items.Add(GetFieldDisplayText("Number" & lIndex))
                lVerLevel = 70
            Next lIndex

            lVerLevel = 80
            ' These two fixed entries come before the text fields, so "Not Applicable" is index 0
            ' in cbExempt.
            cbExempt.Items.Add("Not Applicable")
            lVerLevel = 90
            cbExempt.Items.Add("Notes")
            lVerLevel = 100
            For lIndex = 1 To 30
                lVerLevel = 110
                cbTag.Items.Add(GetFieldDisplayText("Text" & lIndex))
                lVerLevel = 120
                cbMjrEvents.Items.Add(GetFieldDisplayText("Text" & lIndex))
                lVerLevel = 130
                cbEVT.Items.Add(GetFieldDisplayText("Text" & lIndex))
                lVerLevel = 140
                cbExempt.Items.Add(GetFieldDisplayText("Text" & lIndex))
                lVerLevel = 150
                If lIndex <= 10 Then
                    cbEmptyDate.Items.Add(GetFieldDisplayText("Date" & lIndex))
                End If
                lVerLevel = 160
                If lIndex > 10 And lIndex <= 20 Then
                    ' The & operator binds looser than -, so this is "Start" & (lIndex - 10):
                    ' lIndex 11 gives Start1 and lIndex 20 gives Start10.
                    cbEmptyDate.Items.Add(GetFieldDisplayText("Start" & lIndex - 10))
                End If
                lVerLevel = 170
                If lIndex > 20 And lIndex <= 30 Then
                    ' Here lIndex 25 gives Finish5, so cbEmptyDate ends up listing Date1-10,
                    ' Start1-10 and Finish1-10 in that order.
                    cbEmptyDate.Items.Add(GetFieldDisplayText("Finish" & lIndex - 20))
                End If
                lVerLevel = 180
            Next lIndex

            lVerLevel = 190
            ' This is the registry location where SaveSetting keeps the OTHSETTINGS_SAVE
            ' application. This literal and the one in ProfExists must stay in step with that
            ' constant.
            key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\SharedFlds_OthUtils")

            lVerLevel = 200
            If key Is Nothing Then
                lVerLevel = 210
                ' On first use no settings exist, so the default profile is written from combo
                ' boxes that have nothing selected yet. Its field values stay empty until saved.
                CreateDefaultProfile()
                lVerLevel = 220
                key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\SharedFlds_OthUtils")
                lVerLevel = 230
            End If

            lVerLevel = 240
            For Each sKeyName In key.GetSubKeyNames
                lVerLevel = 250
                ' Only "Profile: " sections with a non-empty name become profiles, which leaves
                ' out the LastUsedProf section.
                If InStr(sKeyName, PROFTAG) > 0 And Len(Replace(sKeyName, PROFTAG, "")) > 0 Then
                    lVerLevel = 260
                    cbProfile.Items.Add(Replace(sKeyName, PROFTAG, ""))
                    lVerLevel = 270
                End If
                lVerLevel = 280
            Next

            lVerLevel = 290
            key.Close()
            lVerLevel = 300

        Catch ex As Exception
            lVerLevel = 310
            DisplayUnknownError("PopulateDropdowns", Err.Erl, Err.Number, Err.Description)
            lVerLevel = 320
            bForceClose = True
            lVerLevel = 330
            Me.Close()
            lVerLevel = 340
        End Try
    End Sub

    ''~~> Create a Default Profile
    Private Sub CreateDefaultProfile()
        SaveSetting(OTHSETTINGS_SAVE, PROFTAG & "Default Profile", "cbCAMPC", cbCAMPC.Text)
        SaveSetting(OTHSETTINGS_SAVE, PROFTAG & "Default Profile", "cbTag", cbTag.Text)
        SaveSetting(OTHSETTINGS_SAVE, PROFTAG & "Default Profile", "cbEmptyDate", cbEmptyDate.Text)
        SaveSetting(OTHSETTINGS_SAVE, PROFTAG & "Default Profile", "cbMjrEvents", cbMjrEvents.Text)
        SaveSetting(OTHSETTINGS_SAVE, PROFTAG & "Default Profile", "cbEVT", cbEVT.Text)
        SaveSetting(OTHSETTINGS_SAVE, PROFTAG & "Default Profile", "cbExempt", cbExempt.Text)
        SaveSetting(OTHSETTINGS_SAVE, PROFTAG & "Default Profile", "ckRestoreFilter", CInt(ckRestoreFilter.Checked))
    End Sub


    '~~>Determines if the form is being opened on an existing schedule with settings on it. If it does, it grabs those settings and puts them on the form.
    Private Sub GetSettings(Optional ByVal sProfile As String = "", Optional ByVal bCheckTag As Boolean = False)
        Dim sVals As String
        Dim lVerLevel As Integer
        Dim strTag As String

        lVerLevel = 10

        lVerLevel = 20

        lVerLevel = 30
        Try

            lVerLevel = 40
            If sProfile = "" Then
                lVerLevel = 50
                sVals = GetSetting(OTHSETTINGS_SAVE, "LastUsedProf", "LastUsedProf", "")

                lVerLevel = 60
                If bCheckTag = True Then
                    lVerLevel = 70
                    strTag = AddinModule.CurrentInstance.GetProfileTag()

                    lVerLevel = 80
                    ' A profile named by the schedule's tag overrides the last used profile, but
                    ' only if that profile is stored.
                    If ProfExists(strTag) Then
                        lVerLevel = 90
                        sVals = strTag
                        lVerLevel = 100
                    End If
                    lVerLevel = 110
                End If

                lVerLevel = 120
                If sVals = "" Then
                    lVerLevel = 130
                    ' Setting SelectedIndex raises cbProfile_SelectedIndexChanged when the
                    ' selection changes, and that handler also loads the profile and records it as
                    ' last used.
                    cbProfile.SelectedIndex = cbProfile.FindStringExact("Default Profile")
                    lVerLevel = 140
                Else
                    lVerLevel = 150
                    cbProfile.SelectedIndex = cbProfile.FindStringExact(Replace(sVals, PROFTAG, ""))

                    lVerLevel = 160
                    If cbProfile.SelectedItem = "" Then
                        cbProfile.SelectedIndex = cbProfile.FindStringExact("Default Profile")
                        lVerLevel = 170
                    End If
                    lVerLevel = 180
                End If

                lVerLevel = 190
                sCurrProf = cbProfile.SelectedItem
                lVerLevel = 200
                sProfile = sCurrProf
                lVerLevel = 210
            End If

            lVerLevel = 220
            ' Stored values are the full display text, such as "Text5 (alias)". Setting Text on a
            ' drop-down list only selects an item with matching text, so PopulateDropDowns must
            ' have run first. A field whose custom name has since changed no longer matches any
            ' item.
            sVals = GetSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "cbCAMPC", "")
            lVerLevel = 230
            If sVals <> "" Then
                lVerLevel = 240
                cbCAMPC.Text = sVals
                lVerLevel = 250
            Else
                lVerLevel = 260
                cbCAMPC.SelectedIndex = -1
                lVerLevel = 270
            End If

            lVerLevel = 280
            sVals = GetSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "cbTag", "")
            lVerLevel = 290
            If sVals <> "" Then
                lVerLevel = 300
                cbTag.Text = sVals
                lVerLevel = 310
            Else
                lVerLevel = 320
                cbTag.SelectedIndex = -1
                lVerLevel = 330
            End If

            lVerLevel = 340
            sVals = GetSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "cbEVT", "")
            lVerLevel = 350
            If sVals <> "" Then
                lVerLevel = 360
                cbEVT.Text = sVals
                lVerLevel = 370
            Else
                lVerLevel = 380
                cbEVT.SelectedIndex = -1
                lVerLevel = 390
            End If

            lVerLevel = 400
            sVals = GetSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "cbMjrEvents", "")
            lVerLevel = 410
            If sVals <> "" Then
                lVerLevel = 420
                cbMjrEvents.Text = sVals
                lVerLevel = 430
            Else
                lVerLevel = 440
                cbMjrEvents.SelectedIndex = -1
                lVerLevel = 450
            End If

            lVerLevel = 460
            sVals = GetSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "cbEmptyDate", "")
            lVerLevel = 470
            If sVals <> "" Then
                lVerLevel = 480
                cbEmptyDate.Text = sVals
                lVerLevel = 490
            Else
                lVerLevel = 500
                cbEmptyDate.SelectedIndex = -1
                lVerLevel = 510
            End If

            lVerLevel = 520
            sVals = GetSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "cbExempt", "")
            lVerLevel = 530
            If sVals <> "" Then
                lVerLevel = 540
                cbExempt.Text = sVals
                lVerLevel = 550
            Else
                lVerLevel = 560
                cbExempt.SelectedIndex = -1
                lVerLevel = 570
            End If

            '   'Checkbox returns Boolean but is saved as a string
            lVerLevel = 580
            ' The "False" default applies when the profile has no stored value. The stored "-1"
            ' and "0" read as True and False.
            sVals = GetSetting(OTHSETTINGS_SAVE, PROFTAG & sProfile, "ckRestoreFilter", "False")
            lVerLevel = 590
            ckRestoreFilter.Checked = CBool(sVals)

            lVerLevel = 600

        Catch ex As Exception
            lVerLevel = 610
            DisplayUnknownError("GetSettings", Err.Erl, Err.Number, Err.Description)
            lVerLevel = 620
            bForceClose = True
            lVerLevel = 630
            Me.Close()
            lVerLevel = 640
        End Try
    End Sub

    Private Function GetFieldDisplayText(ByVal sField As String) As String
        Dim sCustomName As String
        Dim lVerLevel As Integer

        lVerLevel = 10
        lVerLevel = 20
        Try
            lVerLevel = 30

            ' objProject is late bound, so these calls resolve at run time.
            ' FieldNameToFieldConstant maps a name like "Text5" to its field constant, and
            ' CustomFieldGetName returns the field's custom name, empty when none is set.
            sCustomName = objProject.CustomFieldGetName(objProject.FieldNameToFieldConstant(sField))
            lVerLevel = 40
            If sCustomName <> "" Then
                lVerLevel = 50
                GetFieldDisplayText = sField & " (" & sCustomName & ")"
                lVerLevel = 60
            Else
                lVerLevel = 70
                GetFieldDisplayText = sField
                lVerLevel = 80
            End If
            lVerLevel = 90

        Catch ex As NullReferenceException
            ' No active project
            lVerLevel = 100
            ' "ERROR" becomes a list item rather than closing the form.
            GetFieldDisplayText = "ERROR"
        Catch ex As System.Runtime.InteropServices.COMException
            ' No active window
            lVerLevel = 120
            GetFieldDisplayText = "ERROR"
        Catch ex As Exception
            lVerLevel = 140
            DisplayUnknownError("GetFieldDisplayText", Err.Erl, Err.Number, Err.Description)
            lVerLevel = 150
            bForceClose = True
            lVerLevel = 160
            Me.Close()
            lVerLevel = 170
        End Try
    End Function

    Private Sub DisplayUnknownError(ByVal sProcedure As String, lLineNum As Long, lErrNum As Long, sDesc As String)
        MsgBox("The " & sProcedure & " procedure encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbNewLine &
               "Procedure: " & sProcedure & vbNewLine &
               "Line Number: " & lLineNum & vbNewLine &
               "Error Number: " & lErrNum & vbNewLine &
               "Description: " & sDesc, vbCritical, sApp)
    End Sub

    '   'SECTION: MAIN FORM BUTTONS *****************************************************************************************************************************************************

    '~~>Determine if all fields are filled out on the form. If they are, save the settings and close. If they aren't, mention it and don't save
    Private Sub btnSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSettings.Click
        ' Closes only when the values passed validation and were written.
        If SaveSettings() = True Then
            Me.Close()
        End If
    End Sub

    '~~>Asks if the user wants to save any changes before closing
    Private Sub frmOthSettings_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim lVerLevel As Integer
        Dim MB As MsgBoxResult

        lVerLevel = 10
        lVerLevel = 20
        Try
            lVerLevel = 30
            ' Error handlers set bForceClose before calling Close, so a form closed by an error
            ' skips the unsaved-changes prompt.
            If bForceClose = False Then
                lVerLevel = 40
                If CheckForChanges() = True Then
                    lVerLevel = 50
                    MB = MsgBox("You have unsaved changes that will be lost upon exiting. Save your changes now?", vbYesNo, "Close Settings?")
                    lVerLevel = 60
                    If MB = vbYes Then
                        lVerLevel = 70
                        ' A save that fails validation cancels the close, so the edits stay on
                        ' the form for the user to correct.
                        If SaveSettings() = False And bForceClose = False Then e.Cancel = True
                        lVerLevel = 80
                    End If
                    lVerLevel = 90
                End If
                lVerLevel = 100
            End If
            lVerLevel = 110

        Catch ex As Exception
            lVerLevel = 120
            DisplayUnknownError("frmOtherSettings_FormClosing", Erl, Err.Number, Err.Description)
            lVerLevel = 130
        Finally
            lVerLevel = 140
            If Not objProject Is Nothing And e.Cancel = False Then
                lVerLevel = 150
                ' Releases the reference taken in Load. The Abort result is set only when that
                ' reference existed and the close goes ahead.
                If System.Runtime.InteropServices.Marshal.IsComObject(objProject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objProject)
                lVerLevel = 160
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                lVerLevel = 170
            End If
            lVerLevel = 180
        End Try
    End Sub

    '~~>Checks for errors and gets data to initialize the form
    Private Sub frmOthSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sProjName As String
        Dim lVerLevel As Integer

        lVerLevel = 10
        lVerLevel = 20
        Try
            lVerLevel = 30
            If objProject Is Nothing Then
                ' Attaches to the running Project instance.
                objProject = CType(AddinModule.CurrentInstance.HostApplication, Microsoft.Office.Interop.MSProject.Application)
            End If

            lVerLevel = 40
            ' Reading the caption raises COMException when Project has no open window, which leads
            ' to the message below.
            sProjName = objProject.ActiveWindow.Caption
            lVerLevel = 50
            bSettingsSaved = False

            lVerLevel = 60
            ' Order matters here. The lists are filled before GetSettings selects items by text,
            ' and the baseline is recorded last so loaded values don't count as changes.
            PopulateDropDowns()

            lVerLevel = 70
            GetSettings("", True)
            lVerLevel = 80
            SaveIndexes()

            lVerLevel = 90

        Catch ex As System.Runtime.InteropServices.COMException
            lVerLevel = 100
            MsgBox("You must have a valid schedule open to use the utilities.", vbCritical, sApp)
            lVerLevel = 110
            bForceClose = True
            lVerLevel = 120
            Me.Close()
            lVerLevel = 130
        Catch ex As Exception
            lVerLevel = 140
            DisplayUnknownError("frm_Settings_Load", Err.Erl, Err.Number, Err.Description)
            lVerLevel = 150
            bForceClose = True
            lVerLevel = 160
            Me.Close()
            lVerLevel = 170
        End Try
    End Sub

    '   'SECTION: MENU OPTIONS *********************************************************************************************************************************************************
    '~~> Create a new profile
    Private Sub CreateNewProfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateNewProfileToolStripMenuItem.Click
        Dim sProfName As String
        Dim lVerLevel As Integer

        lVerLevel = 10
        lVerLevel = 20
        Try
            lVerLevel = 30
            ' The suggested name is the profile count plus one, so with three profiles it is
            ' "Profile4".
            sProfName = InputBox("Enter desired name for the new profile.", sApp, "Profile" & cbProfile.Items.Count + 1)
            lVerLevel = 40

            If sProfName = "" Then
                lVerLevel = 50
                Exit Sub
            End If

            If ProfExists(sProfName) Then
                lVerLevel = 70
                MsgBox("Cannot have duplicate profile names", vbInformation, sApp)
                lVerLevel = 80
                Exit Sub
            End If

            '~~> Save the Profile Name and Reset all the settings
            lVerLevel = 100
            cbProfile.Items.Add(sProfName)

            lVerLevel = 110
            ' Selecting it raises SelectedIndexChanged, which offers to save the previous profile
            ' and then loads the new name, whose lookups all come back empty.
            cbProfile.SelectedIndex = cbProfile.Items.Count - 1
            ' The switch stays on the previous profile when its pending edits failed to save.
            If cbProfile.SelectedIndex <> cbProfile.Items.Count - 1 Then
                cbProfile.Items.RemoveAt(cbProfile.Items.Count - 1)
                Exit Sub
            End If

            lVerLevel = 120
            cbCAMPC.SelectedIndex = -1

            lVerLevel = 130
            cbTag.SelectedIndex = -1

            lVerLevel = 140
            cbMjrEvents.SelectedIndex = -1

            lVerLevel = 150
            ckRestoreFilter.Checked = False

            lVerLevel = 160
            lVerLevel = 170

        Catch ex As Exception
            lVerLevel = 180
            DisplayUnknownError("CreateNewProfileTsmi", Err.Erl, Err.Number, Err.Description)
            lVerLevel = 190
            bForceClose = True
            lVerLevel = 200
            Me.Close()
            lVerLevel = 210
        End Try
    End Sub

    '~~>Save the Current Settings Form State to the Latest Saved Profile
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        SaveSettings()
    End Sub

    '~~> This deletes the selected profile
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Dim lVerLevel As Integer
        Dim MB As MsgBoxResult

        lVerLevel = 10
        lVerLevel = 20
        Try
            lVerLevel = 30
            MB = MsgBox("Are you sure you want to delete this profile?", vbYesNo, sApp)
            lVerLevel = 40
            If MB = vbYes Then
                lVerLevel = 50
                ' Default Profile is the fallback for every lookup, so it can be neither deleted
                ' nor renamed.
                If cbProfile.Text <> "Default Profile" Then
                    lVerLevel = 60
                    ' Passing Nothing as the key removes the whole section, meaning every value of
                    ' this profile.
                    DeleteSetting(OTHSETTINGS_SAVE, PROFTAG & cbProfile.Text, Nothing)

                    lVerLevel = 70
                    SaveIndexes()
                    cbProfile.Items.Remove(cbProfile.Items(cbProfile.SelectedIndex))

                    lVerLevel = 80
                    cbProfile.SelectedIndex = cbProfile.FindStringExact("Default Profile")
                    lVerLevel = 90
                    SaveSetting(OTHSETTINGS_SAVE, "LastUsedProf", "LastUsedProf", "Default Profile")

                    lVerLevel = 100

                    GetSettings("Default Profile", False)

                    lVerLevel = 110
                Else
                    lVerLevel = 120
                    MsgBox("Cannot delete the default profile.", vbInformation, sApp)
                    lVerLevel = 130
                End If
                lVerLevel = 140
            End If
            lVerLevel = 150

        Catch ex As Exception
            lVerLevel = 160
            DisplayUnknownError("DeleteTsmi", Err.Erl, Err.Number, Err.Description)
            lVerLevel = 170
            bForceClose = True
            lVerLevel = 180
            Me.Close()
            lVerLevel = 190
        End Try
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    '~~> This renames the selected profile
    Private Sub RenameToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RenameToolStripMenuItem.Click
        Dim sProfName As String, sOldProfName As String
        Dim lVerLevel As Integer

        lVerLevel = 10
        lVerLevel = 20
        lVerLevel = 30
        Try
            lVerLevel = 40
            If cbProfile.SelectedItem = "Default Profile" Then
                lVerLevel = 50
                MsgBox("Cannot rename the default profile", vbInformation, sApp)
                lVerLevel = 60
                Exit Sub
            End If

            lVerLevel = 80
            sOldProfName = cbProfile.SelectedItem

            '~~> Get the New Profile Name
            lVerLevel = 90
            sProfName = InputBox("Enter the new name for the selected list.", sApp, cbProfile.SelectedItem)
            lVerLevel = 100
            If sProfName = "" Then
                lVerLevel = 110
                Exit Sub
            End If

            If ProfExists(sProfName) Then
                lVerLevel = 130
                MsgBox("Cannot have duplicate profile names", vbInformation, sApp)
                lVerLevel = 140
                Exit Sub
            End If

            ' This first save writes the current form under the old name and also acts as
            ' validation. Nothing is renamed if it returns False.
            If SaveSettings() = True Then

                cbProfile.Items.RemoveAt(cbProfile.SelectedIndex)
                lVerLevel = 160
                cbProfile.Items.Add(sProfName)
                lVerLevel = 170
                ' Selecting the new entry raises SelectedIndexChanged, which loads the not yet
                ' stored name and blanks the combo boxes. The old profile is then reloaded so the
                ' second save copies its values under the new name.
                cbProfile.SelectedIndex = cbProfile.Items.Count - 1
                lVerLevel = 180
                GetSettings(sOldProfName)
                lVerLevel = 190
                SaveSettings()

                lVerLevel = 200
                sCurrProf = sProfName

                lVerLevel = 210
                ' The old section is deleted only after its values were rewritten under the new
                ' name, so an exception before this point leaves the old profile in the registry.
                DeleteSetting(OTHSETTINGS_SAVE, PROFTAG & sOldProfName, Nothing)
                lVerLevel = 220
            End If

            lVerLevel = 230

        Catch ex As Exception
            lVerLevel = 240
            DisplayUnknownError("RenameTsmi", Err.Erl, Err.Number, Err.Description)
            lVerLevel = 250
            bForceClose = True
            lVerLevel = 260
            Me.Close()
            lVerLevel = 270
        End Try
    End Sub

    '   'SECTION: OTHER CONTROLS *******************************************************************************************************************************************************
    '~~>Asks for saving any changes made on this form and loads other profile
    Private Sub cbProfile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbProfile.SelectedIndexChanged
        Dim MB As MsgBoxResult
        Dim lVerLevel As Integer = 10

        lVerLevel = 20
        Try

            '~~>Ask the User if there are unsaved changses on the form
            lVerLevel = 30
            If CheckForChanges() = True Then
                lVerLevel = 40
                MB = MsgBox("You have unsaved changes in the current profile. Would you like to save now?", vbYesNo, sApp)
                lVerLevel = 50
                '~~>If the Changes are saved then save them before loading the other profile
                If MB = vbYes Then
                    lVerLevel = 60
                    ' cbProfile already shows the newly chosen profile, so pending edits are
                    ' written to sCurrProf, the profile that was showing before the switch. A save
                    ' that fails validation goes back to that profile and keeps the edits.
                    If SaveSettings(sCurrProf) = False Then
                        RemoveHandler cbProfile.SelectedIndexChanged, AddressOf cbProfile_SelectedIndexChanged
                        cbProfile.SelectedIndex = cbProfile.FindStringExact(sCurrProf)
                        AddHandler cbProfile.SelectedIndexChanged, AddressOf cbProfile_SelectedIndexChanged
                        Exit Sub
                    End If
                    lVerLevel = 70
                End If
                lVerLevel = 80
            End If

            '~~> Save the Last Known Profile State
            lVerLevel = 90
            SaveSetting(OTHSETTINGS_SAVE, "LastUsedProf", "LastUsedProf", cbProfile.Text)

            lVerLevel = 100
            GetSettings(cbProfile.SelectedItem)

            lVerLevel = 110
            ' Resets the baseline to the freshly loaded values, so later comparisons only see
            ' edits made after this switch.
            SaveIndexes()

            '~~>Set the sCurrProf as the currently selected Profile
            sCurrProf = CStr(cbProfile.SelectedItem)
            lVerLevel = 120

        Catch ex As Exception
            lVerLevel = 130
            DisplayUnknownError("cbProfile_SelectIndexChanged", Err.Erl, Err.Number, Err.Description)
            lVerLevel = 140
            bForceClose = True
            lVerLevel = 150
            Me.Close()
            lVerLevel = 160
        End Try
    End Sub

    Private Function ProfExists(ByVal sProfileName As String)
        ' This checks to see if there is already a profile by that name
        Dim settingsKey As Microsoft.Win32.RegistryKey
        Dim keyname As String

        ProfExists = False
        ' A profile listed but not saved yet has no registry key, and its name is taken too.
        If cbProfile.FindStringExact(sProfileName) <> -1 Then Return True

        settingsKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\SharedFlds_OthUtils")
        If Not settingsKey Is Nothing Then

            For Each keyname In settingsKey.GetSubKeyNames()
                ' The prefix is added here, so callers pass the bare profile name.
                If (PROFTAG & sProfileName) = keyname Then
                    ProfExists = True
                    settingsKey.Close()
                    GoTo localexit
                End If
            Next
            settingsKey.Close()
        End If

localexit:

    End Function

End Class

' Finds files matching a wildcard in a chosen folder, and optionally its subfolders, lists them in
' a checkbox grid, and exports each checked file page by page to PNG images. Export opens a file
' through COM with GetObject and has the returned object write each page as an EMF into the export
' folder. Each EMF is then reloaded with Image.FromFile, saved as a PNG and deleted, with
' FileNameManip deriving every path along the way. The folders and the subfolder choice persist
' through SaveSetting and GetSetting and are restored on load. Search and export run on the UI
' thread and pump messages through DoEvents, so the status bar repaints and Stop can clear
' bContinueSearch mid-search.
Imports System.IO
Imports Microsoft.Win32
Public Class frmBRIDEVIK_MLtoPNG
    ''' <summary>
    ''' Wildcard passed to GetFiles for each folder searched; it matches any extension beginning
    ''' with "ml", such as "plan.mlp" or "plan.ml".
    ''' </summary>
    Private Const MLKEY As String = "*.ml*"

    Private Const sApp As String = "BRIDEVIK Utilities - Export Milestones Professional Files to PNG"
    ''' <summary>
    ''' Section name for SaveSetting and GetSetting; values sit under a key named by the current
    ''' add-in profile tag, so each profile keeps its own folders.
    ''' </summary>
    Private Const IPMSETTINGS_SAVE As String = "SharedFlds_BRIDEVIKUtils"

    ''' <summary>
    ''' Set by PopulateDGV when a folder cannot be read; btnSearch_Click clears it before a search
    ''' and afterwards shows one warning, however many folders failed.
    ''' </summary>
    Private bErrFindFiles As Boolean = False
    ''' <summary>
    ''' Cleared only by btnStop_Click; PopulateDGV checks it before listing a folder and before
    ''' descending, so a stop takes effect at the next folder.
    ''' </summary>
    Private bContinueSearch As Boolean = True

    ''' <summary>
    ''' Exports every checked row in turn. The row's folder and name are joined through
    ''' FileNameManip, and a missing file or one GetObject cannot open is reported and skipped. Each
    ''' page is made current, saved as "&lt;name&gt;_P&lt;n&gt;.emf", converted to
    ''' "&lt;name&gt;_P&lt;n&gt;.png", and the EMF is then deleted. If an EMF save fails, the
    ''' document is closed unsaved and its remaining pages are skipped. Any other error is reported
    ''' with its label from Err.Erl and closes the form.
    ''' </summary>
    Private Sub btnSaveFiles_Click(sender As Object, e As EventArgs) Handles btnSaveFiles.Click
        ' Disposed before Kill, because Image.FromFile keeps the EMF open until the image is
        ' disposed, and deleting it earlier would fail.
        Dim ExportedImage As Image
        ' Late-bound object from GetObject; GetNumberOfPages, setcurrentpage, SaveEMF and Close
        ' are resolved at run time, not when compiling.
        Dim objMiles As Object
        Dim sMLFile As String
        ' Built from the EMF path, so "C:\out\plan_P2.emf" becomes "C:\out\plan_P2.png";
        ' Image.Save with only a path uses the PNG encoder for a metafile, which has no built-in
        ' encoder.
        Dim sPNGFile As String
        Dim sEMFFile As String
        Dim drFile As DataGridViewRow
        ' Pages count from 1; a document reporting zero pages yields no images and is just closed.
        Dim iPgCount As Integer
        Dim iPg As Integer

10:
20:     objMiles = Nothing
30:
40:
50:
60:
70:     iPgCount = 0
80:     iPg = 0
90:     Try
100:        If Directory.Exists(txtExportLoc.Text) = True Then
110:            If dgvFoundFiles.Rows.Count > 0 Then
120:                btnImpBrowse.Enabled = False
130:                btnExpBrowse.Enabled = False
140:                chkSelectAll.Enabled = False
150:                chkSearchSubs.Enabled = False
160:                btnStop.Enabled = False
170:                btnSearch.Enabled = False

180:                For Each drFile In dgvFoundFiles.Rows
190:                    If CBool(drFile.Cells("Col_Select").Value) Then
200:                        sMLFile = FileNameManip(drFile.Cells("Col_Folder").Value & "\" & drFile.Cells("Col_Name").Value, "CombinePathName")
210:                        SetStat("Exporting file [" & FileNameManip(sMLFile, "Filename") & "]...")
220:                        If File.Exists(sMLFile) = True Then
230:                            Try
240:                                objMiles = GetObject(sMLFile)
250:
                            Catch ex As Exception
260:                                MsgBox("The file [" & sMLFile & "] was not recognized as a " & _
                                       "Milestones Professional file. Please ensure you have Milestones Professional installed and that this file is valid. " & _
                                       "The file will be skipped; please contact OBTEREL for assistance.", MsgBoxStyle.Critical, sApp)
270:                                Continue For
                            End Try
290:                            iPgCount = objMiles.GetNumberOfPages
300:                            For iPg = 1 To iPgCount
310:                                SetStat("Exporting file [" & FileNameManip(sMLFile, "Filename") & "]; Page " & iPg & " of " & iPgCount)
320:                                objMiles.setcurrentpage(iPg)
330:                                sEMFFile = FileNameManip(sMLFile, "ToEMF", iPg)
340:                                Try
350:                                    objMiles.SaveEMF(sEMFFile)
360:
                                Catch ex As Exception
370:                                    MsgBox("The file [" & sEMFFile & "] could not be saved as an '.emf' (Windows Enhanced Media File) type by Milestones Professional. " & _
                                           "This file will be skipped; please contact OBTEREL for assistance.", MsgBoxStyle.Critical, sApp)
380:                                    objMiles.Close("NoSave")
385:                                    objMiles = Nothing
390:                                    Exit For
                                End Try
410:                                ExportedImage = Image.FromFile(sEMFFile)
420:                                sPNGFile = FileNameManip(sEMFFile, "ToPNG")
430:                                ExportedImage.Save(sPNGFile)
440:                                ExportedImage.Dispose()
450:                                ExportedImage = Nothing
460:                                Kill(sEMFFile)
470:
                            Next
480:                            If objMiles IsNot Nothing Then objMiles.Close("NoSave")
490:
                        Else
500:                            MsgBox("The file [" & sMLFile & "] no longer exists. This file will be skipped.", MsgBoxStyle.Critical, sApp)
510:                            Continue For
                        End If
530:
                    End If
540:
                Next

550:            If objMiles IsNot Nothing Then
560:                objMiles = Nothing
570:
                End If

580:            btnImpBrowse.Enabled = True
590:            btnExpBrowse.Enabled = True
600:            chkSelectAll.Enabled = True
610:            chkSearchSubs.Enabled = True
620:            btnStop.Enabled = True
630:            btnSearch.Enabled = True

640:            SetStat("")

650:            MsgBox("Export process complete!", MsgBoxStyle.Information, sApp)
660:
            Else
670:            MsgBox("You must use the 'Find Milestone Pro Files' button to locate files, and then select the files to export.", MsgBoxStyle.Critical, sApp)
680:
            End If
690:
        Else
700:        MsgBox("The export location does not exist. Please ensure it is a valid path, or contact OBTEREL for assistance.", MsgBoxStyle.Critical, sApp)
710:
        End If
720:
        Catch ex As Exception
730:        DisplayUnknownError("btnSaveFiles_Click", Err.Erl, Err.Number, ex.Message)
740:        Me.Close()
750:
        End Try
    End Sub

    ''' <summary>
    ''' Derives a path or name according to sAction. The name part is everything after the last
    ''' backslash: in "C:\a\plan.mlp" the last "\" is at position 5 of 13, so Right(…, 8) gives
    ''' "plan.mlp", and a string with no backslash is returned whole. An empty sFName, or a missing
    ''' export folder for "ToPNG" and "ToEMF", yields "INVALID". An unlisted action leaves the
    ''' result Nothing. Errors are tagged with "Procedure" and "ERL" in ex.Data and rethrown for the
    ''' caller to report.
    ''' </summary>
    Private Function FileNameManip(ByVal sFName As String, Optional ByVal sAction As String = "Filename", Optional ByVal iPageNumber As Integer = 0) As String
10:     Try
20:         If sFName <> "" Then
30:             Select Case sAction
                    ' An empty action behaves like "Filename".
                    Case ""
40:                     FileNameManip = Strings.Right(sFName, Len(sFName) - InStrRev(sFName, "\"))
50:
                    Case "Filename"
60:                     FileNameManip = Strings.Right(sFName, Len(sFName) - InStrRev(sFName, "\"))
70:
                    ' Drops the folder, removes every ".emf" and every "Master" (case-sensitive
                    ' Replace), trims, and places the name in the export folder with ".png":
                    ' "C:\out\plan_P2.emf" gives "C:\out\plan_P2.png".
                    Case "ToPNG"
80:                     FileNameManip = Strings.Right(sFName, Len(sFName) - InStrRev(sFName, "\"))
90:                     FileNameManip = Replace(FileNameManip, ".emf", "")
100:                    FileNameManip = Trim(Replace(FileNameManip, "Master", ""))
110:                    If Not Directory.Exists(txtExportLoc.Text & "") Then
120:                        Return "INVALID"
                        End If
140:                    If Strings.Right(txtExportLoc.Text, 1) = "\" Then
150:                        FileNameManip = txtExportLoc.Text & "\" & FileNameManip & ".png"
160:
                        Else
170:                        FileNameManip = txtExportLoc.Text & "\" & FileNameManip & ".png"
180:
                        End If
190:
                    ' A page number replaces ".ext" with "_P<n>.emf": "plan.mlp", page 2, export
                    ' "C:\out" gives "C:\out\plan_P2.emf". Page 0 swaps the extension for "emf".
                    ' Doubled backslashes are then collapsed, all but the leading "\\" of a
                    ' network path.
                    Case "ToEMF"
200:                    FileNameManip = Strings.Right(sFName, Len(sFName) - InStrRev(sFName, "\"))
210:                    If iPageNumber = 0 Then
220:                        FileNameManip = Replace(FileNameManip, Strings.Right(FileNameManip, Len(FileNameManip) - InStrRev(FileNameManip, ".")), "emf")
230:
                        Else
240:                        FileNameManip = Replace(FileNameManip, Strings.Right(FileNameManip, Len(FileNameManip) - InStrRev(FileNameManip, ".") + 1), "_P" & iPageNumber & ".emf")
250:
                        End If
260:                    If Not Directory.Exists(txtExportLoc.Text & "") Then
270:                        Return "INVALID"
                        End If
290:                    FileNameManip = txtExportLoc.Text & "\" & FileNameManip
300:                    FileNameManip = Strings.Left(FileNameManip, 1) & Replace(FileNameManip, "\\", "\", 2)
310:
                    ' Collapses the "\\" that appears when the folder cell already ends in a
                    ' backslash, and keeps the leading "\\" of a network path.
                    Case "CombinePathName"
320:                    FileNameManip = Strings.Left(sFName, 1) & Replace(sFName, "\\", "\", 2)
330:
                End Select
340:
            Else
350:            Return "INVALID"
            End If
370:
        Catch ex As Exception
380:        ex.Data.Add("Procedure", "FileNameManip")
390:        ex.Data.Add("ERL", Err.Erl)
400:        Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Saves the chosen search folder at once under "ImportLoc" so the next load starts there;
    ''' cancelling changes nothing.
    ''' </summary>
    Private Sub btnImpBrowse_Click(sender As Object, e As EventArgs) Handles btnImpBrowse.Click
        Using fldDirPicker As New FolderBrowserDialog()
            If fldDirPicker.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtImportLoc.Text = fldDirPicker.SelectedPath
                SaveSetting(IPMSETTINGS_SAVE, AddinModule.CurrentInstance.GetProfileTag, "ImportLoc", txtImportLoc.Text)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Same as the import browse, for the folder receiving EMF and PNG files, stored under
    ''' "ExportLoc".
    ''' </summary>
    Private Sub btnExpBrowse_Click(sender As Object, e As EventArgs) Handles btnExpBrowse.Click
        Using fldDirPicker As New FolderBrowserDialog()
            If fldDirPicker.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtExportLoc.Text = fldDirPicker.SelectedPath
                SaveSetting(IPMSETTINGS_SAVE, AddinModule.CurrentInstance.GetProfileTag, "ExportLoc", txtExportLoc.Text)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' SetButtons(False) enables Stop and disables the other buttons. Both flags are reset, the
    ''' grid is emptied and the subfolder choice is saved before PopulateDGV walks the import
    ''' folder. Errors raised deeper carry their own procedure name and label in ex.Data, which are
    ''' preferred here. Finally re-enables the buttons even after a failure.
    ''' </summary>
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
10:     Try
20:         SetButtons(False)
30:         bContinueSearch = True
40:         bErrFindFiles = False

50:         dgvFoundFiles.Rows.Clear()
60:         SaveSetting(IPMSETTINGS_SAVE, AddinModule.CurrentInstance.GetProfileTag, "SearchSubDirs", chkSearchSubs.Checked.ToString)
70:         PopulateDGV(txtImportLoc.Text)

80:         If dgvFoundFiles.Rows.Count > 0 Then
90:             chkSelectAll.Enabled = True
100:
            End If
110:        If bErrFindFiles = True Then
120:            MsgBox("The process was denied access to one of the directories searched. If you do not see all of your files listed, " & _
                        "please try moving them to a different folder or contact OBTEREL for assistance.", MsgBoxStyle.Exclamation, sApp)
130:
            End If

140:        SetStat("")

150:
        Catch ex As Exception
160:        If ex.Data.Contains("Procedure") = True Then
170:            DisplayUnknownError(ex.Data("Procedure"), ex.Data("ERL"), Err.Number, ex.Message)
180:
            Else
190:            DisplayUnknownError("btnFindFiles_Click", Err.Erl, Err.Number, ex.Message)
200:
            End If
210:
        Finally
220:        SetButtons(True)
230:
        End Try

    End Sub

    ''' <summary>
    ''' Lists matching files in sDirectory and, when subfolders are searched, recurses into each
    ''' child. DoEvents at entry lets a Stop click run between folders. New rows start checked, with
    ''' size in thousands of bytes to one decimal: 12345 bytes shows "12.3 KB". An
    ''' UnauthorizedAccessException is absorbed and flagged, ending only this folder's walk while
    ''' the caller moves on to the next sibling. Other errors are tagged once, by the deepest level,
    ''' then rethrown through every level.
    ''' </summary>
    Private Sub PopulateDGV(ByVal sDirectory As String)
        Dim iNewRow As Integer
        Dim drGrid As DataGridViewRow
10:     Dim sSearchFolder As String = txtImportLoc.Text
20:     Dim diPath As New DirectoryInfo(sDirectory)
30:
40:
50:     Try
60:         Application.DoEvents()
70:         If diPath.Exists = True And bContinueSearch = True Then
80:             SetStat("Searching for files in " & diPath.FullName & " ...")
90:             For Each f As FileInfo In diPath.GetFiles(MLKEY, SearchOption.TopDirectoryOnly)
100:                iNewRow = dgvFoundFiles.Rows.Add()

110:                drGrid = dgvFoundFiles.Rows(iNewRow)

120:                drGrid.Cells("Col_Select").Value = True

130:                drGrid.Cells("Col_Name").Value = f.Name

140:                drGrid.Cells("Col_Folder").Value = f.DirectoryName

150:                drGrid.Cells("Col_DateMod").Value = f.LastWriteTime

160:                drGrid.Cells("Col_Size").Value = Math.Round(CDec(f.Length / 1000), 1, MidpointRounding.AwayFromZero) & " KB"

170:
                Next f
180:
            End If

190:        If chkSearchSubs.Checked = True And bContinueSearch = True And diPath.Exists = True Then
200:            For Each d As String In Directory.GetDirectories(sDirectory)
210:                PopulateDGV(d)
220:
                Next d
230:
            End If
240:
        Catch ex1 As UnauthorizedAccessException
250:        bErrFindFiles = True
260:
        Catch ex As Exception
270:        If ex.Data.Contains("Procedure") = False Then
280:            ex.Data.Add("Procedure", "PopulateDGV")
290:            ex.Data.Add("ERL", Err.Erl)
300:
            End If
310:        Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' lLineNum comes from Err.Erl, the numeric label of the line reached before the error, so the
    ''' labels on each line are what make this number meaningful.
    ''' </summary>
    Private Sub DisplayUnknownError(ByVal sProcedure As String, ByVal lLineNum As Long, ByVal lErrNum As Long, ByVal sDesc As String)
        MsgBox("The " & sProcedure & " procedure encountered a runtime error. Please contact OBTEREL with the error information below." & vbCrLf & _
               "Procedure: " & sProcedure & vbCrLf & _
               "Line Number: " & lLineNum & vbCrLf & _
               "Error Number: " & lErrNum & vbCrLf & _
               "Description: " & sDesc, _
               MsgBoxStyle.Critical, _
               sApp)
    End Sub

    ''' <summary>
    ''' With no saved "ImportLoc", three vendor options keys under the current user's registry are
    ''' tried in a fixed order. The first one found supplies both the product folder and its
    ''' DefaultProfile. That profile's "fldSaveLoc" becomes the import folder, or prompt text
    ''' appears if the profile key is absent. "SearchSubDirs" is the "True"/"False" text
    ''' btnSearch_Click writes, read back by CBool. A failed install check only warns, and any error
    ''' is reported without stopping the form from opening.
    ''' </summary>
    Private Sub frmMLtoPNG_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:     Dim sSetting As String
20:     Dim sCPProduct As String
30:     Dim rkCritPath As RegistryKey
40:     sCPProduct = ""
50:     Try
60:         sSetting = GetSetting(IPMSETTINGS_SAVE, AddinModule.CurrentInstance.GetProfileTag, "ImportLoc", "")
70:         If sSetting = "" Then
80:             rkCritPath = My.Computer.Registry.CurrentUser.OpenSubKey("Software\OBTEREL\CriticalPath\Options", False)
90:             If rkCritPath Is Nothing Then
100:                rkCritPath = My.Computer.Registry.CurrentUser.OpenSubKey("Software\OBTEREL\CriticalPath2013\Options", False)
110:                If rkCritPath Is Nothing Then
120:                    rkCritPath = My.Computer.Registry.CurrentUser.OpenSubKey("Software\OBTEREL\CriticalPath2011\Options", False)
130:                    If rkCritPath IsNot Nothing Then
140:                        sCPProduct = "CriticalPath2011"
150:                        sSetting = rkCritPath.GetValue("DefaultProfile")
160:                        rkCritPath.Close()
170:                        rkCritPath = Nothing
180:
                        End If
190:
                    Else
200:                    sCPProduct = "CriticalPath2013"
210:                    sSetting = rkCritPath.GetValue("DefaultProfile")
220:                    rkCritPath.Close()
                    End If
230:
                Else
240:                sCPProduct = "CriticalPath"
250:                sSetting = rkCritPath.GetValue("DefaultProfile")
260:                rkCritPath.Close()
                End If
270:            rkCritPath = My.Computer.Registry.CurrentUser.OpenSubKey("Software\OBTEREL\" & sCPProduct & "\Profiles\" & sSetting)
280:            If rkCritPath Is Nothing Then
290:                txtImportLoc.Text = "Select the folder you would like to save the images to"
300:
                Else
310:                txtImportLoc.Text = rkCritPath.GetValue("fldSaveLoc")
320:                rkCritPath.Close()
                End If
330:
            Else
340:            txtImportLoc.Text = sSetting
350:
            End If
360:        sSetting = GetSetting(IPMSETTINGS_SAVE, AddinModule.CurrentInstance.GetProfileTag, "ExportLoc", "Select the folder you would like to save your files to")
370:        txtExportLoc.Text = sSetting

380:        sSetting = GetSetting(IPMSETTINGS_SAVE, AddinModule.CurrentInstance.GetProfileTag, "SearchSubDirs", "False")
390:        chkSearchSubs.Checked = CBool(sSetting)
400:        chkSelectAll.Checked = True

410:        If Not isMilesInstalled() Then
420:            MsgBox("We were unable to detect an installed version of Milestones Professional on your computer. The utility may not work as expected.", MsgBoxStyle.Exclamation, sApp)
430:
            End If
440:
        Catch ex As Exception
450:        DisplayUnknownError("Form Load", Err.Erl, Err.Number, ex.Message)
460:
        End Try
    End Sub

    ''' <summary>
    ''' Pumps messages, then sets and repaints the label so text shows during UI-thread loops; an
    ''' ArgumentException blanks the label instead of reaching the caller.
    ''' </summary>
    Private Sub SetStat(ByVal sVal As String)
        Try
            Application.DoEvents()
            tsslStatus.Text = sVal
            StatusStrip.Refresh()
        Catch ex As ArgumentException
            tsslStatus.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' False disables search, browse, export and the subfolder box while enabling Stop; True
    ''' reverses each.
    ''' </summary>
    Private Sub SetButtons(ByVal bEnabled As Boolean)

        btnStop.Enabled = Not bEnabled
        btnSearch.Enabled = bEnabled
        btnExpBrowse.Enabled = bEnabled
        btnImpBrowse.Enabled = bEnabled
        btnSaveFiles.Enabled = bEnabled
        chkSearchSubs.Enabled = bEnabled
    End Sub

    ''' <summary>
    ''' PopulateDGV sees the cleared flag at its next folder; this handler only runs mid-search
    ''' because of the DoEvents calls there. Export disables this button for its whole run.
    ''' </summary>
    Private Sub btnStop_Click(sender As Object, e As EventArgs) Handles btnStop.Click
        bContinueSearch = False
        btnStop.Enabled = False
        Application.DoEvents()
        Me.Refresh()
    End Sub

    Private Sub chkSelectAll_CheckStateChanged(sender As Object, e As EventArgs) Handles chkSelectAll.CheckStateChanged
        Dim drFile As DataGridViewRow
        If dgvFoundFiles.Rows.Count > 0 Then
            For Each drFile In dgvFoundFiles.Rows
                drFile.Cells("Col_Select").Value = chkSelectAll.Checked
            Next
        End If
    End Sub

    ''' <summary>
    ''' Toggles the cell on any click within it; RowIndex -1 is the header and is excluded.
    ''' </summary>
    Private Sub dgvFoundFiles_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvFoundFiles.CellClick
        If TypeOf dgvFoundFiles.Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn AndAlso e.RowIndex >= 0 Then
            dgvFoundFiles.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Not dgvFoundFiles.Rows(e.RowIndex).Cells(e.ColumnIndex).Value
        End If
    End Sub

    ''' <summary>
    ''' Returns True when any uninstall entry's DisplayName contains sSoftName after UCase, so case
    ''' does not matter. The native key is scanned first, then the WOW6432Node key. Any exception
    ''' ends the check with False.
    ''' </summary>
    Private Function isMilesInstalled() As Boolean
        Try
            Dim rkAppsKey As RegistryKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall", False)
            Dim rkUninstallEntry As RegistryKey
            Dim sAppKeyName As String
            Dim svSoftware As Object
            ' Kept upper case because only the DisplayName side goes through UCase.
            Dim sSoftName As String = "MILESTONES PROFESSIONAL"
            Dim sAppName As String

            isMilesInstalled = False
            'Step 1:  Check UNINSTALL reg key for name of program
            'Step 2:  If found to be TRUE, exit immediately
            'Step 3:  If found to be FALSE, check the other UNINSTALL reg key for OS compatibility

            For Each sAppKeyName In rkAppsKey.GetSubKeyNames
                rkUninstallEntry = rkAppsKey.OpenSubKey(sAppKeyName, False) 'this registry object represents an uninstall entry in the registry for a given application
                If rkUninstallEntry IsNot Nothing Then
                    svSoftware = rkUninstallEntry.GetValue("DisplayName")
                    If Not svSoftware Is Nothing Then
                        sAppName = svSoftware.ToString
                        If InStr(UCase(sAppName), sSoftName) > 0 Then
                            rkAppsKey.Close()
                            rkUninstallEntry.Close()
                            Return True
                        End If
                    End If
                    rkUninstallEntry.Close()
                End If
            Next sAppKeyName
            If isMilesInstalled = False Then
                rkAppsKey.Close()
                ' Where this key is absent, OpenSubKey returns Nothing, GetSubKeyNames throws, and
                ' the Catch returns False.
                rkAppsKey = My.Computer.Registry.LocalMachine.OpenSubKey("Software\WOW6432Node\Microsoft\Windows\CurrentVersion\Uninstall", False)
                For Each sAppKeyName In rkAppsKey.GetSubKeyNames
                    rkUninstallEntry = rkAppsKey.OpenSubKey(sAppKeyName, False) 'this registry object represents an uninstall entry in the registry for a given application
                    If rkUninstallEntry IsNot Nothing Then
                        svSoftware = rkUninstallEntry.GetValue("DisplayName")
                        If Not svSoftware Is Nothing Then
                            sAppName = svSoftware.ToString
                            If InStr(UCase(sAppName), sSoftName) > 0 Then
                                rkAppsKey.Close()
                                rkUninstallEntry.Close()
                                Return True
                            End If
                        End If
                        rkUninstallEntry.Close()
                    End If
                Next sAppKeyName
                rkAppsKey.Close()
            End If
        Catch
            isMilesInstalled = False
        End Try
    End Function

End Class

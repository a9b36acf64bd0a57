Public Class frmUpdate
    ''' <summary>
    ''' These key names are shared by the GetSetting and SaveSetting calls below, so changing one
    ''' orphans the user's stored reminder choice.
    ''' </summary>
    Const IPMSETTINGS_SAVE = "SharedFlds_BRIDEVIKUtils"
    Const ALLPROFILE = "AllProfiles"
    Const UtilsAppName As String = "QuasaVia2014"
    Private sURL As String 'holds the new url to download the file
    Private objActv As Object  'this has to be object since the object is created in a try catch ... as new object

    Public Property URL() As String 'the new url to download file
        Get
            URL = sURL
        End Get
        Set(ByVal value As String)
            sURL = value
        End Set
    End Property

    ''' <summary>
    ''' The choice is written on every close, whatever way the form is closed. Only the exact value
    ''' "Show" is read back as checked.
    ''' </summary>
    Private Sub frmUpdate_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim sNewVal As String
        If Me.chkForUpdates.Checked Then
            sNewVal = "Show"
        Else
            sNewVal = "NeverShow"
        End If
        SaveSetting(IPMSETTINGS_SAVE, ALLPROFILE, "ShowUpdateReminder", sNewVal)
    End Sub

    Private Sub frmUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With no stored value, the default "Show" leaves the box checked on first use.
        If GetSetting(IPMSETTINGS_SAVE, ALLPROFILE, "ShowUpdateReminder", "Show") = "Show" Then
            Me.chkForUpdates.Checked = True
        Else
            Me.chkForUpdates.Checked = False
        End If
        CheckForUpdate()
    End Sub

    Private Sub btnDownload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDownload.Click
10:
        Try

20:

            ' An empty string and "Not Connected" both mean there is no download. This test must
            ' match the one in CheckForUpdate.
            If Me.sURL <> "" And Me.sURL <> "Not Connected" Then
30:
                ' The Finally block restores the default cursor even if Process.Start throws.
                Cursor.Current = Cursors.AppStarting
40:
                'open the new url in the user's default browser
                Process.Start(Me.sURL)
50:
            End If

60:
            Exit Sub
        Catch ex As Exception
70:
            MsgBox("The utility encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf & _
                "Module: " & "frmUpdate.vb" & vbCrLf & _
                "Procedure: " & "btnDownload_Click" & vbCrLf & _
                "Line Number: " & Err.Erl & vbCrLf & _
                "Error Number: " & Err.Number & vbCrLf & _
                "Description: " & Err.Description, vbCritical, "BRIDEVIK Utilities Help")
80:
            Exit Sub
        Finally
100:
            Cursor.Current = Cursors.Default
110:
        End Try
    End Sub

    ''' <summary>
    ''' A failure to create the activation object with the HRES_ACTOBJ64 result falls back to a
    ''' manual-check message. Any other error reaches the outer handler's message box.
    ''' </summary>
    Private Sub CheckForUpdate()
        ' The field behind URL changes only when an update is found.
        Dim sNewURL As String
10:
20:


        Try
30:
            Try
40:
                If objActv Is Nothing Then objActv = CreateObject("OBTERELActCom2013.ActivationObject")
50:
            Catch ex As Exception
60:
                If ex.HResult = AddinModule.CurrentInstance.HRES_ACTOBJ64 Then
70:
                    btnDownload.Enabled = False 'don't want the user to be able to click something and get an error
80:
                    txtUpdate.Text = "Could not automatically check for update; please use the link or copy the URL below to check manually. Your installed version is (" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision & ")."
90:
                    Exit Sub
                Else
110:
                    Throw ex
                End If
            End Try

140:
            objActv.ApplicationName = UtilsAppName
            'same name used when writing settings to registry; should be same as Setup Project name

            'the version info is now in the properties of the AddinModule so change that to changes version information

150:
            objActv.DisplayName = "BRIDEVIK Utilities"

160:
            objActv.SupportEmailAddress = "support@vendor.example"
170:
            objActv.SupportPhoneNumber = "555-0100 ext. 14"

            'now pass the version number; this is automatic from the projects app properties
180:
            objActv.VersionNumberRev = My.Application.Info.Version.Revision.ToString
190:
            objActv.VersionNumberMinor = My.Application.Info.Version.Minor.ToString
200:
            objActv.VersionNumberMajor = My.Application.Info.Version.Major.ToString

            'set the form positioning properties so that the activation form show where you want it; 
            'Excel and PowerPoint are fine without this, but project automatically shows a big form in the upper left
            'to properly center in these apps, set the properties.
210:
            ' This is 20 times the host window's vertical midpoint: Top 100 and Height 600 give
            ' 2000 + 6000 = 8000, which is 20 × 400.
            objActv.FormTopPosition = (AddinModule.CurrentInstance.HostApplication.Top * 20) + (AddinModule.CurrentInstance.HostApplication.Height * 10)
220:
            objActv.FormLeftPosition = (AddinModule.CurrentInstance.HostApplication.Left * 20) + (AddinModule.CurrentInstance.HostApplication.Width * 10)

230:
            ' Setting the returned URL is what lets btnDownload_Click start a download.
            sNewURL = objActv.UpdateAvailable()

240:
            If sNewURL <> "" And sNewURL <> "Not Connected" Then
250:
                Me.URL = sNewURL
260:
                btnDownload.Enabled = True
270:
                txtUpdate.Text = "A new update is available. Please use the button below to download it now."
280:
            Else
290:
                btnDownload.Enabled = False
300:
                txtUpdate.Text = "Your version (" & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision & ") is currently up to date."
310:
            End If

320:
            ' The object is released and cleared so that the next call creates a fresh instance
            ' through the Nothing check.
            If System.Runtime.InteropServices.Marshal.IsComObject(objActv) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objActv)

330:
            objActv = Nothing

340:
        Catch ex As Exception
350:
            MsgBox("The utility encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf & _
                "Module: " & "frmUpdate.vb" & vbCrLf & _
                "Procedure: " & "CheckForUpdate" & vbCrLf & _
                "Line Number: " & Err.Erl & vbCrLf & _
                "Error Number: " & Err.Number & vbCrLf & _
                "Description: " & Err.Description, vbCritical, "BRIDEVIK Utilities Help")
352:
            If Not objActv Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(objActv) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objActv)
354:
            objActv = Nothing
360:
        End Try
    End Sub

    Private Sub lnklblWikiHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnklblWikiHelp.Click
10:
        Try
20:
            Cursor.Current = Cursors.AppStarting
30:
            ' This opens HELPURL, not the address shown in txtURL.
            Process.Start(AddinModule.CurrentInstance.HELPURL)
40:
        Catch ex As Exception
50:
            MsgBox("The utility encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf & _
                "Module: " & "frmAboutHelp.vb" & vbCrLf & _
                "Procedure: " & "lnklblVelmeRex_LinkClicked" & vbCrLf & _
                "Line Number: " & Err.Erl & vbCrLf & _
                "Error Number: " & Err.Number & vbCrLf & _
                "Description: " & Err.Description, vbCritical, "BRIDEVIK Utilities Help")
60:
        Finally
80:
            Cursor.Current = Cursors.Default
90:
        End Try
    End Sub
End Class

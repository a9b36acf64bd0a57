''' <summary>
''' Dialog that blocks the application until it is activated or the user defers. It shows the
''' remaining trial uses and offers four routes: a typed code checked locally against the hardware
''' UID, an automatic SOAP request, a browser page and a phone form. frmRegistration supplies the
''' user's details to these routes through the shared strMy* values. Each success path stores the
''' hardware UID through ActivationInfo.Key, which writes the .OAK file, then sets blnCanGo and
''' closes the form.
''' </summary>
Public Class frmActivation
    ' Implements a form that prompts the user to activate the software
    Dim intUses As Integer

    Sub GetUsesRemaining()
        'Check how many more uses remainng before activation expires
        'If none remain, then de-activate the cmdLater button
        Dim x As New TrialManager()
        Dim intUsesRemaining As Integer
        intUsesRemaining = x.DaysRemaining(strApplicationName, intMaxUses)
        lblUsesRemaining.Text = intUsesRemaining
        lblUsesRemaining.Refresh()
        ' With no uses left, the only way past the dialog is to activate.
        If intUsesRemaining = 0 Then cmdLater.Enabled = False
    End Sub

    Private Sub cmdEnterKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEnterKey.Click
        'Evaluate/verify the activation key entered
        sActKey = Trim(txtActivationKey.Text)
        ' A nine-character code that contains a hyphen is not checked locally. It goes to the same
        ' online request as the automatic button.
        If Len(sActKey) = 9 And InStr(sActKey, "-") > 0 Then 'It's a sub-code
            txtActivationKey.Text = ""
            RunActivate()
            Exit Sub
        Else
            ' The expected code is the last 10 characters of the hardware UID passed through
            ' EnDeCrypt with the lower-cased application name. On a match, the full UID is stored
            ' rather than the typed code, because KeyIsValid compares the stored key with that
            ' UID.
            If EnDeCrypt(Strings.Right(HWKey.UID, 10), LCase(strApplicationName), 1) = sActKey Then
                ActivationInfo.Key = ActivationInfo.CorrectKey 'Write it to the oak file
                blnCanGo = True
                Me.Close()
            Else
                ShowMessage("Activation failed. Please contact us by:" & ControlChars.NewLine & " Phone:" & strSupportPhone & ", or" & ControlChars.NewLine & " E-mail:" & strSupportEmail, True)
            End If
        End If
    End Sub


    Private Sub cmdActViaInternet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActViaInternet.Click
        'Obtain the activation key via internet

        ShowAndPositionForm(New frmRegistration())

        ' The browser opens only if the registration form left a serial.
        If strMySerial <> "" Then

            OpenBrowser("https://www.activation-service.example/productActivation2020/svc/index.php?name=" & strMyName & "&email=" & strMyEmail & _
                        "&company=" & strMyCompany & "&serial=" & strMySerial & "&ID=" & HWKey.UID & "&product=" & strApplicationName + "&src=web")
        End If
    End Sub

    Private Sub cmdActViaPhone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActViaPhone.Click
        ShowAndPositionForm(New frmPhoneActivation())
    End Sub

    Private Sub cmdAutoActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoActivate.Click
        RunActivate()
    End Sub

    Private Sub RunActivate()
        'Activate the software automatically
        Dim fRegistration As frmRegistration = New frmRegistration()
        ' Clearing the serial first means a serial left over from an earlier dialog cannot send a
        ' request if the user cancels registration.
        strMySerial = ""

        ShowAndPositionForm(fRegistration) ' Show form and accept user input

        If strMySerial <> "" Then
            Dim wsdlURI As String = "https://www.activation-service.example/productActivation2020/svc/soap_server.php"
            ' The four user-entered fields go through SecurityElement.Escape, so characters such
            ' as < and & do not break the XML.
            Dim soapMessage As String = "<?xml version=""1.0"" encoding=""ISO-8859-1""?>" & ControlChars.NewLine & "<SOAP-ENV:Envelope" & ControlChars.NewLine & "SOAP-ENV:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/""" & ControlChars.NewLine & "xmlns:SOAP-ENV=""http://schemas.xmlsoap.org/soap/envelope/""" & ControlChars.NewLine & "xmlns:xsd=""http://www.w3.org/2001/XMLSchema""" & ControlChars.NewLine & "xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""" & ControlChars.NewLine & "xmlns:SOAP-ENC=""http://schemas.xmlsoap.org/soap/encoding/""" & ControlChars.NewLine & "xmlns:si=""http://soapinterop.org/xsd"">" & ControlChars.NewLine & "<SOAP-ENV:Body>" & ControlChars.NewLine & "<ns1:authenticate xmlns:ns1=""http://testuri.org"">" & ControlChars.NewLine & "<name xsi:type=""xsd:string"">" & System.Security.SecurityElement.Escape(strMyName) & "</name><email xsi:type=""xsd:string"">" & System.Security.SecurityElement.Escape(strMyEmail) & "</email>" & ControlChars.NewLine & "<company xsi:type=""xsd:string"">" & System.Security.SecurityElement.Escape(strMyCompany) & "</company>" & ControlChars.NewLine & "<serial xsi:type=""xsd:string"">" & System.Security.SecurityElement.Escape(strMySerial) & "</serial>" & ControlChars.NewLine & "<uID xsi:type=""xsd:string"">" & strMyID & "</uID>" & ControlChars.NewLine & "<product xsi:type=""xsd:string"">" & strApplicationName & "</product>" & ControlChars.NewLine & "<type xsi:type=""xsd:string"">svc</type>" & ControlChars.NewLine & "</ns1:authenticate>" & ControlChars.NewLine & "</SOAP-ENV:Body>" & ControlChars.NewLine & "</SOAP-ENV:Envelope>"
            ' Activation succeeds only when the response is exactly "TRUE". Any other reply shows
            ' the support contacts.
            If PostWebservice(wsdlURI, soapMessage) = "TRUE" Then
                'The re-activation worked, and we have a new UID from HWKey that has
                'NOT YET BEEN ENCRYPTED. Now write it as the real key.
                ActivationInfo.Key = ActivationInfo.CorrectKey
                blnCanGo = True
                Me.Close()
            Else
                ShowMessage("Activation failed. Please contact us by:" & ControlChars.NewLine & " Phone:" & strSupportPhone & ", or" & ControlChars.NewLine & " E-mail:" & strSupportEmail, True)
            End If
        End If
    End Sub


    Private Sub frmActivation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'populate form box's headline
        Me.Text = strDisplayName & " Activation"
        GetUsesRemaining()

        'If bHideActCodeField is set, disable all activation answers
        If bHideActCodeField Then
            txtActivationKey.ReadOnly = True
            txtActivationKey.Text = "License Terminated"
            txtActivationKey.Font = New System.Drawing.Font(txtActivationKey.Font.FontFamily, txtActivationKey.Font.Size, FontStyle.Bold)
            cmdActViaInternet.Enabled = False
        End If
    End Sub

    Private Sub cmdLater_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLater.Click
        ' Setting blnCanGo lets the user continue without activating. The button is disabled once
        ' no uses remain.
        blnCanGo = True
        Me.Close()
    End Sub

End Class

' Activation help dialog that shows the hardware unique ID, support phone and product name on
' load, and opens a prefilled support email carrying that ID.
Imports Microsoft.VisualBasic


Public Class frmPhoneActivation
    Private Sub cmdClose_Click(sender As System.Object, e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub cmdEmail_Click(sender As System.Object, e As System.EventArgs) Handles cmdEmail.Click
       
        ShowMessage("An email will be automatically created." & vbCrLf & _
                "Please fill in the mentioned fields (except Unique ID which is already populated).", True)

        ' Field labels are URL-encoded, with %3A as a colon and %0A as a line break, so the mail
        ' client shows one field per line.
        OpenBrowser("mailto:" & strSupportEmail & "?subject=Activation%20Required&body=Product%3A%20" & strDisplayName & "%0AName%3A%0ACompany%3A%0APhone%3A%0ASerial%20Number%3A ***This is the Serial Number given upon purchase***%0AID%3A%20" & HWKey.UID)

    End Sub

    Private Sub frmPhoneActivation_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        ' A 16-character ID becomes ABCD-EFGH-IJKL-MNOP; with a longer ID, the characters between
        ' 12 and the last four are left out.
        Dim sUniqueID As String = ""
      
        'Insert the Unique ID
        sUniqueID = Strings.Left(HWKey.UID, 4) & "-" & Mid(HWKey.UID, 5, 4) & "-" & Mid(HWKey.UID, 9, 4) & "-" & Strings.Right(HWKey.UID, 4)
        txtUnique.Text = sUniqueID

        'Insert the Phone
        lblPhone.Text = strSupportPhone

        Me.Text = strDisplayName & " Activation"

    End Sub
End Class

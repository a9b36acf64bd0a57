''' <summary>
''' Asks for the details sent with an activation. OK fills strMyName, strMyEmail, strMyCompany,
''' strMySerial and strMyID; Cancel leaves strMySerial empty, which the callers test.
''' </summary>
Public Class frmRegistration

    Private Sub frmRegistration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = strDisplayName & " Registration"
        strMySerial = ""
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        strMyName = Trim(txtName.Text)
        strMyEmail = Trim(txtEmail.Text)
        strMyCompany = Trim(txtCompany.Text)
        strMySerial = Trim(txtSerial.Text)
        strMyID = HWKey.UID
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        strMySerial = ""
        Me.Close()
    End Sub

End Class

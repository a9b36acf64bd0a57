''' <summary>
''' Modal message dialog whose OK button closes it, ending ShowMessage's wait.
''' </summary>
Public Class frmMessage

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class

''' <summary>
''' About form that shows the application version when it loads and opens an email or help link when
''' the user clicks one. Each link handler shows a busy cursor, asks the shell to start the target,
''' and reports any failure in a critical message box before restoring the cursor.
''' </summary>
Public Class frmAbout
    ''' <summary>
    ''' Put in front of the link label's text so that the shell opens the default mail client.
    ''' </summary>
    Private MAILTO As String = "mailto:"
    Private Sub frmAboutHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblVersion.Text = String.Format("{0}.{1}.{2}", My.Application.Info.Version.Major.ToString, My.Application.Info.Version.Minor.ToString, My.Application.Info.Version.Revision.ToString)
    End Sub
    Private Sub lnklbl_Email_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklbl_Email.LinkClicked
10:
        ' The numeric labels let Err.Erl report which step failed, and Finally restores the cursor
        ' whether or not the launch succeeds.
        Try
20:         Cursor.Current = Cursors.AppStarting

30:         System.Diagnostics.Process.Start(MAILTO & lnklbl_Email.Text)
40:

        Catch ex As Exception
50:         MsgBox("The utility encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf _
                    & "Module: frmAboutHelp.vb" & vbCrLf _
                    & "Procedure: lnklbl_Email_LinkClicked" & vbCrLf _
                    & "Line Number: " & Err.Erl & vbCrLf _
                    & "Error Number: " & Err.Number & vbCrLf _
                    & "Description: " & Err.Description, MsgBoxStyle.Critical, "BRIDEVIK Utilities Help")
60:
        Finally
80:         Cursor.Current = Cursors.Default
90:
        End Try
    End Sub
    Private Sub lnklblWikiHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnklblWikiHelp.Click
10:
        ' The help address is read from AddinModule.CurrentInstance, so that instance must exist
        ' when the link is clicked.
        Try
20:         Cursor.Current = Cursors.AppStarting

30:         System.Diagnostics.Process.Start(AddinModule.CurrentInstance.HELPURL)
40:

        Catch ex As Exception
50:         MsgBox("The utility encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf _
                    & "Module: frmAboutHelp.vb" & vbCrLf _
                    & "Procedure: lnklblEVMSSoftware_LinkClicked" & vbCrLf _
                    & "Line Number: " & Err.Erl & vbCrLf _
                    & "Error Number: " & Err.Number & vbCrLf _
                    & "Description: " & Err.Description, MsgBoxStyle.Critical, "BRIDEVIK Utilities Help")
60:
        Finally
80:         Cursor.Current = Cursors.Default
90:
        End Try
    End Sub

End Class

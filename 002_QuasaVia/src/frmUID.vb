' A Microsoft Project add-in dialog that jumps to a task by its unique ID. On load it sets the
' add-in's open flag and binds objProject to the host application, or closes with a message if no
' schedule window is available. The Run button or Enter in the text box calls FindUID, which
' validates the input, finds the task from the top of the project, and offers to reset the view
' when the found cell is not that task. On closing, the flag is cleared and the COM reference
' released if a project was bound.
Imports Microsoft.Office.Interop
Imports system.runtime.interopservices.Marshal
Imports System.Runtime.InteropServices
Public Class frmUID

    Private Const sApp As String = "Other Utilities - Find UID"
    Private objProject


    Private Sub btnRun_Click(sender As Object, e As EventArgs) Handles btnRun.Click
        FindUID()
    End Sub


    Private Sub txtUID_KeyDown(sender As Object, e As KeyEventArgs) Handles txtUID.KeyDown
        If e.KeyCode = Keys.Enter Then FindUID()
    End Sub
    Private Sub frmUID_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing before a project was bound skips the flag reset, the release and the Abort
        ' result.
        If Not objProject Is Nothing Then
            AddinModule.CurrentInstance.bUIDOpen = False
            If IsComObject(objProject) Then ReleaseComObject(objProject)
            Me.DialogResult = DialogResult.Abort
        End If
    End Sub
    Private Sub FindUID()
        Try
            Dim varUID As Object = txtUID.Text
            ' Text that is not numeric skips the lookup and goes straight to the message in the
            ' Else branch.
            If IsNumeric(varUID) Then
                Try

                    ' The lookup only serves as a test: a number with no matching task throws, and
                    ' the Catch reports it as invalid.
                    Dim t As MSProject.Task = objProject.ActiveProject.Tasks.UniqueID(CLng(Trim(CStr(varUID))))
                Catch
                    MsgBox("Invalid UID", MsgBoxStyle.Critical, sApp)
                    txtUID.Focus()
                    txtUID.Text = ""
                    Exit Sub
                End Try
                ' Starting from the beginning makes the Find with Next search the whole project,
                ' whatever was selected.
                objProject.SelectBeginning()
                objProject.Find(Field:="Unique ID", Test:="equals", Value:=varUID, Next:=True, MatchCase:=False)
                If objProject.ActiveCell.Task.UniqueID <> varUID Then 'the activecell task will match unless the task is hidden
                    If MsgBox("The task is currently hidden. Do you want the utility to remove filters and expand outline levels?", MsgBoxStyle.YesNo, sApp) = MsgBoxResult.Yes Then
                        AddinModule.CurrentInstance.InitializeProject()
                        ' The search reruns from the top after the reset; answering No leaves the
                        ' form open.
                        objProject.SelectBeginning()
                        objProject.Find(Field:="Unique ID", Test:="equals", Value:=varUID, Next:=True, MatchCase:=False)
                        Me.Close()
                    End If
                Else
                    Me.Close()
                End If
            Else
                MsgBox("Invalid UID", MsgBoxStyle.Critical, sApp)
                txtUID.Focus()
                txtUID.Text = ""
            End If
        Catch ex As Exception
            MsgBox("The utility encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf & _
                "Module: " & "frmUID.vb" & vbCrLf & _
                "Procedure: " & "FindUID" & vbCrLf & _
                "Error Number: " & Err.Number & vbCrLf & _
                "Description: " & Err.Description, MsgBoxStyle.Critical, sApp)
        End Try
    End Sub

    Private Sub frmUID_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            AddinModule.CurrentInstance.bUIDOpen = True
            If objProject Is Nothing Then
                objProject = CType(AddinModule.CurrentInstance.HostApplication, MSProject.Application)
            End If
            ' Reading the caption raises a COMException when no window is open, which the handler
            ' turns into the message below.
            Dim sCaption As String = CStr(objProject.ActiveWindow.Caption)
        Catch ex As COMException
            MsgBox("You must have a valid schedule open to use the utilities.", MsgBoxStyle.Critical, sApp)
            Me.Close()
        End Try
    End Sub

End Class

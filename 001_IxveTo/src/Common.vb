' Holds the state shared across the library: the activation and hardware keys created by
' ActivationObject, flags read by the forms, and helpers that show modal dialogs and locate the
' shared documents folder.
Option Strict Off
Option Explicit On 

Imports Microsoft.VisualBasic
Imports Microsoft.Win32

Module Common

    Public Const sAppTitle As String = "OBTEREL Software Activation"
    Public bHideActCodeField As Boolean
    Public encAppName As String

    ' ActivationKey and HardwareKey are created in ActivationObject
    Public ActivationInfo As ActivationKey
    Public HWKey As HardwareKey

    Public ActOAKFolder As String

    Public Sub ShowMessage(ByVal sText As String, Optional bWordWrap As Boolean = True)
        Dim oMsg As New IxveTo.frmMessage

        oMsg.lblInfo.Text = sText
        oMsg.Text = sAppTitle

        ShowAndPositionForm(oMsg)

    End Sub
    ''' <summary>
    ''' ShowDialog blocks until the form closes, so IsActivated reads results only afterwards.
    ''' </summary>
    Public Sub ShowAndPositionForm(oForm As Form)

        oForm.ShowDialog()

    End Sub

    Private mRegShellPath = "Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders"
    Private mCommonDocuments = Nothing

    Public ReadOnly Property CommonDocuments() As String
        Get
            ' A missing value leaves the cache Nothing, so the lookup is retried next time. An
            ' exception, such as the one raised for a missing key, caches an empty string for the
            ' life of the process.
            If mCommonDocuments Is Nothing Then
                Try
                    mCommonDocuments = Registry.LocalMachine.OpenSubKey(CStr(mRegShellPath), False).GetValue("Common Documents")
                Catch ex As Exception
                    mCommonDocuments = ""
                End Try
            End If
            Return CStr(mCommonDocuments)
        End Get
    End Property

End Module

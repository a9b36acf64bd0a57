Option Strict Off
Option Explicit On

''' <summary>
''' The computer's hardware ID, created with each ActivationObject. UID is 16 characters taken
''' from the drive or BIOS serial that HD_Serial reads, so it is never empty and is the same on
''' every call on one machine.
''' </summary>
Public Class HardwareKey

    Private mvarUID As String

    Public Sub New()
        Dim bHash() As Byte
        Dim i As Integer

        bHash = System.Security.Cryptography.MD5.Create().ComputeHash(System.Text.Encoding.UTF8.GetBytes("" & HD_Serial()))
        mvarUID = ""
        For i = 0 To 7
            mvarUID = mvarUID & Right("0" & Hex(bHash(i)), 2)
        Next i
    End Sub

    Public ReadOnly Property UID() As String
        Get
            UID = mvarUID
        End Get
    End Property

End Class

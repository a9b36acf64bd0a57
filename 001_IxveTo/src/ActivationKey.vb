' Keeps one application's activation record (status and key) in an encoded .OAK file and loads it
' back. The constructor sets the shared Common.ActOAKFolder path and creates the folder, so it
' must run before any read or write. Assigning CurrentAppName loads that application's file, and
' any change to Key or Active rewrites the file at once. KeyIsValid treats the stored key as valid
' only when it equals the hardware UID.
Imports System.IO
Imports Scripting

Public Class ActivationKey
    ' Represents the activation key

    Private mvarActive As Integer
    Private mvarKey As String
    Private mvarApp As String
    Public Sub New()
        Dim x As New FileSystemObjectClass()
        ' WriteKey and ReadKey build their file paths from this shared value.
        Common.ActOAKFolder = Path.Combine(Common.CommonDocuments, "OBTEREL Tools")

        If Not x.FolderExists(Common.ActOAKFolder) Then
            x.CreateFolder(Common.ActOAKFolder)
        End If
        x = Nothing
    End Sub

    Public Property Key() As String
        'set and get the actual activation key
        'when set, write it and then set active to true
        Get
            Key = mvarKey
        End Get
        Set(ByVal value As String)
            ' mvarKey is stored before Active changes, so the write triggered by Active already
            ' holds the new key. For a non-empty key, True becomes -1 in the Integer field, and
            ' WriteKey then runs a second time.
            If value <> mvarKey Then
                mvarKey = value
                If mvarKey <> "" Then Active = True
                WriteKey()
            End If
        End Set
    End Property

    Public ReadOnly Property CorrectKey() As String
        'obtain computer hardware ID
        Get
            CorrectKey = Common.HWKey.UID
        End Get
    End Property

    Public Property Active() As Integer
        'Contains the activation status of the application
        Get
            Active = mvarActive
        End Get
        Set(ByVal value As Integer)
            If value <> mvarActive Then
                mvarActive = value
                WriteKey()
            End If
        End Set
    End Property

    Public Property CurrentAppName() As String
        'Current application name
        Get
            CurrentAppName = mvarApp
        End Get
        Set(ByVal value As String)
            ' The comparison ignores case, so changing only the case of the name keeps the loaded
            ' record. mvarApp is set before ReadKey so that any writes during the load go to the
            ' new application's file.
            If UCase(value) <> UCase(mvarApp) Then
                mvarApp = value
                ReadKey(mvarApp)
            End If
        End Set

    End Property

    Public Sub WriteKey()
        'Open (create) .OAK file and populate it
        Dim x As New FileSystemObjectClass()
        Dim fTextStream As TextStream

        Dim strFile As String

        strFile = ""
        strFile = Path.Combine(Common.ActOAKFolder, CurrentAppName + ".OAK")
        fTextStream = x.CreateTextFile(strFile, True, False) ' Create the file for writing.
        ' The record is "Active|<status>|KEY|<key>|q789", passed through EnDeCrypt with the
        ' application name and flag 1. ReadKey reverses this with flag 0.
        fTextStream.Write(EnDeCrypt("Active|" & Active & "|KEY|" & Key & "|q789", CurrentAppName, 1))

        fTextStream.Close() 'close the filestream

        fTextStream = Nothing
    End Sub

    Public Sub ReadKey(ByVal AppName As String)
        'Read in the application activation key
        Dim x As New FileSystemObjectClass()
        Dim strRead As String
        Dim arRead() As String

        strRead = ""
        If x.FileExists(Path.Combine(Common.ActOAKFolder, CurrentAppName + ".OAK")) Then
            Dim f As TextStream

            f = x.GetFile(Path.Combine(Common.ActOAKFolder, CurrentAppName + ".OAK")).OpenAsTextStream(Scripting.IOMode.ForReading, Scripting.Tristate.TristateFalse)
            strRead = f.ReadLine
            f.Close()
        End If

        ' A missing or empty file gives an empty key and status 2. Because these go through the
        ' properties, they can rewrite the file.
        If Len(strRead) = 0 Then
            Key = "" : Active = 2 : Exit Sub
        End If

        strRead = EnDeCrypt(hex2ascii(strRead), CurrentAppName, 0)
        ' Example: "Active|-1|KEY|abc|q789" splits into five parts with UBound 4, giving Active =
        ' -1 and Key = "abc".
        arRead = Split(strRead, "|")
        If UBound(arRead) > 1 Then
            Active = CInt(arRead(1))
        Else
            Active = ""
        End If
        If UBound(arRead) > 3 Then
            Key = arRead(3)
        Else
            Key = ""
        End If
    End Sub

    Public Function KeyIsValid() As Boolean
        KeyIsValid = (Key = CorrectKey) ' check whether key is valid
    End Function

End Class

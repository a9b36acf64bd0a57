' Stand-in for the Windows Scripting runtime (scrrun.dll): the FileSystemObject members the
' activation library calls, doing real file I/O with System.IO.
Imports System.IO

Namespace Scripting

    Public Enum IOMode
        ForReading = 1
        ForWriting = 2
        ForAppending = 8
    End Enum

    Public Enum Tristate
        TristateUseDefault = -2
        TristateTrue = -1
        TristateFalse = 0
    End Enum

    Public Class FileSystemObject

        Public Function FolderExists(ByVal FolderSpec As String) As Boolean
            Return Directory.Exists(FolderSpec)
        End Function

        Public Function CreateFolder(ByVal Path As String) As String
            If Directory.Exists(Path) Then Throw New IOException("File already exists")
            ' CreateDirectory also makes any missing parent folders, whereas the real CreateFolder
            ' fails with a path-not-found error when the parent does not exist.
            Directory.CreateDirectory(Path)
            Return Path
        End Function

        Public Function FileExists(ByVal FileSpec As String) As Boolean
            Return File.Exists(FileSpec)
        End Function

        Public Function CreateTextFile(ByVal FileName As String, Optional ByVal Overwrite As Boolean = True, Optional ByVal Unicode As Boolean = False) As TextStream
            If Not Overwrite AndAlso File.Exists(FileName) Then Throw New IOException("File already exists")
            Return New TextStream(New FileStream(FileName, FileMode.Create, FileAccess.Write), Unicode)
        End Function

        Public Function GetFile(ByVal FilePath As String) As ScriptingFile
            If Not File.Exists(FilePath) Then Throw New FileNotFoundException("File not found", FilePath)
            Return New ScriptingFile(FilePath)
        End Function

    End Class

    Public Class FileSystemObjectClass
        Inherits FileSystemObject
    End Class

    Public Class ScriptingFile
        Private ReadOnly mPath As String

        Public Sub New(ByVal FilePath As String)
            mPath = FilePath
        End Sub

        Public Function OpenAsTextStream(Optional ByVal IOMode As IOMode = IOMode.ForReading, Optional ByVal Format As Tristate = Tristate.TristateFalse) As TextStream
            Dim bUnicode As Boolean = (Format = Tristate.TristateTrue)
            Select Case IOMode
                Case IOMode.ForWriting
                    Return New TextStream(New FileStream(mPath, FileMode.Create, FileAccess.Write), bUnicode)
                Case IOMode.ForAppending
                    Return New TextStream(New FileStream(mPath, FileMode.Append, FileAccess.Write), bUnicode)
                Case Else
                    Return New TextStream(New FileStream(mPath, FileMode.Open, FileAccess.Read), bUnicode)
            End Select
        End Function
    End Class

    Public Class TextStream
        Private ReadOnly mStream As FileStream
        Private mReader As StreamReader
        Private mWriter As StreamWriter

        Public Sub New(ByVal Stream As FileStream, ByVal Unicode As Boolean)
            mStream = Stream
            ' Non-Unicode text uses one fixed single-byte code page here, whatever the system's
            ' ANSI code page is; the real FileSystemObject uses the system's ANSI code page.
            Dim enc As System.Text.Encoding = If(Unicode, System.Text.Encoding.Unicode, System.Text.Encoding.GetEncoding(28591))
            If Stream.CanRead Then mReader = New StreamReader(Stream, enc) Else mWriter = New StreamWriter(Stream, enc)
        End Sub

        Public Sub Write(ByVal Text As String)
            mWriter.Write(Text)
        End Sub

        Public Function ReadLine() As String
            Dim s As String = mReader.ReadLine()
            If s Is Nothing Then Throw New EndOfStreamException("Input past end of file")
            Return s
        End Function

        Public Sub Close()
            If mWriter IsNot Nothing Then mWriter.Flush()
            mStream.Close()
        End Sub
    End Class

End Namespace

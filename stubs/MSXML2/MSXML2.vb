' Stand-in for Microsoft XML Core Services (msxml): the DOMDocument and XMLHTTP members the
' activation library calls through CreateObject, loading with System.Xml and posting for real
' with HttpWebRequest.
Imports System.Net
Imports System.Runtime.InteropServices

Namespace MSXML2

    <ProgId("MSXML2.DOMDocument")>
    Public Class DOMDocument
        Private ReadOnly mDoc As New System.Xml.XmlDocument()

        Public Property async As Boolean

        Public Function loadXML(ByVal bstrXML As String) As Boolean
            Try
                mDoc.LoadXml(bstrXML)
                Return True
            Catch ex As System.Xml.XmlException
                mDoc.RemoveAll()
                Return False
            End Try
        End Function

        Public ReadOnly Property XML As String
            Get
                Return mDoc.OuterXml
            End Get
        End Property
    End Class

    <ProgId("MSXML2.XMLHTTP")>
    Public Class XMLHTTP
        Private mRequest As HttpWebRequest
        Private mResponseText As String = ""

        ''' <summary>
        ''' varAsync is ignored, so send always blocks until the whole response is read; the real
        ''' XMLHTTP works asynchronously when Open is given true or no async argument.
        ''' </summary>
        Public Sub Open(ByVal bstrMethod As String, ByVal bstrUrl As String, Optional ByVal varAsync As Object = Nothing)
            mRequest = CType(WebRequest.Create(bstrUrl), HttpWebRequest)
            mRequest.Method = bstrMethod
            mRequest.Timeout = 30000
        End Sub

        Public Sub setRequestHeader(ByVal bstrHeader As String, ByVal bstrValue As String)
            If String.Equals(bstrHeader, "Content-Type", StringComparison.OrdinalIgnoreCase) Then
                mRequest.ContentType = bstrValue
            Else
                mRequest.Headers(bstrHeader) = bstrValue
            End If
        End Sub

        Public Sub send(Optional ByVal varBody As Object = Nothing)
            If varBody IsNot Nothing Then
                Dim data() As Byte = System.Text.Encoding.UTF8.GetBytes(CStr(varBody))
                Using s As System.IO.Stream = mRequest.GetRequestStream()
                    s.Write(data, 0, data.Length)
                End Using
            End If
            Dim resp As HttpWebResponse
            Try
                resp = CType(mRequest.GetResponse(), HttpWebResponse)
            Catch ex As WebException When ex.Response IsNot Nothing
                resp = CType(ex.Response, HttpWebResponse)
            End Try
            Using r As New System.IO.StreamReader(resp.GetResponseStream())
                mResponseText = r.ReadToEnd()
            End Using
            resp.Close()
        End Sub

        Public ReadOnly Property responseText As String
            Get
                Return mResponseText
            End Get
        End Property
    End Class

End Namespace

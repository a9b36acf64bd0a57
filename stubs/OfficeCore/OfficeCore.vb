' Stand-in for Microsoft Office core (Microsoft.Office.Core, office.dll): the document
' properties a Microsoft Project file carries, as the add-in reads and writes them.
Namespace Microsoft.Office.Core

    Public Enum MsoDocProperties
        msoPropertyTypeNumber = 1
        msoPropertyTypeBoolean = 2
        msoPropertyTypeDate = 3
        msoPropertyTypeString = 4
        msoPropertyTypeFloat = 5
    End Enum

    Public Class DocumentProperty
        Public Property Name As String
        Public Property Type As MsoDocProperties
        Public Property Value As Object
    End Class

    ''' <summary>A named collection: Item(name) throws ArgumentException for an unknown name.</summary>
    Public Class DocumentProperties
        Implements IEnumerable

        Private ReadOnly mList As New List(Of DocumentProperty)

        Default Public ReadOnly Property Item(ByVal Index As Object) As DocumentProperty
            Get
                If TypeOf Index Is String Then
                    For Each p As DocumentProperty In mList
                        If String.Equals(p.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return p
                    Next
                    Throw New ArgumentException("Invalid property name: " & CStr(Index))
                End If
                Return mList(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        ''' <summary>
        ''' LinkToContent and LinkSource are ignored here, so the property is never linked and keeps
        ''' just Value; in Office, LinkToContent true ties the value to the content named by
        ''' LinkSource.
        ''' </summary>
        Public Function Add(ByVal Name As String, ByVal LinkToContent As Boolean, Optional ByVal Type As Object = Nothing, Optional ByVal Value As Object = Nothing, Optional ByVal LinkSource As Object = Nothing) As DocumentProperty
            Dim p As New DocumentProperty With {.Name = Name, .Type = CType(If(Type, MsoDocProperties.msoPropertyTypeString), MsoDocProperties), .Value = Value}
            mList.Add(p)
            Return p
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

End Namespace

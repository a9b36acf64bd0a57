' Stand-in for Microsoft Project's object model: a project and its task collections.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.MSProject

    ''' <summary>One open schedule.</summary>
    Partial Public Class Project

        Friend ReadOnly App As _MSProject
        Friend ReadOnly AllTasks As New List(Of Task)
        Friend ReadOnly Aliases As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Friend ReadOnly Filters As New Dictionary(Of String, FilterDef)(StringComparer.OrdinalIgnoreCase)
        Friend ReadOnly CalendarList As New Calendars()
        Private mWindow As Window
        Private mStatusDate As Object = "NA"
        Friend SummaryTask As Task

        Public Event Change(ByVal pj As Project)

        Friend Sub New(ByVal app As _MSProject)
            Me.App = app
            mWindow = New Window(Me)
        End Sub

        ''' <summary>
        ''' Name and Path can be assigned here; in Project both are read-only and follow the file
        ''' the project was opened from or saved as.
        ''' </summary>
        Public Property Name As String = ""
        Public Property Path As String = ""
        Public Property Title As String = ""
        Public Property [ReadOnly] As Boolean
        Public Property Saved As Boolean = True
        Public Property ProjectStart As Object
        Public Property ProjectFinish As Object
        Public Property MinutesPerDay As Double = 480
        Public Property MinutesPerWeek As Double = 2400
        Public Property DaysPerMonth As Double = 20
        Public Property DefaultDurationUnits As Object = PjFormatUnit.pjDay
        Public Property DefaultStartTime As Object = #8:00:00 AM#
        Public Property DefaultFinishTime As Object = #5:00:00 PM#
        Public ReadOnly Property BuiltinDocumentProperties As New DocumentProperties()
        Public ReadOnly Property CustomDocumentProperties As New DocumentProperties()
        Public Property Calendar As Calendar

        Public ReadOnly Property FullName As String
            Get
                Return System.IO.Path.Combine(Path, Name)
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return CType(App, Application)
            End Get
        End Property

        Public ReadOnly Property Window As Window
            Get
                Return mWindow
            End Get
        End Property

        Public ReadOnly Property Tasks As Tasks
            Get
                Return New Tasks(AllTasks, True)
            End Get
        End Property

        Public ReadOnly Property BaseCalendars As Calendars
            Get
                Return CalendarList
            End Get
        End Property

        Public Property HoursPerDay As Double
            Get
                Return MinutesPerDay / 60
            End Get
            Set(ByVal value As Double)
                MinutesPerDay = value * 60
            End Set
        End Property

        Public Property HoursPerWeek As Double
            Get
                Return MinutesPerWeek / 60
            End Get
            Set(ByVal value As Double)
                MinutesPerWeek = value * 60
            End Set
        End Property

        Public Property StatusDate As Object
            Get
                Return mStatusDate
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is String AndAlso String.Equals(CStr(value), "NA", StringComparison.OrdinalIgnoreCase) Then mStatusDate = "NA" Else mStatusDate = CDate(value)
            End Set
        End Property

        Public ReadOnly Property CurrentFilter As String
            Get
                Return mWindow.FilterName
            End Get
        End Property

        Public Sub Activate()
            App.SetActive(Me)
        End Sub

        Friend Function FieldAlias(ByVal fieldName As String) As String
            Dim a As String = Nothing
            If Aliases.TryGetValue(fieldName, a) Then Return a
            Return ""
        End Function

        Friend Function TaskByUID(ByVal uid As Integer) As Task
            For Each t As Task In AllTasks
                If t IsNot Nothing AndAlso t.UID = uid Then Return t
            Next
            Return Nothing
        End Function

        Friend Function TaskByID(ByVal id As Integer) As Task
            For Each t As Task In AllTasks
                If t IsNot Nothing AndAlso t.TaskID = id Then Return t
            Next
            Return Nothing
        End Function

        Friend Sub OnValueChanged()
            Saved = False
            RaiseEvent Change(Me)
            App.OnSheetChanged()
        End Sub

    End Class

    ''' <summary>A set of tasks: the project's (indexed by position, blank rows included) or a selection's.</summary>
    Public Class Tasks
        Implements IEnumerable

        Private ReadOnly mList As List(Of Task)
        Private ReadOnly mWhole As Boolean

        Friend Sub New(ByVal list As List(Of Task), ByVal whole As Boolean)
            mList = list
            mWhole = whole
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Task
            Get
                If TypeOf Index Is String AndAlso Not IsNumeric(Index) Then
                    For Each t As Task In mList
                        If t IsNot Nothing AndAlso String.Equals(t.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return t
                    Next
                    Throw New COMException("The argument value is not valid.")
                End If
                Dim i As Integer = CInt(Index)
                If i < 1 OrElse i > mList.Count Then Throw New COMException("The argument value is not valid.")
                Return mList(i - 1)
            End Get
        End Property

        ''' <summary>The task with this unique ID; an error when there is none.</summary>
        Public Function UniqueID(ByVal Index As Integer) As Task
            For Each t As Task In mList
                If t IsNot Nothing AndAlso t.UID = Index Then Return t
            Next
            Throw New COMException("The argument value is not valid.")
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

End Namespace

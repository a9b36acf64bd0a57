' Stand-in for Microsoft Project's object model: the window, its task sheet, selection and active cell.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.MSProject

    ''' <summary>
    ''' A project's window: the task sheet of its active view. Rows are the tasks the current
    ''' filter, sort and outline show; the selection is a set of those rows.
    ''' </summary>
    Public Class Window

        Private ReadOnly mProject As Project
        Private ReadOnly mPane As Pane
        Private ReadOnly mCollapsed As New HashSet(Of Task)
        Private ReadOnly mSelected As New List(Of Integer)
        Friend Rows As New List(Of Task)
        Friend FilterName As String = "All Tasks"
        Friend ActiveRow As Integer
        Friend ActiveField As String = "Name"
        Private mSortKey As String = "ID"
        Private mSortAscending As Boolean = True

        Friend Sub New(ByVal p As Project)
            mProject = p
            mPane = New Pane()
        End Sub

        Public ReadOnly Property Caption As String
            Get
                Return mProject.Name
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                ' Always 1 in this stub, however many windows exist; in Microsoft Project, Index
                ' is the window's position in the Windows collection.
                Return 1
            End Get
        End Property

        Public ReadOnly Property TopPane As Pane
            Get
                Return mPane
            End Get
        End Property

        ''' <summary>
        ''' Same object as TopPane in this stub; in Project a split window has a bottom pane, and
        ''' ActivePane then follows whichever pane has focus.
        ''' </summary>
        Public ReadOnly Property ActivePane As Pane
            Get
                Return mPane
            End Get
        End Property

        Friend ReadOnly Property Project As Project
            Get
                Return mProject
            End Get
        End Property

        Friend ReadOnly Property SelectedRows As List(Of Integer)
            Get
                Return mSelected
            End Get
        End Property

        ''' <summary>Recomputes the rows from the project's tasks.</summary>
        Friend Sub Refresh()
            Dim f As FilterDef = Nothing
            If FilterName <> "All Tasks" Then mProject.Filters.TryGetValue(FilterName, f)
            Dim shown As New List(Of Task)
            Dim hiddenBelow As Integer = Integer.MaxValue
            For Each t As Task In mProject.AllTasks
                If t Is Nothing Then Continue For
                Dim lvl As Integer = CInt(t.OutlineLevel)
                If lvl > hiddenBelow Then Continue For
                hiddenBelow = Integer.MaxValue
                If mCollapsed.Contains(t) Then hiddenBelow = lvl
                If f Is Nothing OrElse f.Shows(t) Then shown.Add(t)
            Next
            If Not String.Equals(mSortKey, "ID", StringComparison.OrdinalIgnoreCase) OrElse Not mSortAscending Then
                Dim key As String = mSortKey
                Dim ordered As List(Of Task) = shown.OrderBy(Function(t) t.Raw(key), New FieldComparer()).ThenBy(Function(t) t.TaskID).ToList()
                If Not mSortAscending Then ordered.Reverse()
                shown = ordered
            End If
            Rows = shown
            mSelected.Clear()
            If Rows.Count > 0 Then
                ActiveRow = 0
                mSelected.Add(0)
            End If
        End Sub

        Friend Sub ApplyFilter(ByVal name As String)
            If name Is Nothing OrElse name = "" Then name = "All Tasks"
            If name <> "All Tasks" AndAlso Not mProject.Filters.ContainsKey(name) Then Throw New COMException("The filter """ & name & """ does not exist.")
            FilterName = name
            Refresh()
            mProject.App.OnSelectionChanged(Me)
        End Sub

        ''' <summary>
        ''' outline is ignored here, so the shown tasks are sorted as one flat list; Project's Sort
        ''' with Outline true keeps subtasks under their summary tasks.
        ''' </summary>
        Friend Sub SortBy(ByVal key As String, ByVal ascending As Boolean, ByVal outline As Boolean)
            mSortKey = If(key, "ID")
            mSortAscending = ascending
            Refresh()
            mProject.App.OnSelectionChanged(Me)
        End Sub

        Friend Sub ExpandAll()
            mCollapsed.Clear()
            Refresh()
            mProject.App.OnSelectionChanged(Me)
        End Sub

        ''' <summary>Hides (or shows again) the tasks below a summary task.</summary>
        Friend Sub SetCollapsed(ByVal t As Task, ByVal collapsed As Boolean)
            If collapsed Then mCollapsed.Add(t) Else mCollapsed.Remove(t)
            Refresh()
            mProject.App.OnSelectionChanged(Me)
        End Sub

        Friend Sub SelectRows(ByVal first As Integer, ByVal count As Integer, ByVal add As Boolean)
            If Not add Then mSelected.Clear()
            For i As Integer = first To first + count - 1
                If Not mSelected.Contains(i) Then mSelected.Add(i)
            Next
            If count > 0 Then ActiveRow = first
            mProject.App.OnSelectionChanged(Me)
        End Sub

    End Class

    Public Class Pane
        Private ReadOnly mView As New View()

        Public Function View() As View
            Return mView
        End Function
    End Class

    Public Class View
        ''' <summary>
        ''' Fixed to the Gantt Chart in this stub; in Project the view's name and screen follow
        ''' whatever view is applied to the window.
        ''' </summary>
        Public ReadOnly Property Name As String = "Gantt Chart"
        Public ReadOnly Property Screen As PjViewScreen = PjViewScreen.pjGantt
    End Class

    ''' <summary>The selected rows of the active window.</summary>
    Public Class Selection
        Private ReadOnly mWindow As Window

        Friend Sub New(ByVal w As Window)
            mWindow = w
        End Sub

        ''' <summary>The selected tasks; Nothing when no row is selected.</summary>
        Public ReadOnly Property Tasks As Tasks
            Get
                Dim l As New List(Of Task)
                For Each i As Integer In mWindow.SelectedRows.OrderBy(Function(x) x)
                    If i < mWindow.Rows.Count Then l.Add(mWindow.Rows(i))
                Next
                If l.Count = 0 Then Return Nothing
                Return New Tasks(l, False)
            End Get
        End Property
    End Class

    Public Class Cell
        Private ReadOnly mTask As Task
        Private ReadOnly mField As String

        Friend Sub New(ByVal t As Task, ByVal field As String)
            mTask = t
            mField = field
        End Sub

        Public ReadOnly Property Task As Task
            Get
                Return mTask
            End Get
        End Property

        Public ReadOnly Property FieldName As String
            Get
                Return mField
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                Return Fmt.FieldText(mTask, mField)
            End Get
        End Property
    End Class

End Namespace

' Stand-in for Microsoft Project's object model: tasks and the links between them.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.MSProject

    ''' <summary>A task: its values are kept by field name (see Fields.vb).</summary>
    Partial Public Class Task

        Friend ReadOnly Proj As Project
        Friend ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        ''' <summary>The links in which this task is the successor.</summary>
        Friend ReadOnly PredLinks As New List(Of TaskDependency)

        Friend Sub New(ByVal p As Project)
            Proj = p
        End Sub

        Friend ReadOnly Property UID As Integer
            Get
                Return CInt(Raw("Unique ID"))
            End Get
        End Property

        Friend ReadOnly Property TaskID As Integer
            Get
                Return CInt(Raw("ID"))
            End Get
        End Property

        ''' <summary>A field's stored value: Nothing stands for NA.</summary>
        Friend Function Raw(ByVal field As String) As Object
            Dim name As String = FieldInfo.Canonical(field, Proj)
            Select Case name
                Case "Predecessors" : Return LinkText(True, False)
                Case "Successors" : Return LinkText(False, False)
                Case "Unique ID Predecessors" : Return LinkText(True, True)
                Case "Unique ID Successors" : Return LinkText(False, True)
                Case "Project" : Return System.IO.Path.GetFileNameWithoutExtension(Proj.Name)
            End Select
            Dim v As Object = Nothing
            If Values.TryGetValue(name, v) Then Return v
            Select Case FieldInfo.KindOf(name)
                Case FieldKind.Text : Return ""
                Case FieldKind.Flag : Return False
                Case FieldKind.DateValue : Return Nothing
                Case Else : Return 0
            End Select
        End Function

        Friend Sub Store(ByVal field As String, ByVal value As Object)
            Values(FieldInfo.Canonical(field, Proj)) = value
            Proj.OnValueChanged()
        End Sub

        Private Function DateOut(ByVal field As String) As Object
            Dim v As Object = Raw(field)
            If v Is Nothing Then Return "NA"
            Return v
        End Function

        ''' <summary>
        ''' Storing a date changes only that one field here: setting Start or Finish leaves Duration
        ''' and the other dates as they were, where Project recalculates them.
        ''' </summary>
        Private Sub DateIn(ByVal field As String, ByVal value As Object)
            Store(field, Fmt.ParseDate(value))
        End Sub

        ' ---- fields ----

        Public Function GetField(ByVal FieldID As Object) As String
            Return Fmt.FieldText(Me, FieldInfo.NameOf(CInt(FieldID)))
        End Function

        Public Sub SetField(ByVal FieldID As Object, ByVal Value As Object)
            Dim name As String = FieldInfo.NameOf(CInt(FieldID))
            Store(name, Fmt.ParseField(Me, name, CStr(Value)))
        End Sub

        Public ReadOnly Property ID As Object
            Get
                Return Raw("ID")
            End Get
        End Property

        Public ReadOnly Property UniqueID As Object
            Get
                Return Raw("Unique ID")
            End Get
        End Property

        Public Property Name As String
            Get
                Return CStr(Raw("Name"))
            End Get
            Set(ByVal value As String)
                Store("Name", value)
            End Set
        End Property

        Public ReadOnly Property OutlineNumber As String
            Get
                Return CStr(Raw("Outline Number"))
            End Get
        End Property

        Public ReadOnly Property OutlineLevel As Object
            Get
                Return Raw("Outline Level")
            End Get
        End Property

        Public ReadOnly Property WBS As String
            Get
                Return CStr(Raw("WBS"))
            End Get
        End Property

        ''' <summary>The summary task above this one; the project summary task for the top level.</summary>
        Public ReadOnly Property OutlineParent As Task
            Get
                Dim lvl As Integer = CInt(OutlineLevel)
                Dim i As Integer = Proj.AllTasks.IndexOf(Me)
                For j As Integer = i - 1 To 0 Step -1
                    Dim t As Task = Proj.AllTasks(j)
                    If t IsNot Nothing AndAlso CInt(t.OutlineLevel) < lvl Then Return t
                Next
                Return Proj.SummaryTask
            End Get
        End Property

        Public ReadOnly Property OutlineChildren As Tasks
            Get
                Dim l As New List(Of Task)
                Dim lvl As Integer = CInt(OutlineLevel)
                Dim i As Integer = Proj.AllTasks.IndexOf(Me)
                For j As Integer = i + 1 To Proj.AllTasks.Count - 1
                    Dim t As Task = Proj.AllTasks(j)
                    If t Is Nothing Then Continue For
                    If CInt(t.OutlineLevel) <= lvl Then Exit For
                    If CInt(t.OutlineLevel) = lvl + 1 Then l.Add(t)
                Next
                Return New Tasks(l, False)
            End Get
        End Property

        Public ReadOnly Property Summary As Boolean
            Get
                Return CBool(Raw("Summary"))
            End Get
        End Property

        Public Property Milestone As Boolean
            Get
                Return CBool(Raw("Milestone"))
            End Get
            Set(ByVal value As Boolean)
                Store("Milestone", value)
            End Set
        End Property

        Public Property Active As Boolean
            Get
                Return CBool(Raw("Active"))
            End Get
            Set(ByVal value As Boolean)
                Store("Active", value)
            End Set
        End Property

        Public Property Type As Object
            Get
                Return Raw("Type")
            End Get
            Set(ByVal value As Object)
                Store("Type", CInt(value))
            End Set
        End Property

        Public Property Estimated As Boolean
            Get
                Return CBool(Raw("Estimated"))
            End Get
            Set(ByVal value As Boolean)
                Store("Estimated", value)
            End Set
        End Property

        ''' <summary>
        ''' Critical and the slack fields only read back what was stored, with a default of No or 0,
        ''' where Project derives them from the schedule.
        ''' </summary>
        Public ReadOnly Property Critical As Boolean
            Get
                Return CBool(Raw("Critical"))
            End Get
        End Property

        Public Property Start As Object
            Get
                Return DateOut("Start")
            End Get
            Set(ByVal value As Object)
                DateIn("Start", value)
            End Set
        End Property

        Public Property Finish As Object
            Get
                Return DateOut("Finish")
            End Get
            Set(ByVal value As Object)
                DateIn("Finish", value)
            End Set
        End Property

        Public Property ActualStart As Object
            Get
                Return DateOut("Actual Start")
            End Get
            Set(ByVal value As Object)
                DateIn("Actual Start", value)
            End Set
        End Property

        Public Property ActualFinish As Object
            Get
                Return DateOut("Actual Finish")
            End Get
            Set(ByVal value As Object)
                DateIn("Actual Finish", value)
            End Set
        End Property

        Public Property ConstraintType As Object
            Get
                Return Raw("Constraint Type")
            End Get
            Set(ByVal value As Object)
                ' Only the number is stored here. The constraint date stays as it was and Start
                ' and Finish are not rescheduled, where Project sets the date to NA for As Soon As
                ' Possible and reschedules the task.
                Store("Constraint Type", CInt(value))
            End Set
        End Property

        Public Property ConstraintDate As Object
            Get
                Return DateOut("Constraint Date")
            End Get
            Set(ByVal value As Object)
                DateIn("Constraint Date", value)
            End Set
        End Property

        Public Property Deadline As Object
            Get
                Return DateOut("Deadline")
            End Get
            Set(ByVal value As Object)
                DateIn("Deadline", value)
            End Set
        End Property

        Public Property BaselineStart As Object
            Get
                Return DateOut("Baseline Start")
            End Get
            Set(ByVal value As Object)
                DateIn("Baseline Start", value)
            End Set
        End Property

        Public Property BaselineFinish As Object
            Get
                Return DateOut("Baseline Finish")
            End Get
            Set(ByVal value As Object)
                DateIn("Baseline Finish", value)
            End Set
        End Property

        Public Property BaselineDuration As Object
            Get
                Return Raw("Baseline Duration")
            End Get
            Set(ByVal value As Object)
                Store("Baseline Duration", CDbl(value))
            End Set
        End Property

        Public ReadOnly Property BaselineStartText As String
            Get
                Return Fmt.FieldText(Me, "Baseline Start")
            End Get
        End Property

        Public ReadOnly Property BaselineFinishText As String
            Get
                Return Fmt.FieldText(Me, "Baseline Finish")
            End Get
        End Property

        Public ReadOnly Property BaselineDurationText As String
            Get
                Return Fmt.FieldText(Me, "Baseline Duration")
            End Get
        End Property

        Public Property Duration As Object
            Get
                Return Raw("Duration")
            End Get
            Set(ByVal value As Object)
                ' Only the duration is stored; Finish is not moved as Project would move it.
                Store("Duration", If(IsNumeric(value), CDbl(value), Fmt.ParseDuration(CStr(value), Proj)))
            End Set
        End Property

        Public ReadOnly Property DurationText As String
            Get
                Return Fmt.FieldText(Me, "Duration")
            End Get
        End Property

        Public Property RemainingDuration As Object
            Get
                Return Raw("Remaining Duration")
            End Get
            Set(ByVal value As Object)
                Store("Remaining Duration", CDbl(value))
            End Set
        End Property

        ''' <summary>
        ''' Read-only here, while Project also lets ActualDuration be set.
        ''' </summary>
        Public ReadOnly Property ActualDuration As Object
            Get
                Return Raw("Actual Duration")
            End Get
        End Property

        Public Property PercentComplete As Object
            Get
                Return Raw("% Complete")
            End Get
            Set(ByVal value As Object)
                ' Only the percentage is stored here, where Project also sets the actual dates and
                ' the actual and remaining durations from it.
                Store("% Complete", CInt(value))
            End Set
        End Property

        Public Property PhysicalPercentComplete As Object
            Get
                Return Raw("Physical % Complete")
            End Get
            Set(ByVal value As Object)
                Store("Physical % Complete", CInt(value))
            End Set
        End Property

        Public ReadOnly Property TotalSlack As Object
            Get
                Return Raw("Total Slack")
            End Get
        End Property

        Public ReadOnly Property FreeSlack As Object
            Get
                Return Raw("Free Slack")
            End Get
        End Property

        ''' <summary>The task calendar's name, "None" when the task has none.</summary>
        Public Property Calendar As String
            Get
                Dim c As String = CStr(Raw("Task Calendar"))
                Return If(c = "", "None", c)
            End Get
            Set(ByVal value As String)
                Store("Task Calendar", If(value = "None", "", value))
            End Set
        End Property

        Public Property Notes As String
            Get
                Return CStr(Raw("Notes"))
            End Get
            Set(ByVal value As String)
                Store("Notes", value)
            End Set
        End Property

        ''' <summary>
        ''' Read-only here, while Project lets ResourceNames be set, which assigns the named
        ''' resources.
        ''' </summary>
        Public ReadOnly Property ResourceNames As String
            Get
                Return CStr(Raw("Resource Names"))
            End Get
        End Property

        ''' <summary>Splits are not kept: every task has one part, from its start to its finish.</summary>
        Public ReadOnly Property SplitParts As SplitParts
            Get
                Return New SplitParts(Me)
            End Get
        End Property

        ''' <summary>The task's position in the project; 0 for the project summary task.</summary>
        Public ReadOnly Property Index As Object
            Get
                Return Proj.AllTasks.IndexOf(Me) + 1
            End Get
        End Property

        ' ---- links ----

        Public ReadOnly Property Predecessors As String
            Get
                Return LinkText(True, False)
            End Get
        End Property

        Public ReadOnly Property Successors As String
            Get
                Return LinkText(False, False)
            End Get
        End Property

        Public ReadOnly Property UniqueIDPredecessors As String
            Get
                Return LinkText(True, True)
            End Get
        End Property

        Public ReadOnly Property UniqueIDSuccessors As String
            Get
                Return LinkText(False, True)
            End Get
        End Property

        Friend Function SuccLinks() As List(Of TaskDependency)
            Dim l As New List(Of TaskDependency)
            For Each t As Task In Proj.AllTasks
                If t Is Nothing Then Continue For
                For Each d As TaskDependency In t.PredLinks
                    If d.From Is Me Then l.Add(d)
                Next
            Next
            Return l
        End Function

        ''' <summary>Predecessor and successor links, as Project lists them for a task: in the order the file gives the links.</summary>
        Public ReadOnly Property TaskDependencies As TaskDependencies
            Get
                Dim l As New List(Of TaskDependency)
                For Each t As Task In Proj.AllTasks
                    If t Is Nothing Then Continue For
                    For Each d As TaskDependency In t.PredLinks
                        If d.To Is Me OrElse d.From Is Me Then l.Add(d)
                    Next
                Next
                Return New TaskDependencies(Me, l)
            End Get
        End Property

        Public ReadOnly Property PredecessorTasks As Tasks
            Get
                Return New Tasks(PredLinks.Select(Function(d) d.From).ToList(), False)
            End Get
        End Property

        Public ReadOnly Property SuccessorTasks As Tasks
            Get
                Return New Tasks(SuccLinks().Select(Function(d) d.To).ToList(), False)
            End Get
        End Property

        Private Function LinkText(ByVal preds As Boolean, ByVal byUID As Boolean) As String
            Dim parts As New List(Of String)
            For Each d As TaskDependency In If(preds, PredLinks, SuccLinks())
                Dim other As Task = If(preds, d.From, d.To)
                Dim s As String = CStr(If(byUID, other.UID, other.TaskID))
                Dim lagText As String = Fmt.LagText(d)
                If d.Type <> PjTaskLinkType.pjFinishToStart OrElse lagText <> "" Then s &= Fmt.LinkCode(d.Type) & lagText
                parts.Add(s)
            Next
            ' Links are joined with a comma here whatever the system's list separator, which
            ' Project uses.
            Return String.Join(",", parts)
        End Function

    End Class

    Public Class SplitParts
        Private ReadOnly mTask As Task

        Friend Sub New(ByVal t As Task)
            mTask = t
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return 1
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As SplitPart
            Get
                If CInt(Index) <> 1 Then Throw New COMException("The argument value is not valid.")
                Return New SplitPart With {.Start = mTask.Start, .Finish = mTask.Finish}
            End Get
        End Property
    End Class

    Public Class SplitPart
        Public Property Start As Object
        Public Property Finish As Object
    End Class

    ''' <summary>A link between two tasks. Lag is in minutes (for a % lag, the percent).</summary>
    Public Class TaskDependency
        Public Property From As Task
        Public Property [To] As Task
        Public Property Type As PjTaskLinkType = PjTaskLinkType.pjFinishToStart
        Public Property Lag As Object = 0
        Public Property LagType As Object = PjFormatUnit.pjDay

        Public ReadOnly Property Path As Object
            Get
                Return 0
            End Get
        End Property
    End Class

    Public Class TaskDependencies
        Implements IEnumerable

        Private ReadOnly mTask As Task
        Private ReadOnly mList As List(Of TaskDependency)

        Friend Sub New(ByVal t As Task, ByVal l As List(Of TaskDependency))
            mTask = t
            mList = l
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As TaskDependency
            Get
                Return mList(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

End Namespace

' Stand-in for Microsoft Project's object model (Microsoft.Office.Interop.MSProject): the
' application, its projects, windows, selection and active cell, as the add-in calls them. It
' holds schedules read from Microsoft Project's XML format (see Mspdi.vb) and computes no
' schedule: dates, slack and critical flags are the file's.
Imports System.Runtime.InteropServices
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("ProjectHost")>

Namespace Microsoft.Office.Interop.MSProject

    ''' <summary>The application's members; Application is the class the add-in is handed.</summary>
    Partial Public Class _MSProject

        Private ReadOnly mProjects As New Projects()
        Private mActive As Project
        Private mStatusBar As Object = False

        Public Property ScreenUpdating As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Public Property Calculation As Object = PjCalculation.pjAutomatic
        Public Property DefaultDateFormat As Object = PjDateFormat.pjDate_mm_dd_yy
        Public Property Top As Double = 0
        Public Property Left As Double = 0
        Public Property Width As Double = 800
        Public Property Height As Double = 600
        Public Property WindowState As Object = 1
        ''' <summary>
        ''' Version and Edition are fixed values in this stub. In Microsoft Project, they report the
        ''' running installation.
        ''' </summary>
        Public ReadOnly Property Version As String = "15.0"
        Public ReadOnly Property Edition As PjEditionType = PjEditionType.pjEditionProfessional

        ''' <summary>Raised when the active project's view (rows, filter, sort, outline) changes.</summary>
        Public Event SheetChanged()
        ''' <summary>Raised when the status bar text changes.</summary>
        Public Event StatusBarChanged()
        Public Event WindowSelectionChange(ByVal Window As Window, ByVal sel As Selection, ByVal selType As Object)
        Public Event WindowActivateEvent(ByVal activatedWindow As Window)

        Public ReadOnly Property Application As Application
            Get
                Return CType(Me, Application)
            End Get
        End Property

        Public ReadOnly Property Projects As Projects
            Get
                Return mProjects
            End Get
        End Property

        Public ReadOnly Property ActiveProject As Project
            Get
                If mActive Is Nothing Then Throw New COMException("No project is open.")
                Return mActive
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return ActiveProject.Window
            End Get
        End Property

        Public ReadOnly Property ActiveSelection As Selection
            Get
                Return New Selection(ActiveWindow)
            End Get
        End Property

        Public ReadOnly Property ActiveCell As Cell
            Get
                Dim w As Window = ActiveWindow
                If w.Rows.Count = 0 Then Throw New COMException("The active cell is empty.")
                Return New Cell(w.Rows(w.ActiveRow), w.ActiveField)
            End Get
        End Property

        Public Property StatusBar As Object
            Get
                Return mStatusBar
            End Get
            Set(ByVal value As Object)
                mStatusBar = value
                RaiseEvent StatusBarChanged()
            End Set
        End Property

        ''' <summary>Opens a schedule file (the XML format Microsoft Project saves) and makes it active.</summary>
        Public Function FileOpenEx(Optional ByVal Name As Object = Nothing, Optional ByVal [ReadOnly] As Object = False, Optional ByVal Merge As Object = Nothing, Optional ByVal TaskInformation As Object = Nothing, Optional ByVal Table As Object = Nothing, Optional ByVal Sheet As Object = Nothing, Optional ByVal NoAuto As Object = Nothing, Optional ByVal UserID As Object = Nothing, Optional ByVal DatabasePassWord As Object = Nothing, Optional ByVal FormatID As Object = Nothing, Optional ByVal Map As Object = Nothing, Optional ByVal openPool As Object = Nothing, Optional ByVal Password As Object = Nothing, Optional ByVal WriteResPassword As Object = Nothing, Optional ByVal IgnoreReadOnlyRecommended As Object = Nothing, Optional ByVal XMLName As Object = Nothing, Optional ByVal DoNotLoadFromEnterprise As Object = Nothing) As Boolean
            ' Only Name and ReadOnly are used here, and every other argument is ignored. Microsoft
            ' Project honours them, for example Merge, FormatID and Password, and shows its Open
            ' dialog when Name is left out.
            Dim p As Project = Mspdi.Load(CStr(Name), Me)
            p.ReadOnly = CBool([ReadOnly])
            mProjects.Add(p)
            SetActive(p)
            Return True
        End Function

        ''' <summary>Closes the active project; changes are not written back to the file.</summary>
        Public Function FileCloseEx(Optional ByVal Save As Object = Nothing, Optional ByVal NoAuto As Object = Nothing, Optional ByVal CheckIn As Object = Nothing) As Boolean
            If mActive Is Nothing Then Return False
            mProjects.Remove(mActive)
            mActive = Nothing
            If mProjects.Count > 0 Then SetActive(mProjects(mProjects.Count)) Else OnSheetChanged()
            Return True
        End Function

        Friend Sub SetActive(ByVal p As Project)
            mActive = p
            RaiseEvent WindowActivateEvent(p.Window)
            OnSheetChanged()
        End Sub

        Friend Sub OnSheetChanged()
            RaiseEvent SheetChanged()
        End Sub

        Friend Sub OnSelectionChanged(ByVal w As Window)
            RaiseEvent WindowSelectionChange(w, New Selection(w), 1)
            RaiseEvent SheetChanged()
        End Sub

        ''' <summary>
        ''' This does nothing and returns True. In Microsoft Project, it activates the named window
        ''' or pane.
        ''' </summary>
        Public Function WindowActivate(Optional ByVal WindowName As Object = Nothing, Optional ByVal DialogID As Object = Nothing, Optional ByVal TopPane As Object = Nothing) As Boolean
            Return True
        End Function

        ' ---- the task sheet ----

        Public Function FilterApply(Optional ByVal Name As Object = Nothing, Optional ByVal Highlight As Object = Nothing, Optional ByVal Value1 As Object = Nothing, Optional ByVal Value2 As Object = Nothing) As Boolean
            ' Highlight, Value1 and Value2 are ignored here. In Microsoft Project, Highlight marks
            ' the matching rows instead of hiding the others, and Value1 and Value2 answer an
            ' interactive filter's prompts.
            ActiveWindow.ApplyFilter(CStr(Name))
            Return True
        End Function

        Public Function Sort(Optional ByVal Key1 As Object = Nothing, Optional ByVal Ascending1 As Object = True, Optional ByVal Key2 As Object = Nothing, Optional ByVal Ascending2 As Object = True, Optional ByVal Key3 As Object = Nothing, Optional ByVal Ascending3 As Object = True, Optional ByVal Renumber As Object = False, Optional ByVal Outline As Object = True) As Boolean
            ' Only Key1, Ascending1 and Outline are used. Key2, Key3 and Renumber are ignored,
            ' while Microsoft Project sorts on up to three keys and can renumber the task IDs.
            ActiveWindow.SortBy(CStr(Key1), CBool(Ascending1), CBool(Outline))
            Return True
        End Function

        Public Function OutlineShowAllTasks() As Boolean
            ActiveWindow.ExpandAll()
            Return True
        End Function

        Public Function SelectRow(Optional ByVal Row As Object = Nothing, Optional ByVal RowRelative As Object = True, Optional ByVal Height As Object = Nothing, Optional ByVal Add As Object = False) As Boolean
            Dim w As Window = ActiveWindow
            Dim r As Integer = If(Row Is Nothing, 0, CInt(Row))
            Dim target As Integer = If(CBool(RowRelative), w.ActiveRow + r, r - 1)
            ' a sheet that shows no task still has its blank rows: selecting one selects no task
            If target < 0 OrElse (target >= w.Rows.Count AndAlso w.Rows.Count > 0) Then Throw New COMException("The argument value is not valid.")
            w.SelectRows(target, If(Height Is Nothing, 1, CInt(Height)), CBool(Add))
            Return True
        End Function

        Public Function SelectBeginning(Optional ByVal Extend As Object = False) As Boolean
            Dim w As Window = ActiveWindow
            If w.Rows.Count > 0 Then w.SelectRows(0, 1, False)
            w.ActiveField = "Name"
            Return True
        End Function

        Public Function SelectSheet() As Boolean
            Dim w As Window = ActiveWindow
            If w.Rows.Count > 0 Then w.SelectRows(0, w.Rows.Count, False) Else w.SelectRows(0, 0, False)
            Return True
        End Function

        ''' <summary>Moves the active cell to the next visible row whose field passes the test.</summary>
        Public Function Find(Optional ByVal Field As Object = Nothing, Optional ByVal Test As Object = Nothing, Optional ByVal Value As Object = Nothing, Optional ByVal [Next] As Object = True, Optional ByVal MatchCase As Object = False, Optional ByVal FieldID As Object = Nothing, Optional ByVal Test2 As Object = Nothing, Optional ByVal Value2 As Object = Nothing, Optional ByVal FieldID2 As Object = Nothing, Optional ByVal Operation As Object = Nothing) As Boolean
            ' The second condition (Test2, Value2, FieldID2, Operation) is never used here. In
            ' Microsoft Project, it is combined with the first.
            Dim w As Window = ActiveWindow
            Dim sField As String = If(Field Is Nothing, FieldInfo.NameOf(CInt(FieldID)), CStr(Field))
            Dim bForward As Boolean = CBool([Next])
            Dim i As Integer = w.ActiveRow
            Do
                i += If(bForward, 1, -1)
                If i < 0 OrElse i >= w.Rows.Count Then Return False
                If w.Rows(i) IsNot Nothing AndAlso FilterTest.Passes(w.Rows(i), sField, CStr(Test), Value, CBool(MatchCase)) Then
                    w.SelectRows(i, 1, False)
                    w.ActiveField = sField
                    Return True
                End If
            Loop
        End Function

        Public Function FindEx(Optional ByVal Field As Object = Nothing, Optional ByVal Test As Object = Nothing, Optional ByVal Value As Object = Nothing, Optional ByVal [Next] As Object = True, Optional ByVal MatchCase As Object = False, Optional ByVal SearchAllFields As Object = Nothing) As Boolean
            ' SearchAllFields is dropped here. In Microsoft Project, it searches every field
            ' rather than the one named.
            Return Find(Field, Test, Value, [Next], MatchCase)
        End Function

        ' ---- fields and dates ----

        Public Function FieldNameToFieldConstant(ByVal FieldName As Object, Optional ByVal FieldType As Object = Nothing) As Integer
            Return FieldInfo.IdOf(CStr(FieldName), mActive)
        End Function

        Public Function CustomFieldGetName(ByVal FieldID As Object) As String
            Return ActiveProject.FieldAlias(FieldInfo.NameOf(CInt(FieldID)))
        End Function

        Public Function DateFormat(ByVal [Date] As Object, Optional ByVal Format As Object = Nothing) As String
            Return Fmt.DateText([Date], If(Format Is Nothing OrElse CInt(Format) < 0, CInt(DefaultDateFormat), CInt(Format)))
        End Function

        Public Function CalculateProject() As Boolean
            Return True
        End Function

    End Class

    <ProgId("MSProject.Application")>
    Public Class Application
        Inherits _MSProject
    End Class

    Public Class Projects
        Implements IEnumerable

        Private ReadOnly mList As New List(Of Project)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Project
            Get
                If TypeOf Index Is String Then
                    For Each p As Project In mList
                        If String.Equals(p.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) OrElse String.Equals(p.FullName, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return p
                    Next
                    Throw New COMException("The argument value is not valid.")
                End If
                Return mList(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Friend Sub Add(ByVal p As Project)
            mList.Add(p)
        End Sub

        Friend Sub Remove(ByVal p As Project)
            mList.Remove(p)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

End Namespace

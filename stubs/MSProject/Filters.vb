' Stand-in for Microsoft Project's object model: task filters (FilterEdit) and the tests they apply.
Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.MSProject

    Friend Class FilterRow
        Public Field As String
        Public Test As String
        Public Value As Object
        Public Operation As String = "And"
        Public NewGroup As Boolean
    End Class

    ''' <summary>
    ''' A task filter: rows joined by And/Or, in groups started by Parenthesis. And binds before Or,
    ''' within a group and between groups.
    ''' </summary>
    Friend Class FilterDef
        Public ReadOnly Rows As New List(Of FilterRow)
        Public ShowSummaryTasks As Boolean

        Private Function Matches(ByVal t As Task) As Boolean
            ' groups of rows, each group an Or of And-chains
            Dim groups As New List(Of Tuple(Of String, List(Of FilterRow)))
            For Each r As FilterRow In Rows
                If groups.Count = 0 OrElse r.NewGroup Then groups.Add(Tuple.Create(r.Operation, New List(Of FilterRow)))
                groups.Last().Item2.Add(r)
            Next
            Return Combine(groups.Select(Function(g) Tuple.Create(g.Item1, Combine(g.Item2.Select(Function(r) Tuple.Create(r.Operation, FilterTest.Passes(t, r.Field, r.Test, r.Value, False))).ToList()))).ToList())
        End Function

        Private Shared Function Combine(ByVal items As List(Of Tuple(Of String, Boolean))) As Boolean
            If items.Count = 0 Then Return True
            Dim anyOr As Boolean = False
            Dim chain As Boolean = items(0).Item2
            For i As Integer = 1 To items.Count - 1
                If String.Equals(items(i).Item1, "Or", StringComparison.OrdinalIgnoreCase) Then
                    anyOr = anyOr OrElse chain
                    chain = items(i).Item2
                Else
                    chain = chain AndAlso items(i).Item2
                End If
            Next
            Return anyOr OrElse chain
        End Function

        ''' <summary>Whether the task has a row: it matches, or summarises a match when summaries are shown.</summary>
        Public Function Shows(ByVal t As Task) As Boolean
            If Matches(t) Then Return True
            If Not ShowSummaryTasks OrElse Not t.Summary Then Return False
            For Each c As Task In t.Proj.AllTasks
                If c IsNot Nothing AndAlso c IsNot t AndAlso c.OutlineNumber.StartsWith(t.OutlineNumber & ".") AndAlso Matches(c) Then Return True
            Next
            Return False
        End Function
    End Class

    ''' <summary>One filter test on one task field, as Project's filters and Find apply it.</summary>
    Friend NotInheritable Class FilterTest

        Friend Shared Function Passes(ByVal t As Task, ByVal field As String, ByVal test As String, ByVal value As Object, ByVal matchCase As Boolean) As Boolean
            Dim name As String = FieldInfo.Canonical(field, t.Proj)
            Dim kind As FieldKind = FieldInfo.KindOf(name)
            Dim left As Object = If(name = "Task Calendar", t.Calendar, t.Raw(name)) ' shown "None" when unset
            Dim right As Object
            Dim sVal As String = If(value Is Nothing, "", CStr(value))
            ' a number field shown as text (Constraint Type, Type) is tested on that text
            If kind = FieldKind.Number AndAlso sVal.Trim() <> "" AndAlso Not Double.TryParse(sVal.TrimEnd("%"c), NumberStyles.Float, CultureInfo.InvariantCulture, Nothing) Then
                kind = FieldKind.Text
                left = Fmt.FieldText(t, name)
            End If
            If sVal.StartsWith("[") AndAlso sVal.EndsWith("]") Then
                right = t.Raw(sVal.Substring(1, sVal.Length - 2))
            Else
                right = Fmt.ParseAs(If(LCase(Trim(test)).Contains("contain"), FieldKind.Text, kind), sVal, t.Proj)
            End If
            Dim op As String = LCase(Trim(test))
            If op = "contains" OrElse op = "does not contain" Then
                Dim has As Boolean = CStr(If(kind = FieldKind.Text, left, Fmt.FieldText(t, name))).IndexOf(CStr(right), If(matchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) >= 0
                Return If(op = "contains", has, Not has)
            End If
            Dim c As Integer
            If kind = FieldKind.DateValue AndAlso left IsNot Nothing AndAlso right IsNot Nothing AndAlso CDate(right).TimeOfDay = TimeSpan.Zero Then
                c = Date.Compare(CDate(left).Date, CDate(right))
            ElseIf kind = FieldKind.Text Then
                c = String.Compare(CStr(left), CStr(right), If(matchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase))
            ElseIf kind = FieldKind.Flag Then
                c = If(CBool(left) = CBool(right), 0, 1)
            Else
                c = New FieldComparer().Compare(left, right)
            End If
            Select Case op
                Case "equals", "=" : Return c = 0
                Case "does not equal", "<>" : Return c <> 0
                Case "is less than", "<" : Return c < 0
                Case "is greater than", ">" : Return c > 0
                Case "is less than or equal to", "<=" : Return c <= 0
                Case "is greater than or equal to", ">=" : Return c >= 0
            End Select
            ' Tests that Project's filters accept, such as "is within", "is not within" and
            ' "contains exactly", reach this throw here.
            Throw New COMException("The test """ & test & """ is not valid.")
        End Function
    End Class

    Partial Public Class _MSProject

        ''' <summary>
        ''' Creates a filter (Create) or adds a row to it. A row's field comes from NewFieldName, or
        ''' from FieldName when NewFieldName is empty; Parenthesis starts a new group.
        ''' </summary>
        Public Function FilterEdit(ByVal Name As String, ByVal TaskFilter As Boolean, Optional ByVal Create As Object = False, Optional ByVal OverwriteExisting As Object = False, Optional ByVal Parenthesis As Object = False, Optional ByVal NewName As Object = Nothing, Optional ByVal FieldName As Object = Nothing, Optional ByVal NewFieldName As Object = Nothing, Optional ByVal Test As Object = Nothing, Optional ByVal Value As Object = Nothing, Optional ByVal Operation As Object = Nothing, Optional ByVal ShowInMenu As Object = Nothing, Optional ByVal ShowSummaryTasks As Object = Nothing) As Boolean
            ' TaskFilter, NewName and ShowInMenu are ignored here: every filter is kept as a task
            ' filter, none is renamed and none is listed in a menu, where Project honours each of
            ' them.
            Dim p As Project = ActiveProject
            Dim f As FilterDef = Nothing
            ' a new filter needs a field for its first row
            If CBool(Create) AndAlso CStr(If(NewFieldName, "")) = "" AndAlso CStr(If(FieldName, "")) = "" Then Throw New COMException("The argument value is not valid.")
            If CBool(Create) Then
                If p.Filters.ContainsKey(Name) AndAlso Not CBool(OverwriteExisting) Then Throw New COMException("The filter """ & Name & """ already exists.")
                f = New FilterDef()
                p.Filters(Name) = f
            ElseIf Not p.Filters.TryGetValue(Name, f) Then
                Throw New COMException("The filter """ & Name & """ does not exist.")
            End If
            If ShowSummaryTasks IsNot Nothing Then f.ShowSummaryTasks = CBool(ShowSummaryTasks)
            Dim sField As String = If(CStr(If(NewFieldName, "")) <> "", CStr(NewFieldName), CStr(If(FieldName, "")))
            If sField <> "" Then
                FieldInfo.Canonical(sField, p)
                f.Rows.Add(New FilterRow With {.Field = sField, .Test = CStr(If(Test, "equals")), .Value = Value, .Operation = CStr(If(Operation, "And")), .NewGroup = CBool(Parenthesis)})
            End If
            Return True
        End Function

    End Class

End Namespace

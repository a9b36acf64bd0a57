' Stand-in for Microsoft Project's object model: custom field formulas and properties, and the view options.
Namespace Microsoft.Office.Interop.MSProject

    Partial Public Class Project
        ''' <summary>Custom field formulas by field name, as CustomFieldSetFormula sets them.</summary>
        Friend ReadOnly Formulas As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    End Class

    Partial Public Class _MSProject

        Public Function OptionsViewEx(Optional ByVal DateFormat As Object = Nothing) As Boolean
            If DateFormat IsNot Nothing Then DefaultDateFormat = DateFormat
            Return True
        End Function

        Public Function CustomFieldSetFormula(ByVal FieldID As Object, ByVal Formula As String) As Boolean
            ActiveProject.Formulas(FieldInfo.NameOf(CInt(FieldID))) = Formula
            Return True
        End Function

        ''' <summary>
        ''' Attribute 1 (formula) writes the field's formula, a "[Field]" reference, into every task,
        ''' or clears the field when it has none; attribute 2 (value list) clears the values its
        ''' list, empty here, does not hold; 0 keeps the values. A formula's summary calculation of
        ''' rollup max or min (1, 2) is applied to the summary tasks.
        ''' </summary>
        Public Function CustomFieldPropertiesEx(ByVal FieldID As Object, ByVal Attribute As Object, Optional ByVal SummaryCalc As Object = Nothing, Optional ByVal GraphicalIndicators As Object = Nothing, Optional ByVal AutomaticallyRolldownToAssn As Object = Nothing) As Boolean
            Dim p As Project = ActiveProject
            Dim name As String = FieldInfo.NameOf(CInt(FieldID))
            Dim formula As String = Nothing
            If CInt(Attribute) = 0 Then Return True
            If CInt(Attribute) <> 1 OrElse Not p.Formulas.TryGetValue(name, formula) Then formula = ""
            For Each t As Task In p.AllTasks
                If t Is Nothing Then Continue For
                If formula.StartsWith("[") Then t.Values(name) = t.Raw(formula.Trim("["c, "]"c)) Else t.Values.Remove(name)
            Next
            ' summary calculation 1 (rollup max) or 2 (rollup min): a summary takes the latest or
            ' earliest of its subtasks' values, the lowest summaries first
            Dim calc As Integer = If(SummaryCalc Is Nothing, 0, CInt(SummaryCalc))
            If formula.StartsWith("[") AndAlso (calc = 1 OrElse calc = 2) Then
                For i As Integer = p.AllTasks.Count - 1 To 0 Step -1
                    Dim t As Task = p.AllTasks(i)
                    If t Is Nothing OrElse Not t.Summary Then Continue For
                    Dim vals As List(Of Object) = t.OutlineChildren.Cast(Of Task)().Select(Function(c) c.Raw(name)).Where(Function(v) v IsNot Nothing).OrderBy(Function(v) v, New FieldComparer()).ToList()
                    If vals.Count = 0 Then t.Values.Remove(name) Else t.Values(name) = If(calc = 1, vals.Last(), vals.First())
                Next
            End If
            p.OnValueChanged()
            Return True
        End Function

    End Class

End Namespace

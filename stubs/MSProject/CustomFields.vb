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
        ''' list, empty here, does not hold; 0 keeps the values.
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
            p.OnValueChanged()
            Return True
        End Function

    End Class

End Namespace

' Stand-in for Microsoft Project's object model: the task fields, their constants and their text as Project shows it.
Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.MSProject

    Friend Enum FieldKind
        Text
        Number
        Flag
        DateValue
        Duration
    End Enum

    ''' <summary>The task fields by name, and the constants this stand-in gives them.</summary>
    Friend NotInheritable Class FieldInfo
        ''' <summary>
        ''' A field's constant here is BASEID plus its place in mNames, so ID gets BASEID and Unique
        ''' ID gets BASEID + 1. Project's own constants for these fields differ, so a hard-coded
        ''' Project constant need not name the same field here.
        ''' </summary>
        Private Const BASEID As Integer = 188743680
        Private Shared ReadOnly mNames As New List(Of String)
        Private Shared ReadOnly mKinds As New Dictionary(Of String, FieldKind)(StringComparer.OrdinalIgnoreCase)

        Shared Sub New()
            Add(FieldKind.Number, "ID", "Unique ID", "Outline Level", "% Complete", "Physical % Complete", "Constraint Type", "Type", "Priority", "Cost", "Work")
            Add(FieldKind.Text, "Name", "Outline Number", "WBS", "Notes", "Resource Names", "Task Calendar", "Predecessors", "Successors", "Unique ID Predecessors", "Unique ID Successors", "Project", "Task Mode")
            Add(FieldKind.Flag, "Summary", "Milestone", "Active", "Estimated", "Critical", "Marked", "Effort Driven")
            Add(FieldKind.DateValue, "Start", "Finish", "Actual Start", "Actual Finish", "Baseline Start", "Baseline Finish", "Constraint Date", "Deadline")
            Add(FieldKind.Duration, "Duration", "Actual Duration", "Remaining Duration", "Baseline Duration", "Total Slack", "Free Slack")
            AddNumbered(FieldKind.Text, "Text", 30)
            AddNumbered(FieldKind.Number, "Number", 20)
            AddNumbered(FieldKind.Flag, "Flag", 20)
            AddNumbered(FieldKind.DateValue, "Date", 10)
            AddNumbered(FieldKind.DateValue, "Start", 10)
            AddNumbered(FieldKind.DateValue, "Finish", 10)
            AddNumbered(FieldKind.Duration, "Duration", 10)
            AddNumbered(FieldKind.Number, "Cost", 10)
            AddNumbered(FieldKind.Text, "Outline Code", 10)
        End Sub

        Private Shared Sub Add(ByVal k As FieldKind, ByVal ParamArray names() As String)
            For Each n As String In names
                mNames.Add(n)
                mKinds(n) = k
            Next
        End Sub

        Private Shared Sub AddNumbered(ByVal k As FieldKind, ByVal prefix As String, ByVal count As Integer)
            For i As Integer = 1 To count
                Add(k, prefix & i)
            Next
        End Sub

        ''' <summary>The field's own name for a name or a custom field's alias.</summary>
        Friend Shared Function Canonical(ByVal name As String, ByVal p As Project) As String
            If mKinds.ContainsKey(name) Then Return mNames.First(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
            If p IsNot Nothing Then
                For Each kv As KeyValuePair(Of String, String) In p.Aliases
                    If String.Equals(kv.Value, name, StringComparison.OrdinalIgnoreCase) Then Return kv.Key
                Next
            End If
            ' Any name not added in Shared Sub New that is not a custom field's alias throws here,
            ' so fields Project has, such as Contact or Hyperlink, are unknown to this stub.
            Throw New COMException("The field """ & name & """ does not exist.")
        End Function

        Friend Shared Function IdOf(ByVal name As String, ByVal p As Project) As Integer
            Return BASEID + mNames.IndexOf(Canonical(name, p))
        End Function

        Friend Shared Function [NameOf](ByVal id As Integer) As String
            If id < BASEID OrElse id >= BASEID + mNames.Count Then Throw New COMException("The argument value is not valid.")
            Return mNames(id - BASEID)
        End Function

        Friend Shared Function KindOf(ByVal name As String) As FieldKind
            Dim k As FieldKind
            If mKinds.TryGetValue(name, k) Then Return k
            Return FieldKind.Text
        End Function
    End Class

    ''' <summary>Text as Project shows it, and parsing of what is typed.</summary>
    Friend NotInheritable Class Fmt
        Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        Friend Shared Function DateText(ByVal value As Object, ByVal format As Integer) As String
            Dim d As Object = ParseDate(value)
            If d Is Nothing Then Return "NA"
            Select Case format
                Case PjDateFormat.pjDate_mm_dd_yy_hh_mmAM : Return CDate(d).ToString("M/d/yy h:mm tt", Inv)
                Case PjDateFormat.pjDate_mm_dd_yyyy : Return CDate(d).ToString("M/d/yyyy", Inv)
                Case PjDateFormat.pjDate_ddd_dd : Return CDate(d).ToString("ddd d", Inv)
                ' Formats other than the three above fall back to M/d/yy here, and every date is
                ' written in the invariant culture's month-first order, where Project shows each
                ' format as chosen and follows the system's regional settings.
                Case Else : Return CDate(d).ToString("M/d/yy", Inv)
            End Select
        End Function

        Friend Shared Function ParseDate(ByVal value As Object) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Nothing
            If TypeOf value Is Date Then Return value
            Dim s As String = CStr(value).Trim()
            If s = "" OrElse String.Equals(s, "NA", StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Dim d As Date
            If Date.TryParse(s, Inv, DateTimeStyles.None, d) Then Return d
            Return CDate(s)
        End Function

        Private Shared Function Num(ByVal x As Double) As String
            Return Math.Round(x, 2).ToString("0.##", Inv)
        End Function

        Friend Shared Function DurationText(ByVal minutes As Double, ByVal p As Project, ByVal elapsed As Boolean, ByVal estimated As Boolean) As String
            Dim days As Double = minutes / If(elapsed, 1440, p.MinutesPerDay)
            ' Durations are shown only in days or elapsed days here, rounded to two places, so 960
            ' minutes at 480 a day reads "2 days". Project shows a duration in the unit it was
            ' entered in, such as 16 hrs.
            Dim unit As String = If(elapsed, "eday", "day") & If(Math.Abs(days) = 1, "", "s")
            Return Num(days) & " " & unit & If(estimated, "?", "")
        End Function

        ''' <summary>A duration typed as Project accepts it ("2d", "3 days", "16h", "2ed"); no unit means days.</summary>
        Friend Shared Function ParseDuration(ByVal text As String, ByVal p As Project) As Double
            Dim s As String = text.Trim().TrimEnd("?"c).ToLowerInvariant()
            If s = "" Then Return 0
            Dim i As Integer = 0
            While i < s.Length AndAlso (Char.IsDigit(s(i)) OrElse s(i) = "."c OrElse s(i) = "-"c OrElse s(i) = "+"c)
                i += 1
            End While
            Dim n As Double = Double.Parse(s.Substring(0, i), Inv)
            Dim u As String = s.Substring(i).Trim()
            Dim elapsed As Boolean = u.StartsWith("e")
            If elapsed Then u = u.Substring(1)
            If u.StartsWith("m") AndAlso Not u.StartsWith("mo") Then Return n
            If u.StartsWith("h") Then Return n * 60
            If u.StartsWith("w") Then Return n * If(elapsed, 10080, p.MinutesPerWeek)
            If u.StartsWith("mo") Then Return n * If(elapsed, 43200, p.MinutesPerDay * p.DaysPerMonth)
            ' A bare number, or an unrecognised unit, is taken as days here whatever Project's
            ' default duration unit option says.
            Return n * If(elapsed, 1440, p.MinutesPerDay)
        End Function

        Friend Shared Function LinkCode(ByVal t As PjTaskLinkType) As String
            Select Case t
                Case PjTaskLinkType.pjFinishToFinish : Return "FF"
                Case PjTaskLinkType.pjStartToFinish : Return "SF"
                Case PjTaskLinkType.pjStartToStart : Return "SS"
                Case Else : Return "FS"
            End Select
        End Function

        ''' <summary>"+2 days", "-1 day", "+3 edays", "+50%"; "" for no lag.</summary>
        Friend Shared Function LagText(ByVal d As TaskDependency) As String
            Dim lag As Double = CDbl(d.Lag)
            If lag = 0 Then Return ""
            Dim p As Project = d.To.Proj
            Dim sign As String = If(lag < 0, "-", "+")
            lag = Math.Abs(lag)
            Dim amount As Double, unit As String
            Select Case CInt(d.LagType)
                Case PjFormatUnit.pjMinute : amount = lag : unit = "min"
                Case PjFormatUnit.pjElapsedMinute : amount = lag : unit = "emin"
                Case PjFormatUnit.pjHour : amount = lag / 60 : unit = "hr"
                Case PjFormatUnit.pjElapsedHour : amount = lag / 60 : unit = "ehr"
                Case PjFormatUnit.pjWeek : amount = lag / p.MinutesPerWeek : unit = "wk"
                Case PjFormatUnit.pjElapsedWeek : amount = lag / 10080 : unit = "ewk"
                Case PjFormatUnit.pjElapsedDay : amount = lag / 1440 : unit = "eday"
                Case PjFormatUnit.pjMinutePercent, PjFormatUnit.pjElapsedMinutePercent : Return sign & Num(lag) & "%"
                ' Month lags reach this branch and are shown in days, where Project shows them in
                ' months.
                Case Else : amount = lag / p.MinutesPerDay : unit = "day"
            End Select
            Return sign & Num(amount) & " " & unit & If(amount = 1, "", "s")
        End Function

        Friend Shared Function FieldText(ByVal t As Task, ByVal field As String) As String
            Dim name As String = FieldInfo.Canonical(field, t.Proj)
            Dim v As Object = t.Raw(name)
            Select Case name
                Case "Constraint Type"
                    Return {"As Soon As Possible", "As Late As Possible", "Must Start On", "Must Finish On", "Start No Earlier Than", "Start No Later Than", "Finish No Earlier Than", "Finish No Later Than"}(CInt(v))
                Case "Type"
                    Return {"Fixed Units", "Fixed Duration", "Fixed Work"}(CInt(v))
                Case "% Complete", "Physical % Complete"
                    Return CInt(v) & "%"
                Case "Duration"
                    Return DurationText(CDbl(v), t.Proj, t.Values.ContainsKey("Elapsed"), t.Estimated)
            End Select
            Select Case FieldInfo.KindOf(name)
                Case FieldKind.DateValue : Return DateText(v, CInt(t.Proj.App.DefaultDateFormat))
                Case FieldKind.Duration : Return DurationText(CDbl(v), t.Proj, False, False)
                Case FieldKind.Flag : Return If(CBool(v), "Yes", "No")
                ' Cost and Work are Number fields here, so they read as plain numbers such as
                ' 1500, not with the currency sign or hours unit Project shows.
                Case FieldKind.Number : Return Num(CDbl(v))
                Case Else : Return CStr(v)
            End Select
        End Function

        Friend Shared Function ParseField(ByVal t As Task, ByVal name As String, ByVal text As String) As Object
            Return ParseAs(FieldInfo.KindOf(FieldInfo.Canonical(name, t.Proj)), text, t.Proj)
        End Function

        ''' <summary>Typed text as a value of the kind: a date (Nothing for NA), minutes, a flag, a number or text.</summary>
        Friend Shared Function ParseAs(ByVal kind As FieldKind, ByVal text As String, ByVal p As Project) As Object
            Select Case kind
                Case FieldKind.DateValue : Return ParseDate(text)
                Case FieldKind.Duration : Return ParseDuration(text, p)
                Case FieldKind.Flag : Return String.Equals(text, "Yes", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(text, "True", StringComparison.OrdinalIgnoreCase)
                Case FieldKind.Number : Return If(text.Trim() = "", 0.0, Double.Parse(text.TrimEnd("%"c), Inv))
                Case Else : Return text
            End Select
        End Function
    End Class

    ''' <summary>Orders field values: numbers and dates by value, "NA" after every date, text without case.</summary>
    Friend Class FieldComparer
        Implements IComparer(Of Object)

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer(Of Object).Compare
            If x Is Nothing AndAlso y Is Nothing Then Return 0
            If x Is Nothing Then Return 1
            If y Is Nothing Then Return -1
            If TypeOf x Is Date AndAlso TypeOf y Is Date Then Return Date.Compare(CDate(x), CDate(y))
            If TypeOf x Is String OrElse TypeOf y Is String Then Return String.Compare(CStr(x), CStr(y), StringComparison.OrdinalIgnoreCase)
            Return CDbl(x).CompareTo(CDbl(y))
        End Function
    End Class

End Namespace

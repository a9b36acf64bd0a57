' Stand-in for Microsoft Project's object model: reading a schedule saved in Project's XML format.
Imports System.Globalization
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.MSProject

    ''' <summary>
    ''' Reads a schedule saved in Microsoft Project's XML format (MSPDI), whatever the file is
    ''' called: the project, its calendars, tasks with their links, baseline and custom field values.
    ''' </summary>
    Friend NotInheritable Class Mspdi
        Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        Private Shared Function Txt(ByVal e As XElement, ByVal name As String) As String
            If e Is Nothing Then Return Nothing
            Dim c As XElement = e.Elements().FirstOrDefault(Function(x) x.Name.LocalName = name)
            Return If(c Is Nothing, Nothing, c.Value)
        End Function

        Private Shared Function Kids(ByVal e As XElement, ByVal name As String) As IEnumerable(Of XElement)
            If e Is Nothing Then Return Enumerable.Empty(Of XElement)()
            Return e.Elements().Where(Function(x) x.Name.LocalName = name)
        End Function

        Private Shared Function Kid(ByVal e As XElement, ByVal name As String) As XElement
            Return Kids(e, name).FirstOrDefault()
        End Function

        Private Shared Function Dt(ByVal s As String) As Object
            If String.IsNullOrEmpty(s) Then Return Nothing
            Return Date.Parse(s, Inv, DateTimeStyles.None)
        End Function

        Private Shared Function Bool(ByVal s As String) As Boolean
            Return s = "1" OrElse String.Equals(s, "true", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>An XML duration such as PT16H0M0S, in minutes.</summary>
        Private Shared Function Minutes(ByVal s As String) As Double
            If String.IsNullOrEmpty(s) Then Return 0
            Return System.Xml.XmlConvert.ToTimeSpan(s).TotalMinutes
        End Function

        Friend Shared Function Load(ByVal fileName As String, ByVal app As _MSProject) As Project
            If Not System.IO.File.Exists(fileName) Then Throw New COMException("The file """ & fileName & """ does not exist.")
            Dim root As XElement
            ' Only XML is read here: a binary .mpp file, which Project itself opens, fails to
            ' parse and ends in the COMException below.
            Try
                root = XDocument.Load(fileName).Root
            Catch ex As System.Xml.XmlException
                Throw New COMException("The file """ & fileName & """ is not a schedule Project can read.")
            End Try
            Dim p As New Project(app)
            p.Name = System.IO.Path.GetFileName(fileName)
            p.Path = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(fileName))
            p.Title = If(Txt(root, "Title"), "")
            p.ProjectStart = Dt(Txt(root, "StartDate"))
            p.ProjectFinish = Dt(Txt(root, "FinishDate"))
            If Txt(root, "StatusDate") IsNot Nothing Then p.StatusDate = Dt(Txt(root, "StatusDate"))
            If Txt(root, "MinutesPerDay") IsNot Nothing Then p.MinutesPerDay = CDbl(Txt(root, "MinutesPerDay"))
            If Txt(root, "MinutesPerWeek") IsNot Nothing Then p.MinutesPerWeek = CDbl(Txt(root, "MinutesPerWeek"))
            If Txt(root, "DaysPerMonth") IsNot Nothing Then p.DaysPerMonth = CDbl(Txt(root, "DaysPerMonth"))
            If Txt(root, "DefaultFinishTime") IsNot Nothing Then p.DefaultFinishTime = Date.Parse(Txt(root, "DefaultFinishTime"), Inv)
            p.BuiltinDocumentProperties.Add("Title", False, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, p.Title)
            p.BuiltinDocumentProperties.Add("Keywords", False, Microsoft.Office.Core.MsoDocProperties.msoPropertyTypeString, If(Txt(root, "Keywords"), ""))

            ' custom field definitions: FieldID to field name, and the aliases
            Dim fieldNames As New Dictionary(Of String, String)
            For Each ea As XElement In Kids(Kid(root, "ExtendedAttributes"), "ExtendedAttribute")
                Dim fname As String = Txt(ea, "FieldName")
                fieldNames(Txt(ea, "FieldID")) = fname
                If Not String.IsNullOrEmpty(Txt(ea, "Alias")) Then p.Aliases(fname) = Txt(ea, "Alias")
            Next

            ' calendars
            Dim cals As New Dictionary(Of String, Calendar)
            Dim baseOf As New Dictionary(Of Calendar, String)
            For Each ce As XElement In Kids(Kid(root, "Calendars"), "Calendar")
                Dim c As New Calendar With {.Name = If(Txt(ce, "Name"), "")}
                cals(Txt(ce, "UID")) = c
                If Txt(ce, "BaseCalendarUID") IsNot Nothing Then baseOf(c) = Txt(ce, "BaseCalendarUID")
                For Each wd As XElement In Kids(Kid(ce, "WeekDays"), "WeekDay")
                    Dim times As List(Of TimeSpan()) = ReadTimes(wd)
                    Dim dayType As Integer = CInt(Txt(wd, "DayType"))
                    If dayType = 0 Then
                        Dim tp As XElement = Kid(wd, "TimePeriod")
                        c.Exceptions.Add(New CalendarException With {.FromDate = CDate(Dt(Txt(tp, "FromDate"))), .ToDate = CDate(Dt(Txt(tp, "ToDate"))), .Times = times})
                    Else
                        c.WeekTimes(dayType - 1) = times
                    End If
                Next
                For Each ex As XElement In Kids(Kid(ce, "Exceptions"), "Exception")
                    Dim tp As XElement = Kid(ex, "TimePeriod")
                    c.Exceptions.Add(New CalendarException With {.FromDate = CDate(Dt(Txt(tp, "FromDate"))), .ToDate = CDate(Dt(Txt(tp, "ToDate"))), .Times = ReadTimes(ex)})
                Next
                If Bool(Txt(ce, "IsBaseCalendar")) Then p.CalendarList.Add(c)
            Next
            For Each kv As KeyValuePair(Of Calendar, String) In baseOf
                If cals.ContainsKey(kv.Value) Then kv.Key.BaseCalendar = cals(kv.Value)
            Next
            If Txt(root, "CalendarUID") IsNot Nothing AndAlso cals.ContainsKey(Txt(root, "CalendarUID")) Then
                p.Calendar = cals(Txt(root, "CalendarUID"))
            ElseIf p.CalendarList.Count > 0 Then
                p.Calendar = p.CalendarList(1)
            Else
                p.Calendar = New Calendar With {.Name = "Standard"}
                p.CalendarList.Add(p.Calendar)
            End If

            ' tasks
            Dim byUID As New Dictionary(Of Integer, Task)
            Dim links As New List(Of Tuple(Of Task, XElement))
            ' Resources and assignments in the file are not loaded, so a field such as Resource
            ' Names gets no value from the file, unlike in Project.
            For Each te As XElement In Kids(Kid(root, "Tasks"), "Task")
                If Bool(Txt(te, "IsNull")) Then
                    p.AllTasks.Add(Nothing)
                    Continue For
                End If
                Dim t As New Task(p)
                Dim v As Dictionary(Of String, Object) = t.Values
                v("Unique ID") = CInt(Txt(te, "UID"))
                v("ID") = CInt(If(Txt(te, "ID"), "0"))
                v("Name") = If(Txt(te, "Name"), "")
                v("Outline Number") = If(Txt(te, "OutlineNumber"), "")
                v("Outline Level") = CInt(If(Txt(te, "OutlineLevel"), "1"))
                v("WBS") = If(Txt(te, "WBS"), "")
                v("Notes") = If(Txt(te, "Notes"), "")
                v("Type") = CInt(If(Txt(te, "Type"), "0"))
                v("Summary") = Bool(Txt(te, "Summary"))
                v("Milestone") = Bool(Txt(te, "Milestone"))
                v("Active") = Txt(te, "Active") Is Nothing OrElse Bool(Txt(te, "Active"))
                v("Estimated") = Bool(Txt(te, "Estimated"))
                v("Critical") = Bool(Txt(te, "Critical"))
                v("Start") = Dt(Txt(te, "Start"))
                v("Finish") = Dt(Txt(te, "Finish"))
                v("Duration") = Minutes(Txt(te, "Duration"))
                If {"4", "6", "8", "10", "12", "36", "38", "40", "42", "44"}.Contains(Txt(te, "DurationFormat")) Then v("Elapsed") = True
                v("Actual Start") = Dt(Txt(te, "ActualStart"))
                v("Actual Finish") = Dt(Txt(te, "ActualFinish"))
                v("Actual Duration") = Minutes(Txt(te, "ActualDuration"))
                v("Remaining Duration") = Minutes(Txt(te, "RemainingDuration"))
                v("% Complete") = CInt(If(Txt(te, "PercentComplete"), "0"))
                v("Physical % Complete") = CInt(If(Txt(te, "PhysicalPercentComplete"), "0"))
                v("Constraint Type") = CInt(If(Txt(te, "ConstraintType"), "0"))
                v("Constraint Date") = Dt(Txt(te, "ConstraintDate"))
                v("Deadline") = Dt(Txt(te, "Deadline"))
                v("Total Slack") = CDbl(If(Txt(te, "TotalSlack"), "0")) / 10
                v("Free Slack") = CDbl(If(Txt(te, "FreeSlack"), "0")) / 10
                If Txt(te, "CalendarUID") IsNot Nothing AndAlso cals.ContainsKey(Txt(te, "CalendarUID")) Then v("Task Calendar") = cals(Txt(te, "CalendarUID")).Name
                For Each be As XElement In Kids(te, "Baseline")
                    ' Only baseline 0 is kept; Project also reads Baseline1 to Baseline10 from
                    ' such a file, which this stub skips.
                    If If(Txt(be, "Number"), "0") <> "0" Then Continue For
                    v("Baseline Start") = Dt(Txt(be, "Start"))
                    v("Baseline Finish") = Dt(Txt(be, "Finish"))
                    v("Baseline Duration") = Minutes(Txt(be, "Duration"))
                Next
                For Each ea As XElement In Kids(te, "ExtendedAttribute")
                    Dim fname As String = Nothing
                    If Not fieldNames.TryGetValue(Txt(ea, "FieldID"), fname) Then Continue For
                    v(fname) = ReadCustom(fname, Txt(ea, "Value"))
                Next
                For Each le As XElement In Kids(te, "PredecessorLink")
                    links.Add(Tuple.Create(t, le))
                Next
                If CInt(v("ID")) = 0 AndAlso CInt(v("Outline Level")) = 0 Then
                    p.SummaryTask = t
                Else
                    p.AllTasks.Add(t)
                End If
                byUID(CInt(v("Unique ID"))) = t
            Next
            For Each l As Tuple(Of Task, XElement) In links
                Dim pred As Task = Nothing
                If Not byUID.TryGetValue(CInt(Txt(l.Item2, "PredecessorUID")), pred) Then Continue For
                Dim lagFormat As Integer = CInt(If(Txt(l.Item2, "LagFormat"), "7"))
                Dim lag As Double = CDbl(If(Txt(l.Item2, "LinkLag"), "0"))
                ' MSPDI keeps lags in tenths of minutes, or in hundredths of a percent for % lags
                lag = If(lagFormat = PjFormatUnit.pjMinutePercent OrElse lagFormat = PjFormatUnit.pjElapsedMinutePercent, lag / 100, lag / 10)
                l.Item1.PredLinks.Add(New TaskDependency With {.From = pred, .To = l.Item1, .Type = CType(CInt(If(Txt(l.Item2, "Type"), "1")), PjTaskLinkType), .Lag = lag, .LagType = lagFormat})
            Next
            p.Window.Refresh()
            Return p
        End Function

        Private Shared Function ReadTimes(ByVal e As XElement) As List(Of TimeSpan())
            Dim l As New List(Of TimeSpan())
            If Not Bool(Txt(e, "DayWorking")) Then Return l
            For Each wt As XElement In Kids(Kid(e, "WorkingTimes"), "WorkingTime")
                Dim f As TimeSpan = TimeSpan.Parse(Txt(wt, "FromTime"), Inv), t As TimeSpan = TimeSpan.Parse(Txt(wt, "ToTime"), Inv)
                If t = TimeSpan.Zero Then t = New TimeSpan(24, 0, 0)
                l.Add({f, t})
            Next
            If l.Count = 0 Then l = Calendar.DefaultTimes(DayOfWeek.Monday)
            Return l
        End Function

        Private Shared Function ReadCustom(ByVal fieldName As String, ByVal value As String) As Object
            Select Case FieldInfo.KindOf(fieldName)
                Case FieldKind.DateValue : Return Dt(value)
                Case FieldKind.Duration : Return Minutes(value)
                Case FieldKind.Flag : Return Bool(value)
                Case FieldKind.Number : Return Double.Parse(If(value, "0"), Inv)
                Case Else : Return If(value, "")
            End Select
        End Function

    End Class

End Namespace

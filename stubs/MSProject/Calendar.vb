' Stand-in for Microsoft Project's object model: base calendars, their working time, and the date arithmetic on them.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic

Namespace Microsoft.Office.Interop.MSProject

    ''' <summary>
    ''' A base calendar: working times for each weekday (Sunday = 0) and exception days. A day is
    ''' worked from the ranges of its weekday unless an exception says otherwise.
    ''' </summary>
    Public Class Calendar
        Friend ReadOnly WeekTimes(6) As List(Of TimeSpan())
        Friend ReadOnly Exceptions As New List(Of CalendarException)
        Friend BaseCalendar As Calendar

        Public Property Name As String = ""

        Friend Sub New()
        End Sub

        Public Function Period(ByVal Start As Object, Optional ByVal Finish As Object = Nothing) As Period
            Return New Period(Me, CDate(Start).Date, If(Finish Is Nothing, CDate(Start).Date, CDate(Finish).Date))
        End Function

        ''' <summary>The working time ranges of one day, empty for a non-working day.</summary>
        Friend Function TimesOn(ByVal d As Date) As List(Of TimeSpan())
            For Each ex As CalendarException In Exceptions
                If d.Date >= ex.FromDate.Date AndAlso d.Date <= ex.ToDate.Date Then Return ex.Times
            Next
            Dim w As List(Of TimeSpan()) = WeekTimes(CInt(d.DayOfWeek))
            If w Is Nothing AndAlso BaseCalendar IsNot Nothing Then Return BaseCalendar.TimesOn(d)
            If w Is Nothing Then Return DefaultTimes(d.DayOfWeek)
            Return w
        End Function

        Friend Shared Function DefaultTimes(ByVal day As DayOfWeek) As List(Of TimeSpan())
            If day = DayOfWeek.Saturday OrElse day = DayOfWeek.Sunday Then Return New List(Of TimeSpan())
            Return New List(Of TimeSpan()) From {New TimeSpan() {New TimeSpan(8, 0, 0), New TimeSpan(12, 0, 0)}, New TimeSpan() {New TimeSpan(13, 0, 0), New TimeSpan(17, 0, 0)}}
        End Function

        ''' <summary>Working minutes from a to b (negative when b is before a).</summary>
        Friend Function WorkMinutes(ByVal a As Date, ByVal b As Date) As Double
            If b < a Then Return -WorkMinutes(b, a)
            Dim total As Double = 0
            Dim d As Date = a.Date
            While d <= b.Date
                For Each r As TimeSpan() In TimesOn(d)
                    Dim s As Date = d + r(0), e As Date = d + r(1)
                    If s < a Then s = a
                    If e > b Then e = b
                    If e > s Then total += (e - s).TotalMinutes
                Next
                d = d.AddDays(1)
            End While
            Return total
        End Function

        ''' <summary>The date reached after the given working minutes (backwards when negative).</summary>
        Friend Function AddWork(ByVal start As Date, ByVal minutes As Double) As Date
            If minutes = 0 Then Return start
            Dim forward As Boolean = minutes > 0
            Dim left As Double = Math.Abs(minutes)
            Dim d As Date = start.Date
            For guard As Integer = 0 To 36600
                Dim ranges As List(Of TimeSpan()) = TimesOn(d)
                Dim order As IEnumerable(Of TimeSpan()) = If(forward, ranges, Enumerable.Reverse(ranges))
                For Each r As TimeSpan() In order
                    Dim s As Date = d + r(0), e As Date = d + r(1)
                    If forward Then
                        If e <= start Then Continue For
                        If s < start Then s = start
                        If (e - s).TotalMinutes >= left Then Return s.AddMinutes(left)
                        left -= (e - s).TotalMinutes
                    Else
                        If s >= start Then Continue For
                        If e > start Then e = start
                        If (e - s).TotalMinutes >= left Then Return e.AddMinutes(-left)
                        left -= (e - s).TotalMinutes
                    End If
                Next
                d = d.AddDays(If(forward, 1, -1))
            Next
            Throw New COMException("The date is out of range.")
        End Function
    End Class

    Friend Class CalendarException
        Public FromDate As Date
        Public ToDate As Date
        Public Times As New List(Of TimeSpan())
    End Class

    ''' <summary>
    ''' Working is read-only in this stub. In Project, Period.Working can also be set, which marks
    ''' the period's days as working or non-working in the calendar.
    ''' </summary>
    Public Class Period
        Private ReadOnly mCal As Calendar
        Private ReadOnly mFrom As Date
        Private ReadOnly mTo As Date

        Friend Sub New(ByVal c As Calendar, ByVal f As Date, ByVal t As Date)
            mCal = c
            mFrom = f
            mTo = t
        End Sub

        ''' <summary>True when any day of the period has working time.</summary>
        Public ReadOnly Property Working As Boolean
            Get
                Dim d As Date = mFrom
                While d <= mTo
                    If mCal.TimesOn(d).Count > 0 Then Return True
                    d = d.AddDays(1)
                End While
                Return False
            End Get
        End Property
    End Class

    Public Class Calendars
        Implements IEnumerable

        Private ReadOnly mList As New List(Of Calendar)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Calendar
            Get
                If TypeOf Index Is String Then
                    For Each c As Calendar In mList
                        If String.Equals(c.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return c
                    Next
                    Throw New COMException("The argument value is not valid.")
                End If
                ' In this stub, a number outside 1 to Count raises the list's
                ' ArgumentOutOfRangeException, whereas Project raises a COM error for an invalid
                ' index.
                Return mList(CInt(Index) - 1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Friend Sub Add(ByVal c As Calendar)
            mList.Add(c)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mList.GetEnumerator()
        End Function
    End Class

End Namespace

Namespace Microsoft.Office.Interop.MSProject

    Partial Public Class _MSProject

        Private Function CalOrDefault(ByVal c As Object) As Calendar
            If c Is Nothing Then Return ActiveProject.Calendar
            If TypeOf c Is String Then Return ActiveProject.BaseCalendars(CStr(c))
            Return CType(c, Calendar)
        End Function

        ''' <summary>The date that many working minutes after StartDate on the calendar.</summary>
        Public Function DateAdd(ByVal StartDate As Object, ByVal Duration As Object, Optional ByVal Calendar As Object = Nothing) As Object
            Return CalOrDefault(Calendar).AddWork(CDate(StartDate), DurationMinutes(Duration))
        End Function

        Public Function DateSubtract(ByVal FinishDate As Object, ByVal Duration As Object, Optional ByVal Calendar As Object = Nothing) As Object
            Return CalOrDefault(Calendar).AddWork(CDate(FinishDate), -DurationMinutes(Duration))
        End Function

        ''' <summary>The working minutes from StartDate to FinishDate on the calendar.</summary>
        Public Function DateDifference(ByVal StartDate As Object, ByVal FinishDate As Object, Optional ByVal Calendar As Object = Nothing) As Integer
            Return CInt(CalOrDefault(Calendar).WorkMinutes(CDate(StartDate), CDate(FinishDate)))
        End Function

        Private Function DurationMinutes(ByVal d As Object) As Double
            If TypeOf d Is String AndAlso Not IsNumeric(d) Then Return Fmt.ParseDuration(CStr(d), ActiveProject)
            Return CDbl(d)
        End Function

    End Class

End Namespace

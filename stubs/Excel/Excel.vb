' Stand-in for Microsoft Excel's object model (Microsoft.Office.Interop.Excel), as the add-in calls
' it through CreateObject("Excel.Application"): open a workbook, read and write its cells, save
' and close it. The work is done on real .xlsx files through ClosedXML.
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks()
        Public Property DisplayAlerts As Boolean = True

        ''' <summary>Closes the workbooks still open, unsaved.</summary>
        Public Sub Quit()
            For Each b As Workbook In Workbooks.List.ToArray()
                b.Close(False)
            Next
        End Sub
    End Class

    Public Class Workbooks
        Friend ReadOnly List As New List(Of Workbook)

        Public Function Open(ByVal Filename As String, Optional ByVal UpdateLinks As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing) As Workbook
            If Not System.IO.File.Exists(Filename) Then Throw New COMException("'" & Filename & "' could not be found.")
            Dim b As Workbook
            Try
                b = New Workbook(Me, New XLWorkbook(Filename))
            Catch ex As Exception When Not TypeOf ex Is COMException
                Throw New COMException("Excel cannot open the file '" & System.IO.Path.GetFileName(Filename) & "': " & ex.Message)
            End Try
            List.Add(b)
            Return b
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly mOwner As Workbooks
        Friend ReadOnly Book As XLWorkbook

        Friend Sub New(ByVal owner As Workbooks, ByVal book As XLWorkbook)
            mOwner = owner
            Me.Book = book
            Worksheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Worksheets As Sheets

        Public Sub Save()
            Book.Save()
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal Filename As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
            mOwner.List.Remove(Me)
            Book.Dispose()
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly mBook As Workbook

        Friend Sub New(ByVal book As Workbook)
            mBook = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mBook.Book.Worksheets.Count
            End Get
        End Property

        ''' <summary>A sheet by its position (from 1) or its name.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                Dim ws As IXLWorksheet = Nothing
                If TypeOf Index Is String Then
                    If Not mBook.Book.Worksheets.TryGetWorksheet(CStr(Index), ws) Then Throw New COMException("Subscript out of range")
                ElseIf CInt(Index) >= 1 AndAlso CInt(Index) <= Count Then
                    ws = mBook.Book.Worksheet(CInt(Index))
                Else
                    Throw New COMException("Subscript out of range")
                End If
                Return New Worksheet(ws)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly Sheet As IXLWorksheet

        Friend Sub New(ByVal sheet As IXLWorksheet)
            Me.Sheet = sheet
        End Sub

        ''' <summary>All the sheet's cells; Cells(row, column) is one of them.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Sheet, 1, 1)
            End Get
        End Property
    End Class

    ''' <summary>A cell (or, for Worksheet.Cells, the sheet from its top left cell).</summary>
    Public Class Range
        Private ReadOnly mSheet As IXLWorksheet
        Private ReadOnly mRow As Integer
        Private ReadOnly mCol As Integer

        Friend Sub New(ByVal sheet As IXLWorksheet, ByVal row As Integer, ByVal col As Integer)
            mSheet = sheet
            mRow = row
            mCol = col
        End Sub

        ''' <summary>The cell at this row and column, counted from this range's top left cell.</summary>
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                Return New Range(mSheet, mRow + CInt(RowIndex) - 1, mCol + If(ColumnIndex Is Nothing, 1, CInt(ColumnIndex)) - 1)
            End Get
        End Property

        ''' <summary>As Excel gives it: Nothing for an empty cell, a Date, a Double, a Boolean or text.</summary>
        Public Property Value As Object
            Get
                Dim c As IXLCell = mSheet.Cell(mRow, mCol)
                If c.IsEmpty() Then Return Nothing
                Select Case c.DataType
                    Case XLDataType.DateTime : Return c.GetDateTime()
                    Case XLDataType.Number : Return c.GetDouble()
                    Case XLDataType.Boolean : Return c.GetBoolean()
                    Case Else : Return c.GetString()
                End Select
            End Get
            Set(ByVal v As Object)
                Dim c As IXLCell = mSheet.Cell(mRow, mCol)
                If v Is Nothing OrElse (TypeOf v Is String AndAlso CStr(v) = "") Then
                    c.Clear(XLClearOptions.Contents)
                ElseIf TypeOf v Is String Then
                    c.SetValue(CStr(v))
                Else
                    c.Value = v
                End If
            End Set
        End Property
    End Class

End Namespace

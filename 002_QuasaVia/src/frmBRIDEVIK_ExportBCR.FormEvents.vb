' A form that works with the running Microsoft Project application through COM interop. Load takes
' the application object from the add-in into objProject and checks that a schedule window is
' open. Clicking a link in the issues grid uses that object to find and select a task by unique
' ID. The add-in's bExportBCROpen flag is set on a successful load and cleared on close, when
' objProject is released. The other helpers escape text, check that task names are unique and that
' numbers are short enough, and show errors and status.
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Partial Public Class frmBRIDEVIK_ExportBCR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds one reported problem: a numeric ID, the task's unique ID as text, a cause and a type.
    ''' </summary>
    Private Structure LogicIssue
        Dim ID As Integer
        Dim UID As String
        Dim Cause As String
        Dim Type As String
    End Structure
    ''' <summary>
    ''' Doubles each double quote so the value can sit inside a quoted field, so a "b becomes a ""b.
    ''' It turns each CRLF pair into a space and replaces each EXPDATEFMT with "NA". Any error is
    ''' tagged with the procedure and line label and rethrown.
    ''' </summary>
    Private Function EscapeChars(ByVal sVal As String) As String
        Dim sOutString As String
10:     Try
20:         sOutString = sVal
30:         If InStr(sOutString, """") > 0 Then
40:             sOutString = Replace(sOutString, """", """""")
50:         End If
60:         If InStr(sOutString, vbCrLf) > 0 Then
70:             sOutString = Replace(sOutString, vbCrLf, " ")
80:         End If
90:         If InStr(sOutString, EXPDATEFMT) > 0 Then
100:            sOutString = Replace(sOutString, EXPDATEFMT, "NA")
110:        End If
120:    Catch ex As Exception
130:        ex.Data.Add("Procedure", "EscapeChars")
140:        ex.Data.Add("ERL", Err.Erl.ToString)
150:        Throw ex
        End Try
        ' A lone CR or LF is kept, since only the CRLF pair is replaced.
        Return sOutString
    End Function

    Private Sub frmBRIDEVIK_ExportBCR_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' Focus goes back to the number box on each activation, but only while the form is
        ' narrower than 600 pixels.
        If Me.Width < 600 Then txtBCRNum.Focus()
    End Sub

    Private Sub frmBRIDEVIK_ExportBCR_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cleared on every close, so the add-in no longer treats the form as open.
        AddinModule.CurrentInstance.bExportBCROpen = False
        ' Releases this form's COM reference to the Project application, but objProject still
        ' refers to it afterwards.
        If objProject IsNot Nothing AndAlso Marshal.IsComObject(objProject) Then Marshal.ReleaseComObject(objProject)
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub

    ''' <summary>
    ''' DupCount starts at -1, so the first match brings it to 0. Two matches give 1 and return
    ''' False. A name that occurs once, or not at all, in oFilterTasks counts as unique. Empty task
    ''' entries are skipped.
    ''' </summary>
    Private Function IsUniqueName(ByVal sTaskName As String) As Boolean
10:     Dim t As MSProject.Task
20:     Dim DupCount As Long
30:     Try
40:         IsUniqueName = True
50:         DupCount = -1

60:         For Each t In oFilterTasks
70:             If t IsNot Nothing Then
80:                 If t.Name = sTaskName Then
90:                     DupCount = DupCount + 1
100:                End If
110:            End If
            Next
120:        If DupCount > 0 Then
130:            IsUniqueName = False
140:        End If
150:    Catch ex As Exception
160:        ex.Data.Add("Procedure", "IsUniqueName")
170:        ex.Data.Add("ERL", Err.Erl.ToString)
180:        Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The number is formatted with the invariant culture, so the separator is always a dot. For
    ''' example, 123.45 has 3 whole digits and 2 decimals and passes, while 1.23456 fails with 5
    ''' decimals. A value with no dot that is longer than 16 characters goes on to the split, which
    ''' has no second part, so the resulting error is tagged and rethrown.
    ''' </summary>
    Private Function IsValidDecimal(ByVal Value As Double) As Boolean
10:     Try
20:         Dim sValue As String = Value.ToString(System.Globalization.CultureInfo.InvariantCulture)
30:         Dim iLength As Integer = 0
40:         Dim iLenDec As Integer = 0
50:         If InStr(sValue, ".") = 0 And Len(sValue) <= 16 Then
60:             Return True
70:         End If
80:         iLength = Len(sValue.Split(".")(0))
90:         iLenDec = Len(sValue.Split(".")(1))
100:        'MSP takes duration in days and decimal limit is 31 days, for now we will ignore decimal count beyond the day.
110:        If iLength <= 12 And iLenDec <= 4 Then
120:            Return True
130:        End If

140:        Return False
160:    Catch ex As Exception
170:        IsValidDecimal = False
180:        ex.Data.Add("Procedure", "IsValidDecimal")
190:        ex.Data.Add("ERL", Err.Erl.ToString)
200:        Throw ex
        End Try
    End Function

    Private Sub DisplayUnknownError(ByVal sProcedure As String, ByVal lLineNum As Long, ByVal lErrNum As Long, ByVal sDesc As String)
        MsgBox("The " & sProcedure & " procedure encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf & _
            "Procedure: " & sProcedure & vbCrLf & _
            "Line Number: " & lLineNum & vbCrLf & _
            "Error Number: " & lErrNum & vbCrLf & _
            "Description: " & sDesc, MsgBoxStyle.Critical, sApp)
    End Sub

    Private Sub frmBRIDEVIK_ExportBCR_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Project's application is the one the add-in holds. Reading the window caption throws
            ' COMException when no schedule is open, which reaches the message below.
            If objProject Is Nothing Then objProject = CType(AddinModule.CurrentInstance.HostApplication, MSProject.Application)
            Dim sTitle As String
            sTitle = CType(objProject.activewindow.caption, String)
            ' The flag is set only after the caption read succeeds.
            AddinModule.CurrentInstance.bExportBCROpen = True
            txtBCRNum.Focus()
        Catch ex As COMException
            ' Only a COMException is caught here; any other exception propagates.
            MsgBox("You must have a valid schedule open in order to use the utilities.", MsgBoxStyle.Critical, sApp)
            Me.Close()
        End Try
    End Sub

    Private Sub dgvIssues_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvIssues.CellContentClick
        ' Acts only on link-column clicks in a data row, since row -1 is the header, and only
        ' while the top pane shows the task sheet or Gantt screen.
        If TypeOf Me.dgvIssues.Columns(e.ColumnIndex) Is DataGridViewLinkColumn AndAlso CBool(objProject.ActiveWindow.TopPane.View.Screen = MSProject.PjViewScreen.pjTaskSheet Or objProject.ActiveWindow.TopPane.View.Screen = MSProject.PjViewScreen.pjGantt) AndAlso e.RowIndex <> -1 Then
            Me.SelectTaskUID(CStr(Me.dgvIssues.Rows(e.RowIndex).Cells("Col_UID").Value))
        End If
    End Sub

    ''' <summary>
    ''' A failed UniqueID lookup means a bad number or a missing task, and ends the method with a
    ''' message. Otherwise Find runs from the beginning of the view. If the active cell's task is
    ''' not the target, the task is taken as hidden, and on Yes the add-in's InitializeProject runs
    ''' before the search is repeated. Any other error reports Err.Erl and closes the form.
    ''' </summary>
    Private Sub SelectTaskUID(ByVal sUID As String)
10:     Dim t As MSProject.Task
20:     Dim response As MsgBoxResult
30:     Try
40:         Try
50:             t = objProject.ActiveProject.Tasks.UniqueID(CLng(sUID))
60:         Catch ex As Exception
70:             MsgBox("The task UID [" & sUID & "] does not exist in the active project.", MsgBoxStyle.Critical, sApp)
80:             Exit Sub
90:         End Try
100:        objProject.SelectBeginning()
110:        objProject.Find(Field:="Unique ID", Test:="equals", Value:=sUID, Next:=True, MatchCase:=False)
120:        If objProject.ActiveCell.Task.UniqueID <> sUID Then
130:            response = MsgBox("The task is currently hidden. Do you want the utility to remove filters and expand outline levels?", MsgBoxStyle.YesNo, sApp)
140:            If response = MsgBoxResult.Yes Then
150:                AddinModule.CurrentInstance.InitializeProject()
160:                objProject.SelectBeginning()
170:                objProject.Find(Field:="Unique ID", Test:="equals", Value:=sUID, Next:=True, MatchCase:=False)
180:            End If
190:        End If
200:    Catch ex As Exception
210:        DisplayUnknownError("SelectTaskUID", Err.Erl, Err.Number, Err.Description)
220:        Me.Close()
230:    End Try
    End Sub

    ''' <summary>
    ''' DoEvents handles pending messages and Refresh repaints the strip, so the text shows during
    ''' long work on the UI thread.
    ''' </summary>
    Private Sub SetStat(ByVal Status As String)
10:     Try
20:         Application.DoEvents()
30:         tsslStatus.Text = Status
40:         StatusStrip.Refresh()
50:     Catch ex As Exception
60:         tsslStatus.Text = ""
70:         ex.Data.Add("Procedure", "SetStat")
80:         ex.Data.Add("ERL", Err.Erl.ToString)
90:         Throw ex
        End Try
    End Sub

End Class

' Helpers for a form that lists logic issues found in the active Microsoft Project plan, all
' working through the shared objProject application object and the dgvIssues grid. PopulateIssues
' sorts the issues by ID, fills the grid with errors first and warnings second, and reports
' whether any error was found. ExpandForm and ContractForm switch the form between a wide layout
' that shows the grid and a collapsed one, using the same 590-pixel width test so each acts only
' once per switch. SafeFilter and the other labelled routines rethrow failures tagged with the
' procedure name and the last line label reached.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.MSProject


Partial Public Class frmBRIDEVIK_ExportBCR
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Returns True when either of the fields named by MSIDFLD or MSWtFLD holds something other than
  ''' an empty string or "0"; VB evaluates And before Or, so each field is tested on its own. Any
  ''' exception during the lookup yields False.
  ''' </summary>
  Private Function IsMilestone(lTaskID As Long) As Boolean

    Try
      IsMilestone = False

      If objProject.ActiveProject.Tasks(lTaskID).GetField(objProject.FieldNametoFieldConstant(MSIDFLD)) <> "" _
      And CStr(objProject.ActiveProject.Tasks(lTaskID).GetField(objProject.FieldNametoFieldConstant(MSIDFLD))) <> "0" _
      Or (objProject.ActiveProject.Tasks(lTaskID).GetField(objProject.FieldNametoFieldConstant(MSWtFLD)) <> "" _
      And CStr(objProject.ActiveProject.Tasks(lTaskID).GetField(objProject.FieldNametoFieldConstant(MSWtFLD))) <> "0") Then
        IsMilestone = True
      End If

    Catch ex As Exception

      IsMilestone = False

    End Try

  End Function

  ''' <summary>
  ''' An empty name falls back to "All Tasks". With a task sheet or Gantt view in the top pane, it
  ''' activates that pane and selects row 0 before applying the filter.
  ''' </summary>
  Private Sub SafeFilter(Optional ByVal sFilterName As String = "All Tasks")

    ' Method to avoid repetitive errors when applying filters.
    ' Allows default to ALL Tasks
10: Try
20:   If sFilterName = "" Then
        sFilterName = "All Tasks"    'Just make sure something gets filtered
      End If

      'Always seem to get an error on this with large projects
30:   If objProject.ActiveWindow.TopPane.View.Screen = MSProject.PjViewScreen.pjTaskSheet _
      Or objProject.ActiveWindow.TopPane.View.Screen = MSProject.PjViewScreen.pjGantt Then
40:     objProject.WindowActivate(TopPane:=True)
50:     objProject.SelectRow(Row:=0)
60:
      End If

      'Do the filter
70:   objProject.FilterApply(Name:=sFilterName)

80:
    Catch ex As Exception

90:   ex.Data.Add("Procedure", "SafeFilter")
100:  ex.Data.Add("ERL", Err.Erl.ToString)
110:  Throw ex

    End Try

  End Sub

  ''' <summary>
  ''' Expands only while the width is below 590; since the width is then set to 590, later calls do
  ''' nothing until ContractForm runs. With 4 rows of height 22 the grid gets (4+1)*22 = 110; with
  ''' 10 or more rows it is fixed at 242.
  ''' </summary>
  Private Sub ExpandForm(ByVal lNumRows As Long, ByVal lRowHeight As Long)
    Dim lMinWidth As Long

10: lMinWidth = 590

20: Try
30:   If Me.Width < lMinWidth Then

40:     Me.txtBCRNum.Location = New System.Drawing.Point(283, 9)
50:     Me.lblBCRNumber.Location = New System.Drawing.Point(205, 12)
60:     Me.btnValidate.Location = New System.Drawing.Point(205, 44)
70:     Me.btnExport.Location = New System.Drawing.Point(310, 44)

80:     If lNumRows < 10 Then

90:       Me.dgvIssues.Height = (lNumRows + 1) * lRowHeight
100:
        Else

110:      Me.dgvIssues.Height = 242
120:
        End If

130:    Me.Height = Me.Height + Me.dgvIssues.Height + Me.tsslStatus.Height

140:    Me.Width = lMinWidth
150:
      End If

160:
    Catch ex As Exception

170:  ex.Data.Add("Procedure", "ExpandForm")
180:  ex.Data.Add("ERL", Err.Erl.ToString)
190:  Throw ex

    End Try

  End Sub

  Private Sub ContractForm()

    ' This 590 must match lMinWidth in ExpandForm, or the two layouts stop alternating.
    If Me.Width >= 590 Then

      ' MinimumSize serves as the collapsed size, which also undoes the height ExpandForm added.
      Me.Width = Me.MinimumSize.Width
      Me.Height = Me.MinimumSize.Height
      Me.lblBCRNumber.Location = New System.Drawing.Point(71, 12)
      Me.txtBCRNum.Location = New System.Drawing.Point(149, 9)
      Me.btnValidate.Location = New System.Drawing.Point(74, 44)
      Me.btnExport.Location = New System.Drawing.Point(179, 44)
      Me.Refresh()

    End If

  End Sub

  ''' <summary>
  ''' Sorts the caller's array in place, then makes two passes. The type match is case-sensitive, so
  ''' types other than "ERROR" or "WARNING" get no row. Rows are appended to the grid's existing
  ''' rows. An empty array adds nothing and returns True.
  ''' </summary>
  Private Function PopulateIssues(ByVal IssueList() As LogicIssue) As Boolean
10: Dim bNoErrors As Boolean
20: Dim lCurrentIssue As Long
30: Dim lRowIndex As Integer
    Dim MyRow As DataGridViewRow

40: Try
50:   Array.Sort(IssueList, AddressOf CompareIssueListID)

      'assume no errors
60:   bNoErrors = True

70:   For lCurrentIssue = LBound(IssueList) To UBound(IssueList)
        'for here runs through all the issues.
80:     If IssueList(lCurrentIssue).Type = "ERROR" Then

          'it just puts the errors first
90:       bNoErrors = False

100:      lRowIndex = dgvIssues.Rows.Add()

110:      MyRow = dgvIssues.Rows.Item(lRowIndex)

120:      MyRow.Cells("Col_ID").Value = IssueList(lCurrentIssue).ID
130:      MyRow.Cells("Col_UID").Value = IssueList(lCurrentIssue).UID
140:      MyRow.Cells("Col_Type").Value = IssueList(lCurrentIssue).Type
150:      MyRow.Cells("Col_Error").Value = IssueList(lCurrentIssue).Cause
160:
        End If

170:
      Next lCurrentIssue

180:  For lCurrentIssue = LBound(IssueList) To UBound(IssueList)

190:    If IssueList(lCurrentIssue).Type = "WARNING" Then
200:      lRowIndex = dgvIssues.Rows.Add()

210:      MyRow = dgvIssues.Rows.Item(lRowIndex)

220:      MyRow.Cells("Col_ID").Value = IssueList(lCurrentIssue).ID
230:      MyRow.Cells("Col_UID").Value = IssueList(lCurrentIssue).UID
240:      MyRow.Cells("Col_Type").Value = IssueList(lCurrentIssue).Type
250:      MyRow.Cells("Col_Error").Value = IssueList(lCurrentIssue).Cause
260:
        End If

270:
      Next lCurrentIssue

280:
    Catch ex As Exception

290:  ex.Data.Add("Procedure", "PopulateIssues")
300:  ex.Data.Add("ERL", Err.Erl.ToString)
310:  Throw ex

    End Try


    ' Reached only without an exception, since the Catch always rethrows.
    Return bNoErrors

  End Function

  ''' <summary>
  ''' Comparison for Array.Sort, ordering issues by ascending ID.
  ''' </summary>
  Private Function CompareIssueListID(logicissue1 As LogicIssue, logicissue2 As LogicIssue) As Integer
    Return logicissue1.ID.CompareTo(logicissue2.ID)

  End Function

End Class

' Validates a BCR in the open Microsoft Project plan and then exports it to a CSV file. The
' Validate button, the Export button and Enter in the BCR number box each first check that Project
' is not in edit mode. Export always reruns validation and goes on only if bContinueExport is
' still True afterwards. Validation clears the issue grid and shrinks the form, collects issues
' from FindLogicIssues and lists them, then enables or disables Export from the result. Both paths
' finish with SafeFilter(sUserFilter).
Imports Microsoft.Office.Interop

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmBRIDEVIK_ExportBCR
    Inherits System.Windows.Forms.Form

    Private Const sApp As String = "BRIDEVIK Utilities - Export BCR"
    Private Const IPMSETTINGS_SAVE As String = "SharedFlds_BRIDEVIKUtils"
    Private Const FILTERNAME As String = "Export BCR Filter"
    Private Const ENDED As String = "CLOSED -"
    Private Const EXPDATEFMT As String = "yyyy-MM-dd"
    Private Const AllowedEVTS As String = "PP|0/100|25/75|40/60|50/50|PC|LOE|MW|BE|AE|MWPC"

    Private objProject As Object
    Private BCRFLD As String
    Private CAFLD As String
    Private WPFLD As String
    Private EXMPFLD As String
    Private CAMPCFLD As String
    Private EVTFLD As String
    Private MSWtFLD As String
    Private MSIDFLD As String
    Private BaseWBSFLD As String
    Private RISKFLD As String
    Private sProfTag As String
    Private oFilterTasks As MSProject.Tasks
    Private sUserFilter As String
    ''' <summary>
    ''' Set True at the start of every validation run and cleared on bad input, on blocking errors
    ''' or on any exception; the Export and Enter handlers read it right after validating to decide
    ''' whether RunExportBCR runs.
    ''' </summary>
    Private bContinueExport As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBRIDEVIK_ExportBCR))
        Me.btnExport = New System.Windows.Forms.Button()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.tsslStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.txtBCRNum = New System.Windows.Forms.TextBox()
        Me.lblBCRNumber = New System.Windows.Forms.Label()
        Me.dgvIssues = New System.Windows.Forms.DataGridView()
        Me.Col_ID = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.Col_UID = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.Col_Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Error = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnValidate = New System.Windows.Forms.Button()
        Me.StatusStrip.SuspendLayout()
        CType(Me.dgvIssues, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(175, 44)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(84, 32)
        Me.btnExport.TabIndex = 0
        Me.btnExport.Text = "Export to BRIDEVIK"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslStatus})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 95)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(319, 22)
        Me.StatusStrip.TabIndex = 1
        '
        'tsslStatus
        '
        Me.tsslStatus.Name = "tsslStatus"
        Me.tsslStatus.Size = New System.Drawing.Size(0, 17)
        Me.tsslStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBCRNum
        '
        Me.txtBCRNum.Location = New System.Drawing.Point(149, 9)
        Me.txtBCRNum.MaxLength = 20
        Me.txtBCRNum.Name = "txtBCRNum"
        Me.txtBCRNum.Size = New System.Drawing.Size(110, 20)
        Me.txtBCRNum.TabIndex = 2
        Me.txtBCRNum.WordWrap = False
        '
        'lblBCRNumber
        '
        Me.lblBCRNumber.AutoSize = True
        Me.lblBCRNumber.Location = New System.Drawing.Point(71, 12)
        Me.lblBCRNumber.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lblBCRNumber.Name = "lblBCRNumber"
        Me.lblBCRNumber.Size = New System.Drawing.Size(72, 13)
        Me.lblBCRNumber.TabIndex = 3
        Me.lblBCRNumber.Text = "BCR Number:"
        '
        'dgvIssues
        '
        Me.dgvIssues.AllowUserToAddRows = False
        Me.dgvIssues.AllowUserToDeleteRows = False
        Me.dgvIssues.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvIssues.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_UID, Me.Col_Type, Me.Col_Error})
        Me.dgvIssues.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvIssues.Location = New System.Drawing.Point(12, 95)
        Me.dgvIssues.Name = "dgvIssues"
        Me.dgvIssues.RowHeadersWidth = 25
        Me.dgvIssues.Size = New System.Drawing.Size(558, 242)
        Me.dgvIssues.TabIndex = 4
        '
        'Col_ID
        '
        Me.Col_ID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Col_ID.HeaderText = "ID"
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_ID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Col_ID.Width = 50
        '
        'Col_UID
        '
        Me.Col_UID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Col_UID.DefaultCellStyle = DataGridViewCellStyle6
        Me.Col_UID.HeaderText = "UID"
        Me.Col_UID.Name = "Col_UID"
        Me.Col_UID.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_UID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Col_UID.Width = 50
        '
        'Col_Type
        '
        Me.Col_Type.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Col_Type.HeaderText = "Type"
        Me.Col_Type.Name = "Col_Type"
        Me.Col_Type.Width = 65
        '
        'Col_Error
        '
        Me.Col_Error.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Col_Error.HeaderText = "Error"
        Me.Col_Error.Name = "Col_Error"
        '
        'btnValidate
        '
        Me.btnValidate.Location = New System.Drawing.Point(74, 44)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(80, 32)
        Me.btnValidate.TabIndex = 5
        Me.btnValidate.Text = "Validate BCR"
        Me.btnValidate.UseVisualStyleBackColor = True
        '
        'frmBRIDEVIK_ExportBCR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(319, 117)
        Me.Controls.Add(Me.txtBCRNum)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.btnValidate)
        Me.Controls.Add(Me.dgvIssues)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.lblBCRNumber)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(325, 145)
        Me.Name = "frmBRIDEVIK_ExportBCR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export BCR"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        CType(Me.dgvIssues, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnExport As Button
    Friend WithEvents StatusStrip As StatusStrip
    Friend WithEvents tsslStatus As ToolStripStatusLabel
    Friend WithEvents txtBCRNum As TextBox
    Friend WithEvents lblBCRNumber As Label
    ''' <summary>
    ''' The grid starts at the same height as the status strip and reaches far below the 117-pixel
    ''' starting client height, so it is mostly hidden until validation calls ExpandForm. Rows can
    ''' only be added by code.
    ''' </summary>
    Friend WithEvents dgvIssues As DataGridView
    Friend WithEvents btnValidate As Button
    Friend WithEvents Col_ID As DataGridViewLinkColumn
    Friend WithEvents Col_UID As DataGridViewLinkColumn
    Friend WithEvents Col_Type As DataGridViewTextBoxColumn
    Friend WithEvents Col_Error As DataGridViewTextBoxColumn

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        ' Validating first means an export never uses an older validation result, because the
        ' check is rerun against the plan as it is now.
        If AddinModule.CurrentInstance.InEditMode(objProject) = False Then
            Call RunValidateBCR()
            If bContinueExport = True Then
                Call RunExportBCR()
            End If
        Else
            MsgBox("The tool detected that Microsoft Project is currently in edit mode, and cannot continue. Please ensure you are not currently editing any tasks and try again.", MsgBoxStyle.Critical + vbOKOnly, sApp)
        End If
    End Sub

    ''' <summary>
    ''' Runs validation only, so the issue grid and the state of the Export button can be refreshed
    ''' without writing a file.
    ''' </summary>
    Private Sub btnValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidate.Click
        If AddinModule.CurrentInstance.InEditMode(objProject) = False Then
            Call RunValidateBCR()
        Else
            MsgBox("The tool detected that Microsoft Project is currently in edit mode, and cannot continue. Please ensure you are not currently editing any tasks and try again.", MsgBoxStyle.Critical + vbOKOnly, sApp)
        End If
    End Sub

    Private Sub txtBCRNum_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBCRNum.KeyDown
        ' Enter starts a validate-and-export only while Export is enabled; after a run that found
        ' blocking errors, the user has to fix them and press Validate BCR before Enter works
        ' again.
        If e.KeyCode = Keys.Enter And btnExport.Enabled = True Then
            If AddinModule.CurrentInstance.InEditMode(objProject) = False Then
                Call RunValidateBCR()
                If bContinueExport = True Then
                    Call RunExportBCR()
                End If
            Else
                MsgBox("The tool detected that Microsoft Project is currently in edit mode, and cannot continue. Please ensure you are not currently editing any tasks and try again.", MsgBoxStyle.Critical + vbOKOnly, sApp)
            End If
        End If
    End Sub

    Private Sub RunExportBCR()

        ' Starts empty and is shown in the completion message after CreateCSV runs.
        Dim sFilePath As String = ""

        If CheckInput() = True Then
            ' Edit mode is checked again here because input checking and validation happen between
            ' the caller's check and the export.
            If AddinModule.CurrentInstance.InEditMode(objProject) = False Then
                ContractForm()
                Call CreateCSV(sFilePath)
                ' Puts the saved user filter back after the CSV is written, the same way
                ' validation does.
                Call SafeFilter(sUserFilter)
                MsgBox("Export Complete! Export Location: " & sFilePath, MsgBoxStyle.Information, sApp)
            Else
                MsgBox("The tool detected that Microsoft Project is currently in edit mode, and cannot continue. Please ensure you are not currently editing any tasks and try again.", MsgBoxStyle.Critical + vbOKOnly, sApp)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The numbered labels feed Err.Erl, which is reported on failure unless the exception carries
    ''' its own "Procedure" and "ERL" data from a callee. Issues exist only when FindLogicIssues
    ''' returns a non-Nothing array, and PopulateIssues decides whether the run can continue. For
    ''' example, three issues give UBound 2, so ExpandForm is asked for 3 rows at the template row
    ''' height. Any exception restores the filter, releases the COM project object if it holds one,
    ''' blocks export and closes the form.
    ''' </summary>
    Private Sub RunValidateBCR()
10:     Try
20:         bContinueExport = True
30:         If CheckInput() = True Then
40:
50:             dgvIssues.Rows.Clear()
60:             ContractForm()

70:             Dim oLogicIssues() As LogicIssue = Nothing
80:             oLogicIssues = FindLogicIssues()

                'determine if the validation found any issues
                '  This is done in two steps: the error/warnings are populated on the form, then the export button is enabled/disabled based on the result of the logic check
90:             If oLogicIssues IsNot Nothing Then
100:                bContinueExport = PopulateIssues(oLogicIssues)

110:                If bContinueExport = True Then
120:                    SetStat("Please review the identified warnings before exporting the BCR")
130:                Else
140:                    SetStat("Please resolve the identified errors and revalidate")
150:                End If
160:                btnExport.Enabled = bContinueExport
170:                ExpandForm(UBound(oLogicIssues) + 1, dgvIssues.RowTemplate.Height)
180:                SafeFilter(sUserFilter)
190:            Else
200:                ContractForm()
210:                SetStat("Validation complete with no errors")
220:                btnExport.Enabled = True
230:                SafeFilter(sUserFilter)
240:            End If
250:        Else
260:            bContinueExport = False
270:        End If
280:        Exit Sub

        Catch ex As Exception
290:        SafeFilter(sUserFilter)
300:        If ex.Data.Contains("Procedure") = True Then
310:            DisplayUnknownError(ex.Data.Item("Procedure"), ex.Data.Item("ERL"), Err.Number, ex.Message)
320:        Else
330:            DisplayUnknownError("RunValidateBCR", Err.Erl, Err.Number, ex.Message)
340:        End If
350:        If System.Runtime.InteropServices.Marshal.IsComObject(objProject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objProject)
360:        bContinueExport = False
370:        Me.Close()
380:    End Try
    End Sub
End Class

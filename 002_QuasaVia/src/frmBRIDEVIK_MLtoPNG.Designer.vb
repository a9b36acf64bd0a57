<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBRIDEVIK_MLtoPNG
    Inherits System.Windows.Forms.Form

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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBRIDEVIK_MLtoPNG))
        Me.btnSaveFiles = New System.Windows.Forms.Button()
        Me.txtImportLoc = New System.Windows.Forms.TextBox()
        Me.btnImpBrowse = New System.Windows.Forms.Button()
        Me.btnExpBrowse = New System.Windows.Forms.Button()
        Me.txtExportLoc = New System.Windows.Forms.TextBox()
        Me.dgvFoundFiles = New System.Windows.Forms.DataGridView()
        Me.Col_Select = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Folder = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DateMod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Size = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkSelectAll = New System.Windows.Forms.CheckBox()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.chkSearchSubs = New System.Windows.Forms.CheckBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.lblMlStLoc = New System.Windows.Forms.Label()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.tsslStatus = New System.Windows.Forms.ToolStripStatusLabel()
        CType(Me.dgvFoundFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSaveFiles
        '
        Me.btnSaveFiles.Location = New System.Drawing.Point(405, 79)
        Me.btnSaveFiles.Name = "btnSaveFiles"
        Me.btnSaveFiles.Size = New System.Drawing.Size(153, 29)
        Me.btnSaveFiles.TabIndex = 0
        Me.btnSaveFiles.Text = "Export Selected File(s)"
        Me.btnSaveFiles.UseVisualStyleBackColor = True
        '
        'txtImportLoc
        '
        Me.txtImportLoc.Location = New System.Drawing.Point(13, 42)
        Me.txtImportLoc.Name = "txtImportLoc"
        Me.txtImportLoc.Size = New System.Drawing.Size(454, 20)
        Me.txtImportLoc.TabIndex = 1
        '
        'btnImpBrowse
        '
        Me.btnImpBrowse.Location = New System.Drawing.Point(481, 38)
        Me.btnImpBrowse.Name = "btnImpBrowse"
        Me.btnImpBrowse.Size = New System.Drawing.Size(78, 26)
        Me.btnImpBrowse.TabIndex = 2
        Me.btnImpBrowse.Text = "Browse..."
        Me.btnImpBrowse.UseVisualStyleBackColor = True
        '
        'btnExpBrowse
        '
        Me.btnExpBrowse.Location = New System.Drawing.Point(485, 41)
        Me.btnExpBrowse.Name = "btnExpBrowse"
        Me.btnExpBrowse.Size = New System.Drawing.Size(72, 26)
        Me.btnExpBrowse.TabIndex = 4
        Me.btnExpBrowse.Text = "Browse..."
        Me.btnExpBrowse.UseVisualStyleBackColor = True
        '
        'txtExportLoc
        '
        Me.txtExportLoc.Location = New System.Drawing.Point(11, 45)
        Me.txtExportLoc.Name = "txtExportLoc"
        Me.txtExportLoc.Size = New System.Drawing.Size(454, 20)
        Me.txtExportLoc.TabIndex = 3
        '
        'dgvFoundFiles
        '
        Me.dgvFoundFiles.AllowUserToAddRows = False
        Me.dgvFoundFiles.AllowUserToDeleteRows = False
        Me.dgvFoundFiles.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFoundFiles.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvFoundFiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFoundFiles.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Select, Me.Col_Name, Me.Col_Folder, Me.Col_DateMod, Me.Col_Size})
        Me.dgvFoundFiles.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvFoundFiles.Location = New System.Drawing.Point(12, 103)
        Me.dgvFoundFiles.MultiSelect = False
        Me.dgvFoundFiles.Name = "dgvFoundFiles"
        Me.dgvFoundFiles.RowHeadersVisible = False
        Me.dgvFoundFiles.RowHeadersWidth = 4
        Me.dgvFoundFiles.Size = New System.Drawing.Size(546, 199)
        Me.dgvFoundFiles.TabIndex = 5
        '
        'Col_Select
        '
        Me.Col_Select.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Col_Select.HeaderText = "Select"
        Me.Col_Select.MinimumWidth = 50
        Me.Col_Select.Name = "Col_Select"
        Me.Col_Select.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Col_Select.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Col_Select.ToolTipText = "Enabled/Disable this file for export"
        Me.Col_Select.Width = 50
        '
        'Col_Name
        '
        Me.Col_Name.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Col_Name.DefaultCellStyle = DataGridViewCellStyle2
        Me.Col_Name.HeaderText = "Name"
        Me.Col_Name.MinimumWidth = 75
        Me.Col_Name.Name = "Col_Name"
        Me.Col_Name.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_Name.Width = 75
        '
        'Col_Folder
        '
        Me.Col_Folder.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Col_Folder.DefaultCellStyle = DataGridViewCellStyle3
        Me.Col_Folder.HeaderText = "Directory"
        Me.Col_Folder.MinimumWidth = 150
        Me.Col_Folder.Name = "Col_Folder"
        Me.Col_Folder.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_Folder.Width = 150
        '
        'Col_DateMod
        '
        Me.Col_DateMod.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Col_DateMod.DefaultCellStyle = DataGridViewCellStyle4
        Me.Col_DateMod.HeaderText = "Date Modified"
        Me.Col_DateMod.MinimumWidth = 100
        Me.Col_DateMod.Name = "Col_DateMod"
        '
        'Col_Size
        '
        Me.Col_Size.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.Col_Size.DefaultCellStyle = DataGridViewCellStyle5
        Me.Col_Size.HeaderText = "Size"
        Me.Col_Size.Name = "Col_Size"
        Me.Col_Size.Width = 52
        '
        'GroupBox
        '
        Me.GroupBox.Controls.Add(Me.Label1)
        Me.GroupBox.Controls.Add(Me.btnExpBrowse)
        Me.GroupBox.Controls.Add(Me.txtExportLoc)
        Me.GroupBox.Controls.Add(Me.btnSaveFiles)
        Me.GroupBox.Location = New System.Drawing.Point(13, 363)
        Me.GroupBox.Name = "GroupBox"
        Me.GroupBox.Size = New System.Drawing.Size(575, 120)
        Me.GroupBox.TabIndex = 6
        Me.GroupBox.TabStop = False
        Me.GroupBox.Text = "Export Files"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 26)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Save To Location:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkSelectAll)
        Me.GroupBox1.Controls.Add(Me.btnStop)
        Me.GroupBox1.Controls.Add(Me.chkSearchSubs)
        Me.GroupBox1.Controls.Add(Me.btnSearch)
        Me.GroupBox1.Controls.Add(Me.lblMlStLoc)
        Me.GroupBox1.Controls.Add(Me.dgvFoundFiles)
        Me.GroupBox1.Controls.Add(Me.btnImpBrowse)
        Me.GroupBox1.Controls.Add(Me.txtImportLoc)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(576, 345)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Files"
        '
        'chkSelectAll
        '
        Me.chkSelectAll.AutoSize = True
        Me.chkSelectAll.Enabled = False
        Me.chkSelectAll.Location = New System.Drawing.Point(12, 80)
        Me.chkSelectAll.Name = "chkSelectAll"
        Me.chkSelectAll.Size = New System.Drawing.Size(70, 17)
        Me.chkSelectAll.TabIndex = 10
        Me.chkSelectAll.Text = "Select All"
        Me.chkSelectAll.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.Enabled = False
        Me.btnStop.Location = New System.Drawing.Point(486, 308)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(71, 30)
        Me.btnStop.TabIndex = 9
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'chkSearchSubs
        '
        Me.chkSearchSubs.AutoSize = True
        Me.chkSearchSubs.Location = New System.Drawing.Point(427, 80)
        Me.chkSearchSubs.Name = "chkSearchSubs"
        Me.chkSearchSubs.Size = New System.Drawing.Size(132, 17)
        Me.chkSearchSubs.TabIndex = 8
        Me.chkSearchSubs.Text = "Search SubDirectories"
        Me.chkSearchSubs.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(406, 308)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(71, 30)
        Me.btnSearch.TabIndex = 7
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'lblMlStLoc
        '
        Me.lblMlStLoc.AutoSize = True
        Me.lblMlStLoc.Location = New System.Drawing.Point(11, 23)
        Me.lblMlStLoc.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lblMlStLoc.Name = "lblMlStLoc"
        Me.lblMlStLoc.Size = New System.Drawing.Size(142, 13)
        Me.lblMlStLoc.TabIndex = 6
        Me.lblMlStLoc.Text = "Milestones Pro File Location:"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslStatus})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 495)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(600, 22)
        Me.StatusStrip.TabIndex = 8
        '
        'tsslStatus
        '
        Me.tsslStatus.Name = "tsslStatus"
        Me.tsslStatus.Size = New System.Drawing.Size(0, 17)
        '
        'frmBRIDEVIK_MLtoPNG
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(600, 517)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBRIDEVIK_MLtoPNG"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Export MilestonesPro Files as PNG"
        CType(Me.dgvFoundFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox.ResumeLayout(False)
        Me.GroupBox.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSaveFiles As System.Windows.Forms.Button
    Friend WithEvents txtImportLoc As System.Windows.Forms.TextBox
    Friend WithEvents btnImpBrowse As System.Windows.Forms.Button
    Friend WithEvents btnExpBrowse As System.Windows.Forms.Button
    Friend WithEvents txtExportLoc As System.Windows.Forms.TextBox
    Friend WithEvents dgvFoundFiles As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblMlStLoc As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents chkSearchSubs As System.Windows.Forms.CheckBox
    Friend WithEvents Col_Dir As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents chkSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents Col_Select As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Col_Name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Folder As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_DateMod As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Size As System.Windows.Forms.DataGridViewTextBoxColumn
End Class

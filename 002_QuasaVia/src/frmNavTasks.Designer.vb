<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNavTasks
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
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle26 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle27 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle28 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle29 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle30 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle43 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNavTasks))
        Me.dgvCurr = New System.Windows.Forms.DataGridView()
        Me.CCol_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CCol_UID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CCol_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CCol_Start = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CCol_Finish = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CCol_Dur = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CCol_Slack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CCol_PC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CCol_Constr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CCol_ConstrDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvSucc = New System.Windows.Forms.DataGridView()
        Me.SCol_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_UID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_Name = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.SCol_Start = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_Finish = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_Dur = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_Slack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_PC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_Constr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_ConstrDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_Lag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_Gap = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_OOS = New System.Windows.Forms.DataGridViewImageColumn()
        Me.SCol_StartSort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_FinishSort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SCol_ConstrDateSort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvPred = New System.Windows.Forms.DataGridView()
        Me.PCol_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_UID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_Name = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.PCol_Start = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_Finish = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_Dur = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_Slack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_PC = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_Constr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_ConstrDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_Type = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_Lag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_Gap = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_OOS = New System.Windows.Forms.DataGridViewImageColumn()
        Me.PCol_StartSort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_FinishSort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PCol_ConstrDateSort = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblUID = New System.Windows.Forms.Label()
        Me.txtFindID = New System.Windows.Forms.TextBox()
        Me.txtFindUID = New System.Windows.Forms.TextBox()
        Me.lblSelectTask = New System.Windows.Forms.Label()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewImageColumn2 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnNavBack = New System.Windows.Forms.Button()
        Me.btnNavFwd = New System.Windows.Forms.Button()
        CType(Me.dgvCurr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvSucc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPred, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvCurr
        '
        Me.dgvCurr.AllowUserToAddRows = False
        Me.dgvCurr.AllowUserToDeleteRows = False
        Me.dgvCurr.AllowUserToResizeRows = False
        Me.dgvCurr.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvCurr.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvCurr.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvCurr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvCurr.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CCol_ID, Me.CCol_UID, Me.CCol_Name, Me.CCol_Start, Me.CCol_Finish, Me.CCol_Dur, Me.CCol_Slack, Me.CCol_PC, Me.CCol_Constr, Me.CCol_ConstrDate})
        Me.dgvCurr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCurr.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvCurr.Location = New System.Drawing.Point(5, 128)
        Me.dgvCurr.Margin = New System.Windows.Forms.Padding(3, 10, 180, 10)
        Me.dgvCurr.MaximumSize = New System.Drawing.Size(0, 50)
        Me.dgvCurr.MinimumSize = New System.Drawing.Size(0, 50)
        Me.dgvCurr.Name = "dgvCurr"
        Me.dgvCurr.RowHeadersVisible = False
        Me.dgvCurr.RowTemplate.Height = 25
        Me.dgvCurr.RowTemplate.ReadOnly = True
        Me.dgvCurr.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvCurr.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvCurr.ShowCellErrors = False
        Me.dgvCurr.ShowEditingIcon = False
        Me.dgvCurr.ShowRowErrors = False
        Me.dgvCurr.Size = New System.Drawing.Size(894, 50)
        Me.dgvCurr.TabIndex = 1
        Me.dgvCurr.TabStop = False
        '
        'CCol_ID
        '
        Me.CCol_ID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CCol_ID.DefaultCellStyle = DataGridViewCellStyle2
        Me.CCol_ID.HeaderText = "ID"
        Me.CCol_ID.Name = "CCol_ID"
        Me.CCol_ID.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.CCol_ID.Width = 40
        '
        'CCol_UID
        '
        Me.CCol_UID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CCol_UID.DefaultCellStyle = DataGridViewCellStyle3
        Me.CCol_UID.HeaderText = "UID"
        Me.CCol_UID.Name = "CCol_UID"
        Me.CCol_UID.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.CCol_UID.Width = 40
        '
        'CCol_Name
        '
        Me.CCol_Name.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.CCol_Name.DefaultCellStyle = DataGridViewCellStyle4
        Me.CCol_Name.FillWeight = 50.0!
        Me.CCol_Name.HeaderText = "Current Task Name"
        Me.CCol_Name.MinimumWidth = 60
        Me.CCol_Name.Name = "CCol_Name"
        '
        'CCol_Start
        '
        Me.CCol_Start.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.Format = "g"
        DataGridViewCellStyle5.NullValue = Nothing
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.CCol_Start.DefaultCellStyle = DataGridViewCellStyle5
        Me.CCol_Start.FillWeight = 17.5!
        Me.CCol_Start.HeaderText = "Start"
        Me.CCol_Start.Name = "CCol_Start"
        Me.CCol_Start.Width = 153
        '
        'CCol_Finish
        '
        Me.CCol_Finish.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.Format = "g"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.CCol_Finish.DefaultCellStyle = DataGridViewCellStyle6
        Me.CCol_Finish.FillWeight = 17.5!
        Me.CCol_Finish.HeaderText = "Finish"
        Me.CCol_Finish.Name = "CCol_Finish"
        Me.CCol_Finish.Width = 154
        '
        'CCol_Dur
        '
        Me.CCol_Dur.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CCol_Dur.DefaultCellStyle = DataGridViewCellStyle7
        Me.CCol_Dur.HeaderText = "Dur. (d)"
        Me.CCol_Dur.MinimumWidth = 50
        Me.CCol_Dur.Name = "CCol_Dur"
        Me.CCol_Dur.Width = 60
        '
        'CCol_Slack
        '
        Me.CCol_Slack.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CCol_Slack.DefaultCellStyle = DataGridViewCellStyle8
        Me.CCol_Slack.HeaderText = "Slack (d)"
        Me.CCol_Slack.MinimumWidth = 50
        Me.CCol_Slack.Name = "CCol_Slack"
        Me.CCol_Slack.Width = 60
        '
        'CCol_PC
        '
        Me.CCol_PC.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CCol_PC.DefaultCellStyle = DataGridViewCellStyle9
        Me.CCol_PC.HeaderText = "%C"
        Me.CCol_PC.MinimumWidth = 20
        Me.CCol_PC.Name = "CCol_PC"
        Me.CCol_PC.Width = 30
        '
        'CCol_Constr
        '
        Me.CCol_Constr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CCol_Constr.DefaultCellStyle = DataGridViewCellStyle10
        Me.CCol_Constr.FillWeight = 15.0!
        Me.CCol_Constr.HeaderText = "Constraint"
        Me.CCol_Constr.MinimumWidth = 45
        Me.CCol_Constr.Name = "CCol_Constr"
        Me.CCol_Constr.Width = 55
        '
        'CCol_ConstrDate
        '
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.CCol_ConstrDate.DefaultCellStyle = DataGridViewCellStyle11
        Me.CCol_ConstrDate.HeaderText = "Cons Date"
        Me.CCol_ConstrDate.MinimumWidth = 50
        Me.CCol_ConstrDate.Name = "CCol_ConstrDate"
        Me.CCol_ConstrDate.ToolTipText = "Constraint Date"
        '
        'dgvSucc
        '
        Me.dgvSucc.AllowUserToAddRows = False
        Me.dgvSucc.AllowUserToDeleteRows = False
        Me.dgvSucc.AllowUserToResizeRows = False
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.dgvSucc.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvSucc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvSucc.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvSucc.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSucc.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.dgvSucc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvSucc.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SCol_ID, Me.SCol_UID, Me.SCol_Name, Me.SCol_Start, Me.SCol_Finish, Me.SCol_Dur, Me.SCol_Slack, Me.SCol_PC, Me.SCol_Constr, Me.SCol_ConstrDate, Me.SCol_Type, Me.SCol_Lag, Me.SCol_Gap, Me.SCol_OOS, Me.SCol_StartSort, Me.SCol_FinishSort, Me.SCol_ConstrDateSort})
        Me.dgvSucc.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvSucc.Location = New System.Drawing.Point(5, 193)
        Me.dgvSucc.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.dgvSucc.MinimumSize = New System.Drawing.Size(0, 45)
        Me.dgvSucc.Name = "dgvSucc"
        Me.dgvSucc.RowHeadersVisible = False
        Me.dgvSucc.RowTemplate.Height = 21
        Me.dgvSucc.RowTemplate.ReadOnly = True
        Me.dgvSucc.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvSucc.ShowCellErrors = False
        Me.dgvSucc.ShowEditingIcon = False
        Me.dgvSucc.ShowRowErrors = False
        Me.dgvSucc.Size = New System.Drawing.Size(1054, 109)
        Me.dgvSucc.TabIndex = 2
        Me.dgvSucc.TabStop = False
        '
        'SCol_ID
        '
        Me.SCol_ID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.NullValue = Nothing
        Me.SCol_ID.DefaultCellStyle = DataGridViewCellStyle14
        Me.SCol_ID.HeaderText = "ID"
        Me.SCol_ID.Name = "SCol_ID"
        Me.SCol_ID.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SCol_ID.Width = 40
        '
        'SCol_UID
        '
        Me.SCol_UID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.SCol_UID.DefaultCellStyle = DataGridViewCellStyle15
        Me.SCol_UID.HeaderText = "UID"
        Me.SCol_UID.Name = "SCol_UID"
        Me.SCol_UID.Width = 40
        '
        'SCol_Name
        '
        Me.SCol_Name.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.SCol_Name.FillWeight = 50.0!
        Me.SCol_Name.HeaderText = "Successor Task Name"
        Me.SCol_Name.MinimumWidth = 60
        Me.SCol_Name.Name = "SCol_Name"
        Me.SCol_Name.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SCol_Name.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.SCol_Name.TrackVisitedState = False
        '
        'SCol_Start
        '
        Me.SCol_Start.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle16.Format = "g"
        DataGridViewCellStyle16.NullValue = Nothing
        Me.SCol_Start.DefaultCellStyle = DataGridViewCellStyle16
        Me.SCol_Start.FillWeight = 17.5!
        Me.SCol_Start.HeaderText = "Start"
        Me.SCol_Start.Name = "SCol_Start"
        Me.SCol_Start.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.SCol_Start.Width = 153
        '
        'SCol_Finish
        '
        Me.SCol_Finish.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle17.Format = "g"
        DataGridViewCellStyle17.NullValue = Nothing
        Me.SCol_Finish.DefaultCellStyle = DataGridViewCellStyle17
        Me.SCol_Finish.FillWeight = 17.5!
        Me.SCol_Finish.HeaderText = "Finish"
        Me.SCol_Finish.Name = "SCol_Finish"
        Me.SCol_Finish.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.SCol_Finish.Width = 154
        '
        'SCol_Dur
        '
        Me.SCol_Dur.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.SCol_Dur.DefaultCellStyle = DataGridViewCellStyle18
        Me.SCol_Dur.HeaderText = "Dur. (d)"
        Me.SCol_Dur.MinimumWidth = 50
        Me.SCol_Dur.Name = "SCol_Dur"
        Me.SCol_Dur.Width = 60
        '
        'SCol_Slack
        '
        Me.SCol_Slack.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.SCol_Slack.DefaultCellStyle = DataGridViewCellStyle19
        Me.SCol_Slack.HeaderText = "Slack (d)"
        Me.SCol_Slack.MinimumWidth = 50
        Me.SCol_Slack.Name = "SCol_Slack"
        Me.SCol_Slack.Width = 60
        '
        'SCol_PC
        '
        Me.SCol_PC.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.SCol_PC.DefaultCellStyle = DataGridViewCellStyle20
        Me.SCol_PC.HeaderText = "%C"
        Me.SCol_PC.MinimumWidth = 20
        Me.SCol_PC.Name = "SCol_PC"
        Me.SCol_PC.Width = 30
        '
        'SCol_Constr
        '
        Me.SCol_Constr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle21.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.SCol_Constr.DefaultCellStyle = DataGridViewCellStyle21
        Me.SCol_Constr.FillWeight = 15.0!
        Me.SCol_Constr.HeaderText = "Constraint"
        Me.SCol_Constr.MinimumWidth = 45
        Me.SCol_Constr.Name = "SCol_Constr"
        Me.SCol_Constr.Width = 55
        '
        'SCol_ConstrDate
        '
        Me.SCol_ConstrDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle22.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.SCol_ConstrDate.DefaultCellStyle = DataGridViewCellStyle22
        Me.SCol_ConstrDate.HeaderText = "Cons Date"
        Me.SCol_ConstrDate.MinimumWidth = 50
        Me.SCol_ConstrDate.Name = "SCol_ConstrDate"
        Me.SCol_ConstrDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.SCol_ConstrDate.ToolTipText = "Constraint Date"
        '
        'SCol_Type
        '
        Me.SCol_Type.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle23.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.SCol_Type.DefaultCellStyle = DataGridViewCellStyle23
        Me.SCol_Type.HeaderText = "Type"
        Me.SCol_Type.MinimumWidth = 20
        Me.SCol_Type.Name = "SCol_Type"
        Me.SCol_Type.Width = 30
        '
        'SCol_Lag
        '
        Me.SCol_Lag.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle24.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.SCol_Lag.DefaultCellStyle = DataGridViewCellStyle24
        Me.SCol_Lag.HeaderText = "Lag (d)"
        Me.SCol_Lag.MinimumWidth = 40
        Me.SCol_Lag.Name = "SCol_Lag"
        Me.SCol_Lag.Width = 50
        '
        'SCol_Gap
        '
        Me.SCol_Gap.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.SCol_Gap.DefaultCellStyle = DataGridViewCellStyle25
        Me.SCol_Gap.HeaderText = "Gap (d)"
        Me.SCol_Gap.MinimumWidth = 40
        Me.SCol_Gap.Name = "SCol_Gap"
        Me.SCol_Gap.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SCol_Gap.Width = 50
        '
        'SCol_OOS
        '
        Me.SCol_OOS.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle26.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SCol_OOS.DefaultCellStyle = DataGridViewCellStyle26
        Me.SCol_OOS.HeaderText = "OoS"
        Me.SCol_OOS.MinimumWidth = 20
        Me.SCol_OOS.Name = "SCol_OOS"
        Me.SCol_OOS.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SCol_OOS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.SCol_OOS.Width = 30
        '
        'SCol_StartSort
        '
        Me.SCol_StartSort.HeaderText = "StartSort"
        Me.SCol_StartSort.Name = "SCol_StartSort"
        Me.SCol_StartSort.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SCol_StartSort.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.SCol_StartSort.Visible = False
        Me.SCol_StartSort.Width = 5
        '
        'SCol_FinishSort
        '
        Me.SCol_FinishSort.HeaderText = "FinishSort"
        Me.SCol_FinishSort.Name = "SCol_FinishSort"
        Me.SCol_FinishSort.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SCol_FinishSort.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.SCol_FinishSort.Visible = False
        Me.SCol_FinishSort.Width = 5
        '
        'SCol_ConstrDateSort
        '
        Me.SCol_ConstrDateSort.HeaderText = "ConstrDateSort"
        Me.SCol_ConstrDateSort.Name = "SCol_ConstrDateSort"
        Me.SCol_ConstrDateSort.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.SCol_ConstrDateSort.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.SCol_ConstrDateSort.Visible = False
        Me.SCol_ConstrDateSort.Width = 5
        '
        'dgvPred
        '
        Me.dgvPred.AllowUserToAddRows = False
        Me.dgvPred.AllowUserToDeleteRows = False
        Me.dgvPred.AllowUserToResizeRows = False
        DataGridViewCellStyle27.BackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        DataGridViewCellStyle27.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.dgvPred.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle27
        Me.dgvPred.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvPred.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvPred.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        DataGridViewCellStyle28.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle28.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle28.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle28.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle28.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle28.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvPred.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle28
        Me.dgvPred.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvPred.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.PCol_ID, Me.PCol_UID, Me.PCol_Name, Me.PCol_Start, Me.PCol_Finish, Me.PCol_Dur, Me.PCol_Slack, Me.PCol_PC, Me.PCol_Constr, Me.PCol_ConstrDate, Me.PCol_Type, Me.PCol_Lag, Me.PCol_Gap, Me.PCol_OOS, Me.PCol_StartSort, Me.PCol_FinishSort, Me.PCol_ConstrDateSort})
        Me.dgvPred.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvPred.Location = New System.Drawing.Point(5, 5)
        Me.dgvPred.Margin = New System.Windows.Forms.Padding(3, 3, 20, 3)
        Me.dgvPred.MinimumSize = New System.Drawing.Size(0, 45)
        Me.dgvPred.MultiSelect = False
        Me.dgvPred.Name = "dgvPred"
        Me.dgvPred.RowHeadersVisible = False
        Me.dgvPred.RowTemplate.Height = 21
        Me.dgvPred.RowTemplate.ReadOnly = True
        Me.dgvPred.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPred.ShowCellErrors = False
        Me.dgvPred.ShowEditingIcon = False
        Me.dgvPred.ShowRowErrors = False
        Me.dgvPred.Size = New System.Drawing.Size(1054, 108)
        Me.dgvPred.TabIndex = 5
        Me.dgvPred.TabStop = False
        '
        'PCol_ID
        '
        Me.PCol_ID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle29.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PCol_ID.DefaultCellStyle = DataGridViewCellStyle29
        Me.PCol_ID.FillWeight = 30.0!
        Me.PCol_ID.HeaderText = "ID"
        Me.PCol_ID.Name = "PCol_ID"
        Me.PCol_ID.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PCol_ID.Width = 40
        '
        'PCol_UID
        '
        Me.PCol_UID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle30.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PCol_UID.DefaultCellStyle = DataGridViewCellStyle30
        Me.PCol_UID.FillWeight = 30.0!
        Me.PCol_UID.HeaderText = "UID"
        Me.PCol_UID.Name = "PCol_UID"
        Me.PCol_UID.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PCol_UID.Width = 40
        '
        'PCol_Name
        '
        Me.PCol_Name.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.PCol_Name.DefaultCellStyle = DataGridViewCellStyle31
        Me.PCol_Name.FillWeight = 50.0!
        Me.PCol_Name.HeaderText = "Predecessor Task Name"
        Me.PCol_Name.MinimumWidth = 60
        Me.PCol_Name.Name = "PCol_Name"
        Me.PCol_Name.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PCol_Name.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.PCol_Name.TrackVisitedState = False
        '
        'PCol_Start
        '
        Me.PCol_Start.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PCol_Start.DefaultCellStyle = DataGridViewCellStyle32
        Me.PCol_Start.FillWeight = 17.5!
        Me.PCol_Start.HeaderText = "Start"
        Me.PCol_Start.Name = "PCol_Start"
        Me.PCol_Start.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.PCol_Start.Width = 153
        '
        'PCol_Finish
        '
        Me.PCol_Finish.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle33.Format = "g"
        DataGridViewCellStyle33.NullValue = Nothing
        Me.PCol_Finish.DefaultCellStyle = DataGridViewCellStyle33
        Me.PCol_Finish.FillWeight = 17.5!
        Me.PCol_Finish.HeaderText = "Finish"
        Me.PCol_Finish.Name = "PCol_Finish"
        Me.PCol_Finish.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.PCol_Finish.Width = 154
        '
        'PCol_Dur
        '
        Me.PCol_Dur.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PCol_Dur.DefaultCellStyle = DataGridViewCellStyle34
        Me.PCol_Dur.FillWeight = 50.0!
        Me.PCol_Dur.HeaderText = "Dur. (d)"
        Me.PCol_Dur.MinimumWidth = 50
        Me.PCol_Dur.Name = "PCol_Dur"
        Me.PCol_Dur.Width = 60
        '
        'PCol_Slack
        '
        Me.PCol_Slack.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PCol_Slack.DefaultCellStyle = DataGridViewCellStyle35
        Me.PCol_Slack.FillWeight = 50.0!
        Me.PCol_Slack.HeaderText = "Slack (d)"
        Me.PCol_Slack.MinimumWidth = 50
        Me.PCol_Slack.Name = "PCol_Slack"
        Me.PCol_Slack.Width = 60
        '
        'PCol_PC
        '
        Me.PCol_PC.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PCol_PC.DefaultCellStyle = DataGridViewCellStyle36
        Me.PCol_PC.FillWeight = 25.0!
        Me.PCol_PC.HeaderText = "%C"
        Me.PCol_PC.MinimumWidth = 20
        Me.PCol_PC.Name = "PCol_PC"
        Me.PCol_PC.Width = 30
        '
        'PCol_Constr
        '
        Me.PCol_Constr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PCol_Constr.DefaultCellStyle = DataGridViewCellStyle37
        Me.PCol_Constr.FillWeight = 15.0!
        Me.PCol_Constr.HeaderText = "Constraint"
        Me.PCol_Constr.MinimumWidth = 40
        Me.PCol_Constr.Name = "PCol_Constr"
        Me.PCol_Constr.Width = 55
        '
        'PCol_ConstrDate
        '
        Me.PCol_ConstrDate.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PCol_ConstrDate.DefaultCellStyle = DataGridViewCellStyle38
        Me.PCol_ConstrDate.HeaderText = "Cons Date"
        Me.PCol_ConstrDate.MinimumWidth = 50
        Me.PCol_ConstrDate.Name = "PCol_ConstrDate"
        Me.PCol_ConstrDate.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.PCol_ConstrDate.ToolTipText = "Constraint Date"
        '
        'PCol_Type
        '
        Me.PCol_Type.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PCol_Type.DefaultCellStyle = DataGridViewCellStyle39
        Me.PCol_Type.FillWeight = 25.0!
        Me.PCol_Type.HeaderText = "Type"
        Me.PCol_Type.MinimumWidth = 20
        Me.PCol_Type.Name = "PCol_Type"
        Me.PCol_Type.Width = 30
        '
        'PCol_Lag
        '
        Me.PCol_Lag.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PCol_Lag.DefaultCellStyle = DataGridViewCellStyle40
        Me.PCol_Lag.FillWeight = 50.0!
        Me.PCol_Lag.HeaderText = "Lag (d)"
        Me.PCol_Lag.MinimumWidth = 40
        Me.PCol_Lag.Name = "PCol_Lag"
        Me.PCol_Lag.Width = 50
        '
        'PCol_Gap
        '
        Me.PCol_Gap.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.PCol_Gap.DefaultCellStyle = DataGridViewCellStyle41
        Me.PCol_Gap.FillWeight = 50.0!
        Me.PCol_Gap.HeaderText = "Gap (d)"
        Me.PCol_Gap.MinimumWidth = 40
        Me.PCol_Gap.Name = "PCol_Gap"
        Me.PCol_Gap.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PCol_Gap.Width = 50
        '
        'PCol_OOS
        '
        Me.PCol_OOS.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle42.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle42.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PCol_OOS.DefaultCellStyle = DataGridViewCellStyle42
        Me.PCol_OOS.FillWeight = 20.0!
        Me.PCol_OOS.HeaderText = "OoS"
        Me.PCol_OOS.MinimumWidth = 20
        Me.PCol_OOS.Name = "PCol_OOS"
        Me.PCol_OOS.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PCol_OOS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.PCol_OOS.Width = 30
        '
        'PCol_StartSort
        '
        Me.PCol_StartSort.HeaderText = "StartSort"
        Me.PCol_StartSort.Name = "PCol_StartSort"
        Me.PCol_StartSort.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.PCol_StartSort.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.PCol_StartSort.Visible = False
        Me.PCol_StartSort.Width = 5
        '
        'PCol_FinishSort
        '
        Me.PCol_FinishSort.HeaderText = "FinishSort"
        Me.PCol_FinishSort.Name = "PCol_FinishSort"
        Me.PCol_FinishSort.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.PCol_FinishSort.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.PCol_FinishSort.Visible = False
        Me.PCol_FinishSort.Width = 5
        '
        'PCol_ConstrDateSort
        '
        Me.PCol_ConstrDateSort.HeaderText = "ConstrDateSort"
        Me.PCol_ConstrDateSort.Name = "PCol_ConstrDateSort"
        Me.PCol_ConstrDateSort.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.PCol_ConstrDateSort.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Programmatic
        Me.PCol_ConstrDateSort.Visible = False
        Me.PCol_ConstrDateSort.Width = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(284, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(21, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "ID:"
        '
        'lblUID
        '
        Me.lblUID.AutoSize = True
        Me.lblUID.Location = New System.Drawing.Point(186, 16)
        Me.lblUID.Name = "lblUID"
        Me.lblUID.Size = New System.Drawing.Size(29, 13)
        Me.lblUID.TabIndex = 12
        Me.lblUID.Text = "UID:"
        '
        'txtFindID
        '
        Me.txtFindID.Location = New System.Drawing.Point(311, 12)
        Me.txtFindID.MaxLength = 6
        Me.txtFindID.Multiline = True
        Me.txtFindID.Name = "txtFindID"
        Me.txtFindID.Size = New System.Drawing.Size(61, 20)
        Me.txtFindID.TabIndex = 1
        Me.txtFindID.WordWrap = False
        '
        'txtFindUID
        '
        Me.txtFindUID.Location = New System.Drawing.Point(221, 12)
        Me.txtFindUID.MaxLength = 6
        Me.txtFindUID.Multiline = True
        Me.txtFindUID.Name = "txtFindUID"
        Me.txtFindUID.Size = New System.Drawing.Size(57, 20)
        Me.txtFindUID.TabIndex = 0
        Me.txtFindUID.WordWrap = False
        '
        'lblSelectTask
        '
        Me.lblSelectTask.AutoSize = True
        Me.lblSelectTask.Location = New System.Drawing.Point(120, 16)
        Me.lblSelectTask.Name = "lblSelectTask"
        Me.lblSelectTask.Size = New System.Drawing.Size(64, 13)
        Me.lblSelectTask.TabIndex = 9
        Me.lblSelectTask.Text = "Select Task"
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle43.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle43.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle43.NullValue = Nothing
        Me.DataGridViewImageColumn1.DefaultCellStyle = DataGridViewCellStyle43
        Me.DataGridViewImageColumn1.FillWeight = 20.0!
        Me.DataGridViewImageColumn1.HeaderText = "Seq."
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewImageColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewImageColumn1.Width = 30
        '
        'DataGridViewImageColumn2
        '
        Me.DataGridViewImageColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.[None]
        DataGridViewCellStyle44.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle44.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle44.NullValue = CType(resources.GetObject("DataGridViewCellStyle44.NullValue"), Object)
        Me.DataGridViewImageColumn2.DefaultCellStyle = DataGridViewCellStyle44
        Me.DataGridViewImageColumn2.HeaderText = "Seq."
        Me.DataGridViewImageColumn2.Name = "DataGridViewImageColumn2"
        Me.DataGridViewImageColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewImageColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewImageColumn2.Width = 30
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Outset
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.dgvPred, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.dgvSucc, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.dgvCurr, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(5, 43)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1081, 307)
        Me.TableLayoutPanel1.TabIndex = 14
        '
        'btnNavBack
        '
        Me.btnNavBack.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnNavBack.Image = My.Resources.Resources.BackButton
        Me.btnNavBack.Location = New System.Drawing.Point(5, 6)
        Me.btnNavBack.Name = "btnNavBack"
        Me.btnNavBack.RightToLeft = System.Windows.Forms.RightToLeft.[No]
        Me.btnNavBack.Size = New System.Drawing.Size(47, 31)
        Me.btnNavBack.TabIndex = 1
        Me.btnNavBack.TabStop = False
        Me.btnNavBack.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnNavBack.UseVisualStyleBackColor = True
        '
        'btnNavFwd
        '
        Me.btnNavFwd.Image = My.Resources.Resources.ForwardButton
        Me.btnNavFwd.Location = New System.Drawing.Point(58, 7)
        Me.btnNavFwd.Name = "btnNavFwd"
        Me.btnNavFwd.Size = New System.Drawing.Size(47, 31)
        Me.btnNavFwd.TabIndex = 6
        Me.btnNavFwd.TabStop = False
        Me.btnNavFwd.UseVisualStyleBackColor = True
        '
        'frmNavTasks
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1094, 360)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblUID)
        Me.Controls.Add(Me.txtFindID)
        Me.Controls.Add(Me.txtFindUID)
        Me.Controls.Add(Me.lblSelectTask)
        Me.Controls.Add(Me.btnNavBack)
        Me.Controls.Add(Me.btnNavFwd)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(16, 321)
        Me.Name = "frmNavTasks"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Navigate Tasks"
        CType(Me.dgvCurr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvSucc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPred, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvCurr As System.Windows.Forms.DataGridView
    Friend WithEvents dgvSucc As System.Windows.Forms.DataGridView
    Friend WithEvents dgvPred As System.Windows.Forms.DataGridView
    Friend WithEvents btnNavFwd As System.Windows.Forms.Button
    Friend WithEvents btnNavBack As System.Windows.Forms.Button
    Friend WithEvents txtFindID As System.Windows.Forms.TextBox
    Friend WithEvents txtFindUID As System.Windows.Forms.TextBox
    Friend WithEvents lblSelectTask As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblUID As System.Windows.Forms.Label
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents DataGridViewImageColumn2 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CCol_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CCol_UID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CCol_Name As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CCol_Start As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CCol_Finish As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CCol_Dur As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CCol_Slack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CCol_PC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CCol_Constr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CCol_ConstrDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_UID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_Name As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents PCol_Start As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_Finish As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_Dur As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_Slack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_PC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_Constr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_ConstrDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_Type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_Lag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_Gap As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_OOS As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents PCol_StartSort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_FinishSort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PCol_ConstrDateSort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_UID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_Name As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents SCol_Start As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_Finish As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_Dur As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_Slack As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_PC As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_Constr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_ConstrDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_Type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_Lag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_Gap As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_OOS As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents SCol_StartSort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_FinishSort As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SCol_ConstrDateSort As System.Windows.Forms.DataGridViewTextBoxColumn
End Class

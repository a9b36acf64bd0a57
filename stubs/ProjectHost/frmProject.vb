' Part of the program that plays Microsoft Project (see Program.vb): its main window.
Imports AddinExpress.MSO
Imports MSP = Microsoft.Office.Interop.MSProject

''' <summary>The Microsoft Project window: the add-in's controls above the task sheet of the active view.</summary>
Public Class frmProject
    Inherits Form

    Public ReadOnly App As New MSP.Application()
    Public ReadOnly Addin As ADXAddinModule
    Public ReadOnly Grid As New DataGridView()
    Public ReadOnly Ribbon As New FlowLayoutPanel()
    Public ReadOnly MainMenu As New MenuStrip()
    Public ReadOnly Toolbar As New ToolStrip()
    Public ReadOnly StatusLabel As New ToolStripStatusLabel("Ready")
    Private ReadOnly mEvents As New List(Of ADXProjectAppEvents)
    Private ReadOnly mShortcuts As New List(Of ADXKeyboardShortcut)
    Private ReadOnly mSync As New List(Of Action)
    Private mRefreshing As Boolean

    Public Sub New()
        Text = "Microsoft Project"
        Size = New Size(1100, 700)
        KeyPreview = True
        Grid.Dock = DockStyle.Fill
        ' The sheet is read-only, so unlike Project's task sheet no cell can be edited from it.
        Grid.ReadOnly = True
        Grid.AllowUserToAddRows = False
        Grid.RowHeadersVisible = False
        Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Ribbon.Dock = DockStyle.Top
        Ribbon.AutoSize = True
        Dim status As New StatusStrip()
        status.Items.Add(StatusLabel)
        Controls.Add(Grid)
        Controls.Add(Ribbon)
        Controls.Add(Toolbar)
        Controls.Add(MainMenu)
        Controls.Add(status)
        MainMenuStrip = MainMenu
        AddHandler App.SheetChanged, AddressOf RefreshSheet
        AddHandler App.StatusBarChanged, Sub() StatusLabel.Text = If(TypeOf App.StatusBar Is String AndAlso CStr(App.StatusBar) <> "", CStr(App.StatusBar), "Ready")
        ' Of the application's events, WindowActivate is the one passed to the add-in's event
        ' components here, plus ApplicationBeforeClose on closing; Project raises many more, such
        ' as task-change and save events.
        AddHandler App.WindowActivateEvent, Sub(w) mEvents.ForEach(Sub(ev) ev.DoWindowActivate(w))
        AddHandler Grid.SelectionChanged, AddressOf Grid_SelectionChanged
        AddHandler Application.Idle, AddressOf SyncEnabled

        ' load the add-in as Project does: by its ProgId, then hand it the application
        Addin = CType(CreateObject("BRIDEVIK.AddinModule"), ADXAddinModule)
        Addin.ConnectHost(App)
        For Each c As Object In Addin.GetContainer().Components
            If TypeOf c Is ADXRibbonTab Then
                AddRibbonTab(CType(c, ADXRibbonTab))
            ElseIf TypeOf c Is ADXMainMenu Then
                For Each item As ADXComponent In CType(c, ADXMainMenu).Controls
                    MainMenu.Items.Add(MenuItem(item, Nothing))
                Next
            ElseIf TypeOf c Is ADXCommandBar Then
                AddToolbar(CType(c, ADXCommandBar))
            ElseIf TypeOf c Is ADXKeyboardShortcut Then
                mShortcuts.Add(CType(c, ADXKeyboardShortcut))
            ElseIf TypeOf c Is ADXProjectAppEvents Then
                mEvents.Add(CType(c, ADXProjectAppEvents))
            End If
        Next
    End Sub

    ''' <summary>Opens a schedule; Project then raises WindowActivate.</summary>
    Public Sub OpenSchedule(ByVal fileName As String)
        App.FileOpenEx(Name:=fileName)
        Text = App.ActiveProject.Name & " - Microsoft Project"
    End Sub

    ' ---- the add-in's controls ----

    Private Sub AddRibbonTab(ByVal tab As ADXRibbonTab)
        Ribbon.Controls.Add(New Label With {.Text = tab.Caption, .AutoSize = True, .Font = New Font(Font, FontStyle.Bold)})
        For Each g As ADXComponent In tab.Controls
            Dim box As New GroupBox With {.Text = g.Caption, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
            Dim buttons As New List(Of Button)
            For Each ctl As ADXComponent In g.Controls
                AddRibbonButton(buttons, CType(ctl, ADXRibbonControl), "")
            Next
            ' three rows of buttons, column after column, as a ribbon group shows them
            Dim x As Integer = 6
            For i As Integer = 0 To buttons.Count - 1 Step 3
                Dim col As List(Of Button) = buttons.Skip(i).Take(3).ToList()
                Dim w As Integer = col.Max(Function(b) TextRenderer.MeasureText(b.Text, b.Font).Width + 16)
                For j As Integer = 0 To col.Count - 1
                    col(j).SetBounds(x, 18 + j * 28, w, 25)
                    box.Controls.Add(col(j))
                Next
                x += w + 4
            Next
            Ribbon.Controls.Add(box)
        Next
    End Sub

    Private Sub AddRibbonButton(ByVal buttons As List(Of Button), ByVal ctl As ADXRibbonControl, ByVal prefix As String)
        If TypeOf ctl Is ADXRibbonMenu Then
            For Each child As ADXComponent In ctl.Controls
                AddRibbonButton(buttons, CType(child, ADXRibbonControl), ctl.Caption & ": ")
            Next
            Return
        End If
        Dim b As New Button With {.Text = prefix & ctl.Caption, .Name = ctl.Caption}
        AddHandler b.Click, Sub() ctl.DoClick()
        buttons.Add(b)
        mSync.Add(Sub() b.Enabled = ctl.Enabled)
        For Each child As ADXComponent In ctl.Controls
            AddRibbonButton(buttons, CType(child, ADXRibbonControl), ctl.Caption & " ")
        Next
    End Sub

    Private Function MenuItem(ByVal c As ADXComponent, ByVal bar As ADXComponent) As ToolStripMenuItem
        Dim item As New ToolStripMenuItem(c.Caption)
        If TypeOf c Is ADXCommandBarButton Then
            AddHandler item.Click, Sub() CType(c, ADXCommandBarButton).DoClick()
        Else
            For Each child As ADXComponent In c.Controls
                item.DropDownItems.Add(MenuItem(child, bar))
            Next
        End If
        mSync.Add(Sub() item.Enabled = c.Enabled AndAlso (bar Is Nothing OrElse bar.Enabled))
        Return item
    End Function

    Private Sub AddToolbar(ByVal bar As ADXCommandBar)
        Toolbar.Items.Add(New ToolStripLabel(bar.CommandBarName))
        For Each c As ADXComponent In bar.Controls
            If TypeOf c Is ADXCommandBarButton Then
                Dim b As New ToolStripButton(c.Caption)
                AddHandler b.Click, Sub() CType(c, ADXCommandBarButton).DoClick()
                mSync.Add(Sub() b.Enabled = c.Enabled AndAlso bar.Enabled)
                Toolbar.Items.Add(b)
            Else
                Dim dd As New ToolStripDropDownButton(c.Caption)
                For Each child As ADXComponent In c.Controls
                    dd.DropDownItems.Add(MenuItem(child, bar))
                Next
                mSync.Add(Sub() dd.Enabled = c.Enabled AndAlso bar.Enabled)
                Toolbar.Items.Add(dd)
            End If
        Next
    End Sub

    ''' <summary>Shows the Enabled state the add-in gave each control.</summary>
    Public Sub SyncEnabled(ByVal sender As Object, ByVal e As EventArgs)
        mSync.ForEach(Sub(a) a())
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        For Each s As ADXKeyboardShortcut In mShortcuts
            Dim parts() As String = s.ShortcutText.Split("+"c)
            Dim k As Keys = CType([Enum].Parse(GetType(Keys), parts.Last(), True), Keys)
            If e.KeyCode = k AndAlso e.Control = parts.Contains("Ctrl") AndAlso e.Shift = parts.Contains("Shift") AndAlso e.Alt = parts.Contains("Alt") Then
                e.Handled = True
                s.DoAction()
            End If
        Next
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        mEvents.ForEach(Sub(ev) ev.DoApplicationBeforeClose())
        MyBase.OnFormClosing(e)
    End Sub

    ' ---- the task sheet ----

    Private Shared ReadOnly CustomField As New System.Text.RegularExpressions.Regex("^(Text|Number|Flag|Date|Start|Finish|Duration|Cost|Outline Code)\d+$")

    ''' <summary>Fills the sheet with the active view's rows and selection.</summary>
    Public Sub RefreshSheet()
        mRefreshing = True
        Try
            Grid.Rows.Clear()
            Grid.Columns.Clear()
            If App.Projects.Count = 0 Then Return
            Dim p As MSP.Project = App.ActiveProject
            Dim w As MSP.Window = p.Window
            Dim fields As New List(Of String) From {"ID", "Name", "Duration", "Start", "Finish", "Unique ID"}
            For Each t As MSP.Task In p.AllTasks
                If t Is Nothing Then Continue For
                For Each kv As KeyValuePair(Of String, Object) In t.Values
                    If CustomField.IsMatch(kv.Key) AndAlso Not fields.Contains(kv.Key) AndAlso kv.Value IsNot Nothing AndAlso CStr(kv.Value) <> "" AndAlso CStr(kv.Value) <> "0" AndAlso CStr(kv.Value) <> "False" Then fields.Add(kv.Key)
                Next
            Next
            For Each f As String In fields
                Dim header As String = p.FieldAlias(f)
                Grid.Columns.Add(f, If(header = "", f, header & " (" & f & ")"))
            Next
            For Each t As MSP.Task In w.Rows
                Grid.Rows.Add(fields.Select(Function(f) CObj(MSP.Fmt.FieldText(t, f))).ToArray())
            Next
            Grid.ClearSelection()
            For Each i As Integer In w.SelectedRows
                If i < Grid.Rows.Count Then Grid.Rows(i).Selected = True
            Next
            If w.Rows.Count > 0 Then Grid.FirstDisplayedScrollingRowIndex = w.ActiveRow
        Finally
            mRefreshing = False
        End Try
    End Sub

    Private Sub Grid_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        If mRefreshing OrElse Grid.SelectedRows.Count = 0 Then Return
        Dim rows As List(Of Integer) = Grid.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(r) r.Index).OrderBy(Function(i) i).ToList()
        App.SelectRow(Row:=rows(0) + 1, RowRelative:=False)
        For Each i As Integer In rows.Skip(1)
            App.SelectRow(Row:=i + 1, RowRelative:=False, Add:=True)
        Next
    End Sub

End Class

Imports System.Reflection
Imports MSP = Microsoft.Office.Interop.MSProject

''' <summary>Starts the add-in in the Microsoft Project stand-in and answers its dialogs.</summary>
Friend Module HostSupport

    ''' <summary>Copies a schedule of data/ into the sandbox under a new name, and returns its path.</summary>
    Public Function CopySchedule(ByVal schedule As String) As String
        Dim src As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", schedule)
        Dim dst As String = Path.Combine(Sandbox.Root, Path.GetFileNameWithoutExtension(schedule) & "_" & Guid.NewGuid().ToString("N").Substring(0, 6) & Path.GetExtension(schedule))
        File.Copy(src, dst)
        Return dst
    End Function

    ''' <summary>Copies a schedule into the sandbox and opens it as the program does at start.</summary>
    Public Function StartHost(ByVal schedule As String) As ProjectHost.frmProject
        Dim host As New ProjectHost.frmProject()
        host.OpenSchedule(CopySchedule(schedule))
        host.Show()
        Application.DoEvents()
        Return host
    End Function

    ''' <summary>Clicks a ribbon button of the add-in, by caption.</summary>
    Public Sub ClickRibbon(ByVal host As ProjectHost.frmProject, ByVal caption As String)
        CType(host.Ribbon.Controls.Find(caption, True)(0), Button).PerformClick()
    End Sub

    Public Function RibbonEnabled(ByVal host As ProjectHost.frmProject, ByVal caption As String) As Boolean
        host.SyncEnabled(Nothing, EventArgs.Empty)
        Return host.Ribbon.Controls.Find(caption, True)(0).Enabled
    End Function

    ''' <summary>The licence check: HD_Serial's message, then the activation form's "Later".</summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Later(ByVal s As Script) As Script
        Return s.Message().Answer("frmActivation", Sub(f) Click(f, "cmdLater"))
    End Function

    ''' <summary>A message box: its text goes to Seen and the named button closes it.</summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Box(ByVal s As Script, Optional ByVal button As String = "OK") As Script
        Return s.Answer("MessageBoxForm", Sub(f)
                                              s.Seen.Add("box: " & CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                                              Dim b As Button = f.Controls.OfType(Of Button)().First(Function(x) x.Text.Replace("&", "") = button)
                                              f.BeginInvoke(New MethodInvoker(AddressOf b.PerformClick))
                                          End Sub)
    End Function

    ''' <summary>
    ''' A mouse click on a button, passed through the message dispatch of Mono's WinForms as a real
    ''' click is: an exception its handler throws goes where a real click's would.
    ''' </summary>
    Public Sub MouseClick(ByVal f As Form, ByVal button As String)
        Dim dispatch As MethodInfo = GetType(NativeWindow).GetMethod("WndProc", BindingFlags.Static Or BindingFlags.NonPublic)
        Dim msg As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Msg")
        Dim h As IntPtr = Ctl(f, button).Handle
        f.BeginInvoke(New MethodInvoker(Sub()
                                            dispatch.Invoke(Nothing, {h, [Enum].ToObject(msg, &H201), New IntPtr(1), New IntPtr(&H50005)})
                                            dispatch.Invoke(Nothing, {h, [Enum].ToObject(msg, &H202), IntPtr.Zero, New IntPtr(&H50005)})
                                        End Sub))
    End Sub

    Public Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ''' <summary>Answers the file dialog: the file's full path in the name box, then Open.</summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Pick(ByVal s As Script, ByVal file As String) As Script
        Return s.Answer("DialogForm", Sub(f)
                                          AllControls(f).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                          Dim open As Button = AllControls(f).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open")
                                          f.BeginInvoke(New MethodInvoker(AddressOf open.PerformClick))
                                      End Sub)
    End Function

    Public Function Rows(ByVal host As ProjectHost.frmProject, ByVal column As String) As List(Of String)
        Return host.Grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(column).Value)).ToList()
    End Function

End Module

Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32

' The library keeps its state in shared fields, the registry and the current folder.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Moves the registry and the current folder into a fresh temp folder once per test run, before
''' anything touches the registry. MONO_REGISTRY_PATH only moves LocalMachine (read when Mono's
''' KeyHandler is first used); CurrentUser always sits under $HOME/.mono/registry, with $HOME read
''' once at start-up, so its store field is pointed at the temp folder too.
''' </summary>
Friend Module Sandbox
    Private mRoot As String

    Public Sub Ensure()
        If mRoot IsNot Nothing Then Return
        For Each old As String In Directory.GetDirectories(Path.GetTempPath(), "IxveTo.Tests.*")
            ' the other test project, run at the same time, may be deleting the same folder
            Try
                If Directory.GetLastWriteTime(old) < Now.AddHours(-1) Then Directory.Delete(old, True)
            Catch ex As IOException
            End Try
        Next
        Dim root As String = Path.Combine(Path.GetTempPath(), "IxveTo.Tests." & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(root)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(root, "registry"))
        Dim handler As Type = GetType(Object).Assembly.GetType("Microsoft.Win32.KeyHandler")
        If handler IsNot Nothing Then
            handler.GetField("user_store", BindingFlags.Static Or BindingFlags.NonPublic).SetValue(Nothing, Path.Combine(root, "registry", "user"))
        End If
        Environment.CurrentDirectory = root
        Registry.CurrentUser.CreateSubKey("Software\IxveTo.Tests").Close()
        If handler IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(root, "registry", "user", "CurrentUser")) Then
            Throw New InvalidOperationException("The registry did not move into " & root)
        End If
        mRoot = root
    End Sub

    Public ReadOnly Property Root As String
        Get
            Return mRoot
        End Get
    End Property
End Module

''' <summary>The library's Friend modules, reached by reflection.</summary>
Friend Module LibAccess
    Public Const ProgId As String = "OBTERELActCom2013.ActivationObject"
    Private ReadOnly Asm As Assembly = GetType(IxveTo.ActivationObject).Assembly

    Public Function CallModule(ByVal moduleName As String, ByVal member As String, ParamArray args() As Object) As Object
        Return Asm.GetType("IxveTo." & moduleName).InvokeMember(member, BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Static, Nothing, Nothing, args)
    End Function

    Public Function GetShared(ByVal moduleName As String, ByVal field As String) As Object
        Return Asm.GetType("IxveTo." & moduleName).GetField(field).GetValue(Nothing)
    End Function

    Public Sub SetShared(ByVal moduleName As String, ByVal field As String, ByVal value As Object)
        Asm.GetType("IxveTo." & moduleName).GetField(field).SetValue(Nothing, value)
    End Sub

    Public ReadOnly Property UID As String
        Get
            Return CType(GetShared("Common", "HWKey"), IxveTo.HardwareKey).UID
        End Get
    End Property

    ''' <summary>Stores one trial value the way TrialManager does (encrypted, "#" prefix).</summary>
    Public Sub SaveTrialValue(ByVal app As String, ByVal name As String, ByVal value As String)
        Dim folder As String = "Routines\" & CStr(CallModule("mFunctions", "EnDeCrypt", "appName" & app & "qabc", app, 1))
        CallModule("RegistryManip", "SaveRegSetting", folder, CallModule("mFunctions", "EnDeCrypt", name & app & "qabc", app, 1),
                   CallModule("mFunctions", "EnDeCrypt", "#" & value, app, 1))
    End Sub

    Public Function Ctl(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Clicks from the form's message loop, so a modal form it opens does not block the timer.</summary>
    Public Sub Click(ByVal f As Form, ByVal button As String)
        f.BeginInvoke(New MethodInvoker(Sub() CType(Ctl(f, button), Button).PerformClick()))
    End Sub

    Public Sub SetText(ByVal f As Form, ByVal box As String, ByVal text As String)
        Ctl(f, box).Text = text
    End Sub
End Module

''' <summary>
''' Answers, in order, the modal forms a call opens: a WinForms timer on the calling thread waits
''' until the topmost open form is the one the next step names and acts on it (clicks are posted,
''' so the timer never waits inside a nested modal loop). Forms still open after the time limit
''' are closed, so a test never hangs, and the step left over fails it.
''' </summary>
Friend Class Script
    Private ReadOnly mSteps As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    Public ReadOnly Seen As New List(Of String)

    Public Function Answer(ByVal formName As String, ByVal act As Action(Of Form)) As Script
        mSteps.Enqueue(New KeyValuePair(Of String, Action(Of Form))(formName, act))
        Return Me
    End Function

    ''' <summary>A frmMessage: its text goes to Seen and OK closes it.</summary>
    Public Function Message() As Script
        Return Answer("frmMessage", Sub(f) Click(f, "btnOK"))
    End Function

    Private Shared Function Describe(ByVal f As Form) As String
        Return f.GetType().Name & ": " & If(f.GetType().Name = "frmMessage", Ctl(f, "lblInfo").Text, f.Text)
    End Function

    Public Sub Run(ByVal body As Action, Optional ByVal seconds As Integer = 20, Optional ByVal stepsOptional As Boolean = False)
        Dim last As Form = Nothing, closing As New Dictionary(Of Form, Date), failure As Exception = Nothing, inBody As Boolean = True
        Dim deadline As Date = Now.AddSeconds(seconds)
        Dim timer As New Timer() With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToList()
                If Now > deadline Then
                    ' a message loop left running with no form (Application.Exit from a nested loop) is ended too
                    If inBody AndAlso open.Count = 0 Then Throw New TimeoutException("A message loop went on with no form open | seen: " & String.Join(" | ", Seen))
                    ' a form whose close was cancelled (a save that failed) is closed again two seconds on
                    For Each f As Form In open.Where(Function(x) Not closing.ContainsKey(x) OrElse Now > closing(x).AddSeconds(2)).ToList()
                        closing(f) = Now
                        Seen.Add("left open: " & Describe(f))
                        f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                    Next
                    Return
                End If
                Dim top As Form = open.LastOrDefault()
                If mSteps.Count = 0 OrElse top Is Nothing OrElse top Is last OrElse top.GetType().Name <> mSteps.Peek().Key Then Return
                last = top
                Seen.Add(Describe(top))
                Try
                    mSteps.Dequeue().Value.Invoke(top)
                Catch ex As Exception
                    failure = ex
                    deadline = Now
                End Try
            End Sub
        timer.Start()
        Try
            body()
            inBody = False
            ' a modeless form returns at once: keep the loop running until its steps are done
            While mSteps.Count > 0 AndAlso Now < deadline
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            Application.DoEvents()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        If failure IsNot Nothing Then Throw New Exception("A step failed: " & failure.Message, failure)
        Xunit.Assert.True(stepsOptional OrElse mSteps.Count = 0, "Never shown: " & String.Join(", ", mSteps.Select(Function(s) s.Key)) & " | seen: " & String.Join(" | ", Seen))
    End Sub
End Class

''' <summary>Every test starts in the sandbox with the "Later" flag down.</summary>
Public MustInherit Class LibTest
    Protected Sub New()
        Sandbox.Ensure()
        SetShared("mFunctions", "blnCanGo", False)
    End Sub

    ''' <summary>
    ''' Creates the activation object as the add-in does. Its HardwareKey reads the disk and BIOS
    ''' serials through kernel32 and WMI, which fail here: HD_Serial's handler shows a frmMessage,
    ''' answered here if it comes.
    ''' </summary>
    Friend Function NewActivation(ByVal app As String, Optional ByRef seen As List(Of String) = Nothing) As Object
        Dim o As Object = Nothing
        Dim s As Script = New Script().Message()
        s.Run(Sub() o = CreateObject(ProgId), 5, stepsOptional:=True)
        seen = s.Seen
        o.ApplicationName = app
        o.DisplayName = "Test Utilities"
        o.SupportEmailAddress = "support@vendor.example"
        o.SupportPhoneNumber = "555-0100 ext. 14"
        o.VersionNumberMajor = "1"
        o.VersionNumberMinor = "0"
        o.VersionNumberRev = "0"
        o.MaxUsesNumber = 30
        Return o
    End Function
End Class

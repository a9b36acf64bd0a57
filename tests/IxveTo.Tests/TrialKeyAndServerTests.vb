' Tests the IxveTo trial kept in the sandboxed registry, the stored key file, and the calls to the
' version and web service, on top of the folder and registry LibTest sets up. Trial values are
' written and read through the library's own Friend routines by way of CallModule, so the tests
' store and check them in the same form TrialManager uses. Each test uses its own application
' name, so values one test leaves behind do not reach another. No real server is involved: one
' test expects no answer at all, the other serves a single request from a loopback HttpListener.
Imports System.IO
Imports System.Net
Imports Xunit

''' <summary>The trial kept in the registry, the stored key file, and the version/activation server.</summary>
Public Class TrialKeyAndServerTests
    Inherits LibTest

    <Fact>
    Public Sub DaysRemaining_NewUserGetsFullTrial_KeptEncryptedInRegistry()
        ' A fresh application name has nothing stored yet, so the full 30 days come back and the
        ' trial is not locked.
        Dim t As New IxveTo.TrialManager()
        Assert.Equal(30, t.DaysRemaining("IxTestDays", 30))
        Assert.False(t.isLocked)
        ' The folder and value names are passed through EnDeCrypt with the app name and mode 1,
        ' the same way SaveTrialValue builds them, so the test can open the raw stored value.
        Dim folder As String = "Routines\" & CStr(CallModule("mFunctions", "EnDeCrypt", "appNameIxTestDaysqabc", "IxTestDays", 1))
        Dim start As String = CStr(Microsoft.Win32.Registry.CurrentUser.OpenSubKey(folder).GetValue(CStr(CallModule("mFunctions", "EnDeCrypt", "StartIxTestDaysqabc", "IxTestDays", 1))))
        Assert.Matches("^[0-9A-F]+$", start)
        ' The stored value is hex text: hex2ascii turns it back, and EnDeCrypt with mode 0
        ' reverses it to "#" plus today's date as CStr writes it.
        Assert.Equal("#" & CStr(Today), CallModule("mFunctions", "EnDeCrypt", CallModule("mFunctions", "hex2ascii", start), "IxTestDays", 0))
        ' A second TrialManager reads the same start on the same day and still gets 30.
        Assert.Equal(30, New IxveTo.TrialManager().DaysRemaining("IxTestDays", 30))
    End Sub

    ''' <summary>Each tampered value locks the trial at 0 days; the stored lock flag then keeps it locked.</summary>
    <Theory>
    <InlineData("Start", 2.0, 0.0)>
    <InlineData("Last", 0.05, -0.01)>
    <InlineData("Expiry", 36.0, 10.0)>
    Public Sub DaysRemaining_TamperedValue_LocksTrial(ByVal name As String, ByVal bad As Double, ByVal sane As Double)
        ' Each row gets its own app name, so the lock one row sets does not carry into the next.
        Dim app As String = "IxTestLock" & name
        ' Only "Last" is built from Now, so a fraction of a day counts: 0.05 is 72 minutes ahead
        ' and -0.01 about 14 minutes behind. Start and Expiry are whole days from Today, e.g. an
        ' expiry 36 days out against a 30-day trial.
        Dim at As Func(Of Double, String) = Function(d) CStr(If(name = "Last", Now.AddDays(d), Today.AddDays(d)))
        SaveTrialValue(app, name, at(bad))
        Dim t As New IxveTo.TrialManager()
        Assert.Equal(0, t.DaysRemaining(app, 30))
        Assert.True(t.isLocked)
        ' Writing back a plausible value does not unlock the trial: the next manager still returns
        ' 0 and isLocked.
        SaveTrialValue(app, name, at(sane))
        Dim again As New IxveTo.TrialManager()
        Assert.Equal(0, again.DaysRemaining(app, 30))
        Assert.True(again.isLocked)
    End Sub

    <Fact>
    Public Sub DaysRemaining_UnreadableValue_ShowsErrorAndReturnsZero()
        ' "not a date" is stored encrypted like a real value, so the failure comes from reading
        ' it, not from a missing entry.
        SaveTrialValue("IxTestGarbage", "Start", "not a date")
        Dim days As Integer = -1
        Dim s As Script = New Script().Message()
        ' Run answers the error message the read shows, and its text lands in Seen(0).
        s.Run(Sub() days = New IxveTo.TrialManager().DaysRemaining("IxTestGarbage", 30))
        Assert.Equal(0, days)
        Assert.Matches("^frmMessage: Error 13 at Line 300 .* in procedure GetRemainingDays of Module SoftwareTrialManager$", s.Seen(0))
    End Sub

    <Fact>
    Public Sub ActivationKey_WritesOakFileUnderCommonDocuments_AndReadsItBack()
        ' Setting CurrentAppName alone creates the file, and Active 2 is what a fresh file
        ' reports.
        Dim k As New IxveTo.ActivationKey() With {.CurrentAppName = "IxTestOak"}
        Dim file As String = Path.Combine(Sandbox.Root, "OBTEREL Tools", "IxTestOak.OAK")
        Assert.True(IO.File.Exists(file))
        Assert.Equal(2, k.Active)
        k.Key = "NOT-A-VALID-KEY"
        ' The file must not contain the key as typed, yet a new object reading it gets the key
        ' back, and this invalid key reports Active -1.
        Assert.DoesNotContain("NOT-A-VALID-KEY", IO.File.ReadAllText(file))
        Dim back As New IxveTo.ActivationKey() With {.CurrentAppName = "IxTestOak"}
        Assert.Equal("NOT-A-VALID-KEY", back.Key)
        Assert.Equal(-1, back.Active)
    End Sub

    <Fact>
    Public Sub UpdateAvailable_VersionServerSilent_NotConnected()
        ' NewActivation answers the HD_Serial message that creating the object may show.
        Dim o As Object = NewActivation("IxTestUpdate")
        Assert.Equal("Not Connected", o.UpdateAvailable)
    End Sub

    <Fact>
    Public Sub PostWebservice_ReturnsTextOfReturnElement()
        Dim port As Integer
        ' Binding port 0 lets the OS pick a free loopback port; the probe stops at once so
        ' HttpListener can take that port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim received As String = Nothing, contentType As String = Nothing
        Using listener As New HttpListener()
            listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
            listener.Start()
            ' The handler serves one request: it records the content type and body, then replies
            ' with a SOAP envelope whose return element holds "1.2.3|News|1".
            Dim server As Threading.Tasks.Task = listener.GetContextAsync().ContinueWith(
                Sub(c)
                    Dim ctx As HttpListenerContext = c.Result
                    contentType = ctx.Request.ContentType
                    received = New StreamReader(ctx.Request.InputStream).ReadToEnd()
                    Dim reply() As Byte = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0""?><SOAP-ENV:Envelope><SOAP-ENV:Body><ns1:r><return xsi:type=""xsd:string"">1.2.3|News|1</return></ns1:r></SOAP-ENV:Body></SOAP-ENV:Envelope>")
                    ctx.Response.ContentType = "text/xml"
                    ctx.Response.OutputStream.Write(reply, 0, reply.Length)
                    ctx.Response.Close()
                End Sub)
            Dim result As String = CStr(CallModule("mFunctions", "PostWebservice", "http://127.0.0.1:" & port & "/svc", "<check><product>IxTest</product></check>"))
            ' received and contentType are set on the handler's thread, so the wait for it to
            ' finish must come before they are read; 10 seconds bounds it.
            Assert.True(server.Wait(10000))
            Assert.Equal("1.2.3|News|1", result)
            Assert.Equal("<check><product>IxTest</product></check>", received)
            Assert.StartsWith("text/xml", contentType)
        End Using
    End Sub
End Class

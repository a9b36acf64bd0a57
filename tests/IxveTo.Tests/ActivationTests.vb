' Drives the activation object's IsActivated through a script that answers each form or message
' box in the order it is expected to appear, then checks what those windows showed. Each test
' queues Answer steps for named forms and Message steps for message boxes, then calls Run with the
' action that opens them. Seen then holds one "form: text" entry for each window met, in order.
' The object is held as Object, so its members are late-bound. Each test uses its own application
' name, the same kind of name that SaveTrialValue and ActivationKey take.
Imports System.Windows.Forms
Imports Xunit

''' <summary>The activation form as CheckActivation meets it: IsActivated during the trial.</summary>
Public Class ActivationTests
    Inherits LibTest

    ''' <summary>
    ''' Start of the refusal message; tests compare only this prefix because the rest carries
    ''' contact details, such as the support phone checked below.
    ''' </summary>
    Private Const Failed As String = "frmMessage: Activation failed. Please contact us by:"

    <Fact>
    Public Sub CreateObject_FindsTheLibraryClass_AfterHdSerialMessage()
        Dim seen As List(Of String) = Nothing
        ' seen collects the messages shown while the object is created; exactly one is expected
        ' here, an HD_Serial error from mFunctions, and no form.
        Dim o As Object = NewActivation("IxTestCreate", seen)
        Assert.IsType(Of IxveTo.ActivationObject)(o)
        Assert.Matches("^frmMessage: Error \d+ at Line 0 \(.*kernel32.*\) in procedure HD_Serial of Module mFunctions$", Assert.Single(seen))
        ' UID must be 16 upper-case hex digits, and creating a second object must leave it
        ' unchanged.
        Assert.Matches("^[0-9A-F]{16}$", UID)
        Dim first As String = UID
        NewActivation("IxTestCreate")
        Assert.Equal(first, UID)
    End Sub

    <Fact>
    Public Sub IsActivated_TrialRunning_ShowsDaysLeft_LaterGoesOn()
        Dim o As Object = NewActivation("IxTestTrial")
        Dim days As String = "", laterOn As Boolean, keyText As String = Nothing
        Dim s As Script = New Script().Answer("frmActivation",
            Sub(f)
                days = Ctl(f, "lblUsesRemaining").Text
                laterOn = Ctl(f, "cmdLater").Enabled
                keyText = Ctl(f, "txtActivationKey").Text
                ' Reads the form's controls first, then clicks Later to let IsActivated return;
                ' without a click or close the form would stay open.
                Click(f, "cmdLater")
            End Sub)
        Dim result As Boolean
        ' IsActivated is late-bound through Object; Run invokes it while the queued answers handle
        ' the forms it shows.
        s.Run(Sub() result = o.IsActivated)
        Assert.True(result)
        Assert.Equal("30", days)
        Assert.True(laterOn)
        Assert.NotEqual("License Terminated", keyText)
        ' A running trial shows the activation form once and no message.
        Assert.Equal({"frmActivation: Test Utilities Activation"}, s.Seen)
    End Sub

    <Fact>
    Public Sub IsActivated_TrialOver_LaterDisabled_ReturnsFalse()
        ' Started 31 days ago: the 30-day trial has run out (no lock, 0 days).
        SaveTrialValue("IxTestOver", "Start", CStr(Today.AddDays(-31)))
        Dim o As Object = NewActivation("IxTestOver")
        Dim days As String = "", laterOn As Boolean = True
        Dim s As Script = New Script().Answer("frmActivation",
            Sub(f)
                days = Ctl(f, "lblUsesRemaining").Text
                laterOn = Ctl(f, "cmdLater").Enabled
                ' Closes the form without pressing any button; BeginInvoke queues the Close on the
                ' form's message loop instead of closing it inside the answer handler.
                f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
            End Sub)
        Dim result As Boolean = True
        s.Run(Sub() result = o.IsActivated)
        ' With the trial over, IsActivated is false, 0 days show and Later is disabled.
        Assert.False(result)
        Assert.Equal("0", days)
        Assert.False(laterOn)
    End Sub

    <Fact>
    Public Sub IsActivated_LicenseTerminated_KeyFieldSaysSo()
        ' Active = 0 in the stored key file, as UpdateAvailable leaves it for a terminated licence.
        Dim k As New IxveTo.ActivationKey() With {.CurrentAppName = "IxTestTerm"}
        k.Active = 0
        Dim o As Object = NewActivation("IxTestTerm")
        Dim keyBox As TextBox = Nothing, internetOn As Boolean = True
        Dim s As Script = New Script().Answer("frmActivation",
            Sub(f)
                keyBox = CType(Ctl(f, "txtActivationKey"), TextBox)
                internetOn = Ctl(f, "cmdActViaInternet").Enabled
                Click(f, "cmdLater")
            End Sub)
        ' The result is not checked; only the form's key field and buttons matter here.
        s.Run(Sub() o.IsActivated())
        Assert.Equal("License Terminated", keyBox.Text)
        Assert.True(keyBox.ReadOnly)
        Assert.False(internetOn)
    End Sub

    <Fact>
    Public Sub EnterKey_EmptyOrWrongFails_NineCharCodeRegisters()
        Dim o As Object = NewActivation("IxTestEnter")
        Dim keyAfter As String = Nothing
        Dim s As Script = New Script()
        ' Entries run in turn: "" and the 16 hex digits each fail and show a message, while "
        ' ABCD-1234 " (nine characters once trimmed) opens registration instead.
        For Each entry As String In {"", "0123456789ABCDEF", " ABCD-1234 "}
            s.Answer("frmActivation", Sub(f)
                                          SetText(f, "txtActivationKey", entry)
                                          Click(f, "cmdEnterKey")
                                      End Sub)
            ' Only the failing entries queue a message step, so Seen becomes activation(0),
            ' message(1), activation(2), message(3), activation(4), registration(5),
            ' activation(6): seven entries.
            If entry <> " ABCD-1234 " Then s.Message()
        Next
        s.Answer("frmRegistration", Sub(f) Click(f, "cmdCancel")) _
         .Answer("frmActivation", Sub(f)
                                      keyAfter = Ctl(f, "txtActivationKey").Text
                                      Click(f, "cmdLater")
                                  End Sub)
        s.Run(Sub() o.IsActivated())
        Assert.StartsWith(Failed, s.Seen(1))
        Assert.Contains("Phone:555-0100 ext. 14", s.Seen(1))
        Assert.StartsWith(Failed, s.Seen(3))
        Assert.Equal("frmRegistration: Test Utilities Registration", s.Seen(5))
        ' After the cancelled registration, the key box comes back empty.
        Assert.Equal("", keyAfter)
        Assert.Equal(7, s.Seen.Count)
    End Sub

    <Fact>
    Public Sub ActivateNow_CancelDoesNothing_OkFailsWithoutServer()
        Dim o As Object = NewActivation("IxTestAuto")
        Dim s As Script = New Script()
        ' Expected order: activation(0), registration cancelled(1), activation(2), registration
        ' filled and OK(3), failure message(4), activation(5); that is six entries, with the
        ' failure at index 4.
        s.Answer("frmActivation", Sub(f) Click(f, "cmdAutoActivate")) _
         .Answer("frmRegistration", Sub(f) Click(f, "cmdCancel")) _
         .Answer("frmActivation", Sub(f) Click(f, "cmdAutoActivate")) _
         .Answer("frmRegistration", Sub(f)
                                        SetText(f, "txtName", "Test User")
                                        SetText(f, "txtEmail", "user@vendor.example")
                                        SetText(f, "txtCompany", "Test & Co")
                                        SetText(f, "txtSerial", "SN-0001")
                                        Click(f, "cmdOK")
                                    End Sub) _
         .Message() _
         .Answer("frmActivation", Sub(f) Click(f, "cmdLater"))
        s.Run(Sub() o.IsActivated())
        ' The joined Seen list is the failure text, so a mismatch shows the whole sequence met.
        Assert.True(6 = s.Seen.Count, String.Join(" | ", s.Seen))
        Assert.StartsWith(Failed, s.Seen(4))
    End Sub

    <Fact>
    Public Sub ActivateViaPhone_ShowsUidInFourGroupsAndSupportPhone()
        Dim o As Object = NewActivation("IxTestPhone")
        Dim unique As String = Nothing, phone As String = Nothing
        Dim s As Script = New Script()
        s.Answer("frmActivation", Sub(f) Click(f, "cmdActViaPhone")) _
         .Answer("frmPhoneActivation", Sub(f)
                                           unique = Ctl(f, "txtUnique").Text
                                           phone = Ctl(f, "lblPhone").Text
                                           f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                       End Sub) _
         .Answer("frmActivation", Sub(f) Click(f, "cmdLater"))
        s.Run(Sub() o.IsActivated())
        Dim u As String = UID
        ' The unique code must be UID in four groups of four joined by dashes; for example,
        ' 0123456789ABCDEF becomes 0123-4567-89AB-CDEF.
        Assert.Equal(u.Substring(0, 4) & "-" & u.Substring(4, 4) & "-" & u.Substring(8, 4) & "-" & u.Substring(12, 4), unique)
        Assert.Equal("555-0100 ext. 14", phone)
    End Sub
End Class

' The program that plays Microsoft Project for the add-in: it opens a schedule file (Microsoft
' Project's XML format), loads the add-in by its ProgId as Project does, hands it the
' application, shows the task sheet, the status bar and one button for each ribbon, toolbar and
' menu control of the add-in, and raises the add-in's events. It does no more than that.
Public Module Program

    <STAThread()>
    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        ' As on Windows, an exception that escapes a form's event handler is shown and the
        ' program goes on, instead of ending the message loop.
        AddHandler Application.ThreadException, Sub(sender, e) MessageBox.Show(e.Exception.Message, "Microsoft Project", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Dim f As New frmProject()
        If args.Length > 0 Then f.OpenSchedule(args(0))
        Application.Run(f)
    End Sub

End Module

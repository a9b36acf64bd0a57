''' <summary>
''' DoubleBuffering(True) turns on a control's protected DoubleBuffered property
''' (used on the grids of frmNavTasks and the check list of frmInspectSched to stop flicker).
''' </summary>
Public Module ControlExtensions

    <System.Runtime.CompilerServices.Extension()>
    Public Sub DoubleBuffering(ByVal ctl As System.Windows.Forms.Control, ByVal enable As Boolean)
        Dim prop As System.Reflection.PropertyInfo = GetType(System.Windows.Forms.Control).GetProperty("DoubleBuffered",
            System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
        prop.SetValue(ctl, enable, Nothing)
    End Sub

End Module

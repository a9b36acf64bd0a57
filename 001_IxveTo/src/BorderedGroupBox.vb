''' <summary>
''' The group box frmActivation draws its sections with.
''' </summary>
Public Class BorderedGroupBox
    Inherits System.Windows.Forms.GroupBox
End Class

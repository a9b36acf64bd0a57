''' <summary>
''' Duration unit constants passed to frmInspectSched.GetDurationDisplay (7 reads "days").
''' </summary>
Public Enum ProjDurations
    proDurationDay = 7
End Enum

' Stand-in for Microsoft Project's object model: the enumerations the add-in names.
Namespace Microsoft.Office.Interop.MSProject

    Public Enum PjTaskLinkType
        pjFinishToFinish = 0
        pjFinishToStart = 1
        pjStartToFinish = 2
        pjStartToStart = 3
    End Enum

    Public Enum PjConstraint
        pjASAP = 0
        pjALAP = 1
        pjMSO = 2
        pjMFO = 3
        pjSNET = 4
        pjSNLT = 5
        pjFNET = 6
        pjFNLT = 7
    End Enum

    Public Enum PjFormatUnit
        pjMinute = 3
        pjElapsedMinute = 4
        pjHour = 5
        pjElapsedHour = 6
        pjDay = 7
        pjElapsedDay = 8
        pjWeek = 9
        pjElapsedWeek = 10
        pjMonthUnit = 11
        pjElapsedMonth = 12
        pjMinutePercent = 19
        pjElapsedMinutePercent = 20
    End Enum

    Public Enum PjDateFormat
        pjDate_mm_dd_yy_hh_mmAM = 0
        pjDate_mm_dd_yy = 1
        pjDate_ddd_dd = 17
        pjDate_mm_dd_yyyy = 20
    End Enum

    Public Enum PjViewScreen
        pjGantt = 1
        pjTaskSheet = 5
    End Enum

    Public Enum PjSaveType
        pjDoNotSave = 0
        pjSave = 1
        pjPromptSave = 2
    End Enum

    Public Enum PjEditionType
        pjEditionStandard = 0
        pjEditionProfessional = 1
    End Enum

    Public Enum PjCalculation
        pjManual = 0
        pjAutomatic = -1
    End Enum

    ''' <summary>
    ''' The custom-field code here applies only rollup max and min (1, 2) from this list and ignores
    ''' the others, which Project applies.
    ''' </summary>
    Public Enum PjSummaryCalc
        pjCalcNone = 0
        pjCalcRollupMax = 1
        pjCalcRollupMin = 2
        pjCalcRollupCount = 3
        pjCalcRollupSum = 4
        pjCalcRollupAverage = 5
        pjCalcRollupAverageFirstSublevel = 6
        pjCalcRollupCountAll = 7
        pjCalcRollupCountFirstSublevel = 8
        pjCalcRollupCountNonSummaries = 9
        pjCalcRollupOr = 10
        pjCalcRollupAnd = 11
        pjCalcFormula = 12
    End Enum

End Namespace

' Computes one DECM schedule metric and holds the form's status, field-naming, registry,
' unit-conversion, milestone and tag helpers. The metric is the share of PP-event tasks whose
' baseline duration is zero. It is built from successive FilterEdit calls on one named filter;
' each is applied with SafeFilter and then SelectSheet, so that ActiveSelection.Tasks yields the
' matching tasks to count. The milestone helpers are meant to run in order. StoreMilestones
' snapshots constraints, ReleaseMilestones clears them, and ResetMilestones writes the snapshot
' back by task ID.
Imports Microsoft.Office.Interop
Imports Microsoft.Win32
Imports System.Runtime.InteropServices


Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form


#Region "DECM Checks Routines"
    ''' <summary>
    ''' Fills a DCMACheck with Count (zero-duration PP tasks), Denom (all PP tasks), Exempt,
    ''' Percentage, Goal and Score. FilterEdit with Create and OverwriteExisting starts a fresh
    ''' filter, and each later FilterEdit without Create adds an And criterion to it.
    ''' </summary>
    Public Function check_DECM_ZeroDurPP(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
        'Percent PP tasks with Zero Duration
        Dim oFilteredTasks As MSProject.Tasks = Nothing
        Dim lFound As Double = 0
        Dim lTasks As Double = 0
        ' The pass threshold is a percentage, not a task count.
        Dim lThresh As Long = 10

        Try
            'Filter event for PP
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=EVTFLD, Test:="equals", Value:="PP", Operation:="And", ShowSummaryTasks:=False)

            ' With exemptions on, the denominator leaves out PP tasks whose exempt field contains
            ' sExemptCode.
            If bUseExempt Then
                'Filter for exempt codes
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
            Else
                'Internal exempt count to zero out the array position (is not counted in checkschedulequality procedure or calcresults function)
                check_DECM_ZeroDurPP.Exempt = -1
            End If

            'If tasks are found, then filter those that match the event and zero duration
            SafeFilter(FILTERNAME)
            ' Selecting the whole sheet makes ActiveSelection.Tasks match the rows the filter left
            ' visible.
            objProject.SelectSheet()

            oFilteredTasks = objProject.ActiveSelection.Tasks
            If Not oFilteredTasks Is Nothing Then
                'Get the number of tasks
                lTasks = oFilteredTasks.Count
            Else
                ' Falling back to 1 keeps the percentage division below from dividing by zero when
                ' nothing is selected.
                lTasks = 1
            End If

            'Get Zero BL Dur subset
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Duration", Test:="equals", Value:="0", Operation:="And", ShowSummaryTasks:=False)
            SafeFilter(FILTERNAME)
            objProject.SelectSheet()
            oFilteredTasks = objProject.ActiveSelection.Tasks
            ' Only tasks counted in the numerator are passed to InsertCurrentTag under sKey.
            If Not oFilteredTasks Is Nothing Then
                'Get the number of tasks
                lFound = oFilteredTasks.Count
                'Add a current status to prevent future rawHTML updates to perform this check
                Call InsertCurrentTag(sKey, oFilteredTasks, Nothing)

            End If


            ' The filter is rebuilt from scratch with "contains" to count zero-duration PP tasks
            ' that carry the exempt code. If none are found, Exempt keeps its default.
            If bUseExempt Then
                'Filter event for PP
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=EVTFLD, Test:="equals", Value:="PP", Operation:="And", ShowSummaryTasks:=False)

                'Filter for exempt codes
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
                'Filter for exempt codes and zero duration
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Baseline Duration", Test:="equals", Value:="0", Operation:="And", ShowSummaryTasks:=False)
                SafeFilter(FILTERNAME)
                objProject.SelectSheet()
                oFilteredTasks = objProject.ActiveSelection.Tasks
                If Not oFilteredTasks Is Nothing Then
                    'Get the number of tasks exempted
                    check_DECM_ZeroDurPP.Exempt = oFilteredTasks.Count
                End If
            End If

            check_DECM_ZeroDurPP.Count = lFound
            check_DECM_ZeroDurPP.Denom = lTasks
            ' For example, 3 zero-duration tasks out of 40 PP tasks gives 7.5, which is at most
            ' 10, so Score is True and Goal reads " <= 10".
            check_DECM_ZeroDurPP.Percentage = (lFound / lTasks) * 100

            check_DECM_ZeroDurPP.Goal = " <= " & lThresh

            check_DECM_ZeroDurPP.Score = (check_DECM_ZeroDurPP.Percentage <= lThresh)

        Catch exc As Exception
            ' Tags the exception with the procedure name and the Erl value before rethrowing it to
            ' the caller.
            exc.Data.Add("Procedure", "check_DECM_ZeroDurPP")
            exc.Data.Add("ERL", Err.Erl.ToString)
            Throw exc
        End Try
    End Function

#End Region

#Region "Status and Working In Background"

    ''' <summary>
    ''' Refresh repaints the strip at once, so the text shows during long synchronous work. An
    ''' ArgumentException blanks the label instead of propagating.
    ''' </summary>
    Private Sub StatusBar(ByVal sStat As String)


        Dim lErr As Integer = 10
        Try
            lErr = 20
            tsslStatus.Text = sStat
            lErr = 30
            StatusStrip.Refresh()
            lErr = 40
        Catch ex As ArgumentException
            lErr = 50
            tsslStatus.Text = ""
            lErr = 60
        End Try


    End Sub

    ''' <summary>
    ''' Returns the field name with its custom alias in parentheses when Project has one. For
    ''' example, "Text1" with alias "Exempt" gives "Text1 (Exempt)", and an unnamed field gives the
    ''' bare name. Lookup failures return "ERROR". Any other exception reports the error, restores
    ''' settings and closes the form.
    ''' </summary>
    Private Function GetFieldDisplayText(ByVal sField As String) As String
        Dim lErr As Integer = 10
        Dim sTmp As String

        lErr = 20
        Try
            lErr = 30
            sTmp = objProject.CustomFieldGetName(objProject.FieldNameToFieldConstant(sField))
            lErr = 40
            If sTmp <> "" Then
                lErr = 50
                GetFieldDisplayText = sField & " (" & sTmp & ")"
                lErr = 60
            Else
                lErr = 70
                GetFieldDisplayText = sField
                lErr = 80
            End If
            lErr = 90
        Catch exnull As NullReferenceException
            lErr = 100
            GetFieldDisplayText = "ERROR"
        Catch ex As COMException
            lErr = 120
            GetFieldDisplayText = "ERROR"
        Catch exc As Exception
            lErr = 140
            DisplayUnknownError("GetFieldDisplayText", Err.Erl, Err.Number, Err.Description)
            lErr = 150
            bForceClose = True
            lErr = 160
            RestoreProjAuto()
            lErr = 170
            Me.Close()
            lErr = 180
        End Try

    End Function

    Private Function ProfExists(ByVal sProfileName As String)
        Dim oKey As RegistryKey
        Dim sSubKey As String
        ProfExists = False

        ' If the settings key is missing, OpenSubKey returns Nothing and the function leaves
        ' ProfExists False.
        oKey = Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\SharedFlds_OthUtils")

        If Not oKey Is Nothing Then
            For Each sSubKey In oKey.GetSubKeyNames
                ' Compares PROFTAG plus the profile name against each subkey name, ignoring case.
                If StrComp(PROFTAG & sProfileName, sSubKey, CompareMethod.Text) = 0 Then
                    ProfExists = True
                    ' The key is closed on both the early-exit path and the normal path.
                    oKey.Close()
                    Exit Function
                End If
            Next
            oKey.Close()
        End If
    End Function

    ''' <summary>
    ''' With 2 days and an 8-hour day, this gives 2 * 8 * 60 = 960 minutes.
    ''' </summary>
    Private Function DaystoMins(ByVal sgDays As Single, ByVal sgHoursInDay As Single) As Single
        DaystoMins = sgDays * sgHoursInDay * 60
    End Function

    Private Function MinsToDays(ByVal sgMinutes As Single, ByVal sgHoursInDay As Single) As Single
        ' This is the inverse of DaystoMins: 960 / (60 * 8) = 2 days.
        MinsToDays = sgMinutes / (60 * sgHoursInDay)
    End Function

#End Region

#Region "Milestone Subroutines"

    ''' <summary>
    ''' Snapshots ID, constraint date, constraint type and deadline for each task into a Milestone
    ''' array. It returns Nothing when no task was stored or when any error occurs, so a caller must
    ''' check before handing the result to ResetMilestones.
    ''' </summary>
    Private Function StoreMilestones(oFilteredTasks As MSProject.Tasks)
        Dim lErr As Integer = 10
        Dim oTask As MSProject.Task
        Dim lCnt As Long
        Dim oMilestones() As Milestone

        lErr = 20

        lErr = 30
        lErr = 40

        Try
            lErr = 50
            lCnt = -1
            lErr = 60
            For Each oTask In oFilteredTasks
                lErr = 70
                ' Nothing entries are skipped without using up an array slot, so the indices stay
                ' contiguous.
                If Not oTask Is Nothing Then
                    lErr = 80
                    lCnt = lCnt + 1
                    lErr = 90
                    ' The array grows by one slot per stored task, and ReDim Preserve keeps the
                    ' entries already filled.
                    ReDim Preserve oMilestones(lCnt)
                    lErr = 100
                    oMilestones(lCnt).ID = oTask.ID
                    lErr = 110
                    ' Each IsDate guard skips a field whose value is not a date, leaving the
                    ' snapshot field at its default.
                    If IsDate(oTask.ConstraintDate) Then oMilestones(lCnt).ConstDate = oTask.ConstraintDate
                    lErr = 120
                    If IsNumeric(oTask.ConstraintType) Then oMilestones(lCnt).ConstType = oTask.ConstraintType
                    lErr = 130
                    If IsDate(oTask.Deadline) Then oMilestones(lCnt).Deadline = oTask.Deadline
                    lErr = 140
                End If
            Next
            lErr = 150
            If lCnt >= 0 Then
                lErr = 160
                StoreMilestones = oMilestones
            Else
                lErr = 180
                StoreMilestones = Nothing
            End If
        Catch exc As Exception
            lErr = 210
            StoreMilestones = Nothing
        End Try

    End Function

    Private Sub ReleaseMilestones(ByVal oFilteredTasks As MSProject.Tasks)


        Dim lErr As Integer = 10

        Try
            lErr = 20

            ' Setting each task to As Soon As Possible and giving its deadline "NA" removes date
            ' constraints while the check runs. On failure the user is told, and the loop stops
            ' without raising.
            For Each oTask As MSProject.Task In oFilteredTasks
                lErr = 30
                If Not oTask Is Nothing Then
                    lErr = 40
                    'Set the date constraint to none
                    oTask.ConstraintType = MSProject.PjConstraint.pjASAP
                    lErr = 50
                    oTask.Deadline = "NA"
                    lErr = 60
                End If
            Next
            lErr = 70
        Catch exc As Exception
            lErr = 80
            MsgBox("The process failed to release the milestones in your project. Please close the file without saving and contact OBTEREL for assistance.", vbCritical, sApp)
            lErr = 90
        End Try
    End Sub

    ''' <summary>
    ''' Each entry is written back through ActiveProject.Tasks by ID. The IDs must therefore still
    ''' refer to the same tasks, so tasks must not be inserted or deleted between storing and
    ''' resetting.
    ''' </summary>
    Private Sub ResetMilestones(ByVal oMilestones() As Milestone)
        Dim lErr As Integer = 10
        Dim lLoop As Long
        lErr = 20
        Try
            lErr = 30
            ' The constraint type is set before its date, and each field is written only when its
            ' snapshot value passes the same numeric or date test used when storing.
            For lLoop = LBound(oMilestones) To UBound(oMilestones)
                lErr = 40
                'Add Milestone Constraint type
                If IsNumeric(oMilestones(lLoop).ConstType) Then objProject.ActiveProject.Tasks(oMilestones(lLoop).ID).ConstraintType = oMilestones(lLoop).ConstType
                lErr = 50
                'Add the date constraint
                If IsDate(oMilestones(lLoop).ConstDate) Then objProject.ActiveProject.Tasks(oMilestones(lLoop).ID).ConstraintDate = oMilestones(lLoop).ConstDate
                lErr = 60
                'Add the deadline constraint
                If IsDate(oMilestones(lLoop).Deadline) Then objProject.ActiveProject.Tasks(oMilestones(lLoop).ID).Deadline = oMilestones(lLoop).Deadline
                lErr = 70
            Next
            lErr = 80
        Catch exc As Exception
            lErr = 90
            MsgBox("The milestone field and constraints were not restored properly after performing the check. Please close the file without saving and contact OBTEREL.", vbCritical, sApp)
            lErr = 100
        End Try

    End Sub

#End Region

    Private Sub RemoveCurrentTags()
        Dim lErr As Integer = 10

        Try
            lErr = 20
            ' Sets the tag field's Attribute to 2 and then back to 0 in two calls. Failures are
            ' tagged and rethrown, as in check_DECM_ZeroDurPP.
            objProject.CustomFieldPropertiesEx(FieldID:=objProject.FieldNametoFieldConstant(TagFLD), Attribute:=2, SummaryCalc:=10, GraphicalIndicators:=False, AutomaticallyRolldownToAssn:=False)
            lErr = 30
            objProject.CustomFieldPropertiesEx(FieldID:=objProject.FieldNametoFieldConstant(TagFLD), Attribute:=0, SummaryCalc:=10, GraphicalIndicators:=False, AutomaticallyRolldownToAssn:=False)
            lErr = 40
        Catch exc As Exception
            lErr = 50
            exc.Data.Add("Procedure", "RemoveCurrentTags")
            lErr = 60
            exc.Data.Add("ERL", Err.Erl.ToString)
            lErr = 70
            Throw exc
        End Try

    End Sub

End Class

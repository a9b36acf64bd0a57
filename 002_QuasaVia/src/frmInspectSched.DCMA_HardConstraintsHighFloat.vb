' Runs two schedule checks in Project against the active project and returns each result as a
' DCMACheck. Both checks follow the same sequence: build the shared filter named FILTERNAME with
' FilterEdit, call SafeFilter, select the sheet, then read the tasks in the active selection. The
' first pass counts the matching non-exempt tasks and passes them with sKey to InsertCurrentTag. A
' second pass runs only when bUseExempt is set, and it counts the exempt tasks. Each pass rebuilds
' the filter with Create and OverwriteExisting, so criteria from an earlier call never carry over.
Imports AddinExpress.MSO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.MSProject

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

#Region "Check_Schedule"
    ''' <summary>
    ''' Counts tasks whose constraint type is Must Finish On, Must Start On, Start No Later Than or
    ''' Finish No Later Than. It skips tasks whose TagFLD contains DCMAXNAF and, when bUseExempt is
    ''' set, tasks whose ExemptFLD contains sExemptCode. Parenthesis on the first constraint row
    ''' groups the four Or'ed constraint tests so they are And'ed as one unit with the earlier tag
    ''' and exempt tests. Exempt is -1 when exemptions are off; otherwise it stays 0 unless the
    ''' second pass selects tasks. For example, 3 tasks over a denominator of 120 gives 2.5 percent,
    ''' which is within 5, so Score is True; 7 tasks gives 5.83 and Score is False.
    ''' </summary>
    Public Function check_DCMA_HardConstraints(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
10:     Dim dCnt As Double = 0
20:     Dim dGoal As Long = 5
30:     Dim objTasks As MSProject.Tasks = Nothing
40:     Try

50:         check_DCMA_HardConstraints.Exempt = 0
60:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, showsummarytasks:=False)

70:         If bUseExempt Then
80:             objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", _
                                      Value:=sExemptCode, Operation:="And", showsummarytasks:=False)
90:         Else
100:            check_DCMA_HardConstraints.Exempt = -1
110:        End If

120:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Must Finish On", Operation:="And", showsummarytasks:=False)
130:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Must Start On", Operation:="Or", showsummarytasks:=False)
140:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Start No Later Than", Operation:="Or", showsummarytasks:=False)
150:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Finish No Later Than", Operation:="Or", showsummarytasks:=False)
160:        SafeFilter(FILTERNAME)

170:        objProject.SelectSheet()
180:        objTasks = objProject.ActiveSelection.Tasks
190:        If objTasks IsNot Nothing Then
200:            dCnt = objTasks.Count
210:            InsertCurrentTag(sKey, objTasks)
220:        End If

230:        If bUseExempt Then
240:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, showsummarytasks:=False)

250:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", _
                                      Value:=sExemptCode, Operation:="And", showsummarytasks:=False)

260:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Must Finish On", Operation:="And", showsummarytasks:=False)
270:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Must Start On", Operation:="Or", showsummarytasks:=False)
280:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Start No Later Than", Operation:="Or", showsummarytasks:=False)
290:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Constraint Type", Test:="equals", Value:="Finish No Later Than", Operation:="Or", showsummarytasks:=False)
300:            SafeFilter(FILTERNAME)

310:            objProject.SelectSheet()
320:            objTasks = objProject.ActiveSelection.Tasks
330:            If objTasks IsNot Nothing Then
340:                check_DCMA_HardConstraints.Exempt = objTasks.Count
350:            End If
360:        End If
370:        check_DCMA_HardConstraints.Count = dCnt
380:        check_DCMA_HardConstraints.Denom = dDcmaDivNAF
390:        check_DCMA_HardConstraints.Percentage = (dCnt / dDcmaDivNAF) * 100
400:        check_DCMA_HardConstraints.Goal = " <= " & dGoal
410:        check_DCMA_HardConstraints.Score = (check_DCMA_HardConstraints.Percentage <= dGoal)

420:    Catch ex As Exception
430:        ex.Data.Add("Procedure", System.Reflection.MethodBase.GetCurrentMethod.Name)
440:        ex.Data.Add("ERL", Microsoft.VisualBasic.Erl.ToString)
450:        Throw
        End Try
    End Function

    ''' <summary>
    ''' Counts tasks whose Total Slack is strictly greater than 44 days, so a task with exactly 44
    ''' days is not counted. It uses the same tag and exempt exclusions as the constraint check. The
    ''' comparison value is the number 44 followed by the text GetDurationDisplay returns for the
    ''' day unit, so the filter reads it as a duration in days. Only the first pass tags tasks
    ''' through InsertCurrentTag, and the exempt pass only sets Exempt. Percentage is the count
    ''' divided by dDcmaDivNAF times 100, and Score is True when it is at most 5. On any exception,
    ''' the method name and the Erl value are added to ex.Data before the exception is rethrown.
    ''' </summary>
    Public Function check_DCMA_HighFloat(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck   '>44 working days
10:     Dim lGoal As Long = 5
20:     Dim lHighFloatDays As Long = 44
30:     Dim objTasks As MSProject.Tasks = Nothing
50:     Dim dCnt As Double = 0
60:     Try
70:         check_DCMA_HighFloat.Exempt = 0
80:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, showsummarytasks:=False)
90:         If bUseExempt Then
100:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", _
                                       Value:=sExemptCode, Operation:="And", showsummarytasks:=False)
110:        Else
120:            check_DCMA_HighFloat.Exempt = -1
130:        End If
            'total slack is > 44 working days
140:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Total Slack", _
                                  Test:="is greater than", Value:=CStr(lHighFloatDays) & GetDurationDisplay(ProjDurations.proDurationDay), Operation:="And", showsummarytasks:=False)
            ' SafeFilter must run only after every FilterEdit call, because the selection read
            ' afterwards reflects whatever criteria the filter holds at that moment.
            SafeFilter(FILTERNAME)

150:        objProject.SelectSheet()
160:        objTasks = objProject.ActiveSelection.Tasks
170:        If objTasks IsNot Nothing Then
180:            dCnt = objTasks.Count
190:            InsertCurrentTag(sKey, objTasks)
200:        End If

210:        If bUseExempt Then
220:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXNAF, showsummarytasks:=False)
230:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", _
                                       Value:=sExemptCode, Operation:="And", showsummarytasks:=False)
                'total slack is > 44 working days
240:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Total Slack", _
                                      Test:="is greater than", Value:=CStr(lHighFloatDays) & GetDurationDisplay(ProjDurations.proDurationDay), Operation:="And", showsummarytasks:=False)
250:            SafeFilter(FILTERNAME)

260:            objProject.SelectSheet()
270:            objTasks = objProject.ActiveSelection.Tasks
280:            If objTasks IsNot Nothing Then
290:                check_DCMA_HighFloat.Exempt = objTasks.Count
300:            End If
310:        End If
320:        check_DCMA_HighFloat.Count = dCnt
330:        check_DCMA_HighFloat.Denom = dDcmaDivNAF
340:        check_DCMA_HighFloat.Percentage = (dCnt / dDcmaDivNAF) * 100
350:        check_DCMA_HighFloat.Goal = " <= " & lGoal
360:        check_DCMA_HighFloat.Score = (check_DCMA_HighFloat.Percentage <= lGoal)
370:    Catch ex As Exception
380:        ex.Data.Add("Procedure", System.Reflection.MethodBase.GetCurrentMethod.Name)
390:        ex.Data.Add("ERL", Microsoft.VisualBasic.Erl.ToString)
400:        Throw
        End Try
    End Function
#End Region

End Class

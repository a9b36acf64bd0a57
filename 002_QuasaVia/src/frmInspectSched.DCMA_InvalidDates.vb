' Counts schedule tasks whose dates conflict with the project status date and reports the share as
' one DCMA check result. The method rebuilds the shared Project filter FILTERNAME step by step,
' applies it through SafeFilter, and selects the visible rows. It counts the selected tasks and
' hands them, with sKey, to InsertCurrentTag. When bUseExempt is set, it then rebuilds the same
' filter with the exempt test reversed, so the second pass counts only the exempt tasks. Because
' each pass overwrites FILTERNAME and the active selection, the counting pass must finish before
' the exempt pass starts.
Imports Microsoft.VisualBasic.FileIO
Imports AddinExpress.MSO
Imports MSProject = Microsoft.Office.Interop.MSProject
Imports System.Math

Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal
Partial Public Class frmInspectSched
    Inherits Form
#Region "DCMA 14 Point Assessment of Project Integrity"

    ''' <summary>
    ''' Matches tasks in four OR'd groups: Start before the status date with Actual Start still NA;
    ''' Finish before it with Actual Finish NA; an Actual Start after it; an Actual Finish after it.
    ''' Each group repeats the TagFLD and exempt tests because the groups are ORed, so a test left
    ''' out of one group would let tagged or exempt tasks in through it. The Parenthesis option
    ''' opens each new group, and rows with an empty FieldName are added to it with And. Exempt is
    ''' -1 when exemptions are off. Score is true only when Percentage equals the goal of 0. For
    ''' example, 3 matches out of a dDcmaDivTOT of 150 gives 2 percent, so Score is false.
    ''' </summary>
    Public Function check_DCMA_InvalidDates(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
        ' The catch block puts this name in the exception's Data under "Procedure", and the Erl
        ' value under "ERL", before rethrowing. The statement labels 10 to 680 are what Erl
        ' reports, so the ERL entry shows which step failed. Renumbering or removing a label
        ' changes what is reported.
        Const sPROCEDURE As String = "check_DCMA_InvalidDates"

10:     Dim chk As DCMACheck
20:     Dim dCount As Double = 0
30:     Dim tskCurrentTag As MSProject.Tasks = Nothing
40:     Dim dtStatus As Date
50:     Dim lPercentageGoal As Long = 0
60:     Try

            '       Initialize values
70:         chk.Exempt = 0

            '       Set filter to Invalid Dates
80:         dtStatus = objProject.ActiveProject.StatusDate

90:         objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXTOT, ShowInMenu:=True, ShowSummaryTasks:=False)


100:        If bUseExempt Then
110:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
120:        Else
130:            chk.Exempt = -1
140:        End If
150:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Start", Test:="is less than", Value:=dtStatus, Operation:="And", ShowSummaryTasks:=False)
160:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
170:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:=TagFLD, Test:="does not contain", Value:=DCMAXTOT, Operation:="Or", ShowSummaryTasks:=False)

180:        If bUseExempt Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
190:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Finish", Test:="is less than", Value:=dtStatus, Operation:="And", ShowSummaryTasks:=False)
200:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
210:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:=TagFLD, Test:="does not contain", Value:=DCMAXTOT, Operation:="Or", ShowSummaryTasks:=False)

220:        If bUseExempt Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
230:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="is greater than", Value:=dtStatus, Operation:="And", ShowSummaryTasks:=False)
240:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
250:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:=TagFLD, Test:="does not contain", Value:=DCMAXTOT, Operation:="Or", ShowSummaryTasks:=False)

260:        If bUseExempt Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
270:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="is greater than", Value:=dtStatus, Operation:="And", ShowSummaryTasks:=False)
280:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

290:        SafeFilter(FILTERNAME)
300:        objProject.SelectSheet()
310:        tskCurrentTag = objProject.ActiveSelection.Tasks
320:        If Not tskCurrentTag Is Nothing Then
330:            dCount += tskCurrentTag.Count
340:            InsertCurrentTag(sKey, tskCurrentTag, Nothing)
350:        End If

360:        If bUseExempt Then
370:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=TagFLD, Test:="does not contain", Value:=DCMAXTOT, ShowInMenu:=True, ShowSummaryTasks:=False)
380:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

390:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Start", Test:="is less than", Value:=dtStatus, Operation:="And", ShowSummaryTasks:=False)
400:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
410:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:=TagFLD, Test:="does not contain", Value:=DCMAXTOT, Operation:="Or", ShowSummaryTasks:=False)

420:            If bUseExempt Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

430:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Finish", Test:="is less than", Value:=dtStatus, Operation:="And", ShowSummaryTasks:=False)
440:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="equals", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
450:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:=TagFLD, Test:="does not contain", Value:=DCMAXTOT, Operation:="Or", ShowSummaryTasks:=False)

460:            If bUseExempt Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

470:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="is greater than", Value:=dtStatus, Operation:="And", ShowSummaryTasks:=False)
480:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Start", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)
490:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:=TagFLD, Test:="does not contain", Value:=DCMAXTOT, Operation:="Or", ShowSummaryTasks:=False)

500:            If bUseExempt Then objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

510:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="is greater than", Value:=dtStatus, Operation:="And", ShowSummaryTasks:=False)
520:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Actual Finish", Test:="does not equal", Value:="NA", Operation:="And", ShowSummaryTasks:=False)

530:            SafeFilter(FILTERNAME)
540:            objProject.SelectSheet()
550:            tskCurrentTag = objProject.ActiveSelection.Tasks
560:            If Not tskCurrentTag Is Nothing Then
570:                chk.Exempt = tskCurrentTag.Count
580:            End If
590:        End If

600:        chk.Count = CType(dCount, Long)
610:        chk.Denom = CType(dDcmaDivTOT, Long)
620:        chk.Percentage = (dCount / dDcmaDivTOT) * 100

630:        chk.Goal = "  = " & CType(lPercentageGoal, String)
640:        chk.Score = (chk.Percentage = lPercentageGoal)

650:        Return chk

        Catch ex As Exception
660:        ex.Data.Add("Procedure", sPROCEDURE)
670:        ex.Data.Add("ERL", Erl.ToString)
680:        Throw ex
        End Try
    End Function

#End Region

End Class

Imports MSProject = Microsoft.Office.Interop.MSProject

Partial Public Class frmInspectSched
    Inherits System.Windows.Forms.Form

    ''BRIDEVIK SCHED TYPE 10 - We now have @MSP Pro 


    ''' <summary>
    ''' Counts incomplete, non-summary tasks whose Predecessors text contains SF, and tags them
    ''' under sKey. The goal is 0, so a single match fails: 1 of 200 gives 0.5 percent. Exempt stays
    ''' -1 when exemptions are off; otherwise it holds the count of matching tasks that carry the
    ''' exempt code, which are not tagged. The numbered lines feed Err.Erl in the handler, so keep
    ''' the labels when editing.
    ''' </summary>
    Public Function check_DECM_SFRels(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
        'Values can be FS, FF, SS or SF. No restiction is placed on which of the four values can be used.
        ''2.2 FS, SS, FF (SF) LOGIC The following procedure may be used to identify 
        ''activities with FS, SS, FF, and/or SF logic:
        ''1. Group or SORT by Predecessor Type.
        ''2. Use the Filter option to filter the schedule to display activities
        ''having FS, SS, FF, and/or SF logic.
        ''3. Select (click) the BLANK type field and, at that point, you will find        
        ''a list of activities in the schedule that contain FS, SS, FF, and/or SF logic.
10:     Dim TaskCol As MSProject.Tasks = Nothing
20:     Dim iTaskCol As Double = 0
        ' ''The threshold for logic exceptions is 0.
30:     Dim iSFThresh As Long = 0
40:     Try
50:         If bUseExempt Then
60:             check_DECM_SFRels.Exempt = 0
70:         Else
80:             check_DECM_SFRels.Exempt = -1
90:         End If

            ''Create the Base filter.
100:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)
110:        objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
120:        objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="contains", Value:="SF", Operation:="And", ShowSummaryTasks:=False)
130:        If bProj10Pro Then
                '' Always the progress line
                objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

            'Create the exemption additions.
140:        If bUseExempt Then
                ' Main count uses does not contain and the exempt count uses contains on the same
                ' field and code. This keeps the two sets apart, so exempt tasks are reported but
                ' never tagged.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
            End If

            'Apply Filter
150:        SafeFilter(FILTERNAME)

160:        objProject.SelectSheet()
170:        TaskCol = objProject.ActiveSelection.Tasks
180:        If (Not (TaskCol Is Nothing)) Then
190:            iTaskCol = TaskCol.Count
200:            InsertCurrentTag(sKey, TaskCol, Nothing)
210:        End If


            ''================================================
            ''Count the total Exempt Tasks
220:        If bUseExempt Then

230:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)
240:            objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
250:            objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="contains", Value:="SF", Operation:="And", ShowSummaryTasks:=False)

260:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)


270:            If bProj10Pro Then
                    '' Always the progress line
                    objProject.FilterEdit(Name:=FILTERNAME, TaskFIlter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
                End If

280:            SafeFilter(FILTERNAME)

290:            objProject.SelectSheet()
300:            TaskCol = objProject.ActiveSelection.Tasks
310:            If (Not (TaskCol Is Nothing)) Then
320:                check_DECM_SFRels.Exempt = TaskCol.Count
330:            End If
340:        End If
            '' Count the total Exempt Tasks
            '================================================

350:        check_DECM_SFRels.Count = iTaskCol
360:        check_DECM_SFRels.Denom = dDECMDiv

            '' value between 0 and 100
370:        check_DECM_SFRels.Percentage = (iTaskCol / dDECMDiv) * 100
380:        check_DECM_SFRels.Goal = " <= " & iSFThresh

            ''count must be at or below threshold (% must be less than/equal to)
390:        check_DECM_SFRels.Score = check_DECM_SFRels.Percentage <= iSFThresh

400:    Catch ex As Exception
410:        ex.Data.Add("Procedure", "check_DECM_SFRels")
420:        ex.Data.Add("ERL", Err.Erl.ToString)
430:        Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Counts incomplete, non-summary tasks whose Predecessors text contains SS or FF, and tags
    ''' them under sKey. The goal is 15 percent: 30 of 200 gives 15 and passes, while 31 of 200
    ''' gives 15.5 and fails. Exempt stays -1 when exemptions are off; otherwise it holds the count
    ''' of matching tasks that carry the exempt code, which are not tagged.
    ''' </summary>
    Public Function check_DECM_SSFFRels(ByVal sKey As String, Optional ByVal sExemptCode As String = "") As DCMACheck
        'Values can be FS, FF, SS or SF. No restiction is placed on which of the four values can be used.
        ''2.2 FS, SS, FF (SF) LOGIC The following procedure may be used to identify 
        ''activities with FS, SS, FF, and/or SF logic:
        ''1. Group or SORT by Predecessor Type.
        ''2. Use the Filter option to filter the schedule to display activities
        ''having FS, SS, FF, and/or SF logic.
        ''3. Select (click) the BLANK type field and, at that point, you will find        
        ''a list of activities in the schedule that contain FS, SS, FF, and/or SF logic.
10:     Dim TaskCol As MSProject.Tasks = Nothing
20:     Dim iTaskCol As Double = 0
        ' ''The threshold for logic exceptions is 15.
30:     Dim iSSThresh As Long = 15
40:     Try
50:         If bUseExempt Then
60:             check_DECM_SSFFRels.Exempt = 0
70:         Else
80:             check_DECM_SSFFRels.Exempt = -1
90:         End If

            ''Create the Base filter.
100:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)
110:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
120:        If bProj10Pro Then
                '' Always the progress line
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
            End If

            'Create the exemption additions.
130:        If bUseExempt Then
                ' This exclusion has to come before the parenthesized SS/FF pair. Any new And term
                ' belongs ahead of that group too, so the Or only ever joins the SS and FF tests.
                objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="does not contain", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)
            End If

140:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Predecessors", Test:="contains", Value:="SS", Operation:="And", ShowSummaryTasks:=False)
150:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="contains", Value:="FF", Operation:="Or", ShowSummaryTasks:=False)

            'Apply Filter
160:        SafeFilter(FILTERNAME)

170:        objProject.SelectSheet()
180:        TaskCol = objProject.ActiveSelection.Tasks
190:        If (Not (TaskCol Is Nothing)) Then
200:            iTaskCol = TaskCol.Count
210:            InsertCurrentTag(sKey, TaskCol, Nothing)
220:        End If


            ''================================================
            ''Count the total Exempt Tasks
230:        If bUseExempt Then
240:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:="Actual Finish", Test:="equals", Value:="NA", ShowSummaryTasks:=False)
250:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Summary", Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)

260:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:=ExemptFLD, Test:="contains", Value:=sExemptCode, Operation:="And", ShowSummaryTasks:=False)

270:            If bProj10Pro Then
                    '' Always the progress line
                    objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Active", Test:="equals", Value:="Yes", Operation:="And", ShowSummaryTasks:=False)
                End If

280:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Parenthesis:=True, FieldName:="", NewFieldName:="Predecessors", Test:="contains", Value:="SS", Operation:="And", ShowSummaryTasks:=False)
290:            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, FieldName:="", NewFieldName:="Predecessors", Test:="contains", Value:="FF", Operation:="Or", ShowSummaryTasks:=False)

300:            SafeFilter(FILTERNAME)

310:            objProject.SelectSheet()
320:            TaskCol = objProject.ActiveSelection.Tasks
330:            If (Not (TaskCol Is Nothing)) Then
340:                check_DECM_SSFFRels.Exempt = TaskCol.Count
350:            End If
360:        End If
            '' Count the total Exempt Tasks
            '================================================

370:        check_DECM_SSFFRels.Count = iTaskCol
380:        check_DECM_SSFFRels.Denom = dDECMDiv

            '' value between 0 and 100
390:        check_DECM_SSFFRels.Percentage = (iTaskCol / dDECMDiv) * 100
400:        check_DECM_SSFFRels.Goal = " <= " & iSSThresh

            ''count must be at or below threshold (% must be less than/equal to)
410:        check_DECM_SSFFRels.Score = check_DECM_SSFFRels.Percentage <= iSSThresh

420:    Catch ex As Exception
430:        ex.Data.Add("Procedure", "check_DECM_SSFFRels")
440:        ex.Data.Add("ERL", Err.Erl.ToString)
450:        Throw ex
        End Try
    End Function


End Class

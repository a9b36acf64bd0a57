' Writes the tasks tied to one change-request number from the active Microsoft Project plan into a
' quoted CSV file placed next to the plan. A task filter on the request-number field selects the
' tasks. Each selected task becomes one row of 21 columns, some taken from fields named by the
' form's field-name settings. The level column is relative to the top of each outline group, so
' nested tasks export as depth 1, 2 and so on. Progress goes to the status text through SetStat,
' and failures are rethrown tagged with the procedure name and line label.
Imports System.IO

Partial Public Class frmBRIDEVIK_ExportBCR
    Inherits System.Windows.Forms.Form

#Region " Create Export Methods "

    ''' <summary>
    ''' The plan path, the name without extension, "-BCR_" and the number give the file name (plan
    ''' "Job.mpp", number 12 gives "Job-BCR_12.csv"), which is overwritten and handed back through
    ''' csvFile. When a task's outline number is neither the current group's nor begins with it plus
    ''' a dot, a new group starts: the scan runs forward from that task's ID while outline numbers
    ''' contain the group's number, keeps the lowest level, and stops at the last task. A group
    ''' started at 3.2 (level 2) exports 3.2 as 0 and 3.2.1 as 1. The CAM %C value 75 becomes 0.75,
    ''' and risk "0" becomes empty.
    ''' </summary>
    Private Sub CreateCSV(ByRef csvFile As String)
10:     Dim intCurrentOutline As Integer
20:     Dim tskCurrent As Microsoft.Office.Interop.MSProject.Task
30:     Dim objTasks As Microsoft.Office.Interop.MSProject.Tasks
40:     Dim csvWriter As StreamWriter
50:     Dim strLineOut As String
60:     Dim strCalendar As String
70:     Dim strBaseWBS As String
80:     Dim strRisk As String
90:     Dim lngCurrentTask As Long
100:    Dim strCurrentOutline As String

110:    Try
120:        SetStat("Creating .csv file output")

130:        csvFile = objProject.ActiveProject.Path & "\"
140:        If System.IO.Path.HasExtension(objProject.Activeproject.name) = True Then
150:            csvFile = csvFile & Strings.Left(objProject.ActiveProject.Name, InStrRev(objProject.ActiveProject.Name, ".") - 1)
160:        Else
170:            csvFile = csvFile & objProject.ActiveProject.Name
180:        End If
190:        csvFile = csvFile & "-BCR_" & txtBCRNum.Text & ".csv" 'DO NOT LOCALIZE

200:        csvWriter = My.Computer.FileSystem.OpenTextFileWriter(csvFile, False)

210:        objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, FieldName:=BCRFLD, Test:="equals", Value:=txtBCRNum.Text, ShowInMenu:=False, ShowSummaryTasks:=False)
220:        SafeFilter(FILTERNAME)
230:        objProject.SelectSheet()
240:        objTasks = objProject.ActiveSelection.Tasks
250:        strLineOut = """BCR Number"",""Level"",""Control Account"",""ID"",""UID"",""Package ID"",""Description"",""EVT"",""CAM %C"",""Base WBS"",""Milestone ID"",""Milestone Wgt"",""Baseline Start"",""Baseline Finish"",""Actual Start"",""Actual Finish"",""UID Predecessors"",""UID Successors"",""Exemption"",""Task Calendar"",""Risk ID"""
260:        csvWriter.WriteLine(strLineOut)
270:        strLineOut = ""
280:        strBaseWBS = ""
290:        strRisk = ""
300:        strCurrentOutline = "READY"
310:        For Each tskCurrent In objTasks
320:            If Not tskCurrent Is Nothing Then
330:                SetStat("Exporting activity [UID: " & tskCurrent.UniqueID & "]") 'DO NOT LOCALIZE
                    'handle summary tasks with outline numbering outside of existing outline number
340:                If tskCurrent.OutlineNumber <> strCurrentOutline And InStr(tskCurrent.OutlineNumber, strCurrentOutline & ".") <> 1 Then
350:                    strCurrentOutline = tskCurrent.OutlineNumber
360:                    intCurrentOutline = tskCurrent.OutlineLevel
370:                    lngCurrentTask = tskCurrent.ID
380:                    While Not objProject.ActiveProject.Tasks(lngCurrentTask) Is Nothing AndAlso (InStr(objProject.ActiveProject.Tasks(lngCurrentTask).OutlineNumber, strCurrentOutline) > 0 Or objProject.ActiveProject.Tasks(lngCurrentTask).OutlineNumber = strCurrentOutline)
390:                        If objProject.ActiveProject.tasks(lngCurrentTask).OutlineLevel < intCurrentOutline Then
400:                            intCurrentOutline = objProject.ActiveProject.Tasks(lngCurrentTask).OutlineLevel
410:                        End If
420:                        SetStat("Exporting activity [UID: " & tskCurrent.UniqueID & "] ; Step " & lngCurrentTask - tskCurrent.ID) 'DO NOT LOCALIZE
430:                        lngCurrentTask = lngCurrentTask + 1
440:                        If lngCurrentTask > objProject.ActiveProject.Tasks.Count Then Exit While
450:                    End While
460:                End If
470:                If tskCurrent.Calendar = "Standard" Or tskCurrent.Calendar = "None" Then 'DO NOT LOCALIZE
480:                    strCalendar = objProject.ActiveProject.Calendar.Name
490:                Else
500:                    strCalendar = tskCurrent.Calendar
510:                End If
520:                If BaseWBSFLD = "Not" Then 'DO NOT LOCALIZE
530:                    strBaseWBS = ""
540:                Else
550:                    strBaseWBS = tskCurrent.GetField(objProject.FieldNametoFieldConstant(BaseWBSFLD))
560:                End If
570:                If RISKFLD = "Not" Then 'DO NOT LOCALIZE
580:                    strRisk = "NA"
590:                Else
600:                    strRisk = tskCurrent.GetField(objProject.FieldNametoFieldConstant(RISKFLD))
610:                    If strRisk = "0" Then strRisk = "" 'DO NOT LOCALIZE
620:                End If
630:                strLineOut = """" & Trim(EscapeChars(txtBCRNum.Text)) & """,""" & _
                        Trim(EscapeChars(CStr(tskCurrent.OutlineLevel - intCurrentOutline))) & """,""" & _
                        Trim(EscapeChars(tskCurrent.GetField(objProject.FieldNametoFieldConstant(CAFLD)))) & """,""" & _
                        Trim(EscapeChars(CStr(tskCurrent.ID))) & """,""" & _
                        Trim(EscapeChars(CStr(tskCurrent.UniqueID))) & """,""" & _
                        Trim(EscapeChars(tskCurrent.GetField(objProject.FieldNametoFieldConstant(WPFLD)))) & """,""" & _
                        Trim(EscapeChars(tskCurrent.Name)) & """,""" & _
                        Trim(EscapeChars(tskCurrent.GetField(objProject.FieldNametoFieldConstant(EVTFLD)))) & """,""" & _
                        Trim(EscapeChars(CStr(Math.Round(CDbl(tskCurrent.GetField(objProject.FieldNametoFieldConstant(CAMPCFLD))) / 100, 4)))) & """,""" & _
                        Trim(EscapeChars(strBaseWBS)) & """,""" & _
                        Trim(EscapeChars(tskCurrent.GetField(objProject.FieldNametoFieldConstant(MSIDFLD)))) & """,""" & _
                        Trim(EscapeChars(tskCurrent.GetField(objProject.FieldNametoFieldConstant(MSWtFLD)))) & """,""" & _
                        Trim(EscapeChars(Format(tskCurrent.BaselineStart, EXPDATEFMT))) & """,""" & _
                        Trim(EscapeChars(Format(tskCurrent.BaselineFinish, EXPDATEFMT))) & """,""" & _
                        Trim(EscapeChars(Format(tskCurrent.ActualStart, EXPDATEFMT))) & """,""" & _
                        Trim(EscapeChars(Format(tskCurrent.ActualFinish, EXPDATEFMT))) & """,""" & _
                        Trim(EscapeChars(tskCurrent.UniqueIDPredecessors)) & """,""" & _
                        Trim(EscapeChars(tskCurrent.UniqueIDSuccessors)) & """,""" & _
                        Trim(EscapeChars(tskCurrent.GetField(objProject.FieldNametoFieldConstant(EXMPFLD)))) & """,""" & _
                        Trim(EscapeChars(strCalendar)) & """,""" & _
                        Trim(EscapeChars(strRisk)) & """"
640:                csvWriter.WriteLine(strLineOut)
650:            End If
            Next
660:        csvWriter.Close()
670:        SetStat("")
680:    Catch ex As Exception
690:        ex.Data.Add("Procedure", "CreateCSV")
700:        ex.Data.Add("ERL", Err.Erl.ToString())
710:        Throw ex
        End Try

    End Sub

#End Region

End Class

' Checks the export form's input before later steps run, then selects the tasks that carry the
' entered BCR number. CheckInput rejects a BCR number that is not exactly seven digits and refuses
' to go on unless the top pane shows a task sheet or Gantt view. It then reads ten field mappings
' from the saved settings for the current profile tag and checks each one against
' GetFieldDisplayText. Finally it builds and applies a task filter on the BCR field. The results
' go into shared form state (sUserFilter, sProfTag, the field globals and oFilterTasks), and
' InitializeProject is called before GetProfileTag reads the tag.
Option Explicit On

Imports AddinExpress.MSO

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.MSProject

Partial Public Class frmBRIDEVIK_ExportBCR
    Inherits System.Windows.Forms.Form

' ---------------------------------------------------------------------------------------
' Procedure : CheckInput
' Purpose   : Checks the user input and validates the settings that were entered.
'             Also creates the filter for later processes.
' ---------------------------------------------------------------------------------------
Private Function CheckInput() As Boolean
    ' Runs from 0 to 9, and its value selects the matching Case below, so the Case order must
    ' follow the order in which aFieldNames is filled.
    Dim iField As Integer
    ' Holds the ten mapped field names, from BCR at index 0 to Risk ID at index 9; ReDim
    ' aFieldNames(9) gives exactly these ten slots.
    Dim aFieldNames() As String
    ' Is shared by every mapping failure, so the user is not told which of the ten settings was
    ' wrong.
    Dim sErrorString As String

10:
20: ReDim aFieldNames(9)
30:
40:
    ' Every early exit returns False after a message box, and SetStat("") clears the status on
    ' most paths. A stored setting such as "Text1 (BCR Number)" is split on spaces, and only
    ' "Text1" goes into the field global. A setting that is missing or blank gives "" and fails
    ' the loop. A first word of "Not" skips that field's check. Once the mappings pass, the filter
    ' tests BCRFLD for equality with the entered text. An empty selection restores "All Tasks" and
    ' fails; otherwise oFilterTasks keeps the matching tasks. An unexpected exception is tagged
    ' with the procedure name and Err.Erl (the last label reached) and rethrown.
    Try
50:     CheckInput = True  'initialize to a pass- gets set to fail if things aren't as they should be

60:     SetStat("Checking user input")

70:     If (Not txtBCRNum.Text Like "#######") Or (Not Len(txtBCRNum.Text) = 7) Or (InStr(txtBCRNum.Text, ".") > 0) Or (InStr(txtBCRNum.Text, ",") > 0) Then
80:         MsgBox("Please check that the BCR Number you entered is valid. It must be a numeric, 7-digit code.", vbCritical, sApp)
90:         SetStat("")
100:        CheckInput = False
110:        Exit Function
        End If

130:    If (objProject.ActiveWindow.TopPane.View.Screen <> PjViewScreen.pjTaskSheet And objProject.ActiveWindow.TopPane.View.Screen <> PjViewScreen.pjGantt) Then
140:        MsgBox("The active project is not currently in a task-based view, and the utility cannot proceed. Please check your view to ensure filters can be applied.", vbCritical, sApp)
150:        SetStat("")
160:        CheckInput = False
170:        Exit Function
        End If

190:    sUserFilter = objProject.ActiveProject.CurrentFilter
200:    AddinModule.CurrentInstance.InitializeProject()

210:
220:    sProfTag = AddinModule.CurrentInstance.GetProfileTag()

230:    BCRFLD = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbChangeCtrl", ""), " ")(0)

240:    CAFLD = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbCA", ""), " ")(0)

250:    WPFLD = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbWorkPackage", ""), " ")(0)

260:    BaseWBSFLD = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbBaseWBS", ""), " ")(0)

270:    EXMPFLD = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbExemptions", ""), " ")(0)

280:    CAMPCFLD = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbCAMPC", ""), " ")(0)

290:    EVTFLD = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbEVT", ""), " ")(0)

300:    MSWtFLD = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbMileWgt", ""), " ")(0)

310:    MSIDFLD = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbMileID", ""), " ")(0)

320:    RISKFLD = Split(GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbRiskID", ""), " ")(0)

330:    aFieldNames(0) = BCRFLD

340:    aFieldNames(1) = CAFLD

350:    aFieldNames(2) = WPFLD

360:    aFieldNames(3) = BaseWBSFLD

370:    aFieldNames(4) = EXMPFLD

380:    aFieldNames(5) = CAMPCFLD

390:    aFieldNames(6) = EVTFLD

400:    aFieldNames(7) = MSWtFLD

410:    aFieldNames(8) = MSIDFLD

420:    aFieldNames(9) = RISKFLD

430:    sErrorString = "One of the settings provided was invalid. Please try checking your settings to ensure the correct fields were entered."

440:    For iField = LBound(aFieldNames) To UBound(aFieldNames)
450:        If aFieldNames(iField) = "" Then
460:            CheckInput = False

470:            MsgBox(sErrorString, vbCritical, sApp)

480:            SetStat("")

490:            Exit Function
            ElseIf aFieldNames(iField) = "Not" Then
510:            'Nothing further needed here

            Else
530:            Select Case iField
                    ' Rebuilds the display text for the BCR field and compares it with the whole
                    ' stored "cbChangeCtrl" setting. If that field's custom name has been renamed
                    ' since the setting was saved, the texts differ and the check fails.
                    Case 0
540:                    If Not GetFieldDisplayText(aFieldNames(iField)) = GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbChangeCtrl", "") Then
550:                        CheckInput = False
560:                        MsgBox(sErrorString, vbCritical, sApp)

570:                        Exit Function
                        End If
590:

                    ' Applies the same full-text comparison to the control account field against
                    ' "cbCA".
                    Case 1
600:                    If Not GetFieldDisplayText(aFieldNames(iField)) = GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbCA", "") Then
610:                        CheckInput = False
620:                        MsgBox(sErrorString, vbCritical, sApp)

630:                        Exit Function
                        End If
650:

                    ' Checks the work package mapping against "cbWorkPackage".
                    Case 2
660:                    If Not GetFieldDisplayText(aFieldNames(iField)) = GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbWorkPackage", "") Then
670:                        CheckInput = False
680:                        MsgBox(sErrorString, vbCritical, sApp)

690:                        Exit Function
                        End If
710:

                    ' Checks the base WBS mapping against "cbBaseWBS".
                    Case 3
720:                    If Not GetFieldDisplayText(aFieldNames(iField)) = GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbBaseWBS", "") Then
730:                        CheckInput = False
740:                        MsgBox(sErrorString, vbCritical, sApp)

750:                        Exit Function
                        End If
770:

                    ' Checks the exemptions mapping against "cbExemptions".
                    Case 4
780:                    If Not GetFieldDisplayText(aFieldNames(iField)) = GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbExemptions", "") Then
790:                        CheckInput = False
800:                        MsgBox(sErrorString, vbCritical, sApp)

810:                        Exit Function
                        End If
830:

                    ' Checks the CAM/PC mapping against "cbCAMPC".
                    Case 5
840:                    If Not GetFieldDisplayText(aFieldNames(iField)) = GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbCAMPC", "") Then
850:                        CheckInput = False
860:                        MsgBox(sErrorString, vbCritical, sApp)

870:                        Exit Function
                        End If
890:

                    ' Checks the EVT mapping against "cbEVT".
                    Case 6
900:                    If Not GetFieldDisplayText(aFieldNames(iField)) = GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbEVT", "") Then
910:                        CheckInput = False
920:                        MsgBox(sErrorString, vbCritical, sApp)

930:                        Exit Function
                        End If
950:

                    ' Checks the milestone weight mapping against "cbMileWgt".
                    Case 7
960:                    If Not GetFieldDisplayText(aFieldNames(iField)) = GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbMileWgt", "") Then
970:                        CheckInput = False
980:                        MsgBox(sErrorString, vbCritical, sApp)

990:                        Exit Function
                        End If
1010:

                    ' Checks the milestone ID mapping against "cbMileID".
                    Case 8
1020:                   If Not GetFieldDisplayText(aFieldNames(iField)) = GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbMileID", "") Then
1030:                       CheckInput = False
1040:                       MsgBox(sErrorString, vbCritical, sApp)

1050:                       Exit Function
                        End If
1070:

                    ' Checks the risk ID mapping against "cbRiskID"; this is the last index, so
                    ' passing here ends the loop and leads to building the filter.
                    Case 9
1080:                   If Not GetFieldDisplayText(aFieldNames(iField)) = GetSetting(IPMSETTINGS_SAVE, sProfTag, "cbRiskID", "") Then
1090:                       CheckInput = False
1100:                       MsgBox(sErrorString, vbCritical, sApp)

1110:                       Exit Function
                        End If
1130:
                End Select
            End If
        Next iField

1140:   objProject.FilterEdit(Name:=FILTERNAME, _
                              TaskFilter:=True, _
                              Create:=True, _
                              OverwriteExisting:=True, _
                              FieldName:=BCRFLD, _
                              Test:="equals", _
                              Value:=txtBCRNum.Text, _
                              ShowInMenu:=False, _
                              ShowSummaryTasks:=False)

1150:   SafeFilter(FILTERNAME)
1160:   objProject.SelectSheet()

1170:   If objProject.ActiveSelection.Tasks Is Nothing Then
1180:       MsgBox("The BCR number provided was not found in the active project. Please check field " & BCRFLD & " to ensure the BCR number is valid.", vbCritical, sApp)
1190:       SetStat("")
1200:       SafeFilter("All Tasks")
1210:       CheckInput = False
1220:       Exit Function
        Else
1240:       oFilterTasks = objProject.ActiveSelection.Tasks
        End If
1250:

1260:   Exit Function
    Catch ex As Exception
1270:   CheckInput = False

1280:   ex.Data.Add("Procedure", "CheckInput")

1290:   ex.Data.Add("ERL", (Err.Erl).ToString)
1300:   Throw ex
    End Try
End Function

' ---------------------------------------------------------------------------------------
' Procedure : GetFieldDisplayText
' Purpose   : Takes the referenced value and converts it to a string. Examines if there
'             are is a custom field name associated with the value and provides that as
'             the return. Otherwise simply returns the external field name.
' ---------------------------------------------------------------------------------------
Private Function GetFieldDisplayText(ByVal sField As String) As String
    ' Is filled with the custom name that Project reports for the field's constant.
    Dim sCustomFieldName As String

10:
20:
    ' Converts the field name to its field constant and asks for that field's custom name. For
    ' example, "Text1" with the custom name "BCR Number" gives "Text1 (BCR Number)", and with no
    ' custom name gives just "Text1". This matches the "field (name)" form that the saved settings
    ' are compared in. A null reference or COM error, such as an unknown field name, returns
    ' "ERROR" instead of throwing, and CheckInput then compares that text like any other. Any
    ' other exception is tagged and rethrown with an empty result.
    Try
        'take the referenced value/string and convert it to a string
30:     sCustomFieldName = objProject.CustomFieldGetName(objProject.FieldNameToFieldConstant(sField))

        'if there is a custom field name, return the name and the custom field name
40:     If sCustomFieldName <> "" Then
50:         GetFieldDisplayText = sField & " (" & sCustomFieldName & ")"
60:         'otherwise return JUST the external field name
        Else
70:         GetFieldDisplayText = sField
80:
        End If

90:
    Catch ex As NullReferenceException
100:    GetFieldDisplayText = "ERROR"

    Catch ex As System.Runtime.InteropServices.COMException
120:    GetFieldDisplayText = "ERROR"

    Catch ex As Exception
140:    GetFieldDisplayText = ""
150:    ex.Data.Add("Procedure", "GetFieldDisplayText")
160:    ex.Data.Add("ERL", Err.Erl.ToString)
170:    Throw ex
    End Try
End Function

End Class

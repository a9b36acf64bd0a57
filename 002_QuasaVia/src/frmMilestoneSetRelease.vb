Imports System.Runtime.InteropServices
Imports MSP = Microsoft.Office.Interop.MSProject

''' <summary>
''' Releases the major-event milestones (the Other Utility Settings profile's major events field)
''' to As Soon As Possible with no deadline, and sets them back to Finish No Later Than their
''' baseline finish. Project is reached only on Load, so the caller may create the form before
''' the licence check.
''' </summary>
Public Class frmMilestoneSetRelease

    Private Const sApp As String = "Other Utilities - Set/Release Milestones"
    Private Const OTHSETTINGS_SAVE As String = "SharedFlds_OthUtils"
    Private Const PROFTAG As String = "Profile: "
    Private Const FILTERNAME As String = "_BRIDEVIK_MajorEvents"
    Private objProject As MSP.Application

    Private Sub frmMilestoneSetRelease_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            objProject = CType(AddinModule.CurrentInstance.HostApplication, MSP.Application)
            Dim sCaption As String = objProject.ActiveWindow.Caption
        Catch ex As COMException
            MsgBox("You must have a valid schedule open to use the utilities.", MsgBoxStyle.Critical, sApp)
            Me.Close()
        End Try
    End Sub

    Private Sub frmMilestoneSetRelease_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub btnRelease_Click(sender As Object, e As EventArgs) Handles btnRelease.Click
        RunMilestones(True)
    End Sub

    Private Sub btnSet_Click(sender As Object, e As EventArgs) Handles btnSet.Click
        RunMilestones(False)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Release: constraint As Soon As Possible and no deadline. Set: Finish No Later Than the
    ''' baseline finish; a milestone without a baseline finish is left as it is.
    ''' </summary>
    Private Sub RunMilestones(ByVal bRelease As Boolean)
        Dim sProf As String
        Dim MjEvFLD As String
        Dim oTasks As MSP.Tasks
        Dim lCount As Long = 0
        Try
            sProf = GetSetting(OTHSETTINGS_SAVE, "LastUsedProf", "LastUsedProf", "Default Profile")
            MjEvFLD = Split(GetSetting(OTHSETTINGS_SAVE, PROFTAG & sProf, "cbMjrEvents", ""))(0)
            If MjEvFLD = "" Then
                MsgBox("Please select the Major Events field in Other Utility Settings first.", MsgBoxStyle.Exclamation, sApp)
                Exit Sub
            End If
            objProject.FilterEdit(Name:=FILTERNAME, TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                                  FieldName:=MjEvFLD, Test:="does not equal", Value:="", ShowInMenu:=False, ShowSummaryTasks:=False)
            objProject.FilterApply(Name:=FILTERNAME)
            objProject.SelectSheet()
            oTasks = objProject.ActiveSelection.Tasks
            If Not oTasks Is Nothing Then
                For Each oTask As MSP.Task In oTasks
                    If bRelease Then
                        oTask.ConstraintType = MSP.PjConstraint.pjASAP
                        oTask.Deadline = "NA"
                        lCount = lCount + 1
                    ElseIf IsDate(oTask.BaselineFinish) Then
                        oTask.ConstraintType = MSP.PjConstraint.pjFNLT
                        oTask.ConstraintDate = oTask.BaselineFinish
                        lCount = lCount + 1
                    End If
                Next
            End If
            AddinModule.CurrentInstance.InitializeProject()
            If lCount = 0 Then
                MsgBox("No major event milestones were found.", MsgBoxStyle.Information, sApp)
            Else
                MsgBox(lCount & " milestone(s) " & If(bRelease, "released.", "set."), MsgBoxStyle.Information, sApp)
            End If
        Catch ex As Exception
            MsgBox("The utility encountered a runtime error. Please close your file without saving and contact OBTEREL with the error information below." & vbCrLf & _
                "Module: frmMilestoneSetRelease.vb" & vbCrLf & _
                "Procedure: RunMilestones" & vbCrLf & _
                "Error Number: " & Err.Number & vbCrLf & _
                "Description: " & Err.Description, MsgBoxStyle.Critical, sApp)
        End Try
    End Sub

End Class

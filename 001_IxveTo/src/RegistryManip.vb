' Reads and writes settings under the current user's registry hive, and copies saved profiles and
' options from a year-specific key into the unversioned one. CopyPastProfiles walks each profile
' subkey under the source Profiles key, creates a matching target subkey and copies every value,
' then copies the Options values without subkeys. TrialManager keeps its trial state through
' SaveRegSetting and GetRegSetting, whose paths are relative to HKEY_CURRENT_USER.
Imports Microsoft.Win32

Module RegistryManip


    ' Copies all the CP2008 profile and options data to the target version
    ' given either 2011 or 2013

    Private Sub CopyPastProfiles(ByVal sVersion As String)
        Dim sPath As String = ""
        Dim sSubKey As String
        Dim sSetting As String
        Dim objOldSettingsFolder As RegistryKey
        Dim objNewSettingsFolder As RegistryKey
        Dim objProfilesAccessFolder As RegistryKey
        Dim objOldProfilesFolder As RegistryKey

        ' The target keys are opened writable because values are written into them, while source
        ' keys are opened read-only.
        objProfilesAccessFolder = Registry.CurrentUser.OpenSubKey("Software\OBTEREL\CriticalPath\Profiles", True)
        Select Case sVersion
            Case "2013"
                sPath = "Software\OBTEREL\CriticalPath2013\"
            Case "2011"
                sPath = "Software\OBTEREL\CriticalPath2011\"
        End Select

        objOldSettingsFolder = Registry.CurrentUser.OpenSubKey(sPath & "Profiles")
        For Each sSubKey In objOldSettingsFolder.GetSubKeyNames
            objOldProfilesFolder = objOldSettingsFolder.OpenSubKey(sSubKey)
            ' CreateSubKey opens the subkey if it already exists, so a rerun merges into existing
            ' profiles and overwrites values of the same name.
            objNewSettingsFolder = objProfilesAccessFolder.CreateSubKey(sSubKey)
            For Each sSetting In objOldProfilesFolder.GetValueNames
                objNewSettingsFolder.SetValue(sSetting, objOldProfilesFolder.GetValue(sSetting))
            Next sSetting
            objOldProfilesFolder.Close()
            objNewSettingsFolder.Close()
        Next sSubKey

        objProfilesAccessFolder = Registry.CurrentUser.OpenSubKey("Software\OBTEREL\CriticalPath\Options", True)
        objOldSettingsFolder = Registry.CurrentUser.OpenSubKey(sPath & "Options")
        For Each sSetting In objOldSettingsFolder.GetValueNames
            objProfilesAccessFolder.SetValue(sSetting, objOldSettingsFolder.GetValue(sSetting))
        Next sSetting
        objProfilesAccessFolder.Close()
        objOldSettingsFolder.Close()

        objOldProfilesFolder = Nothing : objNewSettingsFolder = Nothing : objProfilesAccessFolder = Nothing : objOldSettingsFolder = Nothing

    End Sub
    Public Sub SaveRegSetting(ByVal sSubFolder As String, ByVal sSettingName As String, ByVal Value As Object)

        Dim Key As RegistryKey

        ' OpenSubKey returns Nothing when the path does not exist, which sends control to the
        ' create branch.
        Key = Registry.CurrentUser.OpenSubKey(sSubFolder, True)

        Try
            If Key Is Nothing Then
                Registry.CurrentUser.CreateSubKey(sSubFolder)
                ' The key returned by CreateSubKey is discarded, and the key is reopened writable.
                Key = Registry.CurrentUser.OpenSubKey(sSubFolder, True)
            End If
            Key.SetValue(sSettingName, Value)
            Key.Close()
        Catch ex As Exception
            MsgBox("Hi There")
        End Try

    End Sub
    Public Function GetRegSetting(ByVal sSubFolder As String, ByVal sSettingName As String, Optional ByVal sNotFound As String = "") As String

        Dim accessKey As RegistryKey

        accessKey = Registry.CurrentUser.OpenSubKey(sSubFolder)
        If Not accessKey Is Nothing Then
            ' GetValue returns Nothing for a missing value name, so a missing key and a missing
            ' value both yield sNotFound; for example, with no such key,
            ' GetRegSetting("Routines\x", "y") returns "".
            GetRegSetting = accessKey.GetValue(sSettingName)
            If GetRegSetting Is Nothing Then
                GetRegSetting = sNotFound
            End If
        Else
            GetRegSetting = sNotFound
        End If

    End Function
End Module

' Exposes licensing checks to COM callers. The constructor creates the shared activation key and
' hardware key held in Common, and the forms and web calls read them afterwards. Properties copy
' the caller's application name, version parts and support contacts into module variables.
' UpdateAvailable fetches the server version and licence status and can mark the licence
' terminated. IsActivated falls back to the activation dialog, and SubmitError posts an error
' report.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
<System.Runtime.InteropServices.ProgId("OBTERELActCom2013.ActivationObject")> _
Public Class ActivationObject
    ''' <summary>
    ''' The keys live in shared module fields, so a second instance replaces the objects that every
    ''' caller sees.
    ''' </summary>
    Public Sub New()
        'set up the singleton common objects
        ActivationInfo = New ActivationKey
        HWKey = New HardwareKey
    End Sub
    ''' <summary>
    ''' Posts a SOAP insert_error request with the hardware UID, application name, dotted version
    ''' and text; the response is ignored and any error exits quietly, so no result is ever
    ''' returned.
    ''' </summary>
    Public Function SubmitError(ByVal sErrorText As String)
        On Error GoTo Exception

        Dim sResponse As String
        Dim strUrl As String
        Dim strSOAP As String

        strUrl = "https://www.activation-service.example/productActivation2020/svc/error_server.php"

        strSOAP = "<?xml version=""1.0"" encoding=""ISO-8859-1""?>" & vbCrLf & _
    "<SOAP-ENV:Envelope" & vbCrLf & _
    "SOAP-ENV:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/""" & vbCrLf & _
    "xmlns:SOAP-ENV=""http://schemas.xmlsoap.org/soap/envelope/""" & vbCrLf & _
    "xmlns:xsd=""http://www.w3.org/2001/XMLSchema""" & vbCrLf & _
    "xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""" & vbCrLf & _
    "xmlns:SOAP-ENC=""http://schemas.xmlsoap.org/soap/encoding/""" & vbCrLf & _
     "xmlns:si=""http://soapinterop.org/xsd"">" & vbCrLf & _
    "<SOAP-ENV:Body>" & vbCrLf & _
    "<ns1:insert_error xmlns:ns1=""http://testuri.org"">" & vbCrLf & _
    "<uID xsi:type=""xsd:string"">" & HWKey.UID & "</uID>" & vbCrLf & _
    "<product xsi:type=""xsd:string"">" & strApplicationName & "</product>" & vbCrLf & _
    "<version xsi:type=""xsd:string"">" & strVersionNumberMajor & "." & strVersionNumberMinor & "." & strVersionNumberRev & "</version>" & vbCrLf & _
    "<error xsi:type=""xsd:string"">" & sErrorText & "</error>" & vbCrLf & _
    "</ns1:insert_error>" & vbCrLf & _
    "</SOAP-ENV:Body>" & vbCrLf & _
    "</SOAP-ENV:Envelope>"

        sResponse = PostWebservice(strUrl, strSOAP)
        On Error GoTo 0
Exception:
        Exit Function

    End Function
    ''' <summary>
    ''' getVersion(0) must return either text starting with ERROR, which gives Not Connected, or
    ''' version|description|status. Status 2 becomes 0 when ActivationInfo.Key is not empty, and
    ''' status 0 stores a zero remaining count and announces termination. The description is
    ''' returned only for the same major number with a higher minor, or an equal minor and a higher
    ''' revision: local 3.2.5 against 3.4.0 or 3.2.7 returns it, but against 4.0.0 it returns an
    ''' empty string. When the registry setting equals a fixed marker, the whole check is skipped
    ''' and an empty string is returned.
    ''' </summary>
    Public Function UpdateAvailable() As String

10:     On Error GoTo Trap10
20:     Dim sVer As String
30:     Dim sRet() As String
40:     Dim sVNum() As String
50:     Dim sDesc As String
60:     Dim encType As String
70:
80:
90:     encType = GetRegSetting("Routines\" & "23134KA09098ADSDA5", "JRONIN", "")

100:    If encType <> "JAOLDAS##SHASDAD:@T$#" Then
110:        sVer = getVersion(0)
120:        If UCase(Left(sVer, 5)) = "ERROR" Then
130:            UpdateAvailable = "Not Connected"
140:            Exit Function
150:        End If

160:        sRet = Split(sVer, "|")

170:        sDesc = sRet(1)

180:        sVNum = Split(sRet(0), ".")
190:        If sRet(2) = 2 Then
200:            If ActivationInfo.Key <> "" Then sRet(2) = "0"
210:        End If

220:        ActivationInfo.Active = sRet(2)

230:        If sRet(2) = 0 Then
                ' The record is encrypted with the application name and stored under encAppName,
                ' so both must already be set.
                SaveRegSetting("Routines\" & encAppName, "#n", EnDeCrypt("numRemaining|0|q456", strApplicationName, 1))
250:            ShowMessage("Your license has been terminated.  Please contact OBTEREL support for assistance.", True)
260:        End If

270:        If Not (CInt(sVNum(0)) = CInt(strVersionNumberMajor)) Then
280:            UpdateAvailable = ""
290:            Exit Function
300:        End If
            ' And does not short-circuit, so a server version with fewer than three parts raises
            ' an index error whenever the minor is not higher; non-numeric parts make CInt fail.
            If CInt(sVNum(1)) > CInt(strVersionNumberMinor) Then
310:            UpdateAvailable = sDesc
320:            Exit Function
330:        ElseIf CInt(sVNum(1)) = CInt(strVersionNumberMinor) And CInt(sVNum(2)) > CInt(strVersionNumberRev) Then
340:            UpdateAvailable = sDesc
350:            Exit Function
360:        End If

370:        UpdateAvailable = "" 'Nope - can't find any version that is a later release
380:    Else
390:        UpdateAvailable = ""
400:    End If

410:    On Error GoTo 0
420:    Exit Function
' Reports the error number, description and Erl label, then returns Nothing instead of a
' description.
Trap10:

430:    ShowMessage("Error " & Err.Number & " at Line " & Erl() & " (" & Err.Description & ") in procedure UpdateAvailable of Module ActivationObject", True)

    End Function
    ''' <summary>
    ''' Returns True at once when the key is valid and Active is non-zero. Otherwise it hides the
    ''' activation-code field if Active is 0, shows the activation dialog modally, and re-tests the
    ''' key or the blnCanGo flag once it closes. Missing shared objects give False.
    ''' </summary>
    Public Function IsActivated() As Boolean

10:
20:
30:
40:
50:
60:     Dim act As New frmActivation

70:     On Error GoTo Trap10

80:     IsActivated = False

90:     If ActivationInfo Is Nothing Or HWKey Is Nothing Then Exit Function

        'Perform checks on key

        'If we have a flag set for something other than Completely Unavailable...
100:    If ActivationInfo.KeyIsValid() And ActivationInfo.Active Then
110:        IsActivated = True

120:    Else

130:        If ActivationInfo.Active = 0 Then
140:            Common.bHideActCodeField = True
150:        Else
160:            Common.bHideActCodeField = False
170:        End If

180:        ShowAndPositionForm(act)

190:        If (ActivationInfo.KeyIsValid() And ActivationInfo.Active) Or _
                (blnCanGo) Then
200:            IsActivated = True
210:        End If
220:    End If

230:    On Error GoTo 0
240:    Exit Function

' The result keeps whatever was assigned before the error, normally False.
Trap10:
250:    ShowMessage("Error " & Err.Number & " at Line " & Erl() & " (" & Err.Description & ") in procedure IsActivated of Class Module ActivationObject", True)
    End Function


    Public Property ApplicationName() As String
        Get
            ApplicationName = strApplicationName
        End Get
        Set(ByVal Value As String)
            ' Also copies the name to myPass and, if the activation key exists, to its
            ' CurrentAppName; a key created later by another instance does not receive it.
            strApplicationName = Value
            myPass = strApplicationName
            If Not ActivationInfo Is Nothing Then
                ActivationInfo.CurrentAppName = strApplicationName
            End If
        End Set
    End Property
    Public Property FormTopPosition() As Long
        Get
            FormTopPosition = iLocTop
        End Get
        Set(ByVal Value As Long)
            iLocTop = Value
        End Set
    End Property
    Public Property FormLeftPosition() As Long
        Get
            FormLeftPosition = iLocLeft
        End Get
        Set(ByVal Value As Long)
            iLocLeft = Value
        End Set
    End Property
    Public Property MaxUsesNumber() As Integer
        Get
            MaxUsesNumber = intMaxUses
        End Get
        Set(ByVal Value As Integer)
            intMaxUses = Value
        End Set
    End Property
    ''' <summary>
    ''' Read by the phone activation form for its phone label and mailto address.
    ''' </summary>
    Public Property SupportPhoneNumber() As String
        Get
            SupportPhoneNumber = strSupportPhone
        End Get
        Set(ByVal Value As String)
            strSupportPhone = Value
        End Set
    End Property
    Public Property SupportEmailAddress() As String
        Get
            SupportEmailAddress = strSupportEmail
        End Get
        Set(ByVal Value As String)
            strSupportEmail = Value
        End Set
    End Property
    ''' <summary>
    ''' UpdateAvailable converts the version parts with CInt, so each must hold a whole number.
    ''' </summary>
    Public Property VersionNumberMajor() As String
        Get
            VersionNumberMajor = strVersionNumberMajor
        End Get
        Set(ByVal Value As String)
            strVersionNumberMajor = Value
        End Set
    End Property
    Public Property VersionNumberMinor() As String
        Get
            VersionNumberMinor = strVersionNumberMinor
        End Get
        Set(ByVal Value As String)
            strVersionNumberMinor = Value
        End Set
    End Property
    Public Property VersionNumberRev() As String
        Get
            VersionNumberRev = strVersionNumberRev
        End Get
        Set(ByVal Value As String)
            strVersionNumberRev = Value
        End Set
    End Property
    ''' <summary>
    ''' Shown as the product name in the phone activation title and email body.
    ''' </summary>
    Public Property DisplayName() As String
        Get
            DisplayName = strDisplayName
        End Get
        Set(ByVal Value As String)
            strDisplayName = Value
        End Set
    End Property
End Class

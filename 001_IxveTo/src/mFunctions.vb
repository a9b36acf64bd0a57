' Builds a machine identifier, obscures strings with an RC4-style stream cipher, and exchanges
' licence data with a SOAP web service and with local .OAK files. HD_Serial prefers the BIOS
' serial read through WMI. It falls back to the serial of the primary master drive, which
' GetDriveInfo gets by opening the drive and sending a version request, a SMART-enable command and
' an identify command through DeviceIoControl, in that order. RC4 works on Base64 input and keeps
' its cipher state in local variables. EnDeCrypt instead calls RC4Initialize to fill the
' module-level sbox and Key arrays and then uses them, so those two share state and must run in
' that order. getVersion feeds PostWebservice, while GetKeyString and setKeyString read and write
' one key string per application under ActOAKFolder.
Option Strict Off
Option Explicit On
Imports Scripting
Module mFunctions
	Private Declare Function CreateFile Lib "kernel32"  Alias "CreateFileA"(ByVal lpFileName As String, ByVal dwDesiredAccess As Long, ByVal dwShareMode As Long, ByVal lpSecurityAttributes As Object, ByVal dwCreationDisposition As Long, ByVal dwFlagsAndAttributes As Long, ByVal hTemplateFile As Long) As Long

	Private Declare Function CloseHandle Lib "kernel32"  (ByVal hObject As Long) As Long

	Private Declare Function DeviceIoControl Lib "kernel32"  (ByVal hDevice As Long, ByVal dwIoControlCode As Long, ByVal lpInBuffer As Object, ByVal nInBufferSize As Long, ByVal lpOutBuffer As Object, ByVal nOutBufferSize As Long, ByVal lpBytesReturned As Long, ByVal lpOverlapped As Object) As Long

	Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal hpvDest As Object, ByVal hpvSource As Object, ByVal cbCopy As Long)

	Private Declare Function GetVersionEx Lib "kernel32" Alias "GetVersionExA" (ByVal LpVersionInformation As OSVERSIONINFO) As Long

	Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Long) As Long
	Private Declare Function RegOpenKey Lib "advapi32.dll" Alias "RegOpenKeyA" (ByVal hKey As Long, ByVal lpSubKey As String, ByVal phkResult As Long) As Long
	Private Declare Function RegQueryValueEx Lib "advapi32.dll" Alias "RegQueryValueExA" (ByVal hKey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByVal lpType As Long, ByVal lpData As Object, ByVal lpcbData As Long) As Long

	''' <summary>
	''' SmartOpen combines the read/write access and share flags with OPEN_EXISTING on the NT path;
	''' the other path passes zero access and sharing with CREATE_NEW.
	''' </summary>
	Private Const GENERIC_READ As Integer = &H80000000
	Private Const GENERIC_WRITE As Integer = &H40000000
	Private Const FILE_SHARE_READ As Integer = &H1
	Private Const FILE_SHARE_WRITE As Integer = &H2
	Private Const OPEN_EXISTING As Integer = 3
	Private Const CREATE_NEW As Integer = 1
	Private Const INVALID_HANDLE_VALUE As Integer = -1

	Private Const VER_PLATFORM_WIN32_NT As Integer = 2
	''' <summary>
	''' IdentifyDrive sizes its receive buffer with OUTPUT_DATA_SIZE and copies the identify sector
	''' from offset 16 of it, so 528 leaves room for 16 + 512 bytes.
	''' </summary>
	Private Const IDENTIFY_BUFFER_SIZE As Integer = 512
	Private Const OUTPUT_DATA_SIZE As Integer = 528
	Private Const IDE_ID_FUNCTION As Integer = &HEC
	Private Const IDE_EXECUTE_SMART_FUNCTION As Integer = &HB0
	''' <summary>
	''' SmartCheckEnabled loads these into the cylinder registers, with the enable feature code,
	''' when it sends the SMART command.
	''' </summary>
	Private Const SMART_CYL_LOW As Integer = &H4F
	Private Const SMART_CYL_HI As Integer = &HC2
	Private Const SMART_ENABLE_SMART_OPERATIONS As Integer = &HD8

	''' <summary>
	''' Each control code is used once: GET_VERSION in SmartGetVersion, SEND_DRIVE_COMMAND in
	''' SmartCheckEnabled and RECEIVE_DRIVE_DATA in IdentifyDrive.
	''' </summary>
	Private Const DFP_GET_VERSION As Integer = &H74080
	Private Const DFP_SEND_DRIVE_COMMAND As Integer = &H7C084
	Private Const DFP_RECEIVE_DRIVE_DATA As Integer = &H7C088
	Private Const ERROR_SUCCESS As Long = 0
	Private Const APINULL As Long = 0
	Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002

	''' <summary>
	''' On the NT path the number is appended to the PhysicalDrive path; on the other path its low
	''' bit selects the device in the drive/head register.
	''' </summary>
	Private Enum IDE_DRIVE_NUMBER
		PRIMARY_MASTER = &H0
		PRIMARY_SLAVE = &H1
		SECONDARY_MASTER = &H2
		SECONDARY_SLAVE = &H3
		TERTIARY_MASTER = &H4
		TERTIARY_SLAVE = &H5
		QUARTIARY_MASTER = &H6
		QUARTIARY_SLAVE = &H7
	End Enum

	Private Structure IDEREGS 'Declare IDEREGS Structure.
		Dim bFeaturesReg As Byte 'Used for specifying SMART "commands."
		Dim bSectorCountReg As Byte 'IDE sector count register
		Dim bSectorNumberReg As Byte 'IDE sector number register
		Dim bCylLowReg As Byte 'IDE low order cylinder value
		Dim bCylHighReg As Byte 'IDE high order cylinder value
		Dim bDriveHeadReg As Byte 'IDE drive/head register
		Dim bCommandReg As Byte 'Actual IDE command.
		Dim bReserved As Byte 'reserved for furture use,
		'must be zero.
	End Structure

	Private Structure SENDCMDINPARAMS 'Declare SENDCMDINPARAMS Structure.
		Dim cbufferSize As Long 'Buffer size in bytes.
		Dim irDriveRegs As IDEREGS 'Structure with drive register values.
		Dim bDriveNumber As Byte 'Physical drive number to send command to (0,1,2,3).
		Dim bReserved() As Byte 'Reserved -- must be zero for IDE.
		Dim dwReserved() As Long 'Reserved -- must be zero for IDE.
		Dim bBuffer() As Byte 'Input buffer.
	End Structure

	Private Structure DRIVERSTATUS 'Declare DRIVERSTATUS Structure.
		Dim bDriverError As Byte 'Error code from driver, or
		'zero if no error.
		Dim bIDEStatus As Byte 'Contents of IDE Error register.
		'Only valid when bDriverError is SMART_IDE_ERROR.
		Dim bReserved() As Byte 'Reserved for future expansion.
		Dim dwReserved() As Long 'Reserved for future expansion.
	End Structure

	Private Structure SENDCMDOUTPARAMS 'Declare SENDCMDOUTPARAMS Structure.
		Dim cbufferSize As Long 'Size of bBuffer in bytes.
		Dim DRIVERSTATUS As DRIVERSTATUS 'Structure with drive reister's values after command completion.
		Dim bBuffer() As Byte 'Buffer of arbitrary length 'in which to store the data read from the drive.
	End Structure

	Private Structure OSVERSIONINFO
		Dim OSVSize As Long
		Dim dwVerMajor As Long
		Dim dwVerMinor As Long
		Dim dwBuildNumber As Long
		Dim PlatformID As Long
		Dim szCSDVersion As String
	End Structure

	Private Structure GETVERSIONOUTPARAMS
		Dim bVersion As Byte
		Dim bRevision As Byte
		Dim bReserved As Byte
		Dim bIDEDeviceMap As Byte
		Dim fCapabilities As Long
		Dim dwReserved() As Long
	End Structure

	''' <summary>
	''' GetDriveInfo returns this structure; only Model, SerialNumber, bDriveType, NumAttributes and
	''' Attributes are assigned in this module.
	''' </summary>
	Private Structure DRIVE_INFO
		Dim bDriveType As Byte
		Dim SerialNumber As String
		Dim Model As String
		Dim FirmWare As String
		Dim Cilinders As Long
		Dim Heads As Long
		Dim SecPerTrack As Long
		Dim BytesPerSector As Long
		Dim BytesperTrack As Long
		Dim NumAttributes As Byte
		Dim Attributes() As ATTR_DATA
	End Structure

	''' <summary>
	''' The values are single bits, so several can be combined with Or into ATTR_DATA.StatusFlags.
	''' </summary>
	Public Enum STATUS_FLAGS
		PRE_FAILURE_WARRANTY = &H1
		ON_LINE_COLLECTION = &H2
		PERFORMANCE_ATTRIBUTE = &H4
		ERROR_RATE_ATTRIBUTE = &H8
		EVENT_COUNT_ATTRIBUTE = &H10
		SELF_PRESERVING_ATTRIBUTE = &H20
	End Enum

	Private Structure ATTR_DATA
		Dim AttrID As Byte
		Dim AttrName As String
		Dim AttrValue As Byte
		Dim ThresholdValue As Byte
		Dim WorstValue As Byte
		Dim StatusFlags As STATUS_FLAGS
	End Structure

	''' <summary>
	''' CopyMemory fills this from the receive buffer; IdentifyDrive reads only sModelNumber and
	''' sSerialNumber, whose bytes are pair-swapped before decoding.
	''' </summary>
	Private Structure IDSECTOR 'Declare IDSECTOR Structure.
		Dim wGenConfig As Integer
		Dim wNumCyls As Integer
		Dim wReserved As Integer
		Dim wNumHeads As Integer
		Dim wBytesPerTrack As Integer
		Dim wBytesPerSector As Integer
		Dim wSectorsPerTrack As Integer
		Dim wVendorUnique() As Integer
		Dim sSerialNumber() As Byte
		Dim wBufferType As Integer
		Dim wBufferSize As Integer
		Dim wECCSize As Integer
		Dim sFirmwareRev() As Byte
		Dim sModelNumber() As Byte
		Dim wMoreVendorUnique As Integer
		Dim wDoubleWordIO As Integer
		Dim wCapabilities As Integer
		Dim wReserved1 As Integer
		Dim wPIOTiming As Integer
		Dim wDMATiming As Integer
		Dim wBS As Integer
		Dim wNumCurrentCyls As Integer
		Dim wNumCurrentHeads As Integer
		Dim wNumCurrentSectorsPerTrack As Integer
		Dim ulCurrentSectorCapacity As Long
		Dim wMultSectorStuff As Integer
		Dim ulTotalAddressableSectors As Long
		Dim wSingleWordDMA As Integer
		Dim wMultiWordDMA As Integer
		Dim bReserved() As Byte
	End Structure

	''' <summary>
	''' INTERNET_CONNECTION_OFFLINE (32) is also used by OpenBrowser as the threshold for a
	''' successful ShellExecute result.
	''' </summary>
	Private Declare Function InternetGetConnectedStateEx Lib "wininet.dll" Alias "InternetGetConnectedStateExA" (ByRef lpdwFlags As Long, ByVal lpszConnectionName As String, ByVal dwNameLen As Long, ByVal dwReserved As Long) As Long
	Private Const INTERNET_CONNECTION_MODEM As Long = &H1
	Private Const INTERNET_CONNECTION_LAN As Long = &H2
	Private Const INTERNET_CONNECTION_PROXY As Long = &H4
	Private Const INTERNET_RAS_INSTALLED As Long = &H10
	Private Const INTERNET_CONNECTION_OFFLINE As Long = &H20
	Private Const INTERNET_CONNECTION_CONFIGURED As Long = &H40

	Private Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpenA" (ByVal lpszAgent As String, ByVal dwAccessType As Long, ByVal lpszProxyName As String, ByVal lpszProxyBypass As String, ByVal dwFlags As Long) As Long
	Private Declare Function InternetOpenUrl Lib "wininet.dll" Alias "InternetOpenUrlA" (ByVal hInet As Long, ByVal lpszUrl As String, ByVal lpszHeaders As String, ByVal dwHeadersLength As Long, ByVal dwFlags As Long, ByVal dwContext As Long) As Long
	Private Declare Function InternetReadFile Lib "wininet.dll" (ByVal hFile As Long, ByVal sBuffer As String, ByVal lNumBytesToRead As Long, ByRef lNumberOfBytesRead As Long) As Integer
	Private Declare Function InternetCloseHandle Lib "wininet.dll" (ByVal hInet As Long) As Long

	Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Long, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Long) As Long

	''' <summary>
	''' IsConnectedToInternet combines RELOAD, KEEP_CONNECTION and NO_CACHE_WRITE so each check
	''' downloads the page afresh and does not store it in the cache.
	''' </summary>
	Private Const INTERNET_OPEN_TYPE_PRECONFIG As Integer = 0
	Private Const INTERNET_FLAG_RELOAD As Integer = &H80000000
	Private Const INTERNET_FLAG_KEEP_CONNECTION As Integer = &H400000
	Private Const INTERNET_FLAG_NO_CACHE_WRITE As Integer = &H4000000
	Private Const IF_FROM_CACHE As Integer = &H1000000
	Private Const IF_MAKE_PERSISTENT As Integer = &H2000000
	Private Const IF_NO_CACHE_WRITE As Integer = &H4000000

	''' <summary>
	''' 256 is used both as the chunk size for InternetReadFile and as the modulus that keeps the
	''' RC4 state indexes within 0 to 255.
	''' </summary>
	Private Const BUFFER_LEN As Integer = 256
    Private checkType As Integer
    ''' <summary>
    ''' getVersion reads strApplicationName and the three version parts into its SOAP request, so
    ''' they must be set before it runs.
    ''' </summary>
    Public strApplicationName As String
    Public iLocTop As Long
    Public iLocLeft As Long
    Public blnCanGo As Boolean
    Public intMaxUses As Integer
    Public strSupportPhone As String
    Public strSupportEmail As String
    Public strVersionNumberMajor As String
    Public strVersionNumberMinor As String
    Public strVersionNumberRev As String
    Public strDisplayName As String
    ' This legacy header remember not to use IF I make changes to OAK File Format
    ' tShmFile.Version = "AXAS" & strApplicationName
    ' AXAS = Application Version 1
    ' AXAY = Application Version 2
    ' DXDY = DEMO Version 1
    ' MXMZ = Month Version 1
    ' UXUY  = Unlimited Version 1
    ' KXKY = Baha'i Version 1
    '==========================================
    ' Always declared in OAK Files
    '==========================================
    Public blnIsLocked
    ''' <summary>
    ''' Like blnIsLocked, this is declared without As, so under Option Strict Off it is an Object
    ''' and accepts any value.
    ''' </summary>
    Public intDaysRemaining
    Public myPass As String
    Public strMyName As String
    Public strMyEmail As String
    Public strMyCompany As String
    Public strMySerial As String
    Public strMyID As String
    Public sActKey As String

    ''' <summary>
    ''' RC4Initialize fills these with integers 0 to 255, and EnDeCrypt then permutes sbox while
    ''' producing its keystream.
    ''' </summary>
    Private sbox(255) As Object
    Private Key(255) As Object
    Private remMsg(2) As String

    ''' <summary>
    ''' Returns the raw CreateFile handle; the caller compares it with INVALID_HANDLE_VALUE and
    ''' closes it. Drive number 0 opens "\\.\PhysicalDrive0" on NT 4 or later.
    ''' </summary>
    Private Function SmartOpen(ByVal drvNumber As IDE_DRIVE_NUMBER) As Long
        Dim hDrive As Long
        Dim strDrive As String
        If IsWinNT4Plus Then
            strDrive = "\\.\PhysicalDrive" & CStr(drvNumber)
            hDrive = CreateFile(strDrive, GENERIC_WRITE Or GENERIC_READ, FILE_SHARE_WRITE Or FILE_SHARE_READ, 0&, OPEN_EXISTING, 0, 0)
        Else
            strDrive = "\\.\SMARTVSD"
            hDrive = CreateFile(strDrive, 0, 0, 0&, CREATE_NEW, 0, 0)
        End If
        SmartOpen = hDrive
    End Function
    ''' <summary>
    ''' GetVersionEx needs the size field set before the call. If the call does not return 1, the
    ''' result keeps its default of False.
    ''' </summary>
    Private Function IsWinNT4Plus() As Boolean
        Dim os As OSVERSIONINFO
        os.OSVSize = Len(os)
        If GetVersionEx(os) = 1 Then
            IsWinNT4Plus = (os.PlatformID = VER_PLATFORM_WIN32_NT) And (os.dwVerMajor >= 4)
        End If
    End Function
    ''' <summary>
    ''' Any failed step (open, version, SMART enable or identify) leaves the returned structure at
    ''' its defaults with empty strings, which HD_Serial reports as UNKNOWN. The handle is closed on
    ''' every path.
    ''' </summary>
    Private Function GetDriveInfo(ByVal drvNumber As IDE_DRIVE_NUMBER) As DRIVE_INFO
        Dim hDrive As Long
        Dim bRet As Boolean
        Dim drvInfo As DRIVE_INFO
        hDrive = SmartOpen(drvNumber)
        Dim drvInfoReturn As DRIVE_INFO
        If hDrive <> INVALID_HANDLE_VALUE Then
            bRet = SmartGetVersion(hDrive)
            If bRet Then
                drvInfo.bDriveType = 0
                drvInfo.NumAttributes = 0
                ReDim drvInfo.Attributes(0)
                ' bDriveType is overwritten to 1 once the version request succeeds, but it reaches
                ' the caller only if identify also succeeds.
                drvInfo.bDriveType = 1
                If SmartCheckEnabled(hDrive, drvNumber) Then
                    bRet = IdentifyDrive(hDrive, IDE_ID_FUNCTION, drvNumber, drvInfo)
                    If bRet Then
                        drvInfoReturn = drvInfo
                    End If
                End If
            End If
        End If
        Call CloseHandle(hDrive)
        GetDriveInfo = drvInfoReturn
    End Function
    ''' <summary>
    ''' Fills the task registers for a single-sector identify command and receives the result into a
    ''' plain byte array rather than SENDCMDOUTPARAMS, so the sector can be copied out from a fixed
    ''' offset.
    ''' </summary>
    Private Function IdentifyDrive(ByVal hDrive As Long, ByVal IDCmd As Byte, ByVal drvNumber As IDE_DRIVE_NUMBER, ByVal di As DRIVE_INFO) As Boolean
        Dim SCIP As SENDCMDINPARAMS
        Dim SCOP(OUTPUT_DATA_SIZE - 1) As Byte
        Dim IDSec As IDSECTOR
        Dim bytesReturned As Long
        SCIP.cbufferSize = IDENTIFY_BUFFER_SIZE
        SCIP.bDriveNumber = CByte(drvNumber)
        With SCIP.irDriveRegs
            .bFeaturesReg = 0
            .bSectorCountReg = 1
            .bSectorNumberReg = 1
            .bCylLowReg = 0
            .bCylHighReg = 0
            .bDriveHeadReg = &HA0
            ' On the non-NT path, bit 4 of the drive/head register picks the slave device:
            ' PRIMARY_SLAVE (1) gives &HA0 Or 16 = &HB0, while PRIMARY_MASTER stays &HA0.
            If Not IsWinNT4Plus() Then .bDriveHeadReg = .bDriveHeadReg Or (drvNumber And 1) * 16
            .bCommandReg = IDCmd
        End With
        ' A nonzero DeviceIoControl result counts as success. The 16 bytes before the sector in
        ' SCOP are the size and status header, which is why the copy starts at SCOP(16).
        If DeviceIoControl(hDrive, DFP_RECEIVE_DRIVE_DATA, SCIP, Len(SCIP) - 4, SCOP(0), OUTPUT_DATA_SIZE, bytesReturned, 0&) Then
            CopyMemory(IDSec, SCOP(16), Len(IDSec))
            ' Identify strings hold each pair of characters in swapped order. SwapBytes restores
            ' the order, and the bytes are then decoded with the system default ANSI code page.
            di.Model = System.Text.Encoding.Default.GetString(SwapBytes(IDSec.sModelNumber))
            di.SerialNumber = System.Text.Encoding.Default.GetString(SwapBytes(IDSec.sSerialNumber))
            IdentifyDrive = True
        End If
    End Function
    ''' <summary>
    ''' Swaps each adjacent pair in place, starting from the lower bound, so {65,66,67,68} becomes
    ''' {66,65,68,67}. The array is a reference, so the caller's array is changed as well. An even
    ''' element count is expected, because b(i + 1) must exist.
    ''' </summary>
    Private Function SwapBytes(ByVal b() As Byte) As Byte()
        Dim t As Byte
        Dim i As Long
        For i = LBound(b) To UBound(b) Step 2
            t = b(i)
            b(i) = b(i + 1)
            b(i + 1) = t
        Next
        SwapBytes = b
    End Function
    ''' <summary>
    ''' Sends the SMART ENABLE OPERATIONS feature through the execute-SMART command, with the SMART
    ''' cylinder values in the cylinder registers. Only the success of DeviceIoControl is reported;
    ''' the output status is not examined.
    ''' </summary>
    Private Function SmartCheckEnabled(ByVal hDrive As Long, ByVal drvNumber As IDE_DRIVE_NUMBER) As Boolean
        Dim SCIP As SENDCMDINPARAMS
        Dim SCOP As SENDCMDOUTPARAMS
        Dim bytesReturned As Long
        SCIP.cbufferSize = 0
        With SCIP.irDriveRegs
            .bFeaturesReg = SMART_ENABLE_SMART_OPERATIONS
            .bSectorCountReg = 1
            .bSectorNumberReg = 1
            .bCylLowReg = SMART_CYL_LOW
            .bCylHighReg = SMART_CYL_HI
            .bDriveHeadReg = &HA0
            If Not IsWinNT4Plus() Then .bDriveHeadReg = .bDriveHeadReg Or (drvNumber And 1) * 16
            .bCommandReg = IDE_EXECUTE_SMART_FUNCTION
        End With
        SCIP.bDriveNumber = CByte(drvNumber)
        SmartCheckEnabled = DeviceIoControl(hDrive, DFP_SEND_DRIVE_COMMAND, SCIP, Len(SCIP) - 4, SCOP, Len(SCOP) - 4, bytesReturned, 0&)
    End Function
    ''' <summary>
    ''' Sends no input buffer and ignores the version data returned, so True means only that the
    ''' driver accepted the request.
    ''' </summary>
    Private Function SmartGetVersion(ByVal hDrive As Long) As Boolean
        Dim VERPARMS As GETVERSIONOUTPARAMS
        Dim bytesReturned As Long
        SmartGetVersion = DeviceIoControl(hDrive, DFP_GET_VERSION, 0&, 0, VERPARMS, Len(VERPARMS), bytesReturned, 0&)
    End Function
    ''' <summary>
    ''' Example: a BIOS result of "AB-12" &amp; vbCrLf has the CR and LF stripped by TrimComplete
    ''' and the dash removed, giving "AB12". The drive is queried even when the BIOS serial is used.
    ''' On error, the handler shows a message and leaves the result unassigned.
    ''' </summary>
    Function HD_Serial() As String
        On Error GoTo L0
        Dim drvInfo As DRIVE_INFO
        Dim strSerialNumber As String
        drvInfo = GetDriveInfo(IDE_DRIVE_NUMBER.PRIMARY_MASTER)
        strSerialNumber = GetBIOS()
        ' An unassigned result from GetBIOS is Nothing, and VB string comparison treats Nothing as
        ' equal to "", so the fallback also runs when WMI returns no items.
        If strSerialNumber = "" Then
            strSerialNumber = drvInfo.SerialNumber
            If strSerialNumber = "" Then
                HD_Serial = "UNKNOWN"
            Else
                HD_Serial = Replace(TrimComplete(strSerialNumber), "-", "")
            End If
        Else
            HD_Serial = Replace(TrimComplete(strSerialNumber), "-", "")
        End If
        Exit Function
L0:
        ShowMessage("Error " & CStr(Err.Number) & " at Line " & CStr(Erl) & " (" & Err.Description & ") in procedure HD_Serial of Module mFunctions", True)
    End Function
    ''' <summary>
    ''' Connects to WMI root\cimv2 with impersonation and queries Win32_BIOS. The result is an
    ''' item's SerialNumber with vbCrLf appended, and the loop assigns it once per item.
    ''' </summary>
    Function GetBIOS() As String
        Dim objWMI As Object
        Dim colItems As Object
        Dim objItem As Object
        Dim retVal As String = ""
        objWMI = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\cimv2")
        colItems = objWMI.ExecQuery("SELECT * FROM Win32_BIOS")
        For Each objItem In colItems
            GetBIOS = retVal & objItem.SerialNumber & vbCrLf
        Next
    End Function
    Public Function OpenBrowser(ByVal url As String) As Boolean
        If InStr(1, url, "http", CompareMethod.Text) <> 1 And InStr(1, url, "mailto", CompareMethod.Text) <> 1 Then
            url = "http://" & url
        End If
        OpenBrowser = CBool(ShellExecute(0, "open", url, vbNullString, vbNullString, 1) > INTERNET_CONNECTION_OFFLINE)
    End Function
    ''' <summary>
    ''' Downloads a status page and returns True only when its body contains "&gt;Ok&lt;". Any
    ''' failure to open the session or URL leaves str2 empty and gives False.
    ''' </summary>
    Public Function IsConnectedToInternet() As Boolean
        Dim str As String, hSession As Long, hURL As Long, str2 As String, bRead As Long, x As Integer, succFlags As Long, tURL As String, tAGENT As String
        succFlags = INTERNET_FLAG_RELOAD Or INTERNET_FLAG_KEEP_CONNECTION Or INTERNET_FLAG_NO_CACHE_WRITE
        tURL = "http://www.siteuptime.com/stat.php?UserId=YOUR_USER_ID"
        tAGENT = "obterel_status_check"
        hSession = InternetOpen(tAGENT, INTERNET_OPEN_TYPE_PRECONFIG, vbNullString, vbNullString, 0)
        If hSession Then hURL = InternetOpenUrl(hSession, tURL, vbNullString, 0, succFlags, 0)
        If hURL Then
            str = Space(BUFFER_LEN)
            ' The first read happens before the loop. Each later read appends only the bRead
            ' characters actually filled, and a read that returns zero bytes ends the loop.
            x = InternetReadFile(hURL, str, BUFFER_LEN, bRead)
            str2 = Mid(str, 1, bRead)
            Do While bRead <> 0
                x = InternetReadFile(hURL, str, BUFFER_LEN, bRead)
                str2 = str2 & Mid(str, 1, bRead)
            Loop
        End If
        ' Both handles are closed even when they are zero because an open step failed.
        x = InternetCloseHandle(hURL)
        x = InternetCloseHandle(hSession)
        If InStr(str2, ">Ok<") > 0 Then
            IsConnectedToInternet = True
        Else
            IsConnectedToInternet = False
        End If
    End Function
    ''' <summary>
    ''' Both the key and the text must be valid Base64, and each is decoded to bytes before use. A
    ''' key longer than 256 characters is cut to its first 256. An empty key or empty text returns
    ''' Nothing. Under Resume Next, a failing statement is skipped and the loop carries on.
    ''' </summary>
    Public Function RC4(ByVal Expression As String, ByVal Password As String) As String
        ' only compatible with this version
        ' because base64 is used to prevent loss of any character
        On Error Resume Next
        Dim s(BUFFER_LEN - 1) As Integer
        Dim x As Long, y As Long, z As Long, PwdArray() As Byte
        If Len(Password) = 0 Then Exit Function
        If Len(Expression) = 0 Then Exit Function
        If Len(Password) > BUFFER_LEN Then
            PwdArray = Convert.FromBase64String(Left(Password, BUFFER_LEN))
        Else
            PwdArray = Convert.FromBase64String(Password)
        End If
        ' Key schedule: s starts as the identity 0..255 and is then shuffled by swapping s(x) with
        ' s(y), where y accumulates s(x) plus a key byte, modulo 256.
        For x = 0 To 255 ' Initialize array
            s(x) = x
        Next
        x = 0
        y = 0
        z = 0
        Dim bytTemp As Byte
        For x = 0 To 255 ' Randomize array with key
            y = (y + s(x) + PwdArray(x Mod Len(Password))) Mod BUFFER_LEN
            bytTemp = CByte(s(x))
            s(x) = s(y)
            s(y) = bytTemp
        Next
        x = 0
        y = 0
        z = 0
        Dim Expressionarray() As Byte = Convert.FromBase64String(Expression)
        ' Keystream: each step advances y, adds s(y) into z, swaps the two entries and XORs the
        ' entry at (s(y)+s(z)) Mod 256 into the next decoded byte.
        For x = 0 To Len(Expression)
            y = (y + 1) Mod 256 ' y & 255
            z = (z + s(y)) Mod 256 ' z & 255
            bytTemp = CByte(s(y))
            s(y) = s(z)
            s(z) = bytTemp
            Expressionarray(x) = Expressionarray(x) Xor s((s(y) + s(z)) Mod BUFFER_LEN)
        Next
        Return System.Text.Encoding.Default.GetString(Expressionarray)
    End Function
    ''' <summary>
    ''' Removes leading and trailing characters whose code is 32 or less, which covers spaces, tabs
    ''' and CR/LF. Inner characters are kept, so vbTab &amp; " a b " &amp; vbCrLf becomes "a b".
    ''' </summary>
    Public Function TrimComplete(ByVal sValue As String) As String
        Dim L0 As Long, L1 As Long, sTmp As String

        sTmp = sValue
        L1 = Len(sValue)

        If L1 > 0 Then
            For L0 = 1 To L1
                If Asc(Mid(sTmp, L0, 1)) > 32 Then Exit For
            Next L0
            ' If no character above 32 is found, the loop ends with L0 = L1 + 1 and Mid returns
            ' "", so an all-blank input yields an empty string.
            sTmp = Mid(sTmp, L0)
            L1 = Len(sTmp)

            If L1 > 0 Then
                For L0 = L1 To 1 Step -1
                    If Asc(Mid(sTmp, L0, 1)) > 32 Then Exit For
                Next L0
            End If
            ' L0 is the position of the last character above 32; for "ab  " it is 2, giving "ab".
            sTmp = Left$(sTmp, L0)
        End If
        TrimComplete = sTmp
    End Function
    ''' <summary>
    ''' Each character's Asc code becomes uppercase hex, padded to two digits, so "A" followed by a
    ''' line feed gives "410A". hex2ascii reverses this.
    ''' </summary>
    Public Function StringToHex(ByVal str As String) As String
        Dim length As Long, i As Long, hexstr As String
        Dim newhex As String
        length = Len(str)
        For i = 1 To length
            hexstr = Hex(Asc(Mid$(str, i, 1)))
            If Len(hexstr) = 1 Then hexstr = "0" + hexstr
            newhex = newhex + hexstr
        Next i
        StringToHex = newhex
    End Function
    ''' <summary>
    ''' Reads two digits at a time and converts them with Val("&amp;h.."), so "410A" becomes "A"
    ''' &amp; Chr(10). An odd trailing digit is converted on its own.
    ''' </summary>
    Public Function hex2ascii(ByVal hextext As String) As String
        Dim i As Integer, hstr As String, astr As String
        For i = 1 To Len(hextext) Step 2
            hstr = Mid(hextext, i, 2)
            astr = astr + Chr(Val("&h" + hstr))
        Next i
        hex2ascii = astr
    End Function

    ''' <summary>
    ''' Repeats the password's characters cyclically to fill 256 key entries, so "abc" gives
    ''' a,b,c,a,b,c and so on. It then runs the standard key schedule over sbox. An empty password
    ''' makes Counter Mod nLen divide by zero.
    ''' </summary>
    Public Sub RC4Initialize(ByVal strPwd)
        'Purpose : Initialize the SBox using the key
        Dim Index1
        Dim Index2
        Dim tempSwap
        Dim nLen As Integer
        Dim Counter
        Dim cnt
        nLen = Len(strPwd)
        For Counter = 0 To 255
            Key(Counter) = Asc(Mid(strPwd, (Counter Mod nLen) + 1, 1))
            sbox(Counter) = Counter
        Next Counter
        Index2 = 0
        For Counter = 0 To 255
            Index2 = (Index2 + sbox(Counter) + Key(Counter)) Mod BUFFER_LEN
            tempSwap = sbox(Counter)
            sbox(Counter) = sbox(Index2)
            sbox(Index2) = tempSwap
        Next Counter
    End Sub

    ''' <summary>
    ''' XOR with the keystream is its own inverse, so calling again with the same psw restores the
    ''' text. Hex output from sth = 1 must first be turned back with hex2ascii. sbox is rebuilt on
    ''' each call, so results do not depend on earlier calls.
    ''' </summary>
    Public Function EnDeCrypt(ByVal plaintxt, ByVal psw, ByVal sth) As String

        'Purpose : Encrypt/Decrypt the string "plaintxt" using the password "psw"
        'Inputs  : The String (plaintxt) to be encrypted/decrypted
        '          The key (psw) to use to encrypt/decrypt
        '          The flag string, which can be done
        '          now or at a later time (sth)
        'Outputs : Returns the encrypted/decrypted string
        Dim Index1
        Dim Index2
        Dim keyStream
        Dim Counter
        Dim cipherby
        Dim Cipher
        Dim temp
        Index1 = 0
        Index2 = 0
        RC4Initialize(psw)
        ' Same keystream steps as RC4, but here the state is the module-level sbox and the input
        ' is plain characters rather than Base64.
        For Counter = 1 To Len(plaintxt)
            Index1 = (Index1 + 1) Mod BUFFER_LEN
            Index2 = (Index2 + sbox(Index1)) Mod BUFFER_LEN
            temp = sbox(Index1)
            sbox(Index1) = sbox(Index2)
            sbox(Index2) = temp
            keyStream = sbox((sbox(Index1) + sbox(Index2)) Mod BUFFER_LEN)
            cipherby = (Asc(Mid(plaintxt, Counter, 1))) Xor keyStream
            Cipher = Cipher & Chr(cipherby)
        Next Counter
        If sth = 1 Then
            EnDeCrypt = StringToHex(Cipher)
        Else
            EnDeCrypt = Cipher
        End If
    End Function
    ''' <summary>
    ''' Sends the product name, HWKey.UID and the version joined as major.minor.rev (for example
    ''' "2", "1", "0" gives "2.1.0") in a check_version SOAP call. The method argument does not
    ''' affect the request.
    ''' </summary>
    Public Function getVersion(ByVal method As Integer) As String
        Dim webserviceurl As String
        Dim xmlbody As String
        webserviceurl = "https://activation.example/productActivation2020/svc/version_server.php"
        xmlbody = "<?xml version=""1.0"" encoding=""ISO-8859-1""?>" & vbNewLine & "<SOAP-ENV:Envelope" & vbNewLine & "SOAP-ENV:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/""" & vbNewLine & "xmlns:SOAP-ENV=""http://schemas.xmlsoap.org/soap/envelope/""" & vbNewLine & "xmlns:xsd=""http://www.w3.org/2001/XMLSchema""" & vbNewLine & "xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""" & vbNewLine & "xmlns:SOAP-ENC=""http://schemas.xmlsoap.org/soap/encoding/""" & vbNewLine & "xmlns:si=""http://soapinterop.org/xsd"">" & vbNewLine & "<SOAP-ENV:Body>" & vbNewLine & "<ns1:check_version xmlns:ns1=""http://testuri.org"">" & vbNewLine & "<product xsi:type=""xsd:string"">" & strApplicationName & "</product>" & vbNewLine & "<uID xsi:type=""xsd:string"">" & HWKey.UID & "</uID>" & vbNewLine & "<version xsi:type=""xsd:string"">" & strVersionNumberMajor & "." & strVersionNumberMinor & "." & strVersionNumberRev & "</version>" & vbNewLine & "</ns1:check_version>" & vbNewLine & "</SOAP-ENV:Body>" & vbNewLine & "</SOAP-ENV:Envelope>"
        getVersion = PostWebservice(webserviceurl, xmlbody)
    End Function
    ''' <summary>
    ''' The POST is synchronous, so the call blocks until the server answers.
    ''' </summary>
    Public Function PostWebservice(ByVal AsmxUrl As String, ByVal XmlBody As String) As String
        ' This Function call Asmx Web Method and return XML Response
        ' If successed return only the response (Return node XML)
        ' If failed return Error Message
        On Error GoTo L0
        Dim XmlHttp, XmlSend, XmlResponse As Object
        Dim iPos1 As Integer
        Dim iPos2 As Integer
        XmlSend = CreateObject("MSXML2.DOMDocument")
        XmlHttp = CreateObject("MSXML2.XMLHTTP")
        XmlSend.async = False
        XmlSend.loadXML(XmlBody)
        XmlHttp.Open("POST", AsmxUrl, False)
        XmlHttp.setRequestHeader("Content-Type", "text/xml; charset=utf-8")
        XmlHttp.setRequestHeader("SOAPAction", "")
        XmlHttp.send(XmlSend.XML)
        PostWebservice = XmlHttp.responseText
        XmlHttp = Nothing
        ' The search for "<return xsi" starts at character 8. The start is then moved 30
        ' characters past the tag, and the text up to "</return>" is returned. If either tag is
        ' missing, the whole response text is returned unchanged.
        iPos1 = InStr(8, PostWebservice, "<return xsi", 0)
        iPos2 = InStr(PostWebservice, "</return>", 0)
        If iPos1 > 7 And iPos2 > 0 Then
            iPos1 = iPos1 + 30
            PostWebservice = Mid(PostWebservice, iPos1, iPos2 - iPos1)
        End If
        Exit Function
L0:
        ' Errors are returned as text, so callers must check for the "Error: " prefix rather than
        ' catch an exception.
        PostWebservice = "Error: " & CStr(Err.Number) & " - " & Err.Description
    End Function
    ''' <summary>
    ''' Returns the first line of &lt;AppName&gt;.OAK in ActOAKFolder, or "" when that file does not
    ''' exist.
    ''' </summary>
    Public Function GetKeyString(ByVal AppName As String) As String
        Dim ff As New FileSystemObject
        Dim ak2 As TextStream
        Dim strKeyString As String
        strKeyString = ""
        If ff.FileExists(System.IO.Path.Combine(ActOAKFolder, AppName & ".OAK")) Then
            ak2 = ff.GetFile(System.IO.Path.Combine(ActOAKFolder, AppName & ".OAK")).OpenAsTextStream(IOMode.ForReading)
            strKeyString = ak2.ReadLine
            ak2.Close()
        End If
        GetKeyString = strKeyString
    End Function
    ''' <summary>
    ''' The True argument overwrites any existing file. The text is written without a line ending,
    ''' and GetKeyString reads it back whole as long as KeyString contains no line break.
    ''' </summary>
    Public Sub setKeyString(ByVal AppName As String, ByVal KeyString As String)
        Dim ff As New FileSystemObject
        Dim ak2 As TextStream
        ak2 = ff.CreateTextFile(System.IO.Path.Combine(ActOAKFolder, AppName & ".OAK"), True)
        ak2.Write(KeyString)
        ak2.Close()
    End Sub
End Module

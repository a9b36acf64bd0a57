''' <summary>
''' Tracks the trial period, and keeps the lock state decided by DaysRemaining.
''' </summary>
Public Class TrialManager

    ''' <summary>
    ''' Saved to the registry as 1 or 0 at the end of DaysRemaining.
    ''' </summary>
    Dim mvarIsLocked As Boolean


    Public Property isLocked() As Boolean
        Get
            isLocked = mvarIsLocked
        End Get
        Set(ByVal value As Boolean)
            mvarIsLocked = value
        End Set
    End Property

    ''' <summary>
    ''' Reads start, expiry, last-run and lock values, decides the lock and the days left, then
    ''' writes all four back. Every call therefore resets last-run to Now. A missing value counts as
    ''' a new user: for example TrialLength 30 starting today gives expiry today+30 and returns 30.
    ''' The result is locked with 0 days when the stored flag is 1, today is before the start,
    ''' last-run is later than Now, or expiry is more than TrialLength days away. Each stored value
    ''' gets a "#" prefix before encoding, which Mid(...,2) removes on read. The numeric line labels
    ''' feed Erl in the handler.
    ''' </summary>
    Function DaysRemaining(ByVal TheAppName As String, ByVal TrialLength As Integer) As Integer

        ' 12-11-1/1-1-2002 Started and conversion
        ' 17-3-2003 Added Last Date and Time run filter
        ' 9.10.3 revised/added new filters for avoding tampering with date registry
10:     Dim strStartDate, strExpiryDate, strLastDate As String
20:     Dim strAppName As String
30:     Dim strLocked As String
40:     Dim stRegStart, stRegExpiry, stRegLast, strRegLocked As String
50:     Dim stPCDate As String

        ' Try to get the right settings. If no luck then save the new settings
        On Error GoTo ErrorHandler

        ' Get the details from registry
120:    strAppName = EnDeCrypt("appName" & TheAppName & "qabc", TheAppName, 1)
130:    stRegStart = EnDeCrypt("Start" & TheAppName & "qabc", TheAppName, 1)
140:    stRegExpiry = EnDeCrypt("Expiry" & TheAppName & "qabc", TheAppName, 1)
150:    stRegLast = EnDeCrypt("Last" & TheAppName & "qabc", TheAppName, 1)
160:    strRegLocked = EnDeCrypt("Locked" & TheAppName & "qabc", TheAppName, 1)
170:    stPCDate = Today
180:    strStartDate = GetRegSetting("Routines\" & strAppName, stRegStart)
190:    strExpiryDate = GetRegSetting("Routines\" & strAppName, stRegExpiry)
200:    strLastDate = GetRegSetting("Routines\" & strAppName, stRegLast)
210:    strLocked = GetRegSetting("Routines\" & strAppName, strRegLocked)
        ' Check that all of the values were actually retrieved

220:    If Len(strStartDate) > 0 Then
            ' this user has been around a while
230:        strStartDate = Mid(EnDeCrypt(hex2ascii(strStartDate), TheAppName, 0), 2)
240:    Else
            ' this must be a new user!
250:        strStartDate = Today
260:    End If

        ' Now get the expiry date
270:    If Len(strExpiryDate) > 0 Then
280:        strExpiryDate = Mid(EnDeCrypt(hex2ascii(strExpiryDate), TheAppName, 0), 2)
290:    Else
            ' this must be a new user!
300:        strExpiryDate = DateAdd("d", TrialLength, strStartDate)
310:    End If

        ' Now get the last date/time run date  
320:    If Len(strLastDate) > 0 Then
330:        strLastDate = Mid(EnDeCrypt(hex2ascii(strLastDate), TheAppName, 0), 2)
340:    Else
            ' this must be a new user!
350:        strLastDate = Now
360:    End If
370:    If Len(strLocked) > 0 Then
380:        strLocked = Mid(EnDeCrypt(hex2ascii(strLocked), TheAppName, 0), 2)
390:    Else
            ' this must be a new user!
400:        strLocked = 0
410:    End If
420:    If strLocked = 1 Then
430:        mvarIsLocked = True
440:        DaysRemaining = 0
450:    Else
470:        If DateDiff("d", CDate(strStartDate), CDate(stPCDate)) < 0 Then
480:            mvarIsLocked = True
490:            DaysRemaining = 0
500:        Else
520:            If DateDiff("n", CDate(strLastDate), Now) < 0 Then
530:                mvarIsLocked = True
540:                DaysRemaining = 0
550:            Else
570:                If DateDiff("d", CDate(stPCDate), CDate(strExpiryDate)) > TrialLength Then
580:                    mvarIsLocked = True
590:                    DaysRemaining = 0
620:                ElseIf DateDiff("d", CDate(stPCDate), CDate(strExpiryDate)) <= 0 Then
630:                    mvarIsLocked = False
640:                    DaysRemaining = 0
670:                ElseIf DateDiff("d", CDate(stPCDate), CDate(strExpiryDate)) > 0 Then
680:                    mvarIsLocked = False
690:                    DaysRemaining = DateDiff("d", CDate(stPCDate), CDate(strExpiryDate))
700:                End If
710:            End If
            End If
        End If
720:    strLastDate = Now
730:    If isLocked = True Then
740:        strLocked = 1
750:    Else
760:        strLocked = 0
770:    End If
780:    strStartDate = EnDeCrypt("#" & strStartDate, TheAppName, 1)
790:    strExpiryDate = EnDeCrypt("#" & strExpiryDate, TheAppName, 1)
800:    strLastDate = EnDeCrypt("#" & strLastDate, TheAppName, 1)
810:    strLocked = EnDeCrypt("#" & strLocked, TheAppName, 1)
        ' Save the new registry entries
820:    SaveRegSetting("Routines\" & strAppName, stRegStart, strStartDate)
830:    SaveRegSetting("Routines\" & strAppName, stRegExpiry, strExpiryDate)
840:    SaveRegSetting("Routines\" & strAppName, stRegLast, strLastDate)
850:    SaveRegSetting("Routines\" & strAppName, strRegLocked, strLocked)

860:    Exit Function
' Any run-time error jumps here. Saves not yet done are skipped, and the result keeps whatever
' value it had, 0 if never assigned.
ErrorHandler:
870:    ShowMessage("Error " & Err.Number & " at Line " & Erl & " (" & Err.Description & ") in procedure GetRemainingDays of Module SoftwareTrialManager", True)

    End Function


End Class

' Holds the program's shared state for editing flight plans: arrays of airports, aircraft and
' plans (SCEDS), each with a last-index counter, plus folder paths, UI flags and helper routines.
' Times are whole minutes from Monday 00:00 (day*1440 + hours*60 + minutes), and DayTimeFromMins,
' GetMins, TtTimeToMIns, LongTimeFromMins and GetLongTime convert them to and from text.
' LoadAirPortTxt must fill AIR_PORTS before GetFlightTime is called, and WeekRetimetest and
' retimeDay call GetFlightTime for each leg to space departures by flattened-earth distance and
' aircraft cruise speed. Errors are written to FrmAiSort.LblNote and raise the shared G_CANCEL
' flag, which callers test after each call. Option Compare Text makes every =, Select Case and
' InStr string comparison here case-insensitive, including ICAO matches and the "yes"/"Yes"
' checks.
Option Compare Text
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Principal

Module ModAiSort

    ''' <summary>
    ''' Waits without handling events, so the form does not repaint until DateDiff exceeds
    ''' lSeconds. The clock is read with its date, so a wait across midnight ends as well.
    ''' </summary>
    Public Sub Pause(ByRef lSeconds As Integer)
        Dim tStart As DateTime
        tStart = Now
        ' The loop ends once DateDiff reports more than lSeconds, so a value of 0 still waits
        ' until it reports 1. The 50 ms sleep between reads keeps the loop from spinning, and the
        ' wait can end up to about 50 ms after the threshold.
        Do Until DateDiff(DateInterval.Second, tStart, Now) > lSeconds
            Threading.Thread.Sleep(50)
        Loop
    End Sub


    ''' <summary>
    ''' Airport table indexed 0 to NUM_AIRPORTS. LoadAirPortTxt grows it by one entry per airport,
    ''' and GetFlightTime scans it for coordinates.
    ''' </summary>
    Public AIR_PORTS() As Struct_Airport
    Public NUM_AIRPORTS As Long
    Public NUM_AUTO_AIRPORTS As Long
    ''' <summary>
    ''' Old-to-new ICAO pairs, filled by LoadChangedAirports and searched by FindChangedICAO.
    ''' NUM_CHANGED is the last used index, and LoadChangedAirports sets it to -1 before it reads.
    ''' </summary>
    Public Structure STRUCT_CHANGED_ICAOS
        Dim OLD_ICAO As String
        Dim NEW_ICAO As String
    End Structure
    Public CHANGED_ICAO() As STRUCT_CHANGED_ICAOS
    Public NUM_CHANGED As Long

    ''' <summary>
    ''' One flight plan. Every leg array is indexed 0 to NUM_LEGS, so NUM_LEGS is the last index,
    ''' not a count, and 0 means a single leg. Times are minutes from the week start, written with
    ''' Str or Trim(Str()) and read back with Val, so a leading space does no harm. AC_KEY matches
    ''' an AIRCRAFT_KEY. The legs form a cycle: leg 0 departs from the last leg's destination.
    ''' </summary>
    Public Structure STRUCT_SCEDS
        Dim AC_KEY As Long
        Dim TAIL_NUM As String
        Dim DENSITY As String
        ''' <summary>
        ''' Holds a repeat-period name such as "ONE_DAY"; retimeDay turns it into a cycle length in
        ''' minutes.
        ''' </summary>
        Dim REPEAT As String
        Dim IFR_VFR As String
        Dim NUM_LEGS As Integer
        Dim DEP_TIME() As String
        Dim AR_TIME() As String
        Dim DESTINATION() As String
        Dim FLT_LEVEL() As String
        Dim FLT_NUM() As String
        ''' <summary>
        ''' The retiming routines use a nonzero TG_TIME on the last leg to read that leg's T_G
        ''' instead of its DEP_TIME. They also keep any nonzero T_G after the leg's arrival and
        ''' before the next departure.
        ''' </summary>
        Dim T_G() As String
        Dim TG_TIME() As String
        Dim AIRPORT_NAME() As String
    End Structure

    ''' <summary>
    ''' One airport. Fields 0 to 7 of an AirportList.txt row fill icao through COUNTRY in that
    ''' order, and AP_NAME comes from AirportNames.txt or from the ninth field of the cache.
    ''' </summary>
    Public Structure Struct_Airport
        Dim icao As String
        Dim LAT As Double
        Dim LON As Double
        Dim Alt As Single
        Dim AIRSP As String
        Dim NACT As Integer
        Dim TSCL As Single
        Dim COUNTRY As String
        Dim AP_NAME As String
    End Structure

    Public Structure STRUCT_RUNNWAY
        Dim Len As Single
        Dim Wide As Single
        Dim Surf As String
    End Structure

    ''' <summary>
    ''' The plan, aircraft and name counters start at -1 for empty and hold the last used index once
    ''' loaded.
    ''' </summary>
    Public SCEDS() As STRUCT_SCEDS
    Public NUM_SCEDS As Long = -1
    Public NUM_NAMES As Long = -1
    Public FILE_SAVE, NEW_FILE As Boolean
    Public AIRCRAFT() As STRUCT_PLANES
    Public NUM_AIRCRAFT As Long = -1
    Public HOME_DIR As String
    Public FSX_FOLDER As String
    Public SDK_FOLDER As String
    Public FSXAIR_PORTS_LIST As String
    Public FSX_TRAFFIC_FOLDER As String
    Public AI_FOLDER
    Public FSX_SCEDS_FILE_NAME As String
    Public BGL_SCEDS_FILE_NAME As String
    Public FSX_AIRPLANES_FILE_NAME As String
    Public TT_PLANS_FILE_NAME As String
    Public TT_AIRCRAFT_FILE_NAME As String
    Public TT_PATH As String
    Public AUTO_AIRPORTS_LST As String
    Public STATS_DIR As String
    Public AUTO_SCHED As String
    Public REFRESH_AIRCRAFT As Boolean
    Public TT_FLAG As Boolean = False

    Public AC_RWLEN As Long
    Public AP_RWLEN As Long
    Public AC_RWTYPE As String
    Public AP_RWTYPE As String
    Public AP_RWSURFACE As String
    Public AC_RADIUS As Long
    Public AC_PARKINGTYPE As String
    Public CARRY_ON As Boolean
    Public USER_NAME As String
    Public OS_SYSTEM As String
    Public FSX_CFG As String
    Public DECIMAL_PLACE As String
    ''' <summary>
    ''' Binds the ANSI GetLocaleInfoA. VBByRefStr lets the function write into the string the caller
    ''' passes, so that string must already hold at least cchData characters.
    ''' </summary>
    <DllImport("kernel32", EntryPoint:="GetLocaleInfoA", SetLastError:=True, CharSet:=CharSet.Ansi, ExactSpelling:=True)> Public Function GetLocaleInfo(ByVal Locale As Integer, ByVal LCType As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpLCData As String, ByVal cchData As Integer) As Integer
    End Function

    ' The strings go as plain ANSI pointers, so that Nothing passes as a null pointer.
    Public Declare Function ShellExecute Lib "Shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal lpOperation As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpFile As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpParameters As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Public Const SW_SHOWNORMAL As Integer = 1

    Public SIM_OBJECTS() As String
    Public CONFIG_FILE As String
    ''' <summary>
    ''' Row buffer that LoadChangedAirports redims to four slots for each line it reads.
    ''' </summary>
    Public STRI() As String
    Public ITEM_DATA() As Long
    Public HOLDP_LOOP As Long
    Public RET_FAULT As Boolean
    ''' <summary>
    ''' Set by retimeDay to the next longer repeat name, for example "TWO_HOURS" for a "ONE_HOUR"
    ''' plan. INCREASE_ING is raised together with G_CANCEL when retimeDay stops because the last
    ''' departure no longer changes.
    ''' </summary>
    Public IN_CREASE As String
    Public HOLD_LOOP As Long
    Public PRO_COUNT As Long
    Public RE_TIMING As Boolean
    Public SHOW_GRID As Boolean
    ''' <summary>
    ''' Shared cancel flag, set by GetFlightTime, FindDuplicateLegs and the retiming routines. Of
    ''' these routines only TimeLeg clears it, so a caller resets it before a new run and tests it
    ''' after each call.
    ''' </summary>
    Public G_CANCEL As Boolean
    Public INCREASE_ING As Boolean
    Public DEL_LEG As Boolean

    Public SORT_CANCELED As Boolean
    Public EDIT_MODE As String
    Public CURRENT_LEG As Long
    ''' <summary>
    ''' Holds up to 30001 name rows while LoadAirPortTxt rebuilds the airport list, and that routine
    ''' shrinks it to one element afterwards. A longer name file raises an index error in the read
    ''' loop; its Catch shows the error and stops reading names.
    ''' </summary>
    Public AIRPORT_NAMES(30000) As STRUCT_NAMES
    Public Structure STRUCT_NAMES
        Dim ICAO_S As String
        Dim NAME_S As String
    End Structure
    Public CUT_LEG As Integer
    Public CUT_PLAN As Long
    Public CURRENT_PLAN As Long
    Public CURRENT_AIRCRAFT As Long
    Public FIND_NEXT As String
    Public CUR_CMBACR As Integer
    Public CUR_CMBPLN As Integer
    Public CUR_LST As Integer
    Public B_COLOR As Color

    ''' <summary>
    ''' One aircraft, with numbers kept as text and read with Val. GetFlightTime divides nautical
    ''' miles by CRUISE, and CheckAltitude uses MAX_ALT as the ceiling for flight levels.
    ''' AIRCRAFT_KEY is the value a plan stores in AC_KEY.
    ''' </summary>
    Public Structure STRUCT_PLANES
        Dim AIRCRAFT_KEY As Long
        Dim TITLE As String
        Dim CRUISE As String
        Dim MIN_ALT As String
        Dim MAX_ALT As String
        Dim MIN_RANGE As String
        Dim MAX_RANGE As String
        Dim MIN_RWY_LEN As String
        Dim RUNWAY_TYPES As String
        Dim PARK_RADIUS As String
        Dim PARKING_TYPES As String
        Dim IFR_PERCENT As String
        Dim AUT_ROUTE As String
        Dim TOUCH_AND_GO As String
    End Structure
    ''' <summary>
    ''' Checks through the late-bound Scripting.FileSystemObject COM object. Callers compare the
    ''' result with "yes" or "no", and the match still holds because Option Compare Text makes =
    ''' case-insensitive.
    ''' </summary>
    Public Function ReportFileStatus(ByVal filespec)
        '  returns "Yes" if file exists else "No"

        Dim FS
        FS = CreateObject("Scripting.FileSystemObject")
        If FS.FileExists(filespec) Then
            ReportFileStatus = "Yes"
        Else
            ReportFileStatus = "No"
        End If
    End Function

    ''' <summary>
    ''' Same check for a folder, returning lowercase "yes" or "no" as an Object.
    ''' </summary>
    Public Function ReportFolderStatus(ByVal fldr) As Object

        Dim FS
        FS = CreateObject("Scripting.FileSystemObject")
        If FS.FolderExists(fldr) Then
            ReportFolderStatus = "yes"
        Else
            ReportFolderStatus = "no"
        End If
    End Function
    Public SelIndex As Integer
    Public SELECTED_ICAO As String
    ''' <summary>
    ''' Minutes of ground time that the retiming routines add after a flight before the next
    ''' departure. They also add it to the last arrival when testing whether the cycle fits.
    ''' </summary>
    Public Const PARKING_TIME As Integer = 45
    Public Const DELIM As String = ","
    Public Const gstrNULL As String = ""
    Public Const gstrSEP_DIR As String = "\"
    Public Const gstrSEP_DIRALT As String = "/"
    Public Const gstrSEP_EXT As String = "."
    Public Const gstrCOLON As String = ":"
    Public Const gstrSwitchPrefix1 As String = "-"
    Public Const gstrSwitchPrefix2 As String = "/"
    Public Const gstrCOMMA As String = ","
    Public Const gstrINI_PROTOCOL As String = "Protocol"

#Region " Program execution functions"
    ''' <summary>
    ''' Registry.GetValue and SetValue take a full key path that starts with the hive name, so these
    ''' prefixes choose the hive and its SOFTWARE branch.
    ''' </summary>
    Private Const USER_ROOT As String = "HKEY_CURRENT_USER\SOFTWARE\"
    Private Const MACHINE_ROOT As String = "HKEY_LOCAL_MACHINE\SOFTWARE\"

    Public Function GetRegSettings(ByVal App As String, ByVal SubKey As String, ByVal MyKey As String) As Object
        'Returns the value of the specified registry key for specified application

        Dim strVal As String
        Dim strKey As String

        strKey = USER_ROOT & App & "\" & SubKey
        ' Registry.GetValue returns Nothing when the key is absent and the "" default when only
        ' the value is absent. Both give Len 0 to the path checks in GetFsXFolder and GetSdk.
        strVal = CType(Microsoft.Win32.Registry.GetValue(strKey, MyKey, ""), String)
        Return strVal
    End Function


    Public Sub SaveRegSettings(ByVal App As String, ByVal Subkey As String, ByVal MyKey As String, _
        ByVal KeyString As String)
        'Saves the specified value to the registry key

        Dim strKey As String

        strKey = USER_ROOT & App & "\" & Subkey
        ' Writes REG_EXPAND_SZ, creating the key if needed. When the value is read back through
        ' Registry.GetValue, environment references such as %USERPROFILE% come back expanded.
        Microsoft.Win32.Registry.SetValue(strKey, MyKey, KeyString, Microsoft.Win32.RegistryValueKind.ExpandString)

    End Sub

    Public Function GetLocalMachineSettings(ByVal App As String, ByVal SubKey As String, ByVal MyKey As String) As Object
        'Returns the value of the specified registry key for specified application

        Dim strVal As String
        Dim strKey As String

        strKey = MACHINE_ROOT & App & "\" & SubKey
        ' Same lookup as GetRegSettings, but under HKEY_LOCAL_MACHINE.
        strVal = CType(Microsoft.Win32.Registry.GetValue(strKey, MyKey, ""), String)
        Return strVal
    End Function

    Public Function GetUserName() As String

        ' Get just the username. Don't include domain or workgroup.
        If TypeOf My.User.CurrentPrincipal Is WindowsPrincipal Then
            Dim parts() As String = Split(My.User.Name, "\")
            Dim Username As String = parts(1)
            Return Username
        Else
            ' Can't find PC or Domain name so use the whole logon name 
            Return My.User.Name
        End If
    End Function

    Public Function GetOS() As String
        Dim strFullName As String
        strFullName = My.Computer.Info.OSFullName

        ' Both tests run, so a name holding both words ends as "Vista". A name holding neither
        ' leaves the result Nothing.
        If InStr(strFullName, "Xp", CompareMethod.Text) Then
            GetOS = "Xp"
        End If
        If InStr(strFullName, "Vista", CompareMethod.Text) Then
            GetOS = "Vista"
        End If
    End Function

    Public Function GetAppData()
        Dim DirName As String
        Dim lPos As Integer

        DirName = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData.ToString()        ' Get the full UserAppDataPath

        'For XP the UserAppDataPath contains "Application Data".  If this is the case, then cut
        'the path off after it
        lPos = InStr(DirName, "Application Data", CompareMethod.Text)
        ' Keeps the text up to the end of the matched word. "Application Data" is 16 characters
        ' long, so lPos + 15 is its last character.
        If lPos > 0 Then
            GetAppData = Mid(DirName, 1, lPos + 15)
        End If


        ' For Vista the UserAppDataPath contains "AppData\Roaming".  
        lPos = 0
        lPos = InStr(DirName, "Roaming", CompareMethod.Text)
        If lPos > 0 Then
            GetAppData = Mid(DirName, 1, lPos + 6)
        End If
    End Function


    Public Function RemoveComments(ByVal Inp As String) As String
        Dim temp As Integer
        ' Drops everything from the first "/" on: "EGLL/main" gives "EGLL", and a string starting
        ' with "/" gives "".
        temp = InStr(Inp, "/")
        If temp > 0 Then
            RemoveComments = Mid(Inp, 1, temp - 1)
        Else
            RemoveComments = Inp
        End If

    End Function
    ''' <summary>
    ''' With flg False every comma becomes "|", and with True every "|" becomes a comma, so
    ''' "GATE,RAMP" and "GATE|RAMP" convert into each other. The Mid statement replaces characters
    ''' in place in the ByVal copy, so the length never changes and the caller's variable is
    ''' untouched.
    ''' </summary>
    Public Function ChangeParkDelim(ByVal PkStr As String, ByVal flg As Boolean)
        Dim temp As Integer
        If flg = False Then
            For temp = 1 To Len(PkStr)
                If Mid(PkStr, temp, 1) = "," Then
                    Mid(PkStr, temp, 1) = "|"
                End If
            Next temp
        ElseIf flg = True Then
            For temp = 1 To Len(PkStr)
                If Mid(PkStr, temp, 1) = "|" Then
                    Mid(PkStr, temp, 1) = ","
                End If
            Next temp
        End If
        ChangeParkDelim = PkStr
    End Function
    ''' <summary>
    ''' Replaces every double quote, then every comma, with a space, so the length stays the same:
    ''' the quoted text "A,B" becomes " A B ". Each pass searches again from the start and stops
    ''' when InStr finds nothing.
    ''' </summary>
    Public Function RemoveApos(ByVal Ipstr)
        Dim q As Integer
        Dim inp1 As String
        Do
            q = 0
            q = InStr(Ipstr, """", CompareMethod.Text)
            If q > 0 Then
                inp1 = Ipstr
                Mid(inp1, q, 1) = " "
                Ipstr = inp1
            Else
                Exit Do
            End If
        Loop
        Do
            q = 0
            q = InStr(Ipstr, ",", CompareMethod.Text)
            If q > 0 Then
                inp1 = Ipstr
                Mid(inp1, q, 1) = " "
                Ipstr = inp1
            Else
                Exit Do
            End If
        Loop

        RemoveApos = Ipstr
    End Function
    ''' <summary>
    ''' Opens HOME_DIR\AiSortAc.dat on every call. It returns " , " plus the third field of the
    ''' first row whose trimmed first field equals Inpstr, compared case-insensitively, and returns
    ''' "" when no row matches. Malformed lines are shown in a message box and skipped.
    ''' </summary>
    Public Function FindAirline(ByVal Inpstr)
        Dim temp As Integer = -1
        Dim oReader As FileIO.TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(HOME_DIR + "\AiSortAc.dat")
        oReader.Delimiters = New String() {","}
        FindAirline = ""
        Dim currentRow As String()

        ' Loop through the fields in the file.  
        ' If any lines are corrupt, report an error and continue parsing. 
        While Not oReader.EndOfData
            Try
                currentRow = oReader.ReadFields()
                temp = -1
                If Trim(CStr(Inpstr)) = Trim(currentRow(0)) Then
                    FindAirline = " , " + currentRow(2)
                    Exit While
                End If
            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                MsgBox(oReader.ErrorLine)
            End Try
        End While
        oReader.Close()
        oReader.Dispose()

    End Function
    ''' <summary>
    ''' Lmins counts minutes from Monday 00:00. For 2000, the day is 2000 \ 1440 = 1 ("Tues "), the
    ''' hour is (2000 - 1440) \ 60 = 9 and the minutes are 560 - 540 = 20. That gives "Tues /09:20",
    ''' or "09:20" when Flg is True. Names for days 0 to 6 are padded to five characters, days 7 to
    ''' 9 get shorter names, and any other day leaves dmm empty. An exception returns Nothing.
    ''' </summary>
    Public Function DayTimeFromMins(ByVal Lmins As Long, ByVal Flg As Boolean) As String
        Dim dmm As String
        Try

            Dim DAY_DES As Integer
            Dim HH As Integer
            Dim mins As Long
            DAY_DES = Int(Lmins \ 1440)
            Select Case DAY_DES
                Case 6
                    dmm = " Sun "
                Case 0
                    dmm = " Mon "
                Case 1
                    dmm = "Tues "
                Case 2
                    dmm = " Wed "
                Case 3
                    dmm = "Thur "
                Case 4
                    dmm = " Fri "
                Case 5
                    dmm = " Sat "
                Case 7
                    dmm = "Mon"
                Case 8
                    dmm = "tues"
                Case 9
                    dmm = "Wed"

            End Select
            HH = Int((Lmins - DAY_DES * 1440) \ 60)
            mins = Lmins - (DAY_DES * 1440 + HH * 60)
            If Flg = True Then
                ' "##00" pads a number to at least two digits, so 5 prints as "05".
                DayTimeFromMins = Format(HH, "##00") + ":" + Format(mins, "##00")
            Else
                DayTimeFromMins = dmm + "/" + Format(HH, "##00") + ":" + Format(mins, "##00")
            End If
        Catch
        End Try

    End Function


    ''' <summary>
    ''' Reads "DHHMM" when the text is five characters long, and otherwise reads "HHMM" with day 0.
    ''' "21030" gives 2*1440 + 10*60 + 30 = 3510. Only one day digit is read, which matches
    ''' LongTimeFromMins for days 0 to 9.
    ''' </summary>
    Public Function GetMins(ByVal InTime As String) As Long
        Dim mins As Long, hh As Long, DD As Long
        If Len(InTime) = 5 Then
            DD = Val(Mid(InTime, 1, 1))
            InTime = Mid(InTime, 2)

        End If
        hh = Val(Mid(InTime, 1, 2))
        mins = Val(Mid(InTime, 3, 2))
        GetMins = DD * 1440 + hh * 60 + mins
    End Function

    ''' <summary>
    ''' Loads old,new ICAO pairs from HOME_DIR\Fs9toFsxAP.txt when that file exists, and resets
    ''' NUM_CHANGED to -1 only in that case. Each row is copied into the four-slot STRI and its
    ''' first two fields are stored. CHANGED_ICAO grows by one per row through ReDim Preserve.
    ''' </summary>
    Public Sub LoadChangedAirports()
        Dim CRSR1 As Integer = -1

        If ReportFileStatus(HOME_DIR + "\Fs9toFsxAP.txt") = "yes" Then
            Dim oReader As FileIO.TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(HOME_DIR + "\Fs9toFsxAP.txt")
            oReader.Delimiters = New String() {","}
            Dim currentRow As String()
            NUM_CHANGED = -1
            ' Loop through the fields in the file.  
            ' If any lines are corrupt, report an error and continue parsing. 
            While Not oReader.EndOfData
                Try
                    ReDim STRI(3)
                    currentRow = oReader.ReadFields()
                    CRSR1 = -1
                    Dim currentField As String
                    For Each currentField In currentRow
                        CRSR1 = CRSR1 + 1
                        STRI(CRSR1) = currentRow(CRSR1)
                    Next
                    NUM_CHANGED = NUM_CHANGED + 1
                    ReDim Preserve CHANGED_ICAO(NUM_CHANGED)

                    System.Windows.Forms.Application.DoEvents()
                    CHANGED_ICAO(NUM_CHANGED).OLD_ICAO = STRI(0)
                    CHANGED_ICAO(NUM_CHANGED).NEW_ICAO = STRI(1)
                Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                    MsgBox(oReader.ErrorLine)
                End Try
            End While

            oReader.Close()
            oReader.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Returns the NEW_ICAO of the first pair whose OLD_ICAO equals oldICAO, compared
    ''' case-insensitively, or oldICAO itself when none matches. The result is set before the
    ''' search, so an exception, such as one from an unfilled CHANGED_ICAO array, is caught and the
    ''' input still comes back.
    ''' </summary>
    Public Function FindChangedICAO(ByVal oldICAO As String) As String
        Dim i As Integer

        Try

            FindChangedICAO = oldICAO
            If NUM_CHANGED > -1 Then
                For i = 0 To NUM_CHANGED
                    If oldICAO = CHANGED_ICAO(i).OLD_ICAO Then
                        FindChangedICAO = CHANGED_ICAO(i).NEW_ICAO
                        Exit For
                    End If
                Next
            End If
        Catch
        End Try
    End Function

    ''' <summary>
    ''' Converts "D/HH:MM" to minutes from the week start as text, moving the day digit back one so
    ''' that 1 becomes day 0 and 0 wraps to day 6. "3/14:05" gives 2*1440 + 14*60 + 5 = 3725.
    ''' Without a "/" the input is read as "HH:MM", so "14:05" gives "845". Empty input returns "".
    ''' </summary>
    Public Function TtTimeToMIns(ByVal inpt As String) As String
        Dim dd As Integer
        Dim hh As Integer
        Dim loc
        Dim inp1 As String
        Dim ms As Integer
        If inpt = "" Then
            TtTimeToMIns = ""
            Exit Function
        End If
        loc = InStr(inpt, "/")
        If loc > 0 Then
            ' Only the first character is read as the day.
            dd = Val(Microsoft.VisualBasic.Left$(inpt, 1))
            inp1 = Mid(inpt, loc + 1)
            dd = dd - 1
            If dd < 0 Then dd = 6
            hh = Val(Mid(inp1, 1, 2))
            ms = Val(Mid(inp1, 4, 2))
            TtTimeToMIns = Trim(Str(dd * 1440 + hh * 60 + ms))
        Else : inp1 = inpt
            dd = dd - 1
            hh = Val(Mid(inp1, 1, 2))
            ms = Val(Mid(inp1, 4, 2))
            TtTimeToMIns = Trim(Str(hh * 60 + ms))
        End If
    End Function


    ''' <summary>
    ''' Inverse of GetMins. 3510 splits into day 2, 10 hours and 30 minutes, giving "21030", or
    ''' "1030" when Flg is True. A day of 10 or more adds digits that GetMins would not read as a
    ''' day.
    ''' </summary>
    Public Function LongTimeFromMins(ByVal Lmins As Long, ByVal Flg As Boolean) As String
        Dim DAY_DES As Long
        Dim HH As Long
        Dim mins As Long
        DAY_DES = Int(Lmins \ 1440)
        HH = Int((Lmins - DAY_DES * 1440) \ 60)
        mins = Lmins - (DAY_DES * 1440 + HH * 60)
        If Flg = True Then
            LongTimeFromMins = Format(HH, "##00") + Format(mins, "##00")
        Else : LongTimeFromMins = Trim(Str(DAY_DES)) + Format(HH, "##00") + Format(mins, "##00")
        End If

    End Function

    ''' <summary>
    ''' Maps a repeat label to the repeat name stored in STRUCT_SCEDS.REPEAT. Under Option Compare
    ''' Text the labels match case-insensitively, and an unknown label returns Nothing.
    ''' </summary>
    Public Function GetFsxFrequency(ByVal IpStr As String) As String
        Select Case IpStr
            Case "Week"
                GetFsxFrequency = "ONE_WEEK"
            Case "24hr"
                GetFsxFrequency = "ONE_DAY"
            Case "12hr"
                GetFsxFrequency = "TWELVE_HOURS"
            Case "8hr"
                GetFsxFrequency = "EIGHT_HOURS"
            Case "6hr"
                GetFsxFrequency = "SIX_HOURS"
            Case "4hr"
                GetFsxFrequency = "FOUR_HOURS"
            Case "2hr"
                GetFsxFrequency = "TWO_HOURS"
            Case "1hr"
                GetFsxFrequency = "ONE_HOUR"
        End Select
    End Function

    ''' <summary>
    ''' Starts the program that a command line names and waits until it ends. The program is named
    ''' without ".exe", which Windows adds and other systems do not, so it is added here.
    ''' </summary>
    Public Sub ExecCmd(ByVal CmdLine As String)
        ' The program path is the text before the first " /". For "C:\x\tool /a /b" the shell runs
        ' "C:\x\tool.exe" /a /b, with the path quoted so that spaces in it survive. The True
        ' argument makes Shell block until the program exits.
        Dim Program As String = Split(CmdLine, " /")(0)
        Shell("""" & Program & ".exe""" & Mid(CmdLine, Len(Program) + 1), AppWinStyle.NormalFocus, True)
    End Sub
#End Region
    ''' <summary>
    ''' Takes a spherical central angle from half-angle sines and cosines and scales it by 6378.14
    ''' km, the equatorial radius. It then corrects the result with the flattening terms H1 and H2.
    ''' One degree of longitude along the equator gives about 111.32 km, or about 60.1 with "nmi".
    ''' </summary>
    Public Function Geo_Dist_Between(ByVal Long1, ByVal lat1, ByVal Long2, ByVal lat2, ByVal Units) As Double
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' This function will produce the distance between two locations
        ' on the flattened earth.
        '
        ' The Parameters:
        ' Long1, and Long2 are the longitudes in decimal form format
        ' lat1, and lat2 are the latitudes in decimal form format
        ' For units enter 'mi' for miles, 'nmi' for nautical miles,
        ' anything else gives kilometers
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim rad_num As Double = 3.14159265358979 / 180
        'The flattening (f) is 1 / 298.257
        Dim flat As Double = 1 / 298.257

        Dim A, B, C As Double
        Dim F, G, H, J, K, E, D, L, M As Double
        Dim S, W, R, H1, H2 As Double
        Dim dist As Double
        Dim miles As Double

        ' When both points are equal, S and W would be 0 and R would be 0/0, so this early exit
        ' returns the default 0 instead.
        If lat1 = lat2 And Long1 = Long2 Then Exit Function
        Dim tempunit As String
        Dim unit As Double = 1

        'convert the units desired to miles or kilometers
        tempunit = LCase(Trim(Units))

        ' The result is kilometres divided by unit: 1.609344 km per statute mile or 1.852 km per
        ' nautical mile. Any other text keeps kilometres.
        If tempunit = "mi" Then
            unit = 1.609344
        End If

        If tempunit = "nmi" Then
            unit = 1.852
        End If

        ' Get the sum of the two latitudes divided by two to get average
        H = (lat1 + lat2) / 2

        ' Get the difference of the two latitudes divided by two
        J = (lat1 - lat2) / 2

        ' Now get the half angle
        K = (Long1 - Long2) / 2


        ' Create the sines and cosines in radians
        E = Math.Sin(J * rad_num)
        D = Math.Cos(J * rad_num)
        G = Math.Sin(H * rad_num)
        F = Math.Cos(H * rad_num)
        M = Math.Sin(K * rad_num)
        L = Math.Cos(K * rad_num)
        A = (E * L) : A = A * A
        B = (F * M) : B = B * B
        S = A + B

        A = (D * L) : A = A * A
        B = (G * M) : B = B * B
        C = A + B

        ' W is half the central angle in radians, and R is a ratio near 1 used by the flattening
        ' terms. In the one-degree example W is about 0.00873, so dist = 2 * W * 6378.14 is about
        ' 111.32.
        W = Math.Atan(Math.Sqrt(S / C))
        R = Math.Sqrt(S * C) / W

        'Will give us an answer about the equator
        dist = 2 * W * 6378.14

        ' Calculate the flattening amount
        H1 = (3 * R - 1) / (2 * C)
        H2 = (3 * R + 1) / (2 * S)

        ' A is 1 plus the first flattening correction and B is the second. With both points on the
        ' equator G and E are 0, so A = 1, B = 0 and the spherical distance stands.
        A = (G * D) : A = A * A * H1 * flat + 1
        B = (F * E) : B = B * B * H2 * flat
        miles = dist * (A - B) / unit
        Geo_Dist_Between = miles
    End Function


    ''' <summary>
    ''' Finds both ICAOs in AIR_PORTS in one linear pass that stops once both are seen, then returns
    ''' whole minutes of flight. A missing airport, or a distance under 10 nmi, writes a red message
    ''' naming it to LblNote, sets G_CANCEL and returns Nothing, which a Long caller reads as 0.
    ''' G_CANCEL is never cleared here.
    ''' </summary>
    Public Function GetFlightTime(ByVal DepField As String, ByVal ArvField As String, ByVal nmph As Integer)
        Dim nm As Double
        Dim boo As Boolean
        Dim boo2 As Boolean
        Dim c As Integer
        Dim Long1 As Double
        Dim Lat1 As Double
        Dim Long2 As Double
        Dim lat2 As Double
        Dim lrtn1 As Long
        Dim Flt_time As Single
        boo = False
        boo2 = False
        For c = 0 To NUM_AIRPORTS

            If AIR_PORTS(c).icao = DepField Then
                boo = True
                Long1 = AIR_PORTS(c).LON
                Lat1 = AIR_PORTS(c).LAT
            End If

            If AIR_PORTS(c).icao = ArvField Then
                boo2 = True
                Long2 = AIR_PORTS(c).LON
                lat2 = AIR_PORTS(c).LAT
            End If
            If boo = True And boo2 = True Then Exit For
        Next c
        If boo = False Then
            FrmAiSort.LblNote.ForeColor = Color.Red
            FrmAiSort.LblNote.Text = DepField + " does not exist in " + FSXAIR_PORTS_LIST
            G_CANCEL = True
            Exit Function
        Else
            If boo2 = False Then
                FrmAiSort.LblNote.ForeColor = Color.Red
                FrmAiSort.LblNote.Text = ArvField + " does not exist in " + FSXAIR_PORTS_LIST

                G_CANCEL = True
                Exit Function
            Else
                nm = Geo_Dist_Between(Long1, Lat1, Long2, lat2, "nmi")
                If nm < 10 Then
                    FrmAiSort.LblNote.ForeColor = Color.Red
                    FrmAiSort.LblNote.Text = ArvField + " Is less than 10 Nms from " + DepField

                    G_CANCEL = True
                    Exit Function
                Else
                    ' Flt_time is in hours, and the product with 60 is truncated, not rounded: 300
                    ' nmi at 450 gives 0.667 h and then 40 minutes.
                    Flt_time = nm / nmph
                    lrtn1 = Int(Flt_time * 60)
                    GetFlightTime = lrtn1
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Retimes plan pn over a weekly cycle of 10080 minutes. After the duplicate, altitude and
    ''' departure-order checks, it repeats passes over the legs. Each pass pushes every next
    ''' departure to at least flight time plus PARKING_TIME after the current one. Passes continue
    ''' until the last departure and the last arrival, measured from the first departure plus
    ''' parking, both fit within the week. It stops with G_CANCEL set when a flight time fails,
    ''' after 1000 passes, or when the last departure stops changing.
    ''' </summary>
    Public Sub WeekRetimetest(ByVal pn As Long)
        If SCEDS(pn).NUM_LEGS < 1 Then Exit Sub
        Dim P2 As Long ' New Dep
        Dim iaccount As Long
        Dim ac As Long
        Dim Ps As Integer
        Dim dest As String
        Dim OUT_DES As String
        Dim MINS_TIME As Long
        Dim nxt_DEP_Time As Long ' Depature time of next leg
        Dim newarr As Long
        Dim cont As Integer = 0
        Dim repeat As Integer
        Dim PD As Long
        Dim PA As Long
        Dim temp As Long
        Dim cruisespeed As Integer
        Dim minsgn As Long
        Dim LongestLegMins As Long
        Dim pln As Long
        Dim lastDep As Long
        LongestLegMins = 24 * 7 * 60
        FrmAiSort.FillLstLegs()
        ' FindDuplicateLegs checks CURRENT_PLAN, and its G_CANCEL is tested in the next loop
        ' before any departure is moved.
        FindDuplicateLegs(CURRENT_PLAN)
        ' CheckInsertDepTime runs in leg order, so leg Ps is checked against a leg Ps - 1 that has
        ' already been corrected.
        For Ps = 0 To SCEDS(pn).NUM_LEGS
            CheckAltitude(pn, Ps)
            If G_CANCEL = True Then Exit Sub
            CheckInsertDepTime(pn, Ps)
        Next Ps

        ' The cruise speed comes from the aircraft whose key equals the plan's AC_KEY, and it
        ' stays 0 if no aircraft matches.
        ac = SCEDS(pn).AC_KEY
        For iaccount = 0 To NUM_AIRCRAFT
            If ac = AIRCRAFT(iaccount).AIRCRAFT_KEY Then
                cruisespeed = Val(AIRCRAFT(iaccount).CRUISE)
                Exit For
            End If
        Next

        ' P2 keeps the first departure as it stood before the passes. Each pass leaves DEP_TIME(0)
        ' no later than P2.
        P2 = Val(SCEDS(pn).DEP_TIME(0))
        Do
            cont = cont + 1
            Dim oldValue As Long
            ' Each pass starts at the last leg's destination, where the aircraft waits before leg
            ' 0 departs.
            dest = SCEDS(pn).DESTINATION(SCEDS(pn).NUM_LEGS)
            PD = Val(SCEDS(pn).DEP_TIME(0))
            If Val(SCEDS(pn).TG_TIME(SCEDS(pn).NUM_LEGS)) > 0 Then
                oldValue = Val(SCEDS(pn).T_G(SCEDS(pn).NUM_LEGS))
            Else
                oldValue = Val(SCEDS(pn).DEP_TIME(SCEDS(pn).NUM_LEGS))
            End If
            ' pln is a margin in minutes taken off each gap before the gap is tested. It becomes
            ' 10 once the last leg's time reaches the cycle length, either here or after a pass,
            ' and it is never reset.
            If oldValue >= LongestLegMins Then
                ' The over-availability feature of Timemasters
                ' will cause the aircraft to arrive at their destination minutes early.
                pln = 10
            End If
            ' A negative first departure is written back as "0".
            If PD < 0 Then SCEDS(pn).DEP_TIME(0) = "0"
            If PD > P2 Then
                'Comment out this row if your using the over availbility feature of Timemasters
                SCEDS(pn).DEP_TIME(0) = Trim(Str(P2))
            End If
            'TROUBLE TO HERE
            Dim p5 As Boolean = False
            For Ps = 0 To SCEDS(pn).NUM_LEGS
                minsgn = Val(SCEDS(pn).T_G(Ps))
                PD = Val(SCEDS(pn).DEP_TIME(Ps))
                repeat = Ps + 1
                If Ps = SCEDS(pn).NUM_LEGS Then repeat = 0
                ' repeat is the index of the next leg, wrapping to 0 after the last. On the wrap,
                ' PA becomes PD plus the first departure, so the gap tested is DEP_TIME(0) itself.
                ' The result is written back to DEP_TIME(0), capped at P2.
                PA = Val(SCEDS(pn).DEP_TIME(repeat))
                If repeat = 0 Then PA = PD + PA
                OUT_DES = SCEDS(pn).DESTINATION(Ps)
                ' Flight time is computed only between different airports; a leg back to the same
                ' airport gets a fixed 60-minute gap.
                If dest <> OUT_DES Then
                    MINS_TIME = GetFlightTime(dest, OUT_DES, cruisespeed)
                    If G_CANCEL = True Then
                        FrmAiSort.EnsureVisible(Ps)
                        Exit Sub
                    End If
                    temp = MINS_TIME + PARKING_TIME
                Else
                    temp = 60
                End If
                If minsgn > 0 Then
                    If minsgn < MINS_TIME Then minsgn = MINS_TIME + 15
                End If
                ' Worked case with pln 0: PD = 600, next departure 700 and a 90-minute flight give
                ' temp 135 and a gap of 100. Since 100 < 135, the next departure becomes 735 and
                ' this leg's arrival 690. A gap that is already wide enough keeps the next
                ' departure, less pln.
                newarr = PD + MINS_TIME
                nxt_DEP_Time = PA - PD - pln
                If nxt_DEP_Time < temp Then
                    PA = PD + temp
                Else : PA = PD + nxt_DEP_Time
                End If
                If repeat = 0 Then
                    PA = PA - PD
                    If PA > P2 Then PA = P2
                End If
                SCEDS(pn).DEP_TIME(repeat) = Trim(Str(PA))
                ' A nonzero T_G earlier than the arrival is moved to 20 minutes after it. A T_G
                ' later than the next departure is moved to 5 minutes before it.
                If minsgn > 0 Then
                    If minsgn < newarr Then minsgn = newarr + 20
                    If minsgn > PA Then minsgn = PA - 5
                    SCEDS(pn).T_G(Ps) = Trim(Str(minsgn))
                End If
                SCEDS(pn).AR_TIME(Ps) = Trim(Str(newarr))
                dest = SCEDS(pn).DESTINATION(Ps)
                System.Windows.Forms.Application.DoEvents()
            Next Ps
            ' After 1000 passes the retime writes a red message, and the G_CANCEL test below then
            ' exits.
            If cont > 1000 Then
                FrmAiSort.LblNote.ForeColor = Color.Red
                FrmAiSort.LblNote.Text = "There are Too many legs,,, You may need to Delete a leg (right click on the leg) or Delete the plan"
                G_CANCEL = True
                FrmAiSort.FillLstLegs()
                FrmAiSort.EnsureVisible(FrmAiSort.LstLegs.Items.Count - 1)

            End If
            If G_CANCEL = True Then Exit Sub
            Dim ndep As Long = Val(SCEDS(pn).DEP_TIME(SCEDS(pn).NUM_LEGS))
            ' narr measures the last arrival from the first departure, plus parking. A last flight
            ' that lands after the cycle restarts therefore pushes narr past LongestLegMins.
            Dim narr As Long = Val(SCEDS(pn).AR_TIME(SCEDS(pn).NUM_LEGS)) - P2 + PARKING_TIME
            If Val(SCEDS(pn).T_G(SCEDS(pn).NUM_LEGS)) > 0 Then narr = Val(SCEDS(pn).T_G(SCEDS(pn).NUM_LEGS))
            ' From the fifth pass on, an unchanged last departure means further passes would
            ' repeat the same result, so the retime stops with a message.
            If lastDep = ndep And cont > 4 Then
                FrmAiSort.LblNote.ForeColor = Color.Red
                FrmAiSort.LblNote.Text = "There are Too many legs,,, You may need to Delete a leg (right click on the leg) or Delete the plan"
                G_CANCEL = True
                FrmAiSort.FillLstLegs()
                FrmAiSort.EnsureVisible(FrmAiSort.LstLegs.Items.Count - 1)
                Exit Sub
            End If
            lastDep = ndep
            If ndep > LongestLegMins Then pln = 10
            If narr > LongestLegMins Then pln = 10
            ' The loop ends when both values lie within the cycle; otherwise the next pass runs
            ' with pln at 10.
            If narr < LongestLegMins + 1 And ndep < LongestLegMins + 1 Then Exit Do
        Loop
        FrmAiSort.FillLstLegs()
        FrmAiSort.LblNote.ForeColor = Color.DarkGreen
        FrmAiSort.LblNote.Text = "Sorting " & FSX_SCEDS_FILE_NAME
    End Sub

    ''' <summary>
    ''' Runs the same passes as WeekRetimetest, but takes the cycle length from REPEAT.
    ''' LongestLegMins is the period in minutes less one, 1439 for "ONE_DAY", and IN_CREASE is set
    ''' to the next longer period. Unlike the weekly version, it does not test G_CANCEL after
    ''' CheckAltitude, and it does not replace narr with the last T_G.
    ''' </summary>
    Public Sub retimeDay(ByVal pn As Long)
        FrmAiSort.FillLstLegs()
        FindDuplicateLegs(CURRENT_PLAN)
        Dim P2 As Long   'New departure
        Dim iaccount As Long
        Dim ac As Long
        Dim Ps As Integer
        Dim dest As String
        Dim OUT_DES As String
        Dim MINS_TIME As Long
        Dim nxt_DEP_Time As Long ' Depature time of next leg
        Dim newarr As Long
        Dim cont As Integer = 0
        Dim repeat As Integer
        Dim PD As Long
        Dim PA As Long
        Dim temp As Long
        Dim cruisespeed As Integer
        Dim minsgn As Long
        Dim LongestLegMins As Long
        Dim lastDep As Long
        ' A REPEAT value not listed here leaves LongestLegMins at 0 and IN_CREASE unchanged.
        Select Case SCEDS(pn).REPEAT
            Case "ONE_HOUR"
                LongestLegMins = 59
                IN_CREASE = "TWO_HOURS"
            Case "TWO_HOURS"
                LongestLegMins = 119
                IN_CREASE = "FOUR_HOURS"
            Case "FOUR_HOURS"
                LongestLegMins = 239
                IN_CREASE = "SIX_HOURS"
            Case "SIX_HOURS"
                LongestLegMins = 359
                IN_CREASE = "EIGHT_HOURS"
            Case "EIGHT_HOURS"
                LongestLegMins = 479
                IN_CREASE = "TWELVE_HOURS"
            Case "TWELVE_HOURS"
                LongestLegMins = 719
                IN_CREASE = "ONE_DAY"
            Case "ONE_DAY"
                LongestLegMins = 1439
                IN_CREASE = "ONE_WEEK"
        End Select
        If SCEDS(pn).NUM_LEGS < 1 Then Exit Sub
        For Ps = 0 To SCEDS(pn).NUM_LEGS
            CheckAltitude(pn, Ps)
            CheckInsertDepTime(pn, Ps)
        Next Ps
        ac = SCEDS(pn).AC_KEY
        For iaccount = 0 To NUM_AIRCRAFT
            If ac = AIRCRAFT(iaccount).AIRCRAFT_KEY Then
                cruisespeed = Val(AIRCRAFT(iaccount).CRUISE)
                Exit For
            End If
        Next

        P2 = Val(SCEDS(pn).DEP_TIME(0))

        Do
            cont = cont + 1
            Dim oldValue As Long
            ' pln is declared inside the loop without an initializer, but VB gives it the lifetime
            ' of the procedure. A 10 set at the end of one pass therefore carries into the next.
            Dim pln As Integer
            dest = SCEDS(pn).DESTINATION(SCEDS(pn).NUM_LEGS)
            PD = Val(SCEDS(pn).DEP_TIME(0))
            If Val(SCEDS(pn).TG_TIME(SCEDS(pn).NUM_LEGS)) > 0 Then
                oldValue = Val(SCEDS(pn).T_G(SCEDS(pn).NUM_LEGS))
            Else
                oldValue = Val(SCEDS(pn).DEP_TIME(SCEDS(pn).NUM_LEGS))
            End If
            If oldValue >= LongestLegMins Then
                ' The over-availability feature of Timemasters
                ' will cause the aircraft to arrive at their destination minutes early.
                pln = 10
            End If
            If PD < 0 Then SCEDS(pn).DEP_TIME(0) = "0"
            If PD > P2 Then
                'Comment out this row if your using the over availbility feature of Timemasters
                SCEDS(pn).DEP_TIME(0) = Trim(Str(P2))
            End If
            'TROUBLE TO HERE
            Dim p5 As Boolean = False
            For Ps = 0 To SCEDS(pn).NUM_LEGS
                PD = Val(SCEDS(pn).DEP_TIME(Ps))
                repeat = Ps + 1
                If Ps = SCEDS(pn).NUM_LEGS Then repeat = 0
                PA = Val(SCEDS(pn).DEP_TIME(repeat))
                minsgn = Val(SCEDS(pn).T_G(Ps))
                If repeat = 0 Then PA = PD + PA
                OUT_DES = SCEDS(pn).DESTINATION(Ps)
                If dest <> OUT_DES Then
                    MINS_TIME = GetFlightTime(dest, OUT_DES, cruisespeed)
                    If G_CANCEL = True Then
                        FrmAiSort.EnsureVisible(Ps)
                        Exit Sub
                    End If
                    temp = MINS_TIME + PARKING_TIME
                Else
                    temp = 60
                End If
                newarr = PD + MINS_TIME
                nxt_DEP_Time = PA - PD - pln
                If nxt_DEP_Time < temp Then
                    PA = PD + temp
                Else : PA = PD + nxt_DEP_Time
                End If
                If repeat = 0 Then
                    PA = PA - PD
                    If PA > P2 Then PA = P2
                End If
                SCEDS(pn).DEP_TIME(repeat) = Trim(Str(PA))
                If minsgn > 0 Then
                    If minsgn < newarr Then minsgn = newarr + 20
                    If minsgn > PA Then minsgn = PA - 5
                    SCEDS(pn).T_G(Ps) = Trim(Str(minsgn))
                End If
                SCEDS(pn).AR_TIME(Ps) = Trim(Str(newarr))
                dest = SCEDS(pn).DESTINATION(Ps)
                System.Windows.Forms.Application.DoEvents()
            Next Ps
            If cont > 1000 Then
                FrmAiSort.LblNote.ForeColor = Color.Red
                FrmAiSort.LblNote.Text = "There are Too many legs,,, You may need to Delete a leg (right click on the leg) or Delete the plan"
                G_CANCEL = True
                FrmAiSort.FillLstLegs()
                FrmAiSort.EnsureVisible(FrmAiSort.LstLegs.Items.Count - 1)

            End If
            If G_CANCEL = True Then Exit Sub
            Dim ndep As Long = Val(SCEDS(pn).DEP_TIME(SCEDS(pn).NUM_LEGS))
            Dim narr As Long = Val(SCEDS(pn).AR_TIME(SCEDS(pn).NUM_LEGS)) - P2 + PARKING_TIME
            ' A stalled last departure raises INCREASE_ING together with G_CANCEL and exits
            ' without writing a message or refreshing the list.
            If lastDep = ndep And cont > 4 Then
                INCREASE_ING = True
                G_CANCEL = True

                Exit Sub
            End If
            lastDep = ndep
            If ndep > LongestLegMins Then pln = 10
            If narr > LongestLegMins Then pln = 10
            If narr < LongestLegMins + 1 And ndep < LongestLegMins + 1 Then Exit Do
        Loop
        FrmAiSort.FillLstLegs()
        FrmAiSort.LblNote.ForeColor = Color.DarkGreen
        FrmAiSort.LblNote.Text = "Sorting " & FSX_SCEDS_FILE_NAME
    End Sub


    ''' <summary>
    ''' When Flagg is True, or AirportDatA.txt is missing, the list is rebuilt from AirportNames.txt
    ''' and the simulator's AirportList.txt, and AirportDatA.txt is written as a cache. Otherwise
    ''' the cache is read. NUM_AIRPORTS ends as the last index.
    ''' </summary>
    Public Sub LoadAirPortTxt(ByVal Flagg As Boolean)
        Dim temp As Long
        Dim currentRow As String()
        Dim oReader As FileIO.TextFieldParser = Nothing
        Dim oReader1 As FileIO.TextFieldParser = Nothing
        Dim NAME_CRSR As Long
        Dim a1 As Long = -1
        NAME_CRSR = -1
        temp = -1

        ' ReportFileStatus returns "No", which matches "no" under Option Compare Text.
        If ReportFileStatus(HOME_DIR + "\AirportDatA.txt") = "no" Or Flagg = True Then
            ' Clears the name table. If AirportNames.txt cannot be opened, NAME_CRSR stays -1, no
            ' name matches, and every airport gets the " " name below.
            ReDim AIRPORT_NAMES(30000)
            Try
                oReader = My.Computer.FileSystem.OpenTextFieldParser(HOME_DIR + "\AirportNames.txt")
                ' Define the field delimiters: we're using commas.
                oReader.Delimiters = New String() {","}
                System.Windows.Forms.Application.DoEvents()
                Do While Not oReader.EndOfData
                    System.Windows.Forms.Application.DoEvents()
                    currentRow = oReader.ReadFields()
                    NAME_CRSR = NAME_CRSR + 1
                    AIRPORT_NAMES(NAME_CRSR).ICAO_S = currentRow(0).ToUpper
                    AIRPORT_NAMES(NAME_CRSR).NAME_S = currentRow(1)
                Loop
            Catch ex As Exception
                ' A file that cannot be opened leaves no reader, and its own error is shown.
                MsgBox(If(oReader Is Nothing, ex.Message, oReader.ErrorLine))
            End Try

            oReader?.Close()
            oReader?.Dispose()
            Try
                oReader1 = My.Computer.FileSystem.OpenTextFieldParser(FSX_TRAFFIC_FOLDER + "\AirportList.txt")
                oReader1.Delimiters = New String() {","}
                While Not oReader1.EndOfData
                    currentRow = oReader1.ReadFields()
                    ' An airport row has eight fields; its RUNWAY and PARKING rows, and any other
                    ' short row, are passed over.
                    If currentRow.Count > 7 Then

                        temp = temp + 1
                        FrmAiSort.Prog1(27000, temp)
                        ' ReDim Preserve copies the array each time, growing it by one entry per
                        ' airport row.
                        ReDim Preserve AIR_PORTS(temp)
                        System.Windows.Forms.Application.DoEvents()
                        AIR_PORTS(temp).icao = currentRow(0).ToUpper
                        AIR_PORTS(temp).LAT = Val(currentRow(1))
                        AIR_PORTS(temp).LON = Val(currentRow(2))
                        AIR_PORTS(temp).Alt = Val(currentRow(3))
                        AIR_PORTS(temp).AIRSP = currentRow(4)
                        AIR_PORTS(temp).NACT = Val(currentRow(5))
                        AIR_PORTS(temp).TSCL = Val(currentRow(6))
                        AIR_PORTS(temp).COUNTRY = currentRow(7)
                        ' Linear scan for the first name with a matching ICAO; both sides were
                        ' upper-cased when read.
                        For a1 = 0 To NAME_CRSR
                            If AIR_PORTS(temp).icao = AIRPORT_NAMES(a1).ICAO_S Then

                                AIR_PORTS(temp).AP_NAME = AIRPORT_NAMES(a1).NAME_S
                                Exit For
                            End If

                        Next
                        ' A single space replaces a missing name, so no cache line ends in an
                        ' empty field and no name item in the combo box is blank.
                        If AIR_PORTS(temp).AP_NAME = "" Then AIR_PORTS(temp).AP_NAME = " "
                    End If
                End While
            Catch ex As Exception
                MsgBox(If(oReader1 Is Nothing, ex.Message, oReader1.ErrorLine))
            End Try
            ' temp is the last filled index, or -1 when the list gave no airport rows.
            NUM_AIRPORTS = temp
            oReader1?.Close()
            oReader1?.Dispose()

            ReDim AIRPORT_NAMES(0)
            System.Windows.Forms.Application.DoEvents()
            Array.Sort(AIR_PORTS, New AirportComparer) ' only needed if adding new icao's
            System.Windows.Forms.Application.DoEvents()
            ' False overwrites any earlier cache. The lines written below, and the combo box
            ' items, follow the order that AirportComparer gave.
            Dim inFile As IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(HOME_DIR + "\AirportDatA.txt", False)
            inFile.AutoFlush = True

            For temp = 0 To NUM_AIRPORTS
                ' Str and Val both use "." for decimals whatever the locale, so the cache reads
                ' back the same on any system. Val ignores the leading space Str puts before
                ' positive numbers.
                ' A name holding a comma is quoted, as it was in AirportNames.txt.
                inFile.WriteLine(AIR_PORTS(temp).icao + "," + Str(AIR_PORTS(temp).LAT) + "," + Str(AIR_PORTS(temp).LON) + "," + Str(AIR_PORTS(temp).Alt) + "," + AIR_PORTS(temp).AIRSP + "," & AIR_PORTS(temp).NACT & "," + Str(AIR_PORTS(temp).TSCL) + "," + AIR_PORTS(temp).COUNTRY + "," + If(InStr(AIR_PORTS(temp).AP_NAME, ",") <> 0, """" + AIR_PORTS(temp).AP_NAME + """", AIR_PORTS(temp).AP_NAME))
                ' Both combo boxes get one item per airport in the same order, so an index in one
                ' names the same entry in the other.
                FrmAiSort.CmbAcio.Items.Add(AIR_PORTS(temp).icao)
                FrmAiSort.CmbAirportName.Items.Add(AIR_PORTS(temp).AP_NAME)
            Next temp
            inFile.Flush()
            inFile.Close()
            inFile.Dispose()
        Else
            ' Reads the cache, where each line must hold nine fields in the order written above.
            ' TextFieldParser removes the quotes around a name that holds a comma. A short or
            ' malformed line raises an error; its Catch shows a message and ends the reading,
            ' leaving NUM_AIRPORTS at the last line read.
            oReader1 = My.Computer.FileSystem.OpenTextFieldParser(HOME_DIR + "\AirportDatA.txt")
            oReader1.Delimiters = New String() {","}

            Try
                ' Loop through the fields in the file.  
                ' If any lines are corrupt, report an error.
                Dim myline As String()
                While Not oReader1.EndOfData
                    myline = oReader1.ReadFields()
                    temp = temp + 1
                    FrmAiSort.Prog1(27000, temp)
                    ReDim Preserve AIR_PORTS(temp)
                    System.Windows.Forms.Application.DoEvents()
                    AIR_PORTS(temp).icao = myline(0).ToUpper
                    AIR_PORTS(temp).LAT = Val(myline(1))
                    AIR_PORTS(temp).LON = Val(myline(2))
                    AIR_PORTS(temp).Alt = Val(myline(3))
                    AIR_PORTS(temp).AIRSP = myline(4)
                    AIR_PORTS(temp).NACT = Val(myline(5))
                    AIR_PORTS(temp).TSCL = Val(myline(6))
                    AIR_PORTS(temp).COUNTRY = myline(7)
                    AIR_PORTS(temp).AP_NAME = myline(8)
                    FrmAiSort.CmbAcio.Items.Add(AIR_PORTS(temp).icao)
                    FrmAiSort.CmbAirportName.Items.Add(AIR_PORTS(temp).AP_NAME)
                End While
            Catch ex As Exception
                MsgBox(oReader1.ErrorLine + "AirportData.txt Appears to be corrupt. Please use [settup\Settup Folders]  to rebuild the file")
            End Try
            NUM_AIRPORTS = temp
            oReader1.Close()
            oReader1.Dispose()

        End If
        FrmAiSort.Prog1(0, 0)
    End Sub

    ''' <summary>
    ''' Rotates the legs of plan Pl, moving the last leg to the front while the first departure plus
    ''' itm is later than the last departure. With departures 600, 900, 100, the test 600 &gt; 100
    ''' holds, so the order becomes 100, 600, 900; then 100 &gt; 900 fails and the routine ends.
    ''' Seven leg fields move together, while AR_TIME stays at its index.
    ''' </summary>
    Public Sub SortSceds(ByVal Pl As Long)
        Dim l As Integer, cnt1 As Integer
        Dim strA(7) As String
        cnt1 = SCEDS(Pl).NUM_LEGS
        Dim itm As Long
        ' When NUM_LEGS is above 15, the test allows 30 minutes per leg index, so NUM_LEGS 18
        ' gives 540; otherwise itm is 0.
        If Val(SCEDS(Pl).NUM_LEGS) > 15 Then itm = SCEDS(Pl).NUM_LEGS * 30
        Do
            System.Windows.Forms.Application.DoEvents()
            If Val(SCEDS(Pl).DEP_TIME(0)) + itm > Val(SCEDS(Pl).DEP_TIME(SCEDS(Pl).NUM_LEGS)) Then
                strA(1) = SCEDS(Pl).FLT_LEVEL(SCEDS(Pl).NUM_LEGS)
                strA(2) = SCEDS(Pl).DEP_TIME(SCEDS(Pl).NUM_LEGS)
                strA(3) = SCEDS(Pl).DESTINATION(SCEDS(Pl).NUM_LEGS)
                strA(4) = SCEDS(Pl).FLT_NUM(SCEDS(Pl).NUM_LEGS)
                strA(5) = SCEDS(Pl).T_G(SCEDS(Pl).NUM_LEGS)
                strA(6) = SCEDS(Pl).TG_TIME(SCEDS(Pl).NUM_LEGS)
                strA(7) = SCEDS(Pl).AIRPORT_NAME(SCEDS(Pl).NUM_LEGS)

                ' Walks down from the end, so each slot is copied before it is overwritten and
                ' index 0 is left free for the saved last leg.
                For l = SCEDS(Pl).NUM_LEGS - 1 To 0 Step -1
                    SCEDS(Pl).FLT_LEVEL(l + 1) = SCEDS(Pl).FLT_LEVEL(l)
                    SCEDS(Pl).FLT_LEVEL(l) = ""
                    SCEDS(Pl).DEP_TIME(l + 1) = SCEDS(Pl).DEP_TIME(l)
                    SCEDS(Pl).DEP_TIME(l) = ""
                    SCEDS(Pl).DESTINATION(l + 1) = SCEDS(Pl).DESTINATION(l)
                    SCEDS(Pl).DESTINATION(l) = ""
                    SCEDS(Pl).FLT_NUM(l + 1) = SCEDS(Pl).FLT_NUM(l)
                    SCEDS(Pl).FLT_NUM(l) = ""
                    SCEDS(Pl).T_G(l + 1) = SCEDS(Pl).T_G(l)
                    SCEDS(Pl).T_G(l) = ""
                    SCEDS(Pl).TG_TIME(l + 1) = SCEDS(Pl).TG_TIME(l)
                    SCEDS(Pl).TG_TIME(l) = ""
                    SCEDS(Pl).AIRPORT_NAME(l + 1) = SCEDS(Pl).AIRPORT_NAME(l)
                    SCEDS(Pl).AIRPORT_NAME(l) = ""
                Next l
                SCEDS(Pl).FLT_LEVEL(0) = strA(1)
                SCEDS(Pl).DEP_TIME(0) = strA(2)
                SCEDS(Pl).DESTINATION(0) = strA(3)
                SCEDS(Pl).FLT_NUM(0) = strA(4)
                SCEDS(Pl).T_G(0) = strA(5)
                SCEDS(Pl).TG_TIME(0) = strA(6)
                SCEDS(Pl).AIRPORT_NAME(0) = strA(7)
            Else
                Exit Sub
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Removes a leg by copying each later leg one slot down. The copy reads index NUM_LEGS + 1, so
    ''' the leg arrays need a spare slot past the last leg. With NUM_LEGS 0 nothing moves and the
    ''' count becomes -1.
    ''' </summary>
    Public Sub DeleteLeg(ByVal plan As Long, ByVal leg As Integer)
        Dim lg As Integer
        If SCEDS(plan).NUM_LEGS > 0 Then
            For lg = leg To SCEDS(plan).NUM_LEGS
                SCEDS(plan).DEP_TIME(lg) = SCEDS(plan).DEP_TIME(lg + 1)
                SCEDS(plan).AR_TIME(lg) = SCEDS(plan).AR_TIME(lg + 1)
                SCEDS(plan).FLT_LEVEL(lg) = SCEDS(plan).FLT_LEVEL(lg + 1)
                SCEDS(plan).FLT_NUM(lg) = SCEDS(plan).FLT_NUM(lg + 1)
                SCEDS(plan).DESTINATION(lg) = SCEDS(plan).DESTINATION(lg + 1)
                SCEDS(plan).T_G(lg) = SCEDS(plan).T_G(lg + 1)
                SCEDS(plan).TG_TIME(lg) = SCEDS(plan).TG_TIME(lg + 1)
                SCEDS(plan).AIRPORT_NAME(lg) = SCEDS(plan).AIRPORT_NAME(lg + 1)
            Next lg
        End If
        SCEDS(plan).NUM_LEGS = SCEDS(plan).NUM_LEGS - 1
        ' CURRENT_LEG is clamped against CURRENT_PLAN, so it stays in range when the deleted leg
        ' belongs to the current plan.
        If CURRENT_LEG > SCEDS(CURRENT_PLAN).NUM_LEGS Then
            CURRENT_LEG = SCEDS(CURRENT_PLAN).NUM_LEGS
        End If
        FrmAiSort.FillLstLegs()
    End Sub

    ''' <summary>
    ''' Turns "D/HH:MM" into "DHHMM": "2/10:30" gives "21030", which GetMins reads as 3510. Unlike
    ''' TtTimeToMIns, this does not shift the day. Without a "/" sg is 0, so the whole text is read
    ''' as "HH:MM" and the result is "HHMM".
    ''' </summary>
    Public Function GetLongTime(ByVal Inp As String) As String
        Dim loc2 As String
        Dim T1, T2 As String

        Dim sg As Object = InStr(Inp, "/")
        If sg > 0 Then
            loc2 = Mid(Inp, 1, sg - 1)
        Else
            loc2 = ""
        End If

        Dim inp1 As String = Mid(Inp, sg + 1)

        T1 = Mid(inp1, 1, 2)
        T2 = Mid(inp1, 4, 2)
        GetLongTime = loc2 + T1 + T2
    End Function


    ''' <summary>
    ''' Returns, as Str text with a leading space, the leg's departure plus the flight time from the
    ''' previous leg's destination; leg 0 flies from the last leg's destination. The speed comes
    ''' from CURRENT_AIRCRAFT. A failed lookup's G_CANCEL is cleared and the flight time counts as
    ''' 0. Departure 600 with a 40-minute flight gives " 640".
    ''' </summary>
    Public Function TimeLeg(ByVal plan As Long, ByVal leg As Integer)
        ' if leg is 0 then the previous leg is the last leg
        If SCEDS(plan).NUM_LEGS < 1 Then Exit Function
        Dim prev As Integer, tbl As Long
        Dim outp As Object, dest As String, arr As String
        prev = leg - 1
        If leg = 0 Then prev = Val(SCEDS(plan).NUM_LEGS)
        dest = SCEDS(plan).DESTINATION(prev)
        arr = SCEDS(plan).DESTINATION(leg)
        tbl = GetFlightTime(dest, arr, Val(AIRCRAFT(CURRENT_AIRCRAFT).CRUISE))
        If G_CANCEL = True Then G_CANCEL = False
        outp = tbl + Val(SCEDS(plan).DEP_TIME(leg))
        TimeLeg = Str(outp)
    End Function

    ''' <summary>
    ''' Compares each leg's destination with the one before it, and leg 0 with the last leg, since j
    ''' starts at NUM_LEGS. A repeat counts as an error only when either leg's T_G is empty. Then a
    ''' red message names the airport, EnsureVisible gets j, and G_CANCEL is set. A repeat where
    ''' both legs have a T_G clears the message instead.
    ''' </summary>
    Public Sub FindDuplicateLegs(ByVal Cp)
        Dim i, j As Integer
        j = SCEDS(CInt(Cp)).NUM_LEGS
        If SCEDS(CInt(Cp)).NUM_LEGS > 0 Then
            For i = 0 To SCEDS(CInt(Cp)).NUM_LEGS
                If i > 0 Then j = i - 1
                If SCEDS(CInt(Cp)).DESTINATION(j) = SCEDS(CInt(Cp)).DESTINATION(i) Then
                    If SCEDS(CInt(Cp)).T_G(j) = "" Or SCEDS(CInt(Cp)).T_G(i) = "" Then
                        FrmAiSort.LblNote.ForeColor = Color.Red
                        FrmAiSort.LblNote.Text = "Departure And Destination Airports Must be Different " + SCEDS(CInt(Cp)).DESTINATION(i)
                        FrmAiSort.EnsureVisible(j)
                        G_CANCEL = True
                    Else
                        FrmAiSort.LblNote.Text = ""
                    End If
                End If
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Keeps leg Lg's departure strictly between its neighbours, moving it midway when it is not.
    ''' Leg 0 must come before leg 1, or it becomes half of leg 1's time. The last leg must come
    ''' after the one before it, or it moves halfway to 10080, the end of the week. For a middle
    ''' leg, prev 600, next 900 and tx 1000 give (300 \ 2) + 600 = 750. tx is read from
    ''' CURRENT_PLAN, while the neighbours come from PL.
    ''' </summary>
    Public Sub CheckInsertDepTime(ByVal PL As Long, ByVal Lg As Integer)
        Dim i As Integer
        Dim prev As Long
        Dim nt As Long
        Dim tx As Long = Val(SCEDS(CURRENT_PLAN).DEP_TIME(Lg))
        If SCEDS(PL).NUM_LEGS < 1 Then Exit Sub
        i = Lg
        Select Case i
            Case 0
                nt = Val(SCEDS(PL).DEP_TIME(Lg + 1))
                Try
                    If tx >= nt Then tx = nt \ 2
                Catch
                    tx = 0
                End Try

            Case SCEDS(PL).NUM_LEGS
                prev = Val(SCEDS(PL).DEP_TIME(SCEDS(PL).NUM_LEGS - 1))
                Try
                    If tx <= prev Then tx = ((10080 - prev) \ 2) + prev
                Catch
                    tx = 10080
                End Try

            Case Else
                prev = Val(SCEDS(PL).DEP_TIME(Lg - 1))
                nt = Val(SCEDS(PL).DEP_TIME(Lg + 1))
                If tx >= nt Or tx <= prev Then tx = ((nt - prev) \ 2) + prev
        End Select
        ' Str leaves a leading space before positive values, which Val ignores on reading.
        SCEDS(PL).DEP_TIME(Lg) = Str(tx)
    End Sub

    ''' <summary>
    ''' Removes a plan by copying each later plan one slot down. Legs are copied element by element
    ''' into the existing arrays of the lower slot, so those arrays need room for the incoming
    ''' plan's legs. Removing the last plan only lowers NUM_SCEDS.
    ''' </summary>
    Public Sub DeletePlan(ByVal plan As Long)
        Dim pl As Long, lgs As Integer
        For pl = plan To NUM_SCEDS - 1
            SCEDS(pl).AC_KEY = SCEDS(pl + 1).AC_KEY
            SCEDS(pl).TAIL_NUM = SCEDS(pl + 1).TAIL_NUM
            SCEDS(pl).DENSITY = SCEDS(pl + 1).DENSITY
            SCEDS(pl).REPEAT = SCEDS(pl + 1).REPEAT
            SCEDS(pl).IFR_VFR = SCEDS(pl + 1).IFR_VFR
            SCEDS(pl).NUM_LEGS = SCEDS(pl + 1).NUM_LEGS
            For lgs = 0 To SCEDS(pl).NUM_LEGS
                SCEDS(pl).AR_TIME(lgs) = SCEDS(pl + 1).AR_TIME(lgs)
                SCEDS(pl).DEP_TIME(lgs) = SCEDS(pl + 1).DEP_TIME(lgs)
                SCEDS(pl).FLT_LEVEL(lgs) = SCEDS(pl + 1).FLT_LEVEL(lgs)
                SCEDS(pl).FLT_NUM(lgs) = SCEDS(pl + 1).FLT_NUM(lgs)
                SCEDS(pl).DESTINATION(lgs) = SCEDS(pl + 1).DESTINATION(lgs)
                SCEDS(pl).AIRPORT_NAME(lgs) = SCEDS(pl + 1).AIRPORT_NAME(lgs)
                SCEDS(pl).T_G(lgs) = SCEDS(pl + 1).T_G(lgs)
                SCEDS(pl).TG_TIME(lgs) = SCEDS(pl + 1).TG_TIME(lgs)
            Next
        Next
        NUM_SCEDS = NUM_SCEDS - 1
    End Sub

    ''' <summary>
    ''' Removes CURRENT_AIRCRAFT by shifting later aircraft down and renumbering AIRCRAFT_KEY to the
    ''' index from that slot on. Plans keyed above the removed index are lowered by one so they
    ''' follow their aircraft. Plans keyed to the removed index keep that key, so they name the
    ''' aircraft now in that slot.
    ''' </summary>
    Public Sub DeleteAircraft()
        Dim i As Long
        Dim j As Long
        For i = CURRENT_AIRCRAFT To NUM_AIRCRAFT - 1
            AIRCRAFT(i).AIRCRAFT_KEY = i
            AIRCRAFT(i).AUT_ROUTE = AIRCRAFT(i + 1).AUT_ROUTE
            AIRCRAFT(i).CRUISE = AIRCRAFT(i + 1).CRUISE
            AIRCRAFT(i).IFR_PERCENT = AIRCRAFT(i + 1).IFR_PERCENT
            AIRCRAFT(i).MAX_ALT = AIRCRAFT(i + 1).MAX_ALT
            AIRCRAFT(i).MAX_RANGE = AIRCRAFT(i + 1).MAX_RANGE
            AIRCRAFT(i).MIN_ALT = AIRCRAFT(i + 1).MIN_ALT
            AIRCRAFT(i).MIN_RANGE = AIRCRAFT(i + 1).MIN_RANGE
            AIRCRAFT(i).MIN_RWY_LEN = AIRCRAFT(i + 1).MIN_RWY_LEN
            AIRCRAFT(i).PARK_RADIUS = AIRCRAFT(i + 1).PARK_RADIUS
            AIRCRAFT(i).PARKING_TYPES = AIRCRAFT(i + 1).PARKING_TYPES
            AIRCRAFT(i).RUNWAY_TYPES = AIRCRAFT(i + 1).RUNWAY_TYPES
            AIRCRAFT(i).TITLE = AIRCRAFT(i + 1).TITLE
            AIRCRAFT(i).TOUCH_AND_GO = AIRCRAFT(i + 1).TOUCH_AND_GO
        Next
        NUM_AIRCRAFT = NUM_AIRCRAFT - 1
        For i = 0 To NUM_SCEDS
            j = SCEDS(i).AC_KEY
            ' Str(j - 1) is converted back to Long when assigned to AC_KEY.
            If j > CURRENT_AIRCRAFT Then SCEDS(i).AC_KEY = Str(j - 1)
        Next
    End Sub

#Region " String manipulations"

    ''' <summary>
    ''' Turns every space into an underscore, so "Big Jet 2" becomes "Big_Jet_2".
    ''' </summary>
    Public Function RemoveSpace(ByVal Ipstr As String)
        Dim q As Integer
        Do
            q = 0
            q = InStr(Ipstr, " ", CompareMethod.Text)
            If q > 0 Then
                Mid(Ipstr, q, 1) = "_"
            Else : Exit Do
            End If
        Loop
        RemoveSpace = Ipstr
    End Function

    ''' <summary>
    ''' A flight level at or above the MAX_ALT of CURRENT_AIRCRAFT is replaced by a random level
    ''' from about half the ceiling up to the ceiling plus one. For a ceiling of 35000, Int(35000 -
    ''' 17500 * Rnd() + 1) lies between 17501 and 35001.
    ''' </summary>
    Public Sub CheckAltitude(ByVal p, ByVal l)
        Dim inpt As Long = Val(SCEDS(CInt(p)).FLT_LEVEL(l))
        Randomize(inpt)
        Dim Calt As Long = Val(AIRCRAFT(CURRENT_AIRCRAFT).MAX_ALT)
        If Calt <= inpt Then
            inpt = Int(Calt - ((Calt / 2) * Rnd()) + 1)
            SCEDS(CInt(p)).FLT_LEVEL(l) = Trim(Str(inpt))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Tries the HKLM setupPath, then the HKCU AppPath, each kept only if fsx.exe is there, then
    ''' two default install folders. The last folder is returned without a check.
    ''' </summary>
    Public Function GetFsXFolder() As Object
        Dim lPos As Integer
        Dim strPath As String = CStr(GetLocalMachineSettings("Microsoft", "\Microsoft Games\flight simulator\10.0", "setupPath"))
        lPos = Len(strPath)
        ' A trailing backslash is dropped so that "\fsx.exe" can be appended. A missing value
        ' gives Len 0 and skips the trim.
        If lPos > 0 AndAlso Mid(strPath, lPos) = "\" Then
            strPath = Strings.Left(strPath, lPos - 1)
        End If
        If ReportFileStatus(strPath + "\fsx.exe") = "yes" Then
            GetFsXFolder = strPath
        Else
            strPath = CStr(GetRegSettings("Microsoft", "\Microsoft Games\flight simulator\10.0", "AppPath"))
            lPos = Len(strPath)
            If lPos > 0 AndAlso Mid(strPath, lPos) = "\" Then
                strPath = Strings.Left(strPath, lPos - 1)
            End If
            If ReportFileStatus(strPath + "\fsx.exe") = "yes" Then
                GetFsXFolder = strPath
            Else
                strPath = "C:\Program Files (x86)\Microsoft Games\Microsoft Flight Simulator X"
                If ReportFileStatus(strPath + "\fsx.exe") = "yes" Then
                    GetFsXFolder = strPath
                Else
                    GetFsXFolder = "C:\Program Files\Microsoft Games\Microsoft Flight Simulator X"
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Looks for the SDK first at the HKLM setupPath, then at the Path entry read from dll.xml
    ''' under the user's application data. Each candidate is kept only if the builder executable
    ''' exists under it. If dll.xml exists but gives no match, FSX_FOLDER + "\SDK" is returned
    ''' unchecked, so FSX_FOLDER must be set first. If dll.xml is missing, the result stays "".
    ''' </summary>
    Public Function GetSdk() As Object
        GetSdk = ""
        Dim strSdkPath As String = ""
        Dim lPos As Integer
        Dim strPath As String = CStr(GetLocalMachineSettings("Microsoft", "\Microsoft Games\flight simulator\flight simulator SDK", "setupPath"))
        lPos = Len(strPath)
        If lPos > 0 AndAlso Mid(strPath, lPos) = "\" Then
            strPath = Strings.Left(strPath, lPos - 1)
        End If
        If ReportFileStatus(strPath + "\Environment Kit\Traffic Toolbox SDK\TrafficDatabaseBuilder.exe") = "yes" Then
            GetSdk = strPath
        Else
            strPath = CStr(GetAppData() & "\Microsoft\FSX\dll.xml")
            If ReportFileStatus(strPath) = "yes" Then
                Dim reader As New System.Xml.XmlTextReader(strPath)
                ' With XmlResolver set to Nothing, the reader resolves no external resources such
                ' as a DTD.
                reader.XmlResolver = Nothing
                Try
                    While reader.Read()
                        ' Matches a node whose text equals the literal, compared
                        ' case-insensitively, then reads on to the next node named Path and takes
                        ' its text. The outer loop keeps reading, so a later match overwrites an
                        ' earlier one.
                        If reader.Value = "Traffic Toolbox" Then
                            While reader.Read()
                                If reader.Name = "Path" Then
                                    strSdkPath = reader.ReadString()
                                    Exit While
                                End If
                            End While
                        End If
                    End While
                    ' "SDK" is three characters long, so lPos + 2 cuts just after it:
                    ' "D:\Kit\SDK\Environment Kit\x.dll" gives "D:\Kit\SDK". With no "SDK" in the
                    ' path, lPos is 0, only the first two characters remain, and the check below
                    ' fails.
                    lPos = InStr(strSdkPath, "SDK")
                    strPath = Mid(strSdkPath, 1, lPos + 2)
                    If ReportFileStatus(strPath + "\Environment Kit\Traffic Toolbox SDK\TrafficDatabaseBuilder.exe") = "yes" Then
                        GetSdk = strPath
                        Exit Function
                    End If
                Catch ex As Exception
                Finally
                    reader.Close()
                End Try
                ' Parse errors and a failed check both fall through to this default.
                strPath = FSX_FOLDER + "\SDK"
                GetSdk = strPath
            End If
        End If
    End Function
End Module

' Loads a traffic schedule file and its matching aircraft-type file into the shared AIRCRAFT and
' SCEDS arrays, and turns a compile log into a readable Error.log. LoadSceds reads the aircraft
' rows first, because each schedule's arrival times depend on its aircraft's cruise speed.
' FindPLan maps the text of CmbSCedPlan back to an index in SCEDS. ProduceErrorText collects the
' unique error and warning lines from TDBB.Log and rewrites the parking errors as advice, calling
' Prog1 for progress. Option Compare Text makes every string comparison and InStr search here
' case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO
Imports System.Media


Partial Public Class FrmAiSort
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' NUM_AIRCRAFT and NUM_SCEDS hold the last filled index of AIRCRAFT and SCEDS, so loops run 0
    ''' To NUM_x and -1 means empty. AIR_PORTS must already be loaded so that airport names can be
    ''' filled in.
    ''' </summary>
    Private Sub LoadSceds(ByVal Jump As Boolean)
        Dim X As Long
        Dim K As Long
        Dim I As Integer = -1
        Dim OLD_POS As Integer

        Dim AC_key As Long

        Dim A As String
        Dim B As String
        Dim dum() As String = New String(1) {}
        Dim CRUISE_SPEED As Integer
        Dim FLIGHT_TIME As Long

        ' Jump skips reading the aircraft file and the schedule file check, and keeps the aircraft
        ' already loaded for the cruise speeds.
        If Jump = True Then GoTo SKIP_AIRPLANES

        Me.Cursor = Cursors.WaitCursor

        Application.DoEvents()

        ' Mid from the eighth character drops the first seven characters of the schedule name, so
        ' "ABCDEFGhij.txt" pairs with "AcTyps_hij.txt".
        FSX_AIRPLANES_FILE_NAME = "AcTyps_" & Mid(FSX_SCEDS_FILE_NAME, 8)
        ' A missing schedule file leaves AIRCRAFT and SCEDS as they were, but the aircraft refresh
        ' and Label2 below still run.
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "/" & FSX_SCEDS_FILE_NAME) <> "yes" Then GoTo SKIP_LOAD
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "/" & FSX_AIRPLANES_FILE_NAME) <> "yes" Then
            MsgBox("Can't find " & FSX_TRAFFIC_FOLDER & "\" & FSX_AIRPLANES_FILE_NAME, , "Loading Aborted")
            Exit Sub
        End If


        LblNote.ForeColor = Color.Green
        LblNote.Text = "Loading " & FSX_SCEDS_FILE_NAME
        LblNote.Refresh()

        OLD_POS = -1
        Dim MyReader3 As FileIO.TextFieldParser
        ' Each row needs at least 14 comma-separated fields in a fixed order, with the numeric key
        ' first.
        MyReader3 = My.Computer.FileSystem.OpenTextFieldParser(FSX_TRAFFIC_FOLDER & "\" & FSX_AIRPLANES_FILE_NAME)
        MyReader3.Delimiters = New String() {","}

        Dim ARR_SIZE As Long

        ' Starting at -1 makes ARR_SIZE end on the last index rather than the count; an empty file
        ' leaves it at -1.
        ARR_SIZE = -1
        While Not MyReader3.EndOfData

            Try
                ARR_SIZE = ARR_SIZE + 1
                ReDim Preserve AIRCRAFT(ARR_SIZE)
                Application.DoEvents()
                dum = MyReader3.ReadFields
                AIRCRAFT(ARR_SIZE).AIRCRAFT_KEY = Val(dum(0))
                AIRCRAFT(ARR_SIZE).TITLE = dum(1)
                AIRCRAFT(ARR_SIZE).CRUISE = dum(2)
                AIRCRAFT(ARR_SIZE).MIN_ALT = dum(3)
                AIRCRAFT(ARR_SIZE).MAX_ALT = dum(4)
                AIRCRAFT(ARR_SIZE).MIN_RANGE = dum(5)
                AIRCRAFT(ARR_SIZE).MAX_RANGE = dum(6)
                AIRCRAFT(ARR_SIZE).MIN_RWY_LEN = dum(7)
                AIRCRAFT(ARR_SIZE).RUNWAY_TYPES = dum(8)
                AIRCRAFT(ARR_SIZE).PARK_RADIUS = dum(9)
                AIRCRAFT(ARR_SIZE).PARKING_TYPES = dum(10)
                AIRCRAFT(ARR_SIZE).IFR_PERCENT = dum(11)
                AIRCRAFT(ARR_SIZE).AUT_ROUTE = dum(12)
                AIRCRAFT(ARR_SIZE).TOUCH_AND_GO = dum(13)
            Catch ex As Exception
                ' A row with fewer than 14 fields fails here. AIRCRAFT has already been grown to
                ' include that row, and NUM_AIRCRAFT is not updated before the Sub exits.
                MsgBox("( " & dum(0) & " ) is causing an error in " & FSX_AIRPLANES_FILE_NAME, , "Loading Aborted")
                MyReader3.Close()
                MyReader3.Dispose()
                LblNote.Text = ""

                Exit Sub
            End Try
        End While
        MyReader3.Close()
        MyReader3.Dispose()

SKIP_AIRPLANES:

        ReDim STRI(10)

        ' On a Jump the AIRCRAFT section is skipped and ARR_SIZE is never set there, so
        ' NUM_AIRCRAFT keeps the value from the earlier load.
        If Jump = False Then NUM_AIRCRAFT = ARR_SIZE

        Dim MyReader As FileIO.TextFieldParser
        MyReader = My.Computer.FileSystem.OpenTextFieldParser(FSX_TRAFFIC_FOLDER & "\" & FSX_SCEDS_FILE_NAME)
        MyReader.Delimiters = New String() {","}

        ARR_SIZE = -1
        ' An empty schedule file leaves no plans, not those of the file loaded before.
        NUM_SCEDS = -1
        While Not MyReader.EndOfData

            Try
                ARR_SIZE = ARR_SIZE + 1
                LblNote.ForeColor = Color.Green
                LblNote.Text = "Loading Sched " & (ARR_SIZE)
                LblNote.Refresh()

                ' A plan's header record holds the aircraft key, tail number, density, repeat and
                ' IFR/VFR, and its leg lines follow after one line that is skipped.
                STRI = MyReader.ReadFields
                ReDim Preserve SCEDS(ARR_SIZE)

                SCEDS(ARR_SIZE).AC_KEY = Val(STRI(0))

                SCEDS(ARR_SIZE).TAIL_NUM = STRI(1)
                SCEDS(ARR_SIZE).DENSITY = STRI(2)
                SCEDS(ARR_SIZE).REPEAT = STRI(3)
                SCEDS(ARR_SIZE).IFR_VFR = STRI(4)

                'The next line should be the Legs, No need to read it 
                MyReader.ReadLine()

                ' Each plan has room for legs 0 to 200. A further leg line throws out of range,
                ' which the Catch below turns into an aborted load.
                ReDim SCEDS(ARR_SIZE).DEP_TIME(0 To 200)
                ReDim SCEDS(ARR_SIZE).AR_TIME(0 To 200)
                ReDim SCEDS(ARR_SIZE).DESTINATION(0 To 200)
                ReDim SCEDS(ARR_SIZE).FLT_LEVEL(0 To 200)
                ReDim SCEDS(ARR_SIZE).FLT_NUM(0 To 200)
                ReDim SCEDS(ARR_SIZE).T_G(0 To 200)
                ReDim SCEDS(ARR_SIZE).AIRPORT_NAME(0 To 200)
                ReDim SCEDS(ARR_SIZE).TG_TIME(0 To 200)

                Application.DoEvents()
                I = -1


                Do
                    LblNote.Refresh()
                    LblNote.Refresh()
                    ProgressBar1.Refresh()
                    ReDim STRI(5)


                    STRI = MyReader.ReadFields
                    ' A line whose first field is "}" closes the plan. If it comes straight after
                    ' the skipped line, the plan has no legs and NUM_LEGS stays 0.
                    If STRI(0) = "}" Then Exit Do

                    I = I + 1
                    ' Departure and touch-and-go times are stored as the result of GetMins, which
                    ' the arrival arithmetic below treats as numbers of minutes.
                    SCEDS(ARR_SIZE).DEP_TIME(I) = GetMins(STRI(0))
                    SCEDS(ARR_SIZE).DESTINATION(I) = STRI(1)
                    SCEDS(ARR_SIZE).FLT_LEVEL(I) = STRI(2)
                    SCEDS(ARR_SIZE).FLT_NUM(I) = STRI(3)
                    If STRI.Count > 4 Then
                        SCEDS(ARR_SIZE).T_G(I) = STRI(4)

                        SCEDS(ARR_SIZE).T_G(I) = GetMins((SCEDS(ARR_SIZE).T_G(I)))

                    End If

                    ' The destination is matched against the ICAO codes without regard to case,
                    ' and the first hit wins. A code that is not listed leaves AIRPORT_NAME empty.
                    For K = 0 To NUM_AIRPORTS

                        If SCEDS(ARR_SIZE).DESTINATION(I) = AIR_PORTS(K).icao Then
                            SCEDS(ARR_SIZE).AIRPORT_NAME(I) = AIR_PORTS(K).AP_NAME
                            Exit For
                        End If
                    Next K

                    ' NUM_LEGS holds the index of the last leg, not the number of legs.
                    SCEDS(ARR_SIZE).NUM_LEGS = I
                Loop

                'get the KEY number

                AC_key = SCEDS(ARR_SIZE).AC_KEY

                ' CRUISE_SPEED is not reset for each plan. If no aircraft key matches, it keeps
                ' the previous plan's speed, or 0 for the first plan.
                For X = 0 To NUM_AIRCRAFT

                    If AC_key = AIRCRAFT(X).AIRCRAFT_KEY Then
                        CRUISE_SPEED = Val(AIRCRAFT(X).CRUISE)

                        Exit For


                    End If
                Next X


                ' Arrival times are only worked out for plans with at least two legs. Plans with
                ' one leg or none keep empty AR_TIME entries.
                If I > 0 Then


                    'get first Airport Code and second Code
                    For K = 1 To SCEDS(ARR_SIZE).NUM_LEGS

                        ' Leg K departs from the destination of leg K-1, so the airports form a
                        ' chain.
                        A = SCEDS(ARR_SIZE).DESTINATION(K - 1)
                        B = SCEDS(ARR_SIZE).DESTINATION(K)
                        FLIGHT_TIME = GetFlightTime(A, B, CRUISE_SPEED)
                        ' G_CANCEL is cleared after each GetFlightTime call, so a cancel during
                        ' one leg does not carry into the next.
                        If G_CANCEL = True Then G_CANCEL = False


                        ' Arrival is departure plus flight time: a DEP_TIME of 600 and a
                        ' FLIGHT_TIME of 75 give " 675", and Str adds the leading space.
                        SCEDS(ARR_SIZE).AR_TIME(K) = Str(Val(SCEDS(ARR_SIZE).DEP_TIME(K)) + FLIGHT_TIME)

                        If SCEDS(ARR_SIZE).T_G(K) > "" Then
                            ' TG_TIME is the offset from departure: a T_G of 660 against a
                            ' DEP_TIME of 600 stores " 60".
                            SCEDS(ARR_SIZE).TG_TIME(K) = Str((Val(SCEDS(ARR_SIZE).T_G(K))) - Val(SCEDS(ARR_SIZE).DEP_TIME(K)))


                        End If
                    Next K

                    ' Leg 0 departs from the last leg's destination, so the plan wraps around, and
                    ' its arrival is timed on that return flight.
                    A = SCEDS(ARR_SIZE).DESTINATION(I)
                    B = SCEDS(ARR_SIZE).DESTINATION(0)
                    FLIGHT_TIME = GetFlightTime(A, B, CRUISE_SPEED)

                    If G_CANCEL = True Then G_CANCEL = False



                    SCEDS(ARR_SIZE).AR_TIME(0) = Str(Val(SCEDS(ARR_SIZE).DEP_TIME(0)) + FLIGHT_TIME)

                    If SCEDS(ARR_SIZE).T_G(0) > "" Then
                        SCEDS(ARR_SIZE).TG_TIME(0) = Str((Val(SCEDS(ARR_SIZE).T_G(0))) - Val(SCEDS(ARR_SIZE).DEP_TIME(0)))

                    End If


                End If 'if I > 0 


                ' NUM_SCEDS moves forward only after a whole plan has been read, so it always
                ' names the last complete plan.
                NUM_SCEDS = ARR_SIZE


            Catch ex As Exception
                ' Any bad record sets NUM_SCEDS to -1, so schedules already read stay in SCEDS but
                ' are treated as not loaded. A line the parser cannot read is named by its own text;
                ' the end of the file before a plan's "}" leaves no line to name.
                If STRI Is Nothing OrElse TypeOf ex Is MalformedLineException Then STRI = {MyReader.ErrorLine}
                MsgBox("( " & STRI(0) & " ) is causing an error in " & FSX_SCEDS_FILE_NAME, , "Loading Aborted")
                NUM_SCEDS = -1
                LblNote.Text = ""

                Exit While
            End Try

        End While
        MyReader.Close()
        MyReader.Dispose()

        CmbScedAircraft.Items.Clear()
        ' With no plans loaded the combo stays empty, and the Sub returns before the aircraft
        ' refresh and Label2.
        If NUM_SCEDS = -1 Then
            Exit Sub
        End If


        LblNote.ForeColor = Color.Green
        LblNote.Text = "Loading Aircraft"
        LblNote.Refresh()
        FillCmdScedAircraft()

        CmbScedAircraft.SelectedIndex = 0
        LblNote.Text = ""
        LblNote.Refresh()


SKIP_LOAD:
        If REFRESH_AIRCRAFT = True Then
            RefreshAircraft()
            REFRESH_AIRCRAFT = False
        End If

        Label2.Text = FSX_SCEDS_FILE_NAME

    End Sub
    ''' <summary>
    ''' Sets ProgressBar1 to show Lval out of lMax. Prog1(0, 0) empties the bar.
    ''' </summary>
    Public Sub Prog1(ByVal lMax As Long, ByVal Lval As Long)
        Dim iMax As Integer
        Dim iVal As Integer
        Dim ival1 As Integer


        iMax = 0
        iVal = 0
        ival1 = 1

        ' Above 20000 both numbers are divided by 100 to keep the bar's range small: 50000 and
        ' 12345 become a maximum of 500 and a value of 123.
        If lMax > 20000 Then
            ival1 = 100
        End If

        iMax = Int(lMax / ival1)
        iVal = Int(Lval / ival1)

        ' A value outside the bar's range throws; the error is ignored and the bar keeps its old
        ' settings.
        Try
            ProgressBar1.Maximum = iMax
            ProgressBar1.Value = iVal
        Catch ex2 As Exception
        End Try

        ProgressBar1.Refresh()
    End Sub
    ''' <summary>
    ''' Returns the SCEDS index of the first plan whose aircraft key and tail number match
    ''' CmbSCedPlan's "key,tail,..." text. It returns 0 both for no match and for the first plan.
    ''' </summary>
    Public Function FindPLan() As Long
        Dim L As Long
        Dim TMP_STR(8) As String


        TMP_STR = Split(CmbSCedPlan.Text, ",")

        If NUM_SCEDS < 0 Then GoTo Skip

        For L = 0 To NUM_SCEDS

            ' When any plans are loaded, the text needs at least one comma, or TMP_STR(1) is out
            ' of range. The key text is compared with the numeric AC_KEY as a number under Option
            ' Strict Off.
            If TMP_STR(1) = SCEDS(L).TAIL_NUM And TMP_STR(0) = SCEDS(L).AC_KEY Then

                Return L
            End If
        Next L


Skip:
        Return 0

    End Function
    ''' <summary>
    ''' Reads TDBB.Log once into a list of unique messages, then writes one Error.log line per
    ''' message and opens the file in Notepad. A missing log writes a COMPILE FAILED note instead.
    ''' </summary>
    Public Sub ProduceErrorText()
        Dim I As Long
        Dim TCE As Long
        Dim ErrFilter(), CurFilter As String
        Dim h, q As String
        Dim qq As String
        Dim j As Integer
        Dim k, l As String
        Dim TmpAirportCode As String
        Dim DUM_A As String
        Dim DUM_B As String
        Dim Found_It As Boolean
        Dim AircraftTitle As String
        Dim PARK_TYPE As String
        Dim n As String
        Dim UseLargePlane As Boolean


        Dim A As String
        Dim c As String
        Dim d As String
        Dim e1 As String


        LblNote.ForeColor = Color.Blue
        LblNote.Text = "Producing Error.log. PLEASE WAIT"
        LblNote.Refresh()

        If ReportFileStatus(STATS_DIR & "\TDBB.Log") <> "yes" Then GoTo COMPILE_FAILED
        FileOpen(1, STATS_DIR & "\TDBB.Log", OpenMode.Input)
        ' Slot 0 holds "" as a sentinel, so messages are stored from index 1 and TCE counts them;
        ' a message whose text is empty matches slot 0 and is dropped.
        ReDim ErrFilter(0)

        ErrFilter(0) = ""


        Do

            Try
                Found_It = True
                CurFilter = LineInput(1)
                j = 0
                Application.DoEvents()

                ' The second search matches the end of "Warning: Aircraft arrives at". Skipping
                ' six characters from "ning: " leaves text that starts with "Aircraft arrives at".
                j = InStr(CurFilter, "error")
                If j = 0 Then
                    j = InStr(CurFilter, "ning: Aircraft arrives at")
                End If


                If j > 0 Then
                    For I = 0 To TCE
                        ' Mid(CurFilter, j + 6) drops the matched word and the character after it.
                        ' For "error: X" the stored text is " X", which is also the text compared
                        ' here.
                        If Mid(CurFilter, j + 6) = ErrFilter(I) Then Found_It = False : Exit For
                    Next I

                    If Found_It = True Then
                        TCE = TCE + 1
                        ReDim Preserve ErrFilter(TCE)
                        Application.DoEvents()
                        ErrFilter(TCE) = Mid(CurFilter, j + 6)

                    End If

                End If
            Catch
            End Try
        Loop Until EOF(1)

        FileClose()

        ' With no messages no Error.log is written. The move-BGL menu action is clicked only when
        ' ChkMoveOnSukses is checked.
        If TCE = 0 Then
            LblNote.ForeColor = Color.DarkBlue
            LblNote.Text = "There are no errors in this compile"
            LblNote.Refresh()

            Pause(3)
            If ChkMoveOnSukses.CheckState = CheckState.Checked Then
                MnuMoveBgl.Enabled = True
                MnuMoveBgl.PerformClick()

                Exit Sub

            End If


            Exit Sub
        End If

        FileOpen(3, STATS_DIR & "\Error.log", OpenMode.Output)


        For I = 1 To TCE
            Prog1(TCE, I)
            Application.DoEvents()

            CurFilter = ErrFilter(I)

            j = 0

            ' These shared values and the text pieces are cleared for every message, so nothing
            ' carries over from the one before. AC_RADIUS is not cleared here.
            AC_RWTYPE = 0
            AC_PARKINGTYPE = ""
            AP_RWSURFACE = 0
            AP_RWLEN = 0
            AC_RWLEN = 0

            DUM_B = "" : c = ""

            DUM_A = "" : k = "" : l = ""
            PARK_TYPE = "" : AircraftTitle = ""
            n = ""

            e1 = "" : A = ""
            d = "" : h = ""
            q = "" : qq = ""


            j = InStr(CurFilter, "Aircraft arrives at")

            If j > 0 Then
                n = Mid(CurFilter, j)
                GoTo SKIP_PARSE
            End If

            j = 0

            ' Messages other than parking failures go to the log unchanged.
            If InStr(CurFilter, "Unable to find available parking at") = 0 Then
                n = CurFilter
                GoTo SKIP_PARSE
            End If

            ' The airport code is read from fixed columns 38 to 41 of the trimmed message and then
            ' trimmed.
            TmpAirportCode = Trim(Mid(CurFilter, 38, 4))

            j = InStr(CurFilter, "for")
            ' The aircraft title is everything after the first "for " in the message.
            AircraftTitle = Mid(CurFilter, j + 4)

            FindACIO_AirCraft_Details(AircraftTitle, TmpAirportCode)

            If AC_PARKINGTYPE = "" Then
                n = " (There are no parking_Types alotted in " & AircraftTitle & " CFG file ?)"
                GoTo SKIP_PARSE
            End If

            ' Each parking type found in AC_PARKINGTYPE adds one suggestion and one " or|"
            ' separator, and each block is judged on AC_RADIUS alone.
            If InStr(AC_PARKINGTYPE, "GATE") <> 0 Then

                qq = " or|"

                Select Case AC_RADIUS
                    Case 8 To 18
                        PARK_TYPE = " Small Gates"
                    Case 19 To 23
                        PARK_TYPE = " Medium Gates"
                    Case 26 To 36
                        PARK_TYPE = " Large Gates"
                    Case 24, 25
                        PARK_TYPE = " Gates with a radius of between 26 and 32"
                        UseLargePlane = True
                    Case Else
                        PARK_TYPE = " Gates with a radius with a Radius between " & AC_RADIUS & " and " & (AC_RADIUS + 9)
                End Select

            End If

            If InStr(AC_PARKINGTYPE, "RAMP") <> 0 Then

                h = " or|"

                ' Select Case takes the first range that matches. Radii 9 and 10 therefore count
                ' as Small and 13 and 14 as Medium, and a radius below 5 adds no ramp text.
                Select Case AC_RADIUS

                    Case 5 To 10
                        A = " Small Ga Ramps"
                    Case 9 To 14
                        A = " Medium Ga Ramps"
                    Case 13 To 18
                        A = " Large Ga Ramps"
                    Case Is > 18
                        A = " Ramps with a radius with a Radius between " & AC_RADIUS & " and " & (AC_RADIUS + 4)
                End Select

            End If 'DO RAMPS

            ' "CARGO" is looked for with "MIL_CARGO" taken out, so a MIL_CARGO aircraft gets only
            ' the military cargo line.
            If InStr(Replace(AC_PARKINGTYPE, "MIL_CARGO", "", , , CompareMethod.Text), "CARGO") <> 0 Then

                q = " or|"

                Select Case AC_RADIUS

                    ' A radius above 50 adds no cargo text, but the separator in q is still added.
                    Case 40 To 50

                        DUM_A = " Cargo ramps"
                    Case Is < 40
                        DUM_A = " Cargo ramps with a Radius between " & AC_RADIUS & " and " & (AC_RADIUS + 9)
                End Select

            End If

            If InStr(AC_PARKINGTYPE, "MIL_CARGO") <> 0 Then

                DUM_B = " or|"

                Select Case AC_RADIUS

                    Case 34 To 44

                        k = " MIL_CARGO ramps"
                    Case Else
                        k = " MIL_CARGO ramps with a Radius between " & AC_RADIUS & " and " & (AC_RADIUS + 9)
                End Select

            End If

            If InStr(AC_PARKINGTYPE, "MIL_COMBAT") <> 0 Then

                c = " or|"

                Select Case AC_RADIUS

                    Case 16 To 26

                        e1 = "MIL_COMBAT ramps"
                    Case Else
                        e1 = " MIL_COMBAT ramps with a Radius between " & AC_RADIUS & " and " & (AC_RADIUS + 9)
                End Select

            End If

            If InStr(AC_PARKINGTYPE, "DOCK") <> 0 Then

                d = " or"

                Select Case AC_RADIUS

                    Case 10 To 20
                        l = " DOCK,s"
                    Case Else
                        l = " DOCK,s with a Radius between " & AC_RADIUS & " and " & (AC_RADIUS + 9)
                End Select

            End If

            ' For a GATE-only aircraft with radius 20 at ABCD, n becomes "ABCD: Needs more Medium
            ' Gates or|", which the next steps turn into "ABCD: Needs more Medium Gates for
            ' :Title".
            n = TmpAirportCode & ": Needs more" & PARK_TYPE & qq & A & h & DUM_A & q & k & DUM_B & e1 & c & l

            n = n & " for"

            Try
                ' Only the separator just before " for" is removed. A gate-and-ramp radius of 10
                ' reads " Small Gates or| Small Ga Ramps for", so the inner "|" marks stay.
                n = Replace(n, "or| for", "for")
            Catch ex As Exception

            End Try

            n = n & " :" & AircraftTitle


SKIP_PARSE:

            ' Print with vbCrLf writes one line per message.
            Print(3, n, vbCrLf)

        Next I

        FileClose()

        Application.DoEvents()

        GoTo SKIP_ERROR

COMPILE_FAILED:

        ' TDBB.Log is missing, so the compile is reported as failed.
        FileOpen(3, STATS_DIR & "\Error.log", OpenMode.Output)
        n = "COMPILE FAILED"
        Print(3, n, vbCrLf)
        n = "One posible Cause can be Spaces in the Folders or FileNames"
        Print(3, n, vbCrLf)
        FileClose()

SKIP_ERROR:

        ' If Notepad cannot be started, the error is ignored and the progress bar and label are
        ' still reset below.
        If ReportFileStatus(STATS_DIR & "\Error.log") = "yes" Then
            Try
                Shell("notepad """ & STATS_DIR & "\Error.log""", AppWinStyle.NormalFocus)
            Catch ex3 As Exception
            End Try
        End If


        LblNote.Text = " "
        LblNote.Refresh()
        Prog1(0, 0)


    End Sub


End Class

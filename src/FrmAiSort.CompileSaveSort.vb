' Handles the form's menu actions for sorting, saving and compiling a traffic schedule set, plus a
' lookup of an aircraft's and an airport's runway details. Sort walks every aircraft and plan in
' the combo boxes, sorting and retiming each schedule, and keeps its position in HOLD_LOOP and
' HOLDP_LOOP so a cancelled run can resume. Save writes the schedule and aircraft arrays back to
' their comma-separated files in the traffic folder and then enables Compile, which Sort leaves
' disabled. Compile checks the four input files, builds switches for TrafficDatabaseBuilder, runs
' it from the traffic folder, and restores the airports list when extra parking was added. Option
' Compare Text makes every string comparison here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class FrmAiSort
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scans the aircraft file for the first row where any field matches AirCraft and reads fields
    ''' 7 to 10, the positions MnuSave writes MIN_RWY_LEN, RUNWAY_TYPES, PARK_RADIUS and
    ''' PARKING_TYPES to. It then finds the ACIO block in the airports list and reads its RUNWAY
    ''' rows into AP_RWLEN and AP_RWTYPE.
    ''' </summary>
    Private Sub FindACIO_AirCraft_Details(ByVal AirCraft As String, ByVal ACIO As String)
        Dim HldFields() As String = Nothing
        Dim HldICO_RWTYPE As Boolean
        Dim parserStr As String
        Dim FoundIt As Boolean
        Dim HldLen As Long
        Dim AcParser As FileIO.TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(FSX_TRAFFIC_FOLDER & "\" & FSX_AIRPLANES_FILE_NAME)
        With AcParser
            .Delimiters = New String() {","}
            Do While AcParser.EndOfData = False
                ' DoEvents keeps the form responsive while the whole file may be read row by row.
                Application.DoEvents()
                Try
                    HldFields = .ReadFields
                    For Each parserStr In HldFields
                        If Trim(parserStr) = Trim(AirCraft) Then
                            ' Val turns a non-numeric field into 0 instead of throwing.
                            AC_RWLEN = Val(HldFields(7))
                            AC_RWTYPE = HldFields(8)
                            AC_RADIUS = Val(HldFields(9))
                            AC_PARKINGTYPE = HldFields(10)
                            ' A match skips the rest of the file; with no match every row is read
                            ' and the AC_ values keep whatever they held before.
                            GoTo ACair
                        End If
                    Next

                Catch ex As Exception

                    ' A bad row is reported and the scan carries on with the next row; a row the parser
                    ' cannot read is named by its own text.
                    If HldFields Is Nothing OrElse TypeOf ex Is FileIO.MalformedLineException Then HldFields = {.ErrorLine}
                    MsgBox("( " & HldFields(0) & " ) is causing an error in " & FSX_AIRPLANES_FILE_NAME, MsgBoxStyle.OkOnly, "file Error")
                End Try
            Loop
        End With
ACair:
        Dim AirParser As FileIO.TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(FSX_TRAFFIC_FOLDER & "\" & FSXAIR_PORTS_LIST)
        With AirParser
            .Delimiters = New String() {","}
            Do While AirParser.EndOfData = False
                Try
                    HldFields = .ReadFields
                    For Each parserStr In HldFields
                        ' The row holding ACIO only marks the start of its block, so the jump
                        ' moves on to read the rows after it.
                        If Trim(parserStr) = Trim(ACIO) Then
                            FoundIt = True
                            GoTo AirP
                        Else
                            If FoundIt = True Then
                                If Trim(parserStr) = "RUNWAY" Then
                                    ' HldLen is a Long, so a non-numeric length throws and the row
                                    ' is reported by the Catch below. AP_RWLEN is compared as it
                                    ' stands, since this method never clears it.
                                    HldLen = HldFields(1)
                                    ' Keeps the longest runway seen, while the airport's runway type is
                                    ' overwritten, so the last RUNWAY row's type wins.
                                    If Val(HldLen) > Val(AP_RWLEN) Then
                                        AP_RWLEN = HldLen
                                    End If
                                    AP_RWTYPE = HldFields(3)
                                    ' A RUNWAY row carries nothing more, so the jump goes straight
                                    ' to the next row.
                                    GoTo AirP
                                ElseIf Trim(parserStr) = "}" Then
                                    ' A "}" after the block was found ends the airport scan; if
                                    ' none comes, the scan stops only at end of file.
                                    GoTo Way 'well finished scanning this ICO
                                End If
                            End If
                        End If
                    Next
                Catch
                    MsgBox("( " & HldFields(0) & " ) is causing an error in " & FSXAIR_PORTS_LIST, MsgBoxStyle.OkOnly, "File Error")
                End Try
AirP:
            Loop
        End With
Way:
        ' Every jump lands above this point, so both parsers are closed on each path.
        AcParser.Close()
        AirParser.Close()
        AcParser.Dispose()
        AirParser.Dispose()
    End Sub

    ''' <summary>
    ''' End stops the application at once, without raising the form's closing events.
    ''' </summary>
    Private Sub MnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuExit.Click
        End

    End Sub

    Private Sub MnuCompile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuCompile.Click

        Dim HoldCount As Boolean
        Dim ErrStatus As Boolean = False
        Dim Hold_Stats As String
        Dim NotesText As Boolean = False

        Me.Cursor = Cursors.WaitCursor 'Starting THE COMPILATION PROCESS
        EDIT_MODE = "Compile"
        EnableMenus()  ' updates menu settings
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\" & FSX_SCEDS_FILE_NAME) = "No" Then ErrStatus = True
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\" & FSX_AIRPLANES_FILE_NAME) = "No" Then ErrStatus = True
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\" & FSXAIR_PORTS_LIST) = "No" Then ErrStatus = True
        ' Option Compare Text makes "no" match the "No" returned for the other files, so this
        ' check behaves the same.
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\countries_regions.csv") = "no" Then ErrStatus = True 'Althought this is not used when you add it this is required.
        If ErrStatus = True Then
            ErrStatus = False
            MsgBox("One or more of the Required files Are not In the Working Folder." & vbCr & "Please check " & FSX_TRAFFIC_FOLDER, MsgBoxStyle.OkOnly, "Compile Aborted")
            Me.Cursor = Cursors.Default
            Me.Cursor = Cursors.Default
            EDIT_MODE = "Compiled"
            EnableMenus()  ' updates menu settings
            FileClose()
            Application.DoEvents()
            Exit Sub
        End If
        ' NotesText records that AddParking ran, so the airports list is put back after the build.
        If NupDParking.Value > 0 Then
            AddParking()
            NotesText = True
        End If
        MnuFile.Enabled = False
        Application.DoEvents()
        ' The name is cut at its first dot, and a name without one is taken whole. For example,
        ' "Sched.txt" gives "Sched", so the output is Sched.Bgl and the stats go to Stats_Sched.
        Dim DotPos As Integer = InStr(FSX_SCEDS_FILE_NAME, ".", CompareMethod.Text)
        If DotPos = 0 Then DotPos = Len(FSX_SCEDS_FILE_NAME) + 1
        Dim BaseName As String = Mid(FSX_SCEDS_FILE_NAME, 1, DotPos - 1)
        Dim HldAirP As String
        Dim HldSched As String
        Dim HldAc As String
        Dim HLDCOU As String
        Dim HldStats As String
        Dim HldLogs As String
        Dim HldOutPut As String
        Dim HldAutoScehd As String
        Dim HldSwitches As String
        ' Setting the current folder lets the bare file names in the switches, and the later check
        ' of the Bgl name, resolve against the traffic folder.
        ChDir(FSX_TRAFFIC_FOLDER)
        STATS_DIR = FSX_TRAFFIC_FOLDER & "\Stats_" & BaseName
        HldOutPut = " /Output=" & BaseName & ".Bgl"
        BGL_SCEDS_FILE_NAME = BaseName & ".Bgl"
        ' The folder may hold spaces, so the paths in it are quoted.
        HldLogs = " /Log=""" & STATS_DIR & "\TDBB.Log"""
        HldSched = " /Schedules=" & FSX_SCEDS_FILE_NAME
        HldAc = " /AircraftTypes=" & FSX_AIRPLANES_FILE_NAME
        HldAirP = " /Airports=" & FSXAIR_PORTS_LIST
        HLDCOU = " /countries=" & "countries_regions.csv"
        HldStats = " /Statsdir=""" & STATS_DIR & """"
        HldAutoScehd = " /Autoschedule=" & AUTO_SCHED
        ' With BaseName "Sched" the switches are, in order, /Airports, /AircraftTypes, /countries,
        ' /Schedules, then /Log and /Statsdir under Stats_Sched, /Autoschedule and
        ' /Output=Sched.Bgl.
        HldSwitches = HldAirP & HldAc & HLDCOU & HldSched & HldLogs & HldStats & HldAutoScehd & HldOutPut
        Application.DoEvents()
        Dim Cmd As String = FSX_TRAFFIC_FOLDER & "\TrafficDatabaseBuilder" & HldSwitches
        Try
            ' MkDir throws when the folder already exists, so an existing stats folder is reused.
            MkDir(STATS_DIR)
        Catch
            'folder exists
        End Try

        ExecCmd(Cmd)
        'compile text file to BGL file

        Application.DoEvents()
        If NotesText = True Then
            LblNote.ForeColor = Color.Green
            LblNote.Text = " Restoring Original AirportsList.Txt"
            LblNote.Refresh()
            Application.DoEvents()
            ' The current airports list is deleted first because RenameFile throws when the target
            ' name already exists.
            If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\" & FSXAIR_PORTS_LIST) = "yes" Then
                My.Computer.FileSystem.DeleteFile(FSX_TRAFFIC_FOLDER & "/" & FSXAIR_PORTS_LIST)
                Application.DoEvents()
            End If
            Try
                My.Computer.FileSystem.RenameFile(FSX_TRAFFIC_FOLDER & "/" & FSXAIR_PORTS_LIST & ".TDB", FSXAIR_PORTS_LIST)
            Catch
                MsgBox("error: Failed to Remove Extra Parking :::: Please restore the [AirportList.txt.bak] to AirportList.txt]")
            End Try

            Pause(5)
            LblNote.Text = ""
            LblNote.Refresh()
            Application.DoEvents()
        End If
        ' The parking count is cleared so the next compile adds no parking unless it is set again.
        NupDParking.Value = 0
        ProduceErrorText()
        Me.Cursor = Cursors.Default
        EDIT_MODE = "Compiled"
        EnableMenus()  ' updates menu settings
        FileClose()
        Application.DoEvents()
        ' The Bgl is checked by its bare name, found through the folder set above, so Move Bgl is
        ' offered only when the builder produced it.
        If ReportFileStatus(BGL_SCEDS_FILE_NAME) = "yes" Then
            MnuMoveBgl.Enabled = True
        Else
            MnuMoveBgl.Enabled = False
        End If

    End Sub

    Private Sub MnuSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuSave.Click
        Dim HldTm As String
        Dim HldMore As Boolean
        Dim A As Long
        Dim b As Integer
        ' NUM_SCEDS is the last index, so -1 means there are no schedules and nothing is written.
        If NUM_SCEDS < 0 Then Exit Sub
        If FSX_SCEDS_FILE_NAME = "" Then
            MsgBox("There Is No FileName Entered For This File, Please use [Save As]", MsgBoxStyle.OkOnly, "FileName Error")
            Exit Sub
        End If
        LblNote.ForeColor = Color.Green
        LblNote.Text = "Saving " & FSX_SCEDS_FILE_NAME
        LblNote.Refresh()
        Me.Cursor = Cursors.WaitCursor
        Try
            FileOpen(1, FSX_TRAFFIC_FOLDER & "\" & FSX_SCEDS_FILE_NAME, OpenMode.Output)
            For A = 0 To NUM_SCEDS
                Prog1(NUM_SCEDS, A)
                ' Each schedule is written as a header line, then its legs between "{" and "}"
                ' lines.
                PrintLine(1, SCEDS(A).AC_KEY & "," & SCEDS(A).TAIL_NUM & "," & SCEDS(A).DENSITY & "," & SCEDS(A).REPEAT & "," & SCEDS(A).IFR_VFR)
                PrintLine(1, "{")
                ' HldMore is False only for ONE_WEEK repeats and is passed to LongTimeFromMins for
                ' every time in this schedule.
                If Trim(SCEDS(A).REPEAT) = "ONE_WEEK" Then
                    HldMore = False
                Else
                    HldMore = True
                End If


                For b = 0 To SCEDS(A).NUM_LEGS
                    Dim HldLegs As String = ""
                    ' Any non-empty T_G compares above "", so the extra field is added only when
                    ' the leg has one; T_G and DEP_TIME hold minutes as text.
                    If SCEDS(A).T_G(b) > "" Then HldLegs = "," & LongTimeFromMins(CLng(SCEDS(A).T_G(b)), HldMore)
                    HldTm = LongTimeFromMins(CLng(SCEDS(A).DEP_TIME(b)), HldMore)
                    PrintLine(1, HldTm & "," & SCEDS(A).DESTINATION(b) & "," & SCEDS(A).FLT_LEVEL(b) & "," & SCEDS(A).FLT_NUM(b) & HldLegs)
                Next
                PrintLine(1, "}")
                Application.DoEvents()
            Next
            FileOpen(2, FSX_TRAFFIC_FOLDER & "/" & FSX_AIRPLANES_FILE_NAME, OpenMode.Output)
            For A = 0 To NUM_AIRCRAFT
                Prog1(NUM_AIRCRAFT, A)
                PrintLine(2, AIRCRAFT(A).AIRCRAFT_KEY & "," & AIRCRAFT(A).TITLE & "," & AIRCRAFT(A).CRUISE & "," & AIRCRAFT(A).MIN_ALT & "," & AIRCRAFT(A).MAX_ALT & "," _
                & AIRCRAFT(A).MIN_RANGE & "," & AIRCRAFT(A).MAX_RANGE & "," & AIRCRAFT(A).MIN_RWY_LEN & "," & AIRCRAFT(A).RUNWAY_TYPES & "," & AIRCRAFT(A).PARK_RADIUS & "," _
                & AIRCRAFT(A).PARKING_TYPES & "," & AIRCRAFT(A).IFR_PERCENT & "," & AIRCRAFT(A).AUT_ROUTE & "," & AIRCRAFT(A).TOUCH_AND_GO)
            Next
            ' FileClose with no arguments closes both handle 1 and handle 2.
            FileClose()
        Catch ex As Exception 'Trap The error
            FileClose()
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Error Saving files") 'Message to the user.
        End Try
        Application.DoEvents()
        Prog1(0, 1)
        LblNote.Text = ""
        LblNote.Refresh()
        ' Compile and Sort are enabled here even when the save failed.
        MnuCompile.Enabled = True
        NupDParking.Value = 0
        Me.Cursor = Cursors.Default
        MnuSave.Enabled = False
        MnuSort.Enabled = True

    End Sub

    Private Sub MnuSort_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MnuSort.Click
        Dim HoldF As Long
        Dim HoldL As Long
        Dim HoldX As Long
        Dim response As Integer
        If CmbFsArcraft.Items.Count < 1 Then Exit Sub
        FILE_SAVE = True
        RET_FAULT = False
        G_CANCEL = False
        EDIT_MODE = "sort"
        MnuCompile.Enabled = False
        EnableMenus()  ' updates menu settings
        LblNote.ForeColor = Color.Green
        LblNote.Text = "Sorting " & FSX_SCEDS_FILE_NAME
        LblNote.Refresh()
        RE_TIMING = True
        CmbSCedPlan.Enabled = False
        CmbScedAircraft.Enabled = False
        CmbScedAircraft.Refresh()
        Me.Cursor = Cursors.WaitCursor
        ' HOLD_LOOP and HOLDP_LOOP hold the aircraft and plan positions saved at a cancel, so the
        ' next click resumes at the interrupted plan, which is processed again.
        For HoldF = HOLD_LOOP To CmbScedAircraft.Items.Count - 1
            INCREASE_ING = False
            CmbScedAircraft.SelectedIndex = HoldF
            CmbScedAircraft.Refresh()
            For HoldL = HOLDP_LOOP To CmbSCedPlan.Items.Count - 1
                Me.Cursor = Cursors.WaitCursor
                ' PRO_COUNT keeps counting across resumed runs, so progress continues instead of
                ' restarting.
                PRO_COUNT = PRO_COUNT + 1
                Prog1(NUM_SCEDS, PRO_COUNT)
                CmbSCedPlan.SelectedIndex = HoldL
                CmbSCedPlan.Refresh()
                ' The aircraft and plan are selected in the combo boxes before FindPLan, which
                ' takes no arguments, returns the schedule index.
                HoldX = FindPLan()
                CURRENT_PLAN = HoldX
                ' A schedule with no legs ends this aircraft's plans; its remaining plans are
                ' skipped and the next aircraft starts.
                If SCEDS(HoldX).NUM_LEGS < 0 Then Exit For
                SortSceds(HoldX)
                Application.DoEvents()
                ' ONE_WEEK schedules are retimed by WeekRetimetest and all others by retimeDay.
                If Trim(SCEDS(HoldX).REPEAT) = "ONE_WEEK" Then
                    WeekRetimetest(HoldX)
                Else
                    retimeDay(HoldX)
                End If
                ' G_CANCEL is checked after each plan's retiming; when set, the controls are
                ' re-enabled and the current positions are saved for Resume Sort.
                If G_CANCEL = True Then
                    Me.Cursor = Cursors.Default
                    LblNote.Refresh()
                    G_CANCEL = False
                    CmbSCedPlan.Enabled = True
                    CmbScedAircraft.Enabled = True
                    MnuSort.Enabled = True
                    LstLegs.Focus()
                    ButFindNext.Text = "Resume Sort"
                    ButFindNext.Enabled = True
                    EDIT_MODE = "compiled"
                    EnableMenus()
                    HOLD_LOOP = HoldF
                    HOLDP_LOOP = HoldL
                    If INCREASE_ING = True Then
                        response = MsgBox("this Flight Schedule May be too long for " & SCEDS(HoldX).REPEAT & " round trip + parking times ? If So either delete a leg or increase the Reapeat time to " & IN_CREASE, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "Leg Timing Error")
                    End If
                    Exit Sub
                End If
            Next
            ' Reset so every later aircraft starts from its first plan.
            HOLDP_LOOP = 0
        Next
        Me.Cursor = Cursors.Default
        Prog1(NUM_SCEDS, 0)
        ButFindNext.Text = "Find Next"
        CmbScedAircraft.Enabled = True
        CmbSCedPlan.Enabled = True
        MnuSave.Enabled = True
        MnuSort.Enabled = True
        LblNote.ForeColor = Color.Blue
        LblNote.Text = "Please save scheds Before compiling"
        LblNote.Refresh()
        ' Clearing the positions and counter makes the next Sort a fresh run from the first
        ' aircraft.
        HOLD_LOOP = 0
        PRO_COUNT = 0
        RE_TIMING = False
        EDIT_MODE = "compiled"
        EnableMenus()
    End Sub
End Class

' Tool and menu actions for the schedule sort form. They add extra parking spots to the traffic
' airports list, save airport names, reload aircraft performance values from AiSortAc.dat, move
' the schedules file into the AI folder, and open the help, about and auto flight plan windows.
' The methods share module-level state: the folder and file names, NUM_AIRCRAFT with the AIRCRAFT
' array, NUM_SCEDS, and the search fields FIND_NEXT, CUR_CMBACR and CUR_CMBPLN. Option Compare
' Text makes the plain "=" string tests here ignore case, including the aircraft title match in
' RefreshAircraft.
Option Compare Text
Partial Public Class FrmAiSort
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Backs the list up to .BAK, renames it to .TDB, then copies .TDB line by line back to the
    ''' list name. Before each line containing "}" it inserts NupDParking.Value groups of seven
    ''' PARKING lines, so a value of 2 puts 14 lines before every closing brace. Errors in the
    ''' delete, copy and rename steps are ignored silently; only the rewrite reports a failure.
    ''' </summary>
    Private Sub AddParking()
        Cursor = Cursors.WaitCursor
        Me.LblNote.ForeColor = Color.Green
        LblNote.Text = "Adding Parking to AirportsList.Txt, PLEASE WAIT (About 30 Seconds)"
        LblNote.Refresh()
        Try
            ' The old .BAK is removed first because CopyFile without overwrite throws when the
            ' target already exists, which would leave the previous backup in place.
            My.Computer.FileSystem.DeleteFile(FSX_TRAFFIC_FOLDER & "/" & FSXAIR_PORTS_LIST & ".BAK")
        Catch ex As Exception
        End Try
        Try
            My.Computer.FileSystem.CopyFile(FSX_TRAFFIC_FOLDER & "/" & FSXAIR_PORTS_LIST, FSX_TRAFFIC_FOLDER & "/" & FSXAIR_PORTS_LIST & ".BAK")
        Catch ex As Exception
        End Try
        Try
            ' After this rename the list exists only as .TDB until the rewrite creates it again. A .TDB
            ' left by an earlier run is replaced.
            My.Computer.FileSystem.MoveFile(FSX_TRAFFIC_FOLDER & "/" & FSXAIR_PORTS_LIST, FSX_TRAFFIC_FOLDER & "/" & FSXAIR_PORTS_LIST & ".TDB", True)
        Catch
        End Try
        System.Windows.Forms.Application.DoEvents()
        Try
            ' Fixed file numbers 1 and 2 are used, so neither may already be open elsewhere when
            ' this runs.
            FileOpen(1, FSX_TRAFFIC_FOLDER & "/" & FSXAIR_PORTS_LIST & ".TDB", OpenMode.Input)
            FileOpen(2, FSX_TRAFFIC_FOLDER & "/" & FSXAIR_PORTS_LIST, OpenMode.Output)
            Dim MyLines As String
            Dim I As Integer
            ' The loop reads before it tests EOF, so an empty .TDB makes LineInput fail and the
            ' code lands in the Catch.
            Do
                MyLines = LineInput(1)
                ' The parking lines go in before the brace line itself, which places them inside
                ' the block that the brace closes.
                If InStr(MyLines, "}", CompareMethod.Text) Then
                    For I = 1 To NupDParking.Value
                        PrintLine(2, "    PARKING,10.0,RAMP")
                        PrintLine(2, "    PARKING,14.0,RAMP")
                        PrintLine(2, "    PARKING,18.0,RAMP")
                        PrintLine(2, "    PARKING,18.0,GATE")
                        PrintLine(2, "    PARKING,27.0,GATE")
                        PrintLine(2, "    PARKING,36.0,GATE")
                        PrintLine(2, "    PARKING,50.0,CARGO")
                        System.Windows.Forms.Application.DoEvents()
                    Next I
                End If
                PrintLine(2, MyLines)
            Loop Until EOF(1)
            FileClose(1)
            FileClose(2)
        Catch
            ' The list may be partly written at this point, so the message tells the user to
            ' restore it from .TDB by hand.
            FileClose(1, 2)
            Cursor = Cursors.Default
            MsgBox("Error: Failed to add Extra Parking to airportsList Please Exit TBDDshell And Rename" & FSX_TRAFFIC_FOLDER & "/" & FSXAIR_PORTS_LIST & ".TDB to " & FSX_TRAFFIC_FOLDER & "/" & FSXAIR_PORTS_LIST & ".txt" & vbCr & " Fault In the Airports List is the Posible cause for this error")
            Exit Sub
        End Try
        Cursor = Cursors.Default
        LblNote.Text = ""
        LblNote.Refresh()
    End Sub

    Private Sub GroupBox1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox1.EnabledChanged
    End Sub

    Private Sub NupDParking_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NupDParking.ValueChanged


    End Sub

    ''' <summary>
    ''' The typed code goes into SELECTED_ICAO. The search starts only when NUM_SCEDS is not below
    ''' zero: it resets the position to the first aircraft entry with no plan selected, then clicks
    ''' Find Next to run the first search in "FindICAO" mode.
    ''' </summary>
    Private Sub MnuFindICAOnotInList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuFindICAOnotInList.Click
        SELECTED_ICAO = InputBox("USE this to find an unregognized ICAO", "", "")
        MnuFindNext.Enabled = True
        ButFindNext.Enabled = True
        If NUM_SCEDS > -1 Then
            FIND_NEXT = "FindICAO"
            ButFindNext.Text = "Find Next"
            CUR_CMBACR = 0
            CUR_CMBPLN = -1
            ButFindNext.Focus()
            ButFindNext.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Legs below 12 cause no scroll. A leg above 12 that comes before the last two items shows one
    ''' row past itself. With 20 items, leg 15 scrolls to 16, while legs 12 and 19 scroll to
    ''' themselves.
    ''' </summary>
    Sub EnsureVisible(ByVal Legg As Integer)
        If Legg < 12 Then Exit Sub
        Dim Disp As Integer
        If Legg > 12 And Legg < (LstLegs.Items.Count - 1) Then
            Disp = Legg + 1
        Else
            Disp = Legg
        End If
        LstLegs.EnsureVisible(Disp)
    End Sub

    Private Sub MnuMoveBgl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMoveBgl.Click
        ' The move is tried only when both status checks return "yes".
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\" & BGL_SCEDS_FILE_NAME) = "yes" AndAlso ReportFolderStatus(AI_FOLDER) = "yes" Then
            Try
                My.Computer.FileSystem.MoveFile(FSX_TRAFFIC_FOLDER & "\" & BGL_SCEDS_FILE_NAME, AI_FOLDER & "\" & BGL_SCEDS_FILE_NAME, True)
            Catch
                MsgBox("Failed to move " & BGL_SCEDS_FILE_NAME)
            End Try
            ' Success is judged by the source now reporting "no", so the note appears only when
            ' the file has left the traffic folder. It stays on screen during Pause(5).
            If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\" & BGL_SCEDS_FILE_NAME) = "no" Then
                LblNote.ForeColor = Color.Green
                LblNote.Text = BGL_SCEDS_FILE_NAME & " Moved ok"
                System.Windows.Forms.Application.DoEvents()
                Pause(5)
                LblNote.Text = ""
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub

    Private Sub MnuEditAirportNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEditAirportNames.Click
        CmbAcio.Enabled = True
        ConMEditThisAirportName.Enabled = True
        ' The edit mode is set before EnableMenus is called, so that call sees the new mode.
        EDIT_MODE = "EditApNames"
        EnableMenus()
        CmbAcio.Focus()
    End Sub

    Private Sub ConMEditThisAirportName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMEditThisAirportName.Click
        ' Cancelling the box returns an empty string, which is then stored as the name.
        Dim NewName As String = InputBox("Please Type in the New Name For This Airport", "", CStr(CmbAirportName.SelectedItem))
        ButOk.Enabled = True
        CmbAirportName.SelectedText = ""
        CmbAirportName.SelectedText = NewName
        ' The list item at index Found is replaced, so Found has to point at the airport being
        ' shown for the list and the text to agree.
        CmbAirportName.Items(Found) = NewName
    End Sub

    Private Sub WriteAirportNames()
        Try
            ' Output mode replaces the whole file on each save.
            FileOpen(2, HOME_DIR & "/AirportNames.txt", OpenMode.Output)
            For I As Long = 0 To CmbAcio.Items.Count - 1
                ' Codes and names are written pair by pair by index, so both lists must keep the
                ' same count and order.
                ' A name holding a comma is quoted, so that it reads back whole.
                PrintLine(2, CmbAcio.Items(I) & "," & If(InStr(CmbAirportName.Items(I), ",") <> 0, """" & CmbAirportName.Items(I) & """", CmbAirportName.Items(I)))
            Next
        Catch
            MsgBox("failed to save " & HOME_DIR & "/AirportNames.txt", , "File Error")
        End Try
        ' Reset closes every file opened with FileOpen, which covers file 2 on both success and
        ' failure.
        FileSystem.Reset()
    End Sub

    ''' <summary>
    ''' Each CSV record of AiSortAc.dat is checked against every AIRCRAFT title using trimmed text.
    ''' A match copies columns 3, 4, 6, 7 to 13, 17 and 18. MAX_RANGE comes from column 17 and
    ''' MIN_RANGE from column 18. The progress total is the CmbFsArcraft item count.
    ''' </summary>
    Sub RefreshAircraft()
        Dim MyLine() As String
        Dim Cnt As Integer = -1
        Dim LineCount As Integer
        Dim MyReader As FileIO.TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(HOME_DIR & "\AiSortAc.dat")
        MyReader.Delimiters = New String() {","}
        Cursor = Cursors.WaitCursor
        Do While MyReader.EndOfData = False
            ' With no aircraft loaded, control jumps out on the first pass and skips the save
            ' reminder.
            If NUM_AIRCRAFT < 0 Then GoTo SkipIt
            Cnt = Cnt + 1
            Prog1(CmbFsArcraft.Items.Count, Cnt)
            Try
                MyLine = MyReader.ReadFields()
                For LineCount = 0 To NUM_AIRCRAFT
                    If Trim(AIRCRAFT(LineCount).TITLE) = Trim(MyLine(0)) Then
                        AIRCRAFT(LineCount).CRUISE = MyLine(3)
                        AIRCRAFT(LineCount).MIN_ALT = MyLine(4)
                        AIRCRAFT(LineCount).MAX_ALT = MyLine(6)
                        AIRCRAFT(LineCount).MIN_RANGE = MyLine(18)
                        AIRCRAFT(LineCount).MAX_RANGE = MyLine(17)

                        AIRCRAFT(LineCount).MIN_RWY_LEN = MyLine(7)
                        AIRCRAFT(LineCount).RUNWAY_TYPES = MyLine(8)
                        AIRCRAFT(LineCount).PARK_RADIUS = MyLine(9)
                        AIRCRAFT(LineCount).PARKING_TYPES = MyLine(10)

                        AIRCRAFT(LineCount).IFR_PERCENT = MyLine(11)
                        AIRCRAFT(LineCount).AUT_ROUTE = MyLine(12)
                        AIRCRAFT(LineCount).TOUCH_AND_GO = MyLine(13)
                    End If

                    System.Windows.Forms.Application.DoEvents()
                Next LineCount

            Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                ' A malformed line is reported, and reading goes on with the next record.
                MsgBox(ex.Message, , "Error Rebuilding Aircraft Data")
            End Try
        Loop
        LblNote.ForeColor = Color.Blue
        LblNote.Text = "Please save scheds Before compiling"
SkipIt:
        MyReader.Close()
        MyReader.Dispose()

        System.Windows.Forms.Application.DoEvents()
        Cursor = Cursors.WaitCursor

        ' Clearing the progress bar and disabling Compile means the data must be saved before it
        ' can be compiled. Setting parking to 0 makes a later AddParking insert nothing unless the
        ' count is raised again.
        Prog1(0, 0)
        MnuSave.Enabled = True
        LblNote.Refresh()
        MnuCompile.Enabled = False
        NupDParking.Value = 0
        MnuSort.Enabled = True
        Cursor = Cursors.Default
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click

        Dim ret As Integer
        ' ShellExecute opens the help file with its associated viewer and passes HOME_DIR as the
        ' default directory.
        ret = ShellExecute(Me.Handle, Nothing, "AiSortHelp.chm", Nothing, HOME_DIR, SW_SHOWNORMAL)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox1.Show()
    End Sub

    Private Sub MnuCreateAutoFps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuCreateAutoFps.Click
        ' This form stays disabled until something sets its Enabled property back to True.
        Me.Enabled = False
        FrmCreateAutoFps.Show()
    End Sub

End Class

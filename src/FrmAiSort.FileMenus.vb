' Menu handlers that import a plans file and its aircraft list, step through the imported
' aircraft, save schedule and aircraft data as text files, load a schedule file and copy a
' selected leg into the edit controls. The handlers share state through module-level fields:
' TT_FLAG marks import mode, G_CANCEL stops loops, EDIT_MODE is set before each EnableMenus call,
' and NUM_SCEDS, SCEDS, NUM_AIRCRAFT and AIRCRAFT hold the data. An import runs in this order:
' MnuImport fills CmbScedAircraft and clicks MnuFindNext. MnuFindNext moves the selection forward
' until LstLegs has rows, and after the last item it clicks MnuSaveAs while TT_FLAG is still True,
' then reloads in schedule mode. Option Compare Text makes every string "=" and "<>" test here
' ignore case.
Option Compare Text

Imports System.IO


Partial Public Class FrmAiSort
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns at once when there is no schedule (NUM_SCEDS &lt; 0, as MnuImport sets it).
    ''' Otherwise it picks a file name according to TT_FLAG and writes SCEDS 0..NUM_SCEDS, then
    ''' AIRCRAFT 0..NUM_AIRCRAFT, into FSX_TRAFFIC_FOLDER, each followed by a "CopyOf " duplicate.
    ''' Each schedule is a header line AC_KEY,TAIL_NUM,DENSITY,REPEAT,IFR_VFR, then "{", one line
    ''' per leg, then "}".
    ''' </summary>
    Private Sub MnuSaveAs_Click(sender As Object, e As EventArgs) Handles MnuSaveAs.Click
        'called by Import Ttool menu, or Save As Sceds menu
        If NUM_SCEDS < 0 Then Return

        FldlgSave.AddExtension = True
        FldlgSave.CheckPathExists = True
        FldlgSave.DefaultExt = "Txt"


        Dim sg As String
        Dim drs As DialogResult
        Dim sw As StreamWriter
        Dim z As Boolean
        Dim Cstring As String
        Dim h As Integer
        Dim i As Long

        If TT_FLAG = True Then 'user importing Tt schedule


            ' Strips a leading "FlightPlans_" first, then a bare "FlightPlans".
            ' "FlightPlans_Foo.txt" becomes "Foo.txt", and the second test then fails.
            ' "FlightPlansFoo.txt" only matches the second test and also gives "Foo.txt". Because
            ' of Option Compare Text, "flightplans_" matches too.
            If Mid(TT_PLANS_FILE_NAME, 1, 12) = "FlightPlans_" Then
                TT_PLANS_FILE_NAME = Mid(TT_PLANS_FILE_NAME, 13)
            End If
            If Mid(TT_PLANS_FILE_NAME, 1, 11) = "FlightPlans" Then
                TT_PLANS_FILE_NAME = Mid(TT_PLANS_FILE_NAME, 12)
            End If

            FldlgSave.FileName = "Scheds_" & RemoveSpace(TT_PLANS_FILE_NAME)

            FldlgSave.InitialDirectory = FSX_TRAFFIC_FOLDER
            FldlgSave.OverwritePrompt = True
            FldlgSave.Title = "Save Imported Scheds File"
            drs = FldlgSave.ShowDialog()
            ' On cancel nothing is written; the dialog is disposed and MnuNew's handler resets the
            ' form.
            If drs = Windows.Forms.DialogResult.Cancel Then
                FldlgSave.Dispose()
                MnuNew.PerformClick()
                Return
            End If

            ' Only the chosen name is kept; the files are written to FSX_TRAFFIC_FOLDER.
            FSX_SCEDS_FILE_NAME = RemoveSpace(Path.GetFileName(FldlgSave.FileName))
            FldlgSave.Dispose()

        Else  'user saving Scheds file from drop down menu
            ' Both menus stay disabled after this method returns; it does not enable them again.
            MnuSaveAs.Enabled = False
            MnuSettuo.Enabled = False
            FldlgSave.InitialDirectory = FSX_TRAFFIC_FOLDER
            FldlgSave.OverwritePrompt = True
            FldlgSave.Title = "Save New Scheds File"
            drs = FldlgSave.ShowDialog()

            ' The name is taken before the cancel test, so a cancelled dialog still replaces
            ' FSX_SCEDS_FILE_NAME with whatever FileName held.
            FSX_SCEDS_FILE_NAME = RemoveSpace(Path.GetFileName(FldlgSave.FileName))

            If drs = Windows.Forms.DialogResult.Cancel Then
                FldlgSave.Dispose()
                MnuNew.PerformClick()
                Return
            End If
            MnuCompile.Enabled = True
        End If

        ' Forces the "Scheds_" prefix and builds the aircraft file name from the text after its
        ' first seven characters. "Foo.txt" becomes "Scheds_Foo.txt" and gives "AcTyps_Foo.txt". A
        ' name already starting "scheds_" in any case is kept as it is.
        If Mid(FSX_SCEDS_FILE_NAME, 1, 7) <> "Scheds_" Then FSX_SCEDS_FILE_NAME = ("Scheds_" & FSX_SCEDS_FILE_NAME)
        FSX_AIRPLANES_FILE_NAME = "AcTyps_" & Mid(FSX_SCEDS_FILE_NAME, 8)

        LblNote.ForeColor = Color.Green
        LblNote.Text = "Saving " & FSX_SCEDS_FILE_NAME
        LblNote.Refresh()
        FldlgSave.Dispose()

        Cursor = Cursors.WaitCursor

        z = True
        ' Append is False, so an existing file of that name is overwritten. AutoFlush pushes each
        ' line to disk as it is written.
        sw = My.Computer.FileSystem.OpenTextFileWriter(FSX_TRAFFIC_FOLDER & "\" & FSX_SCEDS_FILE_NAME, False)
        sw.AutoFlush = True

        For i = 0 To NUM_SCEDS
            Prog1(NUM_SCEDS, i)
            sw.WriteLine(SCEDS(i).AC_KEY & "," & SCEDS(i).TAIL_NUM & "," & SCEDS(i).DENSITY & "," & SCEDS(i).REPEAT & "," & SCEDS(i).IFR_VFR)
            sw.WriteLine("{")
            ' z is passed to LongTimeFromMins for every time in this schedule: False when REPEAT,
            ' trimmed and ignoring case, is ONE_WEEK, and True otherwise.
            If Trim(SCEDS(i).REPEAT) = "ONE_WEEK" Then
                z = False
            Else
                z = True
            End If
            ' NUM_LEGS is the last leg index, not a count, so a schedule with NUM_LEGS = 2 writes
            ' three leg lines.
            For h = 0 To SCEDS(i).NUM_LEGS
                sg = ""
                ' The touch-and-go column is only added when T_G(h) is non-empty. CLng throws on
                ' text that is not numeric, and the same applies to DEP_TIME below.
                If SCEDS(i).T_G(h) > "" Then sg = "," & LongTimeFromMins(CLng(SCEDS(i).T_G(h)), z)
                Cstring = LongTimeFromMins(CLng(SCEDS(i).DEP_TIME(h)), z)
                ' Each leg line holds time, destination, flight level and flight number, plus an
                ' optional touch-and-go time.
                sw.WriteLine(Cstring & "," & SCEDS(i).DESTINATION(h) & "," & SCEDS(i).FLT_LEVEL(h) & "," & SCEDS(i).FLT_NUM(h) & sg)
                Application.DoEvents()
            Next h
            sw.WriteLine("}")
            Application.DoEvents()
        Next i
        FileClose()
        ' Disposing the writer flushes and releases the file before CopyFile reads it at the next
        ' step.
        sw.Dispose()

        Try
            ' The copy overwrites any earlier backup. If it fails, only a message is shown and the
            ' save carries on to the aircraft file.
            My.Computer.FileSystem.CopyFile(FSX_TRAFFIC_FOLDER & "\" & FSX_SCEDS_FILE_NAME, FSX_TRAFFIC_FOLDER & "\" & "CopyOf " & FSX_SCEDS_FILE_NAME, True)
        Catch
            MsgBox("Failed to make a copy of " & FSX_SCEDS_FILE_NAME)
        End Try

        Application.DoEvents()

        sw = My.Computer.FileSystem.OpenTextFileWriter(FSX_TRAFFIC_FOLDER & "\" & FSX_AIRPLANES_FILE_NAME, False)
        sw.AutoFlush = True
        ' If NUM_AIRCRAFT is -1 the loop body never runs, and the aircraft file is created empty.
        For i = 0 To NUM_AIRCRAFT
            Prog1(NUM_AIRCRAFT, i)
            ' There are fourteen comma-joined fields in this fixed order, one line per aircraft.
            sw.WriteLine(AIRCRAFT(i).AIRCRAFT_KEY & "," & _
                         AIRCRAFT(i).TITLE & "," & _
                         AIRCRAFT(i).CRUISE & "," & _
                         AIRCRAFT(i).MIN_ALT & "," & _
                         AIRCRAFT(i).MAX_ALT & "," & _
                         AIRCRAFT(i).MIN_RANGE & "," & _
                         AIRCRAFT(i).MAX_RANGE & "," & _
                         AIRCRAFT(i).MIN_RWY_LEN & "," & _
                         AIRCRAFT(i).RUNWAY_TYPES & "," & _
                         AIRCRAFT(i).PARK_RADIUS & "," & _
                         AIRCRAFT(i).PARKING_TYPES & "," & _
                         AIRCRAFT(i).IFR_PERCENT & "," & _
                         AIRCRAFT(i).AUT_ROUTE & "," & _
                         AIRCRAFT(i).TOUCH_AND_GO)

        Next i
        FileClose()
        sw.Dispose()
        Application.DoEvents()

        Try
            My.Computer.FileSystem.CopyFile(FSX_TRAFFIC_FOLDER & "\" & FSX_AIRPLANES_FILE_NAME, FSX_TRAFFIC_FOLDER & "\" & "CopyOf " & FSX_AIRPLANES_FILE_NAME, True)
        Catch
            MsgBox("Failed to make a copy of " & FSX_AIRPLANES_FILE_NAME)
        End Try

        Prog1(0, 1)
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' In import mode it advances CmbScedAircraft one item per pass until LstLegs shows at least
    ''' one row after the selection change. G_CANCEL is checked on every pass so another handler can
    ''' stop the loop. The find controls stay disabled while it runs. Afterwards the FIND_NEXT
    ''' search below runs, unless a Return was reached first.
    ''' </summary>
    Private Sub MnuFindNext_Click(sender As Object, e As EventArgs) Handles MnuFindNext.Click
        Dim i, j As Integer
        Dim k As Long
        Dim l As Boolean

        Select Case TT_FLAG

            Case False

            Case True  'find next matching the current Ttools aircraft

                MnuFindNext.Enabled = False
                ButFindNext.Enabled = False
                ButSelectThisAircraft.Enabled = False
                Do

                    If G_CANCEL = True Then
                        G_CANCEL = False
                        Return
                    End If

                    i = CmbScedAircraft.SelectedIndex

                    ' This also fires on an empty list, since SelectedIndex -1 >= Count - 1 = -1.
                    ' Passing the last aircraft ends the import: the data is saved, then reloaded
                    ' as an ordinary schedule.
                    If i >= CmbScedAircraft.Items.Count - 1 Then 'reached the last schedule

                        MnuFindNext.Enabled = False
                        ButFindNext.Enabled = False

                        MnuSaveAs.Visible = True
                        MnuSaveAs.Enabled = True
                        Application.DoEvents()
                        ' The item is made visible and enabled first so PerformClick raises Click.
                        ' TT_FLAG is still True here, so MnuSaveAs takes its import branch;
                        ' clearing TT_FLAG earlier would send it down the menu-save branch
                        ' instead.
                        MnuSaveAs.PerformClick() 'shows file save dialog form
                        MnuSaveAs.Visible = False
                        MnuSaveAs.Enabled = False
                        Cursor = Cursors.Default

                        ' A cancel raised during the save stops the reload and clears the status
                        ' label.
                        If G_CANCEL = True Then
                            G_CANCEL = False
                            LblNote.Text = ""
                            LblNote.Refresh()
                            Prog1(0, 0)
                            Return
                        End If
                        Prog1(0, 0)

                        If G_CANCEL = True Then
                            G_CANCEL = False
                            LblNote.Text = ""
                            LblNote.Refresh()
                            Prog1(0, 0)
                            Return
                        End If

                        Cursor = Cursors.WaitCursor
                        LstLegs.Items.Clear()
                        LstLegs.Refresh()

                        'reload the schedule file
                        TT_FLAG = False

                        ' The combo is emptied before FillCmdScedAircraft, so the imported
                        ' aircraft entries do not remain mixed with the reloaded list.
                        CmbScedAircraft.Items.Clear() 'for reload, an object clear boxes flag
                        FillCmdScedAircraft()

                        If CmbScedAircraft.Items.Count > 0 Then CmbScedAircraft.SelectedIndex = 0

                        CmbScedAircraft.Enabled = True
                        CmbSCedPlan.Enabled = True
                        CmbFsArcraft.Enabled = False
                        MnuFindNext.Enabled = False
                        ButFindNext.Enabled = False

                        Label2.Text = FSX_SCEDS_FILE_NAME
                        LblNote.ForeColor = Color.Blue
                        LblNote.Text = "Please use the menu Tools/Sort Before Compiling"
                        LblNote.Refresh()

                        MnuSort.Enabled = True
                        Cursor = Cursors.Default
                        EDIT_MODE = "ScedsLoaded"
                        EnableMenus()
                        Return

                    Else
                        'select the next aircraft
                        CmbScedAircraft.SelectedIndex = i + 1
                        ' Example: from SelectedIndex 3 it selects item 4 and reports progress
                        ' using the old index, 3.
                        Prog1(CmbScedAircraft.Items.Count, i)
                    End If
                    'repeat until we have passed the last aircraft, or we find a match
                Loop While LstLegs.Items.Count < 1

                ' The loop only exits here once LstLegs has rows. If FindTTMatchingAircraft
                ' returns True and ChkAutFind is checked, the selection button is clicked
                ' automatically.
                l = FindTTMatchingAircraft()
                Application.DoEvents()
                ButSelectThisAircraft.Enabled = True
                ButSelectThisAircraft.Focus()
                MnuFindNext.Enabled = True
                ButFindNext.Enabled = True
                If G_CANCEL = True Then
                    G_CANCEL = False
                    Return
                End If

                If l = True And ChkAutFind.CheckState = CheckState.Checked Then ButSelectThisAircraft.PerformClick()

        End Select

        ' "FindICAO" searches forward for the next leg whose DESTINATION equals SELECTED_ICAO,
        ' ignoring case. It starts at schedule CUR_CMBACR, leg CUR_CMBPLN + 1. Example: CUR_CMBACR
        ' = 2 and CUR_CMBPLN = 3 checks legs 4 and up of schedule 2, then legs 0 and up of
        ' schedule 3. A hit stores its position so the next click resumes just past it.
        Select Case FIND_NEXT
            Case "FindICAO" 'find next icao stop after current route
                EnableEditBoxs(False)
                For k = CUR_CMBACR To NUM_SCEDS
                    For i = CUR_CMBPLN + 1 To SCEDS(k).NUM_LEGS
                        ' j keeps the leg index because i is reused below for the combo indexes.
                        j = i
                        If SCEDS(k).DESTINATION(i) = SELECTED_ICAO Then
                            CUR_CMBACR = k
                            CUR_CMBPLN = i
                            Prog1(NUM_SCEDS, k)
                            ' FindString returns the first item that starts with the text, or -1
                            ' when there is none, which clears the selection.
                            i = CmbScedAircraft.FindString(SCEDS(k).AC_KEY & ",")
                            CmbScedAircraft.SelectedIndex = i
                            i = CmbSCedPlan.FindString(SCEDS(k).AC_KEY & "," & SCEDS(k).TAIL_NUM)
                            CmbSCedPlan.SelectedIndex = i

                            EnsureVisible(j)
                            LstLegs.Items(j).Selected = True
                            LstLegs.Refresh()
                            Return
                        End If
                    Next i
                    ' Resetting to -1 makes the next schedule's search start at leg 0.
                    CUR_CMBPLN = -1
                Next k
                ' When no further match exists, the search state is cleared and the find controls
                ' are disabled.
                Prog1(0, 0)
                FIND_NEXT = ""
                MnuFindNext.Enabled = False
                ButFindNext.Enabled = False
                EnableEditBoxs(False)
                CmbScedAircraft.Enabled = True
                CmbSCedPlan.Enabled = True
        End Select
    End Sub

    ''' <summary>
    ''' Counts are set to -1 first, so a failed import leaves nothing for MnuSaveAs to write. The
    ''' chosen folder is stored in the registry. The aircraft list name comes from the plans name:
    ''' "FlightPlans_X.txt" gives "Aircraft_X.txt" (the characters from position 12 on).
    ''' </summary>
    Private Sub MnuImport_Click(sender As Object, e As EventArgs) Handles MnuImport.Click

        Dim theDelimiters(1) As String
        Dim drs As DialogResult


        EDIT_MODE = "ImportTTools"
        G_CANCEL = False
        EnableMenus()


        NUM_SCEDS = -1
        NUM_AIRCRAFT = -1  'in case of failed load
        TT_PATH = GetRegSettings("AiSort", "Folders", "TtoolsFolder")
        Label2.Text = "Fs9 TTool Plans"
        CmbScedAircraft.Items.Clear()
        TT_FLAG = True
        ReDim SCEDS(0)
        FILE_SAVE = True
        NEW_FILE = True

        FlDlg1.Title = "Open Ttools FlightPlans"
        FlDlg1.InitialDirectory = TT_PATH
        FlDlg1.CheckFileExists = True
        FlDlg1.DefaultExt = "txt"
        FlDlg1.Filter = "(Flightplans*.txt)|FlightPlans*.txt"
        FlDlg1.Multiselect = False
        drs = FlDlg1.ShowDialog()


        If drs = Windows.Forms.DialogResult.Cancel Then
            MnuNew.PerformClick()
            Return
        End If

        Cursor = Cursors.WaitCursor
        LblNote.ForeColor = Color.Green
        LblNote.Text = "Importing " & FlDlg1.SafeFileName
        LblNote.Refresh()
        Refresh()

        Try
            TT_PLANS_FILE_NAME = FlDlg1.SafeFileName  'contains no cascade lines
            Dim FileText As String = FlDlg1.FileName 'includes cascade
            FlDlg1.Dispose()
            Dim i As Integer = Len(FileText)
            ' The folder is the full path minus the file name and its separator. For
            ' "Tt\FlightPlans_X.txt" that is 20 - 17 - 1 = 2 characters, "Tt".
            TT_PATH = Mid(FileText, 1, i - Len(TT_PLANS_FILE_NAME) - 1)
            SaveRegSettings("AiSort", "Folders", "TtoolsFolder", TT_PATH)
            FileText = Mid(TT_PLANS_FILE_NAME, 12)
            TT_AIRCRAFT_FILE_NAME = "Aircraft" & FileText

        Catch


        End Try


        ' Any error from the block above is ignored; this existence check decides whether the
        ' import continues.
        If ReportFileStatus(TT_PATH & "\" & TT_AIRCRAFT_FILE_NAME) = "yes" Then


            'adds any missing gps/lib airport ICAOS to the CleanAir.Dat and opens the latter.
            LoadChangedAirports()
        Else
            ' TT_FLAG stays True and both counts stay -1 on this path.
            MsgBox("Can't find " & TT_PATH & "\" & TT_AIRCRAFT_FILE_NAME)
            Cursor = Cursors.Default
            LstLegs.Items.Clear()
            LstLegs.Refresh()
            CmbSCedPlan.Items.Clear()
            CmbFsArcraft.SelectedIndex = -1
            Cursor = Cursors.Default
            LblNote.Text = ""
            LblNote.Refresh()
            Return

        End If

        NUM_NAMES = -1 '  loaded earlier

        'read Ttools Aircraft.txt which has a list of planes

        Dim FF As Integer = -1
        Dim tempArray() As String
        Dim tempString As String
        Dim MyReader As Microsoft.VisualBasic.FileIO.TextFieldParser = My.Computer.FileSystem.OpenTextFieldParser(TT_PATH & "\" & TT_AIRCRAFT_FILE_NAME)
        With MyReader
            .Delimiters = New String() {","}
            Dim FF2 As Integer = -1
            ' STRI has indices 0..5, so a line with more than six fields throws and ends up in the
            ' Catch below.
            ReDim STRI(5) 'empty last index

            'loop through the airplane list names
            'copy first field to cmbscedairport
            'skip second field
            'combine thirdth field with , to and add to cmbscedairport
            Try
                Do Until .EndOfData       'one line of data
                    Application.DoEvents()
                    tempArray = .ReadFields()

                    For Each tempString In tempArray
                        FF = FF + 1
                        STRI(FF) = tempArray(FF)
                    Next

                    ' The item joins the first and third fields: fields A,B,C give "A, C".
                    CmbScedAircraft.Items.Add(STRI(0) & ", " & STRI(2)) 'item1 is first item in list, item 2 is the 3rd item
                    FF = -1
                Loop
                CmbScedAircraft.SelectedIndex = -1

            Catch ex As Exception
                ' Any read error shows the failing line, closes the parser, sets EDIT_MODE to
                ' "New" and clicks the form's CancelButton.
                MsgBox("Check for extra Quote Chars in " & .ErrorLine, , "Read Error")
                .Close()
                .Dispose()
                Cursor = Cursors.Default
                EDIT_MODE = "New"
                CancelButton.PerformClick()
                Return
            End Try
            .Close()
            .Dispose()
        End With


        ' Starting from SelectedIndex -1, the FindNext click first selects item 0.
        ButFindNext.Enabled = True
        MnuFindNext.Enabled = True
        MnuFindNext.PerformClick()

    End Sub

    ''' <summary>
    ''' Loads a chosen Scheds_*.txt with LoadSceds(False) and derives the matching .Bgl name. On
    ''' cancel, the menus that EnableMenus may have switched for "LoadSceds" are re-enabled one by
    ''' one.
    ''' </summary>
    Private Sub mnuLoadSceds_Click(sender As Object, e As EventArgs) Handles mnuLoadSceds.Click
        'called by the load sceds button;  calls load sceds function on exit
        Dim drs As DialogResult
        Dim b As Integer

        CmbScedAircraft.Enabled = True
        EDIT_MODE = "LoadSceds"
        EnableMenus()

        TT_FLAG = False
        FlDlg1.Dispose()
        FlDlg1.Reset()

        FlDlg1.InitialDirectory = FSX_TRAFFIC_FOLDER
        FlDlg1.Title = "Load FsX Scheds File"
        FlDlg1.DefaultExt = "txt"
        FlDlg1.Filter = "(Scheds_*.txt)|Scheds_*.txt"
        drs = FlDlg1.ShowDialog()
        If drs = Windows.Forms.DialogResult.Cancel Then
            MnuSort.Enabled = True
            MnuImport.Enabled = True
            mnuLoadSceds.Enabled = True
            MnuSettuo.Enabled = True
            MnuEditAisortAc_Dat.Enabled = True
            ContextMenuStrip1.Enabled = True
            Return
        End If
        FSX_SCEDS_FILE_NAME = FlDlg1.SafeFileName

        Cursor = Cursors.WaitCursor

        FlDlg1.Dispose()
        Label2.Text = FSX_SCEDS_FILE_NAME
        Application.DoEvents()

        LoadSceds(False)
        ' The file name is cut at its first dot: "Scheds_A.txt" gives "Scheds_A.Bgl". A name with
        ' no dot is taken whole.
        b = InStr(FSX_SCEDS_FILE_NAME, ".", CompareMethod.Text)
        If b = 0 Then b = Len(FSX_SCEDS_FILE_NAME) + 1
        BGL_SCEDS_FILE_NAME = Mid(FSX_SCEDS_FILE_NAME, 1, b - 1) & ".Bgl"

        ' MnuMoveBgl is enabled only when a file with the derived .Bgl name exists in
        ' FSX_TRAFFIC_FOLDER.
        If ReportFileStatus(FSX_TRAFFIC_FOLDER & "\" & BGL_SCEDS_FILE_NAME) = "yes" Then MnuMoveBgl.Enabled = True Else MnuMoveBgl.Enabled = False
        Cursor = Cursors.Default
        'enable the edit menu

        EDIT_MODE = "ScedsLoaded"
        MnuCompile.Enabled = True
        NupDParking.Value = 0
        EnableMenus()

    End Sub

    Private Sub MnuFindFolders_Click(sender As Object, e As EventArgs) Handles MnuFindFolders.Click

        ' mnuFindFolder Click

        FrmFindFolders.ShowDialog()
        ' The label is cleared after the modal dialog closes.
        LblNote.Text = ""
        LblNote.Refresh()
    End Sub

    Private Sub MnuEditAisortAc_Dat_Click(sender As Object, e As EventArgs) Handles MnuEditAisortAc_Dat.Click

        FrmCreateAircraftTxt.ShowDialog()

    End Sub

    ''' <summary>
    ''' Copies the selected leg's columns into the edit controls and switches to "ScedEdit". With
    ''' several rows selected, each pass overwrites the previous one, so the last selected row wins.
    ''' </summary>
    Private Sub ConMEdit_Click(sender As Object, e As EventArgs) Handles ConMEdit.Click
        'called by coms menue and by edit button in maim form. start editing 
        Dim i As Integer

        If LstLegs.Items.Count = 0 Then Return

        Try
            For Each LegItem As ListViewItem In LstLegs.SelectedItems
                CURRENT_LEG = LegItem.Index    ' LegItem.subitems(0).text   ' = 0 on deselect

                'populate edit boxes
                ' departure time in lstlegs will contain the day of the week if one week
                ' optional day - time entered in text. 2 spaces are not reqired

                Dim LegTime As String = Trim(LegItem.SubItems(0).Text)
                ' A time such as "Xy / 08:30" is split at the slash into day "Xy" and time
                ' "08:30". Text with no slash is taken as a time only.
                i = InStr(LegTime, "/", CompareMethod.Text)
                If i > 0 Then
                    CmbEditDay.Text = Trim(Mid(LegTime, 1, i - 1))  '2 carachters
                    DTPDeparture.Text = Trim(Mid(LegTime, i + 1))
                Else
                    DTPDeparture.Text = LegItem.SubItems(0).Text
                End If

                CmbAcio.Text = Trim(LegItem.SubItems(4).Text) 'fsx airport Icao
                ' The column is in hundreds: "35" gives 3500. Val returns 0 for non-numeric text.
                NupDnFltLevel.Value = Val(LegItem.SubItems(2).Text) * 100 'fsx Flight level
                NupDnFltNum.Value = Val(LegItem.SubItems(3).Text) 'fsx Flight number

                'will contain time and weekday if allowtimeafterlastday = True
                LegTime = Trim(LegItem.SubItems(6).Text)
                ' A non-empty touch-and-go column ticks the check box and is split on "/" like the
                ' departure time. An empty one resets it to no day, "00:00", unchecked.
                If LegTime > "" Then
                    ChChkAllowTnG.Checked = True
                    i = InStr(LegTime, "/", CompareMethod.Text)
                    If i > 0 Then
                        CmbTnGDay.Text = Trim(Mid(LegTime, 1, i - 1))  '2 carachters
                        DTPTnG.Text = Trim(Mid(LegTime, i + 1))  '5 carachters
                    Else
                        DTPTnG.Text = LegItem.SubItems(6).Text
                    End If
                Else
                    CmbTnGDay.SelectedIndex = -1
                    DTPTnG.Text = "00:00"
                    ChChkAllowTnG.Checked = False
                End If
            Next
        Catch
            ' Any exception, for example a value outside a NumericUpDown's range, returns before
            ' the edit boxes are enabled.
            Return

        End Try


        EnableEditBoxs(True)
        EDIT_MODE = "ScedEdit"
        ButOk.Enabled = True
        CmbScedAircraft.Enabled = False
        CmbSCedPlan.Enabled = False
        CmbAcio.Focus() 'sets cursor

    End Sub

    ''' <summary>
    ''' Eflag is assigned straight to each Enabled property and compared with True. The day combos
    ''' are only enabled when CmbSCedPlan's text contains ONE_WEEK, and they default to index 0 when
    ''' nothing is chosen. Otherwise the departure day is cleared. The touch-and-go controls are
    ''' only enabled while ChChkAllowTnG is checked.
    ''' </summary>
    Private Sub EnableEditBoxs(ByVal Eflag As Object)

        If InStr(CmbSCedPlan.Text, "ONE_WEEK", CompareMethod.Text) <> 0 Then
            CmbEditDay.Enabled = Eflag
            If Eflag = True Then
                CmbEditDay.Focus()
                If CmbEditDay.SelectedIndex < 0 Then CmbEditDay.SelectedIndex = 0
            End If
        Else : CmbEditDay.Enabled = False
            CmbEditDay.SelectedIndex = -1
            If Eflag = True Then NupdDensity.Focus()
        End If

        DTPDeparture.Enabled = Eflag

        CmbAcio.Enabled = Eflag
        CmbAirportName.Enabled = Eflag
        NupDnFltLevel.Enabled = Eflag
        NupDnFltNum.Enabled = Eflag
        ChChkAllowTnG.Enabled = Eflag

        If ChChkAllowTnG.CheckState = CheckState.Checked Then

            If InStr(CmbSCedPlan.Text, "ONE_WEEK", CompareMethod.Text) <> 0 Then
                If CmbTnGDay.SelectedIndex < 0 Then CmbTnGDay.SelectedIndex = 0
                CmbTnGDay.Enabled = Eflag
            Else : CmbTnGDay.Enabled = False
            End If

            DTPTnG.Enabled = Eflag
        Else
            DTPTnG.Enabled = False
            CmbTnGDay.Enabled = False
        End If

    End Sub


    Private Sub CmbAcio_GotFocus(sender As Object, e As EventArgs) Handles CmbAcio.GotFocus
        ' The shared IcaoFlag is set every time the airport box gains focus.
        IcaoFlag = True
    End Sub

End Class

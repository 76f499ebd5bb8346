''' <summary>
''' Job 2 (Settup > Settup Folders), job 3 (Settup > Edit Create Aircraft Data) and job 12 (Edit >
''' Edit Airport Names).
''' </summary>
Public Class SetupTests

    ''' <summary>
    ''' Read once from the variable that Runner.Main sets before any test runs. It is the file that
    ''' a second start of the runner writes "restarted" into.
    ''' </summary>
    Private Shared ReadOnly RestartMark As String = Environment.GetEnvironmentVariable(Runner.RestartMark)

    <Fact>
    Public Sub SettupFoldersChecksThePathsCopiesTheBuilderSavesAndRestarts()
        ' Open:=False lets the test clear settings and files before the program starts and reads
        ' them.
        Using S As New Session(Open:=False)
            ' The builder and its CSV are removed so that the test can see the folders window copy
            ' them back.
            For Each Name As String In {"TrafficDatabaseBuilder.exe", "countries_regions.csv"}
                File.Delete(Path.Combine(S.Work, Name))
            Next
            ' All five folder settings are blanked so that the program starts with none of its
            ' paths known.
            For Each Key As String In {"WorkingFolder", "FsXFolder", "SDKFolder", "AiBglFolder", "FsXCfg"}
                SaveRegSettings("AiSort", "Folders", Key, "")
            Next
            ' The mark is deleted so that only a restart during this test can create it.
            File.Delete(RestartMark)
            S.Open()
            Dim Colours As New List(Of Color)
            Dim ContinueEnabled As Boolean
            ' Two answers are queued for the folders window: the first fills in the fields, and
            ' the second presses the buttons.
            S.Dialogs.Answer(CType(Sub(F As Form)
                                       Dim D As FrmFindFolders = CType(F, FrmFindFolders)
                                       ' The working folder typed as the FsX folder is recorded
                                       ' first, and the test expects that colour to be red.
                                       D.TxtFsXFolder.Text = S.Work
                                       Colours.Add(D.TxtFsXFolder.ForeColor)
                                       D.TxTWorkingFile.Text = S.Work
                                       D.TxtFsXFolder.Text = S.SimCopy
                                       D.TxtSDKFolder.Text = Path.Combine(S.SimCopy, "SDK")
                                       D.TxtFsXCfg.Text = Path.Combine(S.SimCopy, "fsx.cfg")
                                       D.TxtBglFolder.Text = S.Scenery
                                       ' Once all five fields hold the proper paths, each of them
                                       ' is expected to show black.
                                       Colours.AddRange({D.TxTWorkingFile, D.TxtFsXFolder, D.TxtSDKFolder, D.TxtFsXCfg, D.TxtBglFolder}.Select(Function(T) T.ForeColor))
                                   End Sub, Action(Of Form)),
                             CType(Sub(F As Form)
                                       Dim D As FrmFindFolders = CType(F, FrmFindFolders)
                                       ' Continue's state is read before it is pressed, so the
                                       ' test proves the button was enabled by the valid paths.
                                       ContinueEnabled = D.ButFoldersOk.Enabled
                                       D.ButFoldersOk.PerformClick()
                                       D.ButOk.PerformClick()
                                   End Sub, Action(Of Form)))
            S.Form.MnuFindFolders.PerformClick()
            Assert.Equal({Color.Red, Color.Black, Color.Black, Color.Black, Color.Black, Color.Black}, Colours)
            Assert.True(ContinueEnabled)
            ' The builder and its CSV are back in the working folder after the folders are
            ' confirmed.
            Assert.True(File.Exists(Path.Combine(S.Work, "TrafficDatabaseBuilder.exe")))
            Assert.True(File.Exists(Path.Combine(S.Work, "countries_regions.csv")))
            ' The saved settings are compared in key order, and AiBglFolder comes before FsXCfg in
            ' that order, unlike the order in which the fields are filled.
            Assert.Equal({S.Work, S.SimCopy, Path.Combine(S.SimCopy, "SDK"), S.Scenery, Path.Combine(S.SimCopy, "fsx.cfg")},
                         {"WorkingFolder", "FsXFolder", "SDKFolder", "AiBglFolder", "FsXCfg"}.Select(Function(K) GetRegSettings("AiSort", "Folders", K)))
            ' Saving the folders restarts the program, and here the restart is a second start of
            ' the test runner.
            AssertRestarted()
        End Using
    End Sub

    <Fact>
    Public Sub ClosingSettupFoldersWhileAFolderIsMissingEndsIt()
        Using S As New Session(Open:=False)
            ' Only the working folder is blanked, which is enough to leave a folder missing.
            SaveRegSettings("AiSort", "Folders", "WorkingFolder", "")
            S.Open()
            Dim Ended As Boolean
            ' The window is closed, not cancelled; the wait it ends is ended here in any case, so
            ' that a failure does not hang the run.
            S.Dialogs.Answer(CType(Sub(F As Form)
                                       F.Close()
                                       ' CARRY_ON is read right after Close, so the test records
                                       ' the value that closing the window set.
                                       Ended = CARRY_ON
                                       CARRY_ON = True
                                   End Sub, Action(Of Form)))
            S.Form.MnuFindFolders.PerformClick()
            Assert.True(Ended)
            ' The folders window is hidden once it is closed.
            Assert.False(Global.AiSort.My.MyProject.Forms.FrmFindFolders.Visible)
        End Using
    End Sub

    ' The restarted program (here, a second start of the test runner) leaves its mark.
    Private Shared Sub AssertRestarted()
        ' The loop polls every 100 ms and stops once Waited reaches 301, so it waits about 30
        ' seconds. The assertion then fails the test instead of hanging it.
        Dim Waited As Integer = 0
        Do Until File.Exists(RestartMark) OrElse Waited > 300
            Threading.Thread.Sleep(100)
            Waited += 1
        Loop
        Assert.True(File.Exists(RestartMark))
    End Sub
    ''' <summary>
    ''' Returns the first column of every row in the list's current display order, so a sort changes
    ''' the result.
    ''' </summary>
    Private Shared Function Titles(ByVal Editor As FrmCreateAircraftTxt) As String()
        Return Editor.LstAircraft.Items.Cast(Of ListViewItem)().Select(Function(I) I.Text).ToArray()
    End Function

    <Fact>
    Public Sub AircraftEditorScansTheCfgsSavesAnEditToTheCfgAndSavesAiSortAcDat()
        ' AircraftData:=False starts the session without the aircraft data, so the editor opens by
        ' scanning the cfg files.
        Using S As New Session(AircraftData:=False)
            Dim Scanned, Ascending, Descending As String()
            Dim Cfg As String = Path.Combine(S.SimCopy, "SimObjects", "Airplanes", "Dash8_Q400", "Aircraft.cfg")
            ' A heavy 747 in the folder that fsx.cfg names first, so that it is scanned before the
            ' others; the 737's first variant names its own runway types, its second none.
            Dim Heavy As String = Path.Combine(S.SimCopy, "SimObjects", "Heavy", "B747_400")
            Directory.CreateDirectory(Heavy)
            ' Its performance text runs past 512 characters before its range and ceiling.
            File.WriteAllText(Path.Combine(Heavy, "Aircraft.cfg"), "[fltsim.0]" & vbLf & "title=Boeing 747-400 Heavy" & vbLf & "atc_heavy=1" & vbLf & "[GeneralEngineData]" & vbLf & "engine_type=1" & vbLf &
                              "[General]" & vbLf & "performance=" & New String("a"c, 600) & "\n\nMaximum Range\t7,260 nm\nService Ceiling\t45,000 ft\n" & vbLf)
            ' The Heavy folder is listed as path 0 and Airplanes as path 1.
            File.WriteAllText(Path.Combine(S.SimCopy, "fsx.cfg"), "[MAIN]" & vbLf & "SimObjectPaths.0=SimObjects\Heavy" & vbLf & "SimObjectPaths.1=SimObjects\Airplanes" & vbLf)
            ' The Dash 8's performance text ends without a separator and names no ceiling.
            File.WriteAllText(Cfg, File.ReadAllText(Cfg).Replace("\nService Ceiling\t27,000 ft\n""", """"))
            Dim Jet As String = Path.Combine(S.SimCopy, "SimObjects", "Airplanes", "B737_800", "Aircraft.cfg")
            ' The runway types are added on the line after atc_heavy=0, inside the 737 Pacific
            ' Northwest variant.
            File.WriteAllText(Jet, File.ReadAllText(Jet).Replace("atc_heavy=0", "atc_heavy=0" & vbLf & "act_Runway_Types=HARD,SOFT"))
            S.Dialogs.Answer(CType(Sub(F As Form)
                                       Dim D As FrmCreateAircraftTxt = CType(F, FrmCreateAircraftTxt)
                                       Scanned = Titles(D)
                                       ' OnColumnClick is protected, so it is called through
                                       ' reflection as a header click would call it. The first
                                       ' click sorts the titles in ascending order and the second
                                       ' in descending order.
                                       Session.CallPrivate(D.LstAircraft, "OnColumnClick", New ColumnClickEventArgs(0))
                                       Ascending = Titles(D)
                                       Session.CallPrivate(D.LstAircraft, "OnColumnClick", New ColumnClickEventArgs(0))
                                       Descending = Titles(D)
                                       D.LstAircraft.Items.Cast(Of ListViewItem)().First(Function(I) I.Text.StartsWith("Dash 8")).Selected = True
                                       ' The click handler is private and is called directly,
                                       ' which loads the selected Dash 8 into the edit fields.
                                       Session.CallPrivate(D, "LstAircraft_Click", Nothing, EventArgs.Empty)
                                       D.CmbPkType.SelectedIndex = D.CmbPkType.Items.IndexOf("RAMP")
                                       D.ChAuto.Checked = False
                                       D.ChTg.Checked = True
                                       ' The test enables Save To Cfg itself before pressing it.
                                       D.ButSaveToCfg.Enabled = True
                                       D.ButSaveToCfg.PerformClick()
                                       D.ButSave.PerformClick()
                                   End Sub, Action(Of Form)))
            S.Form.MnuEditAisortAc_Dat.PerformClick()
            ' The scan finds five aircraft: the 747 from the Heavy folder and the four in
            ' Airplanes.
            Assert.Equal(5, Scanned.Length)
            Assert.Equal({"Boeing 737-800 Cascade Air", "Boeing 737-800 Pacific Northwest", "Boeing 747-400 Heavy", "Cessna 208 Caravan Island Freight", "Dash 8 Q400 Cascade Air"}, Ascending)
            Assert.Equal(Ascending.Reverse(), Descending)
            ' The edit lands in the variant's own section of the cfg, which keeps its CRLF lines.
            Dim Text As String = File.ReadAllText(Cfg)
            Assert.Contains("[fltsim.0]" & vbCrLf & "title=Dash 8 Q400 Cascade Air", Text)
            Assert.Contains("atc_parking_types=RAMP" & vbCrLf, Text)
            ' The parking types are replaced, not appended to the old list.
            Assert.DoesNotContain("GATE,RAMP", Text)
            ' The ceiling is added after the range, which keeps its value.
            Assert.Contains("\n\nMaximum Range\t1100\nService Ceiling\t35000ft\" & vbCrLf, Text)
            Dim Saved As String() = File.ReadAllLines(Path.Combine(Session.Home, "AiSortAc.dat"))
            Assert.Equal(5, Saved.Length)
            Dim Dash As String() = Saved.Single(Function(L) L.StartsWith("Dash 8")).Split(","c)
            ' Fields 10, 12 and 13 hold the parking type and the two check boxes set during the
            ' edit.
            Assert.Equal({"RAMP", "no", "yes"}, {Dash(10), Dash(12), Dash(13)})
            ' Min runway and runway types: only the 747 is heavy, and a variant that names no runway
            ' types has its engine type's default.
            Assert.Equal({"Boeing 737-800 Cascade Air 4500 HARD", "Boeing 737-800 Pacific Northwest 4500 HARD|SOFT", "Boeing 747-400 Heavy 8000 HARD", "Cessna 208 Caravan Island Freight 1500 HARD|SOFT", "Dash 8 Q400 Cascade Air 1500 HARD|SOFT"},
                         Saved.Select(Function(L) L.Split(","c)).Select(Function(F) F(0) & " " & Trim(F(7)) & " " & F(8)).OrderBy(Function(L) L))
            ' The 747's ceiling and range are read from the far end of its performance text.
            Dim Jumbo As String() = Saved.Single(Function(L) L.StartsWith("Boeing 747")).Split(","c)
            ' Field 6 shows the ceiling of 45,000 ft as 450, and field 17 shows the range of 7,260
            ' nm as 7260.
            Assert.Equal({"450", "7260"}, {Jumbo(6), Jumbo(17)})
            ' The main window's aircraft list is filled from the file just saved.
            Assert.Equal(5, S.Form.CmbFsArcraft.Items.Count)
            Assert.True(S.Form.ConMAddNewAircraft.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub AircraftEditorOpensOnASavedAiSortAcDatAndRebuildRescans()
        ' The default session has the saved aircraft data, so the editor opens on the saved rows
        ' without a scan.
        Using S As New Session()
            Dim Opened, Rebuilt As String()
            Dim LastSpan As String
            S.Dialogs.Answer(CType(Sub(F As Form)
                                       Dim D As FrmCreateAircraftTxt = CType(F, FrmCreateAircraftTxt)
                                       Opened = Titles(D)
                                       ' fsx.cfg names no existing path, so the default airplanes
                                       ' folder is scanned; the last aircraft scanned has no wing span.
                                       File.WriteAllText(Path.Combine(S.SimCopy, "fsx.cfg"), "[MAIN]" & vbLf & "SimObjectPaths.0=SimObjects\NoSuchFolder" & vbLf)
                                       D.MnuCreateAircraftTxt.PerformClick()
                                       ' Column 14 of each row holds the path of that aircraft's
                                       ' cfg file.
                                       Dim Cfg As String = D.LstAircraft.Items(D.LstAircraft.Items.Count - 1).SubItems(14).Text
                                       ' Dropping the wing_span line makes the rescan find no span
                                       ' for that aircraft.
                                       File.WriteAllLines(Cfg, File.ReadAllLines(Cfg).Where(Function(L) Not L.StartsWith("wing_span")))
                                       D.MnuCreateAircraftTxt.PerformClick()
                                       Rebuilt = Titles(D)
                                       ' Column 21 holds the wing span, and Val turns the empty
                                       ' value into 0.
                                       LastSpan = D.LstAircraft.Items(D.LstAircraft.Items.Count - 1).SubItems(21).Text
                                       D.SaveAsToolStripMenuItem.PerformClick()
                                   End Sub, Action(Of Form)))
            S.Form.MnuEditAisortAc_Dat.PerformClick()
            ' The editor opens with the saved file's titles in the file's own order.
            Assert.Equal(File.ReadAllLines(Path.Combine(Session.Data, "AiSortAc.dat")).Select(Function(L) L.Split(","c)(0)), Opened)
            ' The rescan of the default Airplanes folder finds four aircraft, and Save As writes
            ' exactly those four.
            Assert.Equal(4, Rebuilt.Length)
            Assert.Equal(0, Val(LastSpan))
            Assert.Equal(4, File.ReadAllLines(Path.Combine(Session.Home, "AiSortAc.dat")).Length)
            Assert.Equal(4, S.Form.CmbFsArcraft.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AircraftEditorRescansFewerAircraftThanTheRowSelected()
        Using S As New Session()
            ' fsx.cfg names a folder with the Caravan alone.
            My.Computer.FileSystem.CopyDirectory(Path.Combine(S.SimCopy, "SimObjects", "Airplanes", "C208_Caravan"), Path.Combine(S.SimCopy, "SimObjects", "One", "C208_Caravan"))
            File.WriteAllText(Path.Combine(S.SimCopy, "fsx.cfg"), "[MAIN]" & vbLf & "SimObjectPaths.0=SimObjects\One" & vbLf)
            Dim Rebuilt As String()
            S.Dialogs.Answer(CType(Sub(F As Form)
                                       Dim D As FrmCreateAircraftTxt = CType(F, FrmCreateAircraftTxt)
                                       ' The third row is selected before the rescan, which then
                                       ' leaves one row, so the old selection points past the new
                                       ' list.
                                       D.LstAircraft.Items(2).Selected = True
                                       Session.CallPrivate(D, "LstAircraft_Click", Nothing, EventArgs.Empty)
                                       D.MnuCreateAircraftTxt.PerformClick()
                                       Rebuilt = Titles(D)
                                       D.ButSave.PerformClick()
                                   End Sub, Action(Of Form)))
            S.Form.MnuEditAisortAc_Dat.PerformClick()
            Assert.Equal({"Cessna 208 Caravan Island Freight"}, Rebuilt)
            ' The main window's list keeps only the aircraft that the rescan found.
            Assert.Equal({"Cessna 208 Caravan Island Freight , Island Freight"}, S.Form.CmbFsArcraft.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub EditAirportNamesRewritesTheNamesRebuildsTheInfoAndRestarts()
        ' The test edits the shared AirportNames.txt, so the shipped text is kept here and written
        ' back in Finally for later tests.
        Dim Names As String = Path.Combine(Session.Home, "AirportNames.txt")
        Dim Shipped As String = File.ReadAllText(Names)
        Try
            ' A start that builds the airport info, so that the rename builds it a second time in
            ' one run.
            Using S As New Session(Open:=False)
                S.Open()
                ' The mark is deleted after Open, so only a restart caused by the rename can
                ' create it.
                File.Delete(RestartMark)
                S.Form.MnuEditAirportNames.PerformClick()
                ' The private focus handler is called directly, as a focus change would call it,
                ' before an airport code is typed.
                Session.CallPrivate(S.Form, "CmbAcio_GotFocus", Nothing, EventArgs.Empty)
                S.Form.CmbAcio.Text = "KBOI"
                ' Typing a code shows that airport's current name.
                Assert.Equal("Boise Air Terminal", S.Form.CmbAirportName.Text)
                ' The new name is queued before the rename menu, which asks for it.
                S.Dialogs.Answer("Boise Airport")
                S.Form.ConMEditThisAirportName.PerformClick()
                S.Form.ButOk.PerformClick()
                ' Only KBOI's name changes; every airport keeps its own name.
                Dim Renamed As String() = {"CYVR,Vancouver Intl", "KBOI,Boise Airport", "KGEG,Spokane Intl", "KPDX,Portland Intl", "KSEA,Seattle-Tacoma Intl"}
                Assert.Equal(Renamed, File.ReadAllLines(Names))
                ' The rebuilt AirportDatA.txt carries the new name in field 8 of the KBOI line.
                Assert.Equal(Renamed, File.ReadAllLines(Path.Combine(Session.Home, "AirportDatA.txt")).Select(Function(L) L.Split(","c)(0) & "," & L.Split(","c)(8)))
                ' Only the name prompt was shown, with no error message.
                Assert.Equal(1, S.Dialogs.Seen.Count)
                AssertRestarted()
                ' In the restarted program, without AirportList.txt in the working folder, the
                ' rebuild says so and the program restarts again.
                S.Restart()
                File.Delete(RestartMark)
                ' The airport list is removed to make the second rebuild fail.
                File.Delete(Path.Combine(S.Work, "AirportList.txt"))
                S.Form.MnuEditAirportNames.PerformClick()
                Session.CallPrivate(S.Form, "CmbAcio_GotFocus", Nothing, EventArgs.Empty)
                S.Form.CmbAcio.Text = "KGEG"
                S.Dialogs.Answer("Spokane")
                S.Form.ConMEditThisAirportName.PerformClick()
                S.Form.ButOk.PerformClick()
                ' Seen now counts three dialogs.
                Assert.Equal(3, S.Dialogs.Seen.Count)
                AssertRestarted()
            End Using
        Finally
            ' Written back even when an assertion fails.
            File.WriteAllText(Names, Shipped)
        End Try
    End Sub
End Class

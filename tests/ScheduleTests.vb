''' <summary>Jobs 4 (New), 5 (Load FsX Schedule), 7 (Save, Save As), 8 (Compile) and 14 (Move the Bgl).</summary>
Public Class ScheduleTests

    ''' <summary>
    ''' Loads the sample schedule and checks the main window. The label shows the file name. The
    ''' aircraft list shows one item per aircraft type. Picking a type and a tail number fills the
    ''' plan list and the legs list, and each leg's arrival time is shown beside its departure time.
    ''' </summary>
    <Fact>
    Public Sub LoadShowsAircraftTailNumbersAndLegsWithArrivalTimes()
        Using S As New Session()
            S.LoadSchedule()
            Assert.Equal("Scheds_Test.txt", S.Form.Label2.Text)
            ' Each aircraft item is its index followed by the type's title and airline text, in
            ' the order of the aircraft file.
            Assert.Equal({"0,Boeing 737-800 Pacific Northwest , Pacific Northwest", "1,Dash 8 Q400 Cascade Air , Cascade Air"}, S.Form.CmbScedAircraft.Items.Cast(Of String)().ToArray())
            S.SelectPlan("737", "N801PN")
            ' Selecting the 737 lists both of its plans, each one with its tail number and repeat
            ' period. The weekly plan is N801PN and the daily plan is N802PN.
            Assert.Equal({"0,N801PN,100,ONE_WEEK,IFR", "0,N802PN,100,ONE_DAY,IFR"}, S.Form.CmbSCedPlan.Items.Cast(Of String)().ToArray())
            ' Each arrival is the departure plus the flight from the leg before at 460 knots; leg 0
            ' flies from the last leg's airport.
            Assert.Equal({" Mon /08:00| Mon /08:14|350|101|KPDX|Portland Intl|",
                          " Mon /12:00| Mon /12:14|350|102|KSEA|Seattle-Tacoma Intl|",
                          "Tues /10:00|Tues /10:25|350|103|KGEG|Spokane Intl|",
                          "Tues /15:00|Tues /15:25|350|104|KSEA|Seattle-Tacoma Intl|"}, S.Legs())
            ' N802PN repeats ONE_DAY, so its times carry no day name. The weekly plan's times are
            ' prefixed with " Mon /" or "Tues /".
            S.SelectPlan("737", "N802PN")
            Assert.Equal("07:00|07:14|300|201|CYVR|Vancouver Intl|", S.Legs()(0))
            ' A good load shows only the file-open dialog, with no error message after it.
            Assert.Equal({"Load FsX Scheds File"}, S.Dialogs.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' Two loads are made, and each one must end with "Loading Aborted": first without the aircraft
    ''' file beside the schedule, then with a schedule cut short.
    ''' </summary>
    <Fact>
    Public Sub LoadWithoutTheAircraftFileOrOfAPlanCutShortIsAborted()
        Using S As New Session()
            ' Only the schedule is copied to the working folder, so AcTyps_Test.txt is missing
            ' there.
            S.AddData("Scheds_Test.txt")
            ' The path is queued before the menu click, because the file dialog opens inside
            ' PerformClick.
            S.Dialogs.Answer(Path.Combine(S.Work, "Scheds_Test.txt"))
            S.Form.mnuLoadSceds.PerformClick()
            Assert.Equal({"Load FsX Scheds File", "Loading Aborted"}, S.Dialogs.Seen)
            ' The file ends before the last plan's closing brace.
            S.AddData("AcTyps_Test.txt")
            File.WriteAllLines(Path.Combine(S.Work, "Scheds_Test.txt"), File.ReadAllLines(Path.Combine(Session.Data, "Scheds_Test.txt")).Take(18))
            S.Dialogs.Answer(Path.Combine(S.Work, "Scheds_Test.txt"))
            S.Form.mnuLoadSceds.PerformClick()
            Assert.Equal("Loading Aborted", S.Dialogs.Seen.Last())
            ' After the failed load no plan is counted: NUM_SCEDS holds -1, the same empty value
            ' that New sets, and the aircraft list stays empty.
            Assert.Equal(-1L, NUM_SCEDS)
            Assert.Equal(0, S.Form.CmbScedAircraft.Items.Count)
        End Using
    End Sub

    ''' <summary>
    ''' New after a load resets both counts to -1 and clears the schedule name and all three lists.
    ''' </summary>
    <Fact>
    Public Sub NewClearsTheSchedule()
        Using S As New Session()
            S.LoadSchedule()
            S.Form.MnuNew.PerformClick()
            Assert.Equal(-1, NUM_SCEDS)
            Assert.Equal(-1, NUM_AIRCRAFT)
            Assert.Equal("", FSX_SCEDS_FILE_NAME)
            Assert.Equal(0, S.Form.CmbScedAircraft.Items.Count)
            Assert.Equal(0, S.Form.CmbSCedPlan.Items.Count)
            Assert.Equal(0, S.Form.LstLegs.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheScheduleAndAircraftFiles()
        Using S As New Session()
            S.LoadSchedule()
            ' The edit is made straight in the global SCEDS array, not through the form, so that
            ' Save writes whatever that array holds.
            SCEDS(0).FLT_LEVEL(0) = "330"
            S.Form.MnuSave.PerformClick()
            Dim Expected As String() = File.ReadAllLines(Path.Combine(Session.Data, "Scheds_Test.txt"))
            ' Only the third line of the saved schedule differs from the shipped file. It is the
            ' first plan's first leg, now with level 330 in place of its old value.
            Expected(2) = "00800,KPDX,330,101"
            Assert.Equal(Expected, File.ReadAllLines(Path.Combine(S.Work, "Scheds_Test.txt")))
            ' The aircraft file is written back with the same lines, since nothing in it was
            ' edited.
            Assert.Equal(File.ReadAllLines(Path.Combine(Session.Data, "AcTyps_Test.txt")), File.ReadAllLines(Path.Combine(S.Work, "AcTyps_Test.txt")))
            ' A successful save enables Compile.
            Assert.True(S.Form.MnuCompile.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SaveThatCannotWriteAFileShowsTheErrorAndClosesTheFiles()
        Using S As New Session()
            S.LoadSchedule()
            ' A folder stands where the aircraft file would be written.
            File.Delete(Path.Combine(S.Work, "AcTyps_Test.txt"))
            ' Writing a file over a directory fails, so the save breaks after the schedule file
            ' and before the aircraft file is complete.
            Directory.CreateDirectory(Path.Combine(S.Work, "AcTyps_Test.txt"))
            S.Form.MnuSave.PerformClick()
            ' The failure is reported as "Error Saving files", the last dialog seen.
            Assert.Equal("Error Saving files", S.Dialogs.Seen.Last())
            ' The schedule file, written before the failure, is closed whole.
            Assert.Equal(File.ReadAllLines(Path.Combine(Session.Data, "Scheds_Test.txt")), File.ReadAllLines(Path.Combine(S.Work, "Scheds_Test.txt")))
            ' The form's cursor is back to Default after the failure.
            Assert.Equal(Cursors.Default, S.Form.Cursor)
        End Using
    End Sub

    <Fact>
    Public Sub SaveAsWritesTheFilesUnderTheNewNameWithCopies()
        Using S As New Session()
            S.LoadSchedule()
            ' The name is chosen in another folder; the files go to the working folder.
            S.Dialogs.Answer(Path.Combine(S.Scenery, "Copy.txt"))
            ' The test makes Save As visible and enabled itself before clicking it.
            S.Form.MnuSaveAs.Visible = True
            S.Form.MnuSaveAs.Enabled = True
            S.Form.MnuSaveAs.PerformClick()
            ' The name gets the "Scheds_" prefix, and the aircraft file is named after it.
            Assert.Equal("Scheds_Copy.txt", FSX_SCEDS_FILE_NAME)
            Dim Scheds As String() = File.ReadAllLines(Path.Combine(Session.Data, "Scheds_Test.txt"))
            Dim Types As String() = File.ReadAllLines(Path.Combine(Session.Data, "AcTyps_Test.txt"))
            Assert.Equal(Scheds, File.ReadAllLines(Path.Combine(S.Work, "Scheds_Copy.txt")))
            ' Save As writes each file twice, once under the new name and once as a "CopyOf "
            ' copy. All four files match the shipped files because nothing was edited.
            Assert.Equal(Scheds, File.ReadAllLines(Path.Combine(S.Work, "CopyOf Scheds_Copy.txt")))
            Assert.Equal(Types, File.ReadAllLines(Path.Combine(S.Work, "AcTyps_Copy.txt")))
            Assert.Equal(Types, File.ReadAllLines(Path.Combine(S.Work, "CopyOf AcTyps_Copy.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub CompileRunsTheBuilderAndTurnsItsLogIntoErrorLog()
        Using S As New Session()
            S.LoadSchedule()
            S.Form.MnuCompile.PerformClick()
            ' The builder's output goes to a folder named "Stats_" plus the schedule name without
            ' ".txt", here Stats_Scheds_Test.
            Dim Stats As String = Path.Combine(S.Work, "Stats_Scheds_Test")
            ' With no extra parking, the builder's own log reports that KGEG has no parking for
            ' the 737.
            Assert.Contains("error: Unable to find available parking at KGEG for Boeing 737-800 Pacific Northwest", File.ReadAllLines(Path.Combine(Stats, "TDBB.Log")))
            ' Error.log turns that builder error into one line naming the airport and the gate
            ' size it needs. The lines are trimmed before they are compared.
            Assert.Equal({"KGEG: Needs more Small Gates for :Boeing 737-800 Pacific Northwest"}, File.ReadAllLines(Path.Combine(Stats, "Error.log")).Select(Function(L) L.Trim()))
            ' The aircraft's runway types and the airport's runway surface are each kept.
            Assert.Equal({"HARD", "ASPHALT"}, {AC_RWTYPE, AP_RWTYPE})
            ' With errors present, the .Bgl stays in the working folder and Move the Bgl is
            ' enabled for a later move.
            Assert.True(File.Exists(Path.Combine(S.Work, "Scheds_Test.Bgl")))
            Assert.True(S.Form.MnuMoveBgl.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CompileWithExtraParkingHasNoErrorsRestoresTheListAndMovesTheBgl()
        Using S As New Session()
            S.LoadSchedule()
            ' A list left with the .TDB suffix by an earlier compile gives way to the current one.
            File.WriteAllLines(Path.Combine(S.Work, "AirportList.txt.TDB"), File.ReadAllLines(Path.Combine(S.Work, "AirportList.txt")).Take(7))
            ' One extra parking spot is enough to clear the KGEG parking error.
            S.Form.NupDParking.Value = 1
            S.Form.MnuCompile.PerformClick()
            Assert.False(File.Exists(Path.Combine(S.Work, "Stats_Scheds_Test", "Error.log")))
            Assert.DoesNotContain(File.ReadAllLines(Path.Combine(S.Work, "Stats_Scheds_Test", "TDBB.Log")), Function(L) L.Contains("error"))
            ' The working folder's AirportList.txt ends identical to the simulator folder's copy,
            ' and the stale .TDB copy has no effect on it.
            Assert.Equal(File.ReadAllText(Path.Combine(Session.Sim, "AirportList.txt")), File.ReadAllText(Path.Combine(S.Work, "AirportList.txt")))
            ' With no errors, the .Bgl is moved to the scenery folder as part of the compile.
            Assert.False(File.Exists(Path.Combine(S.Work, "Scheds_Test.Bgl")))
            Assert.True(File.Exists(Path.Combine(S.Scenery, "Scheds_Test.Bgl")))
            ' The extra-parking value is reset to 0 after the compile.
            Assert.Equal(0D, S.Form.NupDParking.Value)
        End Using
    End Sub

    <Fact>
    Public Sub CompileWithAMissingFileIsAborted()
        Using S As New Session()
            S.LoadSchedule()
            ' Removing a file the builder needs makes the compile stop before it starts.
            File.Delete(Path.Combine(S.Work, "countries_regions.csv"))
            S.Form.MnuCompile.PerformClick()
            ' Skip(1) drops the load dialog, so the abort message must be the only dialog the
            ' compile shows.
            Assert.Equal({"Compile Aborted"}, S.Dialogs.Seen.Skip(1))
            ' No stats folder is created when the compile is aborted.
            Assert.False(Directory.Exists(Path.Combine(S.Work, "Stats_Scheds_Test")))
        End Using
    End Sub

    <Fact>
    Public Sub MoveTheBglMovesItToTheAiFolder()
        Using S As New Session()
            ' An earlier compile left the .Bgl in the working folder; loading the schedule offers
            ' the move.
            File.WriteAllText(Path.Combine(S.Work, "Scheds_Test.Bgl"), "")
            S.LoadSchedule()
            ' Loading finds the leftover .Bgl and enables the move.
            Assert.True(S.Form.MnuMoveBgl.Enabled)
            S.Form.MnuMoveBgl.PerformClick()
            Assert.False(File.Exists(Path.Combine(S.Work, "Scheds_Test.Bgl")))
            Assert.True(File.Exists(Path.Combine(S.Scenery, "Scheds_Test.Bgl")))
        End Using
    End Sub
End Class

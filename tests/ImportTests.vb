''' <summary>Job 6: File > Import Fs9 Ttools Plan.</summary>
Public Class ImportTests

    <Fact>
    Public Sub AutoImportPairsEveryAircraftSavesTheScheduleAndLoadsIt()
        Using S As New Session()
            S.AddData("FlightPlans_Test.txt")
            S.AddData("Aircraft_Test.txt")
            SaveRegSettings("AiSort", "Folders", "TtoolsFolder", S.Work)
            S.Dialogs.Answer(Path.Combine(S.Work, "FlightPlans_Test.txt"), Path.Combine(S.Work, "Scheds_Imported.txt"))
            S.Form.MnuImport.PerformClick()
            ' The third Fs9 aircraft pairs with the 737 that the first already brought, and its plan
            ' goes to that aircraft.
            Assert.Equal({"0,N811PN, 100,ONE_WEEK,IFR", "{", "00800,KPDX,350,501", "01200,KSEA,350,502", "}",
                          "1,N411CA, 100,ONE_DAY,IFR", "{", "0600,KBOI,250,601", "1000,KSEA,250,602", "}",
                          "0,N812PN, 100,ONE_DAY,IFR", "{", "0900,KGEG,350,503", "1300,KSEA,350,504", "}"},
                         File.ReadAllLines(Path.Combine(S.Work, "Scheds_Imported.txt")))
            Assert.Equal({"0,Boeing 737-800 Pacific Northwest,460,5,410,10,2935,4500,HARD,17,GATE,50,yes,no",
                          "1,Dash 8 Q400 Cascade Air,360,5,270,10,1100,1500,HARD|SOFT,14,GATE|RAMP,50,yes,no"},
                         File.ReadAllLines(Path.Combine(S.Work, "AcTyps_Imported.txt")))
            ' The result is loaded as a schedule, with arrival times worked out.
            Assert.False(TT_FLAG)
            Assert.Equal("Scheds_Imported.txt", S.Form.Label2.Text)
            S.SelectPlan("Dash 8", "N411CA")
            Assert.Equal({"06:00|06:57|250|601|KBOI|Boise Air Terminal|", "10:00|10:57|250|602|KSEA|Seattle-Tacoma Intl|"}, S.Legs())
            S.SelectPlan("737", "N812PN")
            Assert.Equal({"09:00|09:25|350|503|KGEG|Spokane Intl|", "13:00|13:25|350|504|KSEA|Seattle-Tacoma Intl|"}, S.Legs())
        End Using
    End Sub

    <Fact>
    Public Sub FindNextSkipsAnAircraftUseThisAircraftImportsTheNextAndCancelKeepsThem()
        Using S As New Session()
            S.AddData("FlightPlans_Test.txt")
            S.AddData("Aircraft_Test.txt")
            SaveRegSettings("AiSort", "Folders", "TtoolsFolder", S.Work)
            ' A schedule loaded before the import leaves Save As hidden.
            S.LoadSchedule()
            S.Form.ChkAutFind.Checked = False
            S.Dialogs.Answer(Path.Combine(S.Work, "FlightPlans_Test.txt"))
            S.Form.MnuImport.PerformClick()
            ' The first plan's aircraft is found in AiSortAc.dat and waits for the user.
            Assert.StartsWith("Boeing 737-800 Pacific Northwest", S.Form.CmbFsArcraft.Text)
            Assert.True(S.Form.ButSelectThisAircraft.Enabled)
            S.Form.ButFindNext.PerformClick()
            Assert.StartsWith("Dash 8 Q400 Cascade Air", S.Form.CmbFsArcraft.Text)
            S.Form.ButSelectThisAircraft.PerformClick()
            Assert.StartsWith("Boeing 737-800 Pacific Northwest", S.Form.CmbFsArcraft.Text)
            ' Cancel, keeping what was imported: Save As writes it, and it is loaded.
            S.Dialogs.Answer(DialogResult.Yes, Path.Combine(S.Work, "Scheds_Imported.txt"))
            S.Form.ButCancel.PerformClick()
            Assert.Equal({"0,N411CA, 100,ONE_DAY,IFR", "{", "0600,KBOI,250,601", "1000,KSEA,250,602", "}"},
                         File.ReadAllLines(Path.Combine(S.Work, "Scheds_Imported.txt")))
            Assert.Equal("Scheds_Imported.txt", FSX_SCEDS_FILE_NAME)
        End Using
    End Sub

    <Fact>
    Public Sub APlanLineThatCannotBeReadIsReportedAndEndsTheReading()
        Using S As New Session()
            ' The first line's quoted first field has text after its closing quote.
            File.WriteAllLines(Path.Combine(S.Work, "FlightPlans_Test.txt"), {"""AC#1""x,N800PN,100%,24Hr,IFR"}.Concat(File.ReadAllLines(Path.Combine(Session.Data, "FlightPlans_Test.txt"))))
            S.AddData("Aircraft_Test.txt")
            SaveRegSettings("AiSort", "Folders", "TtoolsFolder", S.Work)
            S.Dialogs.Answer(Path.Combine(S.Work, "FlightPlans_Test.txt"))
            S.Form.MnuImport.PerformClick()
            ' Each plan's legs are read from the first line on, so none is imported.
            Assert.Contains("Loading Aborted", S.Dialogs.Seen)
            Assert.False(TT_FLAG)
            Assert.Equal(-1L, NUM_SCEDS)
        End Using
    End Sub
End Class

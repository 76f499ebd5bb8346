''' <summary>The rules that the jobs rest on: time conversions, leg timing checks and error texts.</summary>
Public Class RuleTests

    <Fact>
    Public Sub TimesConvertAcrossDaysAndTheWeeksEnd()
        ' Minutes count from Monday 00:00; "DHHMM" carries the day before the time.
        Assert.Equal(2370L, GetMins("11530"))
        ' Without a day digit the time counts as Monday, so 15:30 is 930 minutes.
        Assert.Equal(930L, GetMins("1530"))
        ' 2370 is 1440 + 930, which is day 1 at 15:30; passing True drops the day digit.
        Assert.Equal("11530", LongTimeFromMins(2370, False))
        Assert.Equal("1530", LongTimeFromMins(2370, True))
        ' 10079 is one minute short of a week of 10080 minutes, so it is day 6 at 23:59.
        Assert.Equal("62359", LongTimeFromMins(10079, False))
        ' Day names start at Monday for 0, and short names are padded to the width of "Tues".
        Assert.Equal(" Mon /00:00", DayTimeFromMins(0, False))
        ' 1530 minutes is day 1 (1440) plus 90 minutes, so it is Tuesday at 01:30.
        Assert.Equal("Tues /01:30", DayTimeFromMins(1530, False))
        Assert.Equal("01:30", DayTimeFromMins(1530, True))
        Assert.Equal(" Sun /23:59", DayTimeFromMins(10079, False))
        ' 10080, a full week, lies past the last day and comes back as "Mon/00:00" with no
        ' padding.
        Assert.Equal("Mon/00:00", DayTimeFromMins(10080, False))
        ' TTools days run from 1 for Monday; 0 is Sunday.
        Assert.Equal("495", TtTimeToMIns("1/08:15"))
        ' Sunday sits at the week's end: 6 × 1440 + 23 × 60 + 59 = 10079.
        Assert.Equal("10079", TtTimeToMIns("0/23:59"))
        ' With no day given, the time counts as Monday.
        Assert.Equal("495", TtTimeToMIns("08:15"))
        Assert.Equal("", TtTimeToMIns(""))
        ' The slash and colon are dropped, so "3/14:05" gives "31405" and a time with no day gives
        ' "1405".
        Assert.Equal("31405", GetLongTime("3/14:05"))
        Assert.Equal("1405", GetLongTime("/14:05"))
    End Sub

    <Fact>
    Public Sub ADepartureOutsideItsNeighboursMovesBetweenThem()
        CURRENT_PLAN = 0
        ReDim SCEDS(0)
        ' NUM_LEGS 2 marks three legs, at indexes 0 to 2.
        SCEDS(0).NUM_LEGS = 2
        SCEDS(0).DEP_TIME = {"600", "900", "800"}
        ' A middle leg goes halfway between its neighbours, the first to half the next departure,
        ' the last halfway from the one before to the week's end.
        CheckInsertDepTime(0, 1)
        ' 900 does not lie between 600 and 800, so it moves to (600 + 800) / 2 = 700.
        Assert.Equal(700, Val(SCEDS(0).DEP_TIME(1)))
        SCEDS(0).DEP_TIME = {"900", "700", "800"}
        CheckInsertDepTime(0, 0)
        ' 900 comes after the next departure, 700, so it becomes 700 / 2 = 350.
        Assert.Equal(350, Val(SCEDS(0).DEP_TIME(0)))
        SCEDS(0).DEP_TIME = {"600", "9000", "800"}
        CheckInsertDepTime(0, 2)
        ' 800 comes before 9000, so it moves halfway to the week's end: (9000 + 10080) / 2 = 9540.
        Assert.Equal(9540, Val(SCEDS(0).DEP_TIME(2)))
        SCEDS(0).DEP_TIME = {"600", "700", "800"}
        CheckInsertDepTime(0, 1)
        ' 700 already lies between 600 and 800, so it stays where it is.
        Assert.Equal(700, Val(SCEDS(0).DEP_TIME(1)))
    End Sub

    <Fact>
    Public Sub FlightTimesNeedTwoListedAirportsTenMilesApart()
        Using S As New Session()
            G_CANCEL = False
            ' KSEA to KPDX at a cruise of 460 takes about 14 minutes.
            Assert.Equal(14L, CLng(GetFlightTime("KSEA", "KPDX", 460)))
            Assert.False(G_CANCEL)
            ' An airport missing from the list sets G_CANCEL and is named in LblNote.
            GetFlightTime("KSEA", "KXYZ", 460)
            Assert.True(G_CANCEL)
            Assert.Equal("KXYZ does not exist in AirportList.txt", S.Form.LblNote.Text)
            G_CANCEL = False
            ' The same airport twice is less than 10 nm from itself, so it is refused as well.
            GetFlightTime("KSEA", "KSEA", 460)
            Assert.True(G_CANCEL)
            Assert.Equal("KSEA Is less than 10 Nms from KSEA", S.Form.LblNote.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TwoLegsInARowToOneAirportNeedTouchAndGoTimes()
        Using S As New Session()
            S.LoadSchedule()
            G_CANCEL = False
            ' The last leg and the first are in a row too.
            SCEDS(2).DESTINATION(3) = "KBOI"
            ' N401CA's leg 0 is KBOI, so after this change the last leg and leg 0 both go to KBOI.
            FindDuplicateLegs(2)
            Assert.True(G_CANCEL)
            Assert.Equal("Departure And Destination Airports Must be Different KBOI", S.Form.LblNote.Text)
            G_CANCEL = False
            SCEDS(2).T_G(0) = "400"
            SCEDS(2).T_G(3) = "1150"
            ' With touch-and-go times set on both legs, the repeated airport is allowed.
            FindDuplicateLegs(2)
            Assert.False(G_CANCEL)
        End Using
    End Sub

    <Fact>
    Public Sub ErrorLogNamesTheParkingEachAircraftNeeds()
        Using S As New Session()
            FSX_AIRPLANES_FILE_NAME = "AcTyps_Rules.txt"
            File.WriteAllLines(Path.Combine(S.Work, FSX_AIRPLANES_FILE_NAME), {
                "0,Jet,450,5,410,10,2000,4500,HARD,20,GATE,50,yes,no",
                "1,Prop,250,5,250,10,1000,1500,HARD,12,RAMP,50,yes,no",
                "2,Freighter,450,5,410,10,2000,4500,HARD,45,CARGO,50,yes,no",
                "3,Airliner,450,5,410,10,2000,4500,HARD,24,GATE,50,yes,no"})
            STATS_DIR = Path.Combine(S.Work, "Stats")
            Directory.CreateDirectory(STATS_DIR)
            File.WriteAllLines(Path.Combine(STATS_DIR, "TDBB.Log"), {
                "Read 5 airports",
                "error: Unable to find available parking at KGEG for Jet",
                "error: Unable to find available parking at KGEG for Jet",
                "error: Unable to find available parking at KBOI for Prop",
                "error: Unable to find available parking at KPDX for Freighter",
                "error: Unable to find available parking at CYVR for Airliner",
                "error: Airport KXYZ of flight plan N1 is not in AirportList.txt"})
            ' Repeated log lines give a single error line, and the "Read" line gives none; each
            ' parking error becomes a need, and the airport error keeps its own text without
            ' "error: ".
            S.Form.ProduceErrorText()
            ' Jet (radius 20) and Airliner (radius 24) both use GATE yet get different texts, so
            ' the wording depends on the radius as well as the type.
            Assert.Equal({"KGEG: Needs more Medium Gates for :Jet",
                          "KBOI: Needs more Medium Ga Ramps for :Prop",
                          "KPDX: Needs more Cargo ramps for :Freighter",
                          "CYVR: Needs more Gates with a radius of between 26 and 32 for :Airliner",
                          "Airport KXYZ of flight plan N1 is not in AirportList.txt"},
                         File.ReadAllLines(Path.Combine(STATS_DIR, "Error.log")).Select(Function(L) L.Trim()))
        End Using
    End Sub
End Class

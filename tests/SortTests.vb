''' <summary>Job 13: Tools > Sort, with Cancel, Resume Sort and a second Cancel.</summary>
Public Class SortTests

    ' Each leg leaves at least 45 minutes after the one before arrives, and every departure lies
    ' within the plan's repeat period.
    Private Shared Sub AssertFitsItsPeriod(ByVal Plan As Integer)
        Dim Period As Integer = If(SCEDS(Plan).REPEAT = "ONE_WEEK", 10080, 1440)
        For Leg As Integer = 0 To SCEDS(Plan).NUM_LEGS
            Assert.InRange(Val(SCEDS(Plan).DEP_TIME(Leg)), 0, Period - 1)
            If Leg > 0 Then Assert.True(Val(SCEDS(Plan).DEP_TIME(Leg)) >= Val(SCEDS(Plan).AR_TIME(Leg - 1)) + PARKING_TIME)
        Next
    End Sub

    <Fact>
    Public Sub SortRetimesEveryPlanToFitItsPeriod()
        Using S As New Session()
            S.LoadSchedule()
            S.Form.MnuSort.PerformClick()
            For Plan As Integer = 0 To 2
                AssertFitsItsPeriod(Plan)
            Next
            ' N802PN's second leg left 10 minutes after the first; it now leaves once the first has
            ' flown (14 minutes) and parked (45).
            S.SelectPlan("737", "N802PN")
            Assert.Equal({"07:00|07:14|300|201|CYVR|Vancouver Intl|", "07:59|08:13|300|202|KSEA|Seattle-Tacoma Intl|"}, S.Legs())
            ' The weekly plan already fitted and keeps its times.
            Assert.Equal({"480", "720", "2040", "2340"}, SCEDS(0).DEP_TIME.Take(4).Select(Function(T) Trim(T)))
            Assert.Equal("Please save scheds Before compiling", S.Form.LblNote.Text)
            Assert.True(S.Form.MnuSave.Enabled)
        End Using
    End Sub

    ' Presses Cancel once, when the sort reaches the plan with tail number N802PN.
    Private Shared Sub CancelAtN802PN(ByVal S As Session)
        Dim Pressed As Boolean = False
        AddHandler S.Form.CmbSCedPlan.SelectedIndexChanged, Sub()
                                                                If RE_TIMING AndAlso Not Pressed AndAlso S.Form.CmbSCedPlan.Text.Contains("N802PN") Then
                                                                    Pressed = True
                                                                    S.Form.ButCancel.PerformClick()
                                                                End If
                                                            End Sub
    End Sub

    <Fact>
    Public Sub CancelPausesAndResumeSortGoesOn()
        Using S As New Session()
            S.LoadSchedule()
            CancelAtN802PN(S)
            S.Form.MnuSort.PerformClick()
            Assert.Equal("Sorting Paused", S.Form.LblNote.Text)
            Assert.Equal("Resume Sort", S.Form.ButFindNext.Text)
            Assert.Equal(430, Val(SCEDS(1).DEP_TIME(1)))
            S.Form.ButFindNext.PerformClick()
            AssertFitsItsPeriod(1)
            AssertFitsItsPeriod(2)
            Assert.Equal(479, Val(SCEDS(1).DEP_TIME(1)))
            Assert.Equal("Find Next", S.Form.ButFindNext.Text)
            Assert.Equal("Please save scheds Before compiling", S.Form.LblNote.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ASecondCancelStopsTheSort()
        Using S As New Session()
            S.LoadSchedule()
            CancelAtN802PN(S)
            S.Form.MnuSort.PerformClick()
            S.Form.ButCancel.PerformClick()
            Assert.Equal("Please save scheds Before compiling", S.Form.LblNote.Text)
            Assert.Equal("Find Next", S.Form.ButFindNext.Text)
            Assert.False(S.Form.ButFindNext.Enabled)
            Assert.Equal(0L, HOLD_LOOP)
            Assert.Equal(430, Val(SCEDS(1).DEP_TIME(1)))
            ' Sorting again starts from the first plan: N801PN's second leg, moved to leave with
            ' its first, is retimed too.
            SCEDS(0).DEP_TIME(1) = SCEDS(0).DEP_TIME(0)
            S.Form.MnuSort.PerformClick()
            For Plan As Integer = 0 To 2
                AssertFitsItsPeriod(Plan)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub APlanTooLongForItsPeriodStopsTheSort()
        Using S As New Session()
            S.LoadSchedule()
            ' Four legs with 45 minutes of parking each cannot repeat every hour.
            SCEDS(2).REPEAT = "ONE_HOUR"
            S.Dialogs.Answer(DialogResult.OK)
            S.Form.MnuSort.PerformClick()
            Assert.Equal("Leg Timing Error", S.Dialogs.Seen.Last())
            Assert.Equal("Resume Sort", S.Form.ButFindNext.Text)
            Assert.Equal("TWO_HOURS", IN_CREASE)
        End Using
    End Sub
End Class

''' <summary>Jobs 10 (Edit > Find Airport, then Find Next) and 11 (Edit > Find UnRecognized ICAO).</summary>
Public Class FindTests

    ''' <summary>
    ''' Gives the shown plan's tail number and the selected leg's index, for example "N801PN leg 1".
    ''' </summary>
    Private Shared Function Shown(ByVal S As Session) As String
        Return S.Form.CmbSCedPlan.Text.Split(","c)(1) & " leg " & S.Form.LstLegs.SelectedIndices(0)
    End Function

    <Fact>
    Public Sub FindNextStepsThroughTheLegsToTheChosenAirport()
        Using S As New Session()
            S.LoadSchedule()
            S.Form.MnuFindAirport.PerformClick()
            S.Form.CmbAcio.Text = "KSEA"
            Dim Found As New List(Of String)
            ' Find Next stays enabled until the search runs out, and a hit counts only while
            ' FIND_NEXT holds "FindICAO".
            Do While S.Form.ButFindNext.Enabled
                S.Form.ButFindNext.PerformClick()
                If FIND_NEXT = "FindICAO" Then Found.Add(Shown(S))
            Loop
            ' Legs of a plan are searched in order, then the next plan's from its first leg.
            Assert.Equal({"N801PN leg 1", "N801PN leg 3", "N802PN leg 1", "N401CA leg 1", "N401CA leg 3"}, Found)
            ' FIND_NEXT is cleared once the search ends.
            Assert.Equal("", FIND_NEXT)
        End Using
    End Sub

    <Fact>
    Public Sub FindUnrecognizedIcaoFindsTheTypedIcao()
        Using S As New Session()
            S.LoadSchedule()
            S.Dialogs.Answer("KBOI")
            S.Form.MnuFindICAOnotInList.PerformClick()
            Assert.Equal("KBOI", SELECTED_ICAO)
            ' The typed ICAO is kept in SELECTED_ICAO, and its first leg is shown: N401CA's leg 0,
            ' which is KBOI.
            Assert.Equal("N401CA leg 0", Shown(S))
        End Using
    End Sub

    <Fact>
    Public Sub BothFindsSearchAScheduleOfOnePlan()
        Using S As New Session()
            ' The first plan of Scheds_Test.txt alone.
            File.WriteAllLines(Path.Combine(S.Work, "Scheds_One.txt"), File.ReadAllLines(Path.Combine(Session.Data, "Scheds_Test.txt")).Take(7))
            S.AddData("AcTyps_Test.txt", "AcTyps_One.txt")
            ' KGEG is queued after the file name and answers the later unrecognized-ICAO prompt;
            ' N801PN's leg 2 is its KGEG leg.
            S.Dialogs.Answer(Path.Combine(S.Work, "Scheds_One.txt"), "KGEG")
            S.Form.mnuLoadSceds.PerformClick()
            ' A schedule of one plan gives NUM_SCEDS 0.
            Assert.Equal(0L, NUM_SCEDS)
            S.Form.MnuFindAirport.PerformClick()
            S.Form.CmbAcio.Text = "KSEA"
            S.Form.ButFindNext.PerformClick()
            Assert.Equal("N801PN leg 1", Shown(S))
            S.Form.MnuFindICAOnotInList.PerformClick()
            Assert.Equal("N801PN leg 2", Shown(S))
        End Using
    End Sub
End Class

''' <summary>Job 15 (Tools > Create Auto Flight Plans) and job 16 (Help).</summary>
Public Class AutoPlanTests

    ''' <summary>
    ''' Each S.Dialogs.Answer call comes before the click whose dialog it answers, so the order of
    ''' these lines must follow the order of the dialogs.
    ''' </summary>
    <Fact>
    Public Sub CreateAutoFlightPlansWritesTheFilesRunsTheBuilderAndShowsErrorLog()
        Using S As New Session()
            S.Form.MnuCreateAutoFps.PerformClick()
            Application.DoEvents()
            Dim D As FrmCreateAutoFps = Global.AiSort.My.MyProject.Forms.FrmCreateAutoFps
            ' The test data gives three aircraft types and two countries, and only the Boeing is
            ' ticked, so AcTyps_Auto.txt must end up holding that one line.
            Assert.Equal(3, D.LVAirCraft.Items.Count)
            Assert.Equal({"Canada", "United States"}, D.TvAirports.Nodes.Cast(Of TreeNode)().Select(Function(N) N.Text))
            D.LVAirCraft.Items.Cast(Of ListViewItem)().First(Function(I) I.SubItems(2).Text.StartsWith("Boeing")).Checked = True
            ' One airport is not enough; once it is unticked, it is not among the next try's.
            D.TvAirports.Nodes(1).Nodes.Cast(Of TreeNode)().First(Function(N) N.Text.StartsWith("KBOI")).Checked = True
            S.Dialogs.Answer(Path.Combine(S.Work, "Scheds_Auto.txt"), DialogResult.OK)
            D.ButCreatePlans.PerformClick()
            ' With KBOI alone ticked, the click must stop before any file is written, so
            ' AutoAps.txt must not exist yet.
            Assert.False(File.Exists(Path.Combine(S.Work, "AutoAps.txt")))
            For Each Airport As TreeNode In D.TvAirports.Nodes(1).Nodes
                ' This loop ticks KGEG and KSEA and also unticks KBOI, leaving exactly two
                ' airports for the second try.
                Airport.Checked = Airport.Text.StartsWith("KGEG") OrElse Airport.Text.StartsWith("KSEA")
            Next
            ' The name is chosen in another folder; the files go to the working folder.
            S.Dialogs.Answer(Path.Combine(S.Scenery, "Scheds_Auto.txt"))
            D.ButCreatePlans.PerformClick()
            Assert.Equal({"0,Boeing 737-800 Pacific Northwest,460,5,410,10,2935,4500,HARD,17,GATE,50,yes,no"}, File.ReadAllLines(Path.Combine(S.Work, "AcTyps_Auto.txt")))
            Dim Airports As String() = File.ReadAllLines(Path.Combine(S.Work, "AutoAps.txt"))
            ' Only airport lines have eight or more comma fields, and RUNWAY and PARKING lines
            ' have fewer, so this picks out just the airports written.
            Assert.Equal({"KGEG", "KSEA"}, Airports.Where(Function(L) L.Split(","c).Length >= 8).Select(Function(L) L.Split(","c)(0)).OrderBy(Function(I) I))
            Assert.Contains("    PARKING,14.0,RAMP", Airports)
            Dim Stats As String = Path.Combine(S.Work, "Stats_Scheds_Auto")
            ' The only error expected is the 737's parking at KGEG; KSEA must report none.
            Assert.Equal({"KGEG: Needs more Small Gates for :Boeing 737-800 Pacific Northwest"}, File.ReadAllLines(Path.Combine(Stats, "Error.log")).Select(Function(L) L.Trim()))
            Assert.True(S.Form.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub HelpOpensTheHelpFileWithoutAnError()
        Using S As New Session()
            S.Form.HelpToolStripMenuItem.PerformClick()
            ' Opening the help must show no dialog of any kind, not only no error.
            Assert.Empty(S.Dialogs.Seen)
        End Using
    End Sub
End Class

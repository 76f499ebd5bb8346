''' <summary>Job 1 (start) and job 17 (About).</summary>
Public Class StartTests

    ' Each ICAO of the ICAO box with the name at the same index of the name box.
    Private Shared Function AirportPairs(ByVal S As Session) As String()
        Return S.Form.CmbAcio.Items.Cast(Of String)().Select(Function(Icao, I) Icao & " " & CStr(S.Form.CmbAirportName.Items(I))).ToArray()
    End Function

    Private Shared ReadOnly Airports As String() = {"CYVR Vancouver Intl", "KBOI Boise Air Terminal", "KGEG Spokane Intl", "KPDX Portland Intl", "KSEA Seattle-Tacoma Intl"}

    <Fact>
    Public Sub StartReadsTheSavedFoldersAndFillsTheAircraftAndAirportLists()
        Using S As New Session(Open:=False)
            ' A short line before the first airport and a row of seven fields among them are passed
            ' over; every airport of eight fields is read.
            Dim List As String = Path.Combine(S.Work, "AirportList.txt")
            Dim Rows As New List(Of String)(File.ReadAllLines(List))
            Rows.Insert(7, "KXXX,46.0,-120.0,1000,C,1,1.0")
            File.WriteAllLines(List, {"Airports"}.Concat(Rows))
            S.Open()
            ' Every folder and file checks out, fsx.cfg's path among them, so no red note.
            Assert.Equal(Path.Combine(S.SimCopy, "fsx.cfg"), FSX_CFG)
            Assert.Equal("", S.Form.LblNote.Text)
            Assert.Equal(3, S.Form.CmbFsArcraft.Items.Count)
            Assert.Contains("Boeing 737-800 Pacific Northwest , Pacific Northwest", S.Form.CmbFsArcraft.Items.Cast(Of String)())
            Assert.Equal(4, NUM_AIRPORTS)
            Assert.Equal("Seattle-Tacoma Intl", AIR_PORTS.First(Function(A) A.icao = "KSEA").AP_NAME)
            Assert.True(File.Exists(Path.Combine(Session.Home, "AirportDatA.txt")))
            ' One item per airport in each box, sorted by ICAO, each name beside its own ICAO.
            Assert.Equal(Airports, AirportPairs(S))
            ' The next start reads the airport cache, which gives the same lists.
            File.WriteAllText(Path.Combine(S.Work, "AirportList.txt"), "")
            S.Restart()
            Assert.Equal(4, NUM_AIRPORTS)
            Assert.Equal(Airports, AirportPairs(S))
        End Using
    End Sub

    <Fact>
    Public Sub AMissingFolderOrFileGivesTheRedNote()
        Using S As New Session(Open:=False, AircraftData:=False)
            S.Open()
            Assert.Equal(Color.Red, S.Form.LblNote.ForeColor)
            Assert.StartsWith("Some of the Folders Or Files Are not Found", S.Form.LblNote.Text)
            Assert.Equal(0, S.Form.CmbFsArcraft.Items.Count)
            ' An AiSortAc.dat with no aircraft in it leaves the list empty.
            File.WriteAllText(Path.Combine(Session.Home, "AiSortAc.dat"), "")
            S.Restart()
            Assert.Equal("", S.Form.LblNote.Text)
            Assert.Equal(0, S.Form.CmbFsArcraft.Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheAssemblyDetails()
        ' The About box shows the details of the program that runs it: AiSort.exe carries them, and
        ' here, where the test runner is that program, the box shows the runner's.
        Dim Program As New ApplicationServices.AssemblyInfo(GetType(FrmAiSort).Assembly)
        Assert.Equal({"AiSort", "AiSort", "1.0.0.0", "Copyright © AiSort", "AiSort"}, {Program.Title, Program.ProductName, Program.Version.ToString(), Program.Copyright, Program.CompanyName})
        Assert.StartsWith("Edits, sorts and compiles", Program.Description)
        Dim Runner As New ApplicationServices.AssemblyInfo(Reflection.Assembly.GetEntryAssembly())
        Using S As New Session()
            S.Form.AboutToolStripMenuItem.PerformClick()
            Application.DoEvents()
            Dim About As AboutBox1 = Global.AiSort.My.MyProject.Forms.AboutBox1
            Assert.True(About.Visible)
            Assert.Equal("About " & Runner.Title, About.Text)
            Assert.Equal(Runner.ProductName, About.AiSort.Text)
            Assert.Equal("Version " & Runner.Version.ToString(), About.LabelVersion.Text)
        End Using
    End Sub
End Class

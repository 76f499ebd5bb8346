''' <summary>
''' Job 2 (Settup > Settup Folders), job 3 (Settup > Edit Create Aircraft Data) and job 12 (Edit >
''' Edit Airport Names).
''' </summary>
Public Class SetupTests

    Private Shared ReadOnly RestartMark As String = Environment.GetEnvironmentVariable(Runner.RestartMark)

    <Fact>
    Public Sub SettupFoldersChecksThePathsCopiesTheBuilderSavesAndRestarts()
        Using S As New Session(Open:=False)
            For Each Name As String In {"TrafficDatabaseBuilder.exe", "countries_regions.csv"}
                File.Delete(Path.Combine(S.Work, Name))
            Next
            For Each Key As String In {"WorkingFolder", "FsXFolder", "SDKFolder", "AiBglFolder", "FsXCfg"}
                SaveRegSettings("AiSort", "Folders", Key, "")
            Next
            File.Delete(RestartMark)
            S.Open()
            Dim Colours As New List(Of Color)
            Dim ContinueEnabled As Boolean
            S.Dialogs.Answer(CType(Sub(F As Form)
                                       Dim D As FrmFindFolders = CType(F, FrmFindFolders)
                                       D.TxtFsXFolder.Text = S.Work
                                       Colours.Add(D.TxtFsXFolder.ForeColor)
                                       D.TxTWorkingFile.Text = S.Work
                                       D.TxtFsXFolder.Text = S.SimCopy
                                       D.TxtSDKFolder.Text = Path.Combine(S.SimCopy, "SDK")
                                       D.TxtFsXCfg.Text = Path.Combine(S.SimCopy, "fsx.cfg")
                                       D.TxtBglFolder.Text = S.Scenery
                                       Colours.AddRange({D.TxTWorkingFile, D.TxtFsXFolder, D.TxtSDKFolder, D.TxtFsXCfg, D.TxtBglFolder}.Select(Function(T) T.ForeColor))
                                   End Sub, Action(Of Form)),
                             CType(Sub(F As Form)
                                       Dim D As FrmFindFolders = CType(F, FrmFindFolders)
                                       ContinueEnabled = D.ButFoldersOk.Enabled
                                       D.ButFoldersOk.PerformClick()
                                       D.ButOk.PerformClick()
                                   End Sub, Action(Of Form)))
            S.Form.MnuFindFolders.PerformClick()
            Assert.Equal({Color.Red, Color.Black, Color.Black, Color.Black, Color.Black, Color.Black}, Colours)
            Assert.True(ContinueEnabled)
            Assert.True(File.Exists(Path.Combine(S.Work, "TrafficDatabaseBuilder.exe")))
            Assert.True(File.Exists(Path.Combine(S.Work, "countries_regions.csv")))
            Assert.Equal({S.Work, S.SimCopy, Path.Combine(S.SimCopy, "SDK"), S.Scenery, Path.Combine(S.SimCopy, "fsx.cfg")},
                         {"WorkingFolder", "FsXFolder", "SDKFolder", "AiBglFolder", "FsXCfg"}.Select(Function(K) GetRegSettings("AiSort", "Folders", K)))
            AssertRestarted()
        End Using
    End Sub

    ' The restarted program (here, a second start of the test runner) leaves its mark.
    Private Shared Sub AssertRestarted()
        Dim Waited As Integer = 0
        Do Until File.Exists(RestartMark) OrElse Waited > 300
            Threading.Thread.Sleep(100)
            Waited += 1
        Loop
        Assert.True(File.Exists(RestartMark))
    End Sub
End Class

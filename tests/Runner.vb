''' <summary>
''' Runs this assembly's tests in its own process, so that the program's folder
''' (Application.StartupPath) is the folder that holds AiSort.exe and the files beside it. A
''' second start of this runner, which is what the program's Application.Restart makes, only
''' leaves a mark that the tests read.
''' </summary>
Public Module Runner
    Public Const RestartMark As String = "AISORT_TESTS_RESTART_MARK"
    Private ReadOnly Finished As New Threading.ManualResetEvent(False)
    Private Failed As Integer

    Function Main() As Integer
        If Environment.GetEnvironmentVariable(RestartMark) IsNot Nothing Then
            File.WriteAllText(Environment.GetEnvironmentVariable(RestartMark), "restarted")
            Return 0
        End If
        Dim Scratch As String = Path.Combine(Path.GetTempPath(), "aisort-tests-" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(Scratch)
        Environment.SetEnvironmentVariable(RestartMark, Path.Combine(Scratch, "restarted"))
        Using Tests As AssemblyRunner = AssemblyRunner.WithoutAppDomain(GetType(Runner).Assembly.Location)
            Tests.OnTestStarting = Sub(Info) Console.WriteLine("START " & Info.TestDisplayName)
            Tests.OnTestPassed = Sub(Info) Console.WriteLine("PASS " & Info.TestDisplayName)
            Tests.OnTestFailed = Sub(Info)
                                     Failed += 1
                                     Console.WriteLine("FAIL " & Info.TestDisplayName & vbLf & Info.ExceptionMessage & vbLf & Info.ExceptionStackTrace)
                                 End Sub
            Tests.OnExecutionComplete = Sub(Info)
                                            Console.WriteLine((Info.TotalTests - Info.TestsFailed - Info.TestsSkipped) & " passed, " & Info.TestsFailed & " failed, " & Info.TestsSkipped & " skipped")
                                            Finished.Set()
                                        End Sub
            If Environment.GetEnvironmentVariable("AISORT_TESTS") IsNot Nothing Then Tests.TestCaseFilter = Function(T) T.DisplayName.Contains(Environment.GetEnvironmentVariable("AISORT_TESTS"))
            Tests.Start(parallel:=False)
            Finished.WaitOne()
            Do While Tests.Status <> AssemblyRunnerStatus.Idle
                Threading.Thread.Sleep(50)
            Loop
        End Using
        Try
            Directory.Delete(Scratch, True)
        Catch
        End Try
        Return If(Failed = 0, 0, 1)
    End Function
End Module

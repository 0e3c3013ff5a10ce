Imports Xunit.Runners

''' <summary>
''' Runs this assembly's tests in this process, so that the program's forms see no command-line
''' argument but the ones a test gives, and ends with the line "N passed, N failed".
''' </summary>
Module TestMain
    Private Passed, Failed As Integer
    Private ReadOnly Finished As New Threading.ManualResetEvent(False)

    Function Main(ByVal Args As String()) As Integer
        Using runner As AssemblyRunner = AssemblyRunner.WithoutAppDomain(Reflection.Assembly.GetExecutingAssembly().Location)
            runner.OnTestPassed = Sub(info) Passed += 1
            runner.OnTestFailed = Sub(info)
                                      Failed += 1
                                      Console.WriteLine("FAIL " & info.TestDisplayName & ": " & info.ExceptionMessage & vbLf & info.ExceptionStackTrace)
                                  End Sub
            runner.OnExecutionComplete = Sub(info) Finished.Set()
            ' Arguments, when given, pick the tests whose names hold one of them.
            If Args.Length > 0 Then runner.TestCaseFilter = Function(Test) Args.Any(Function(Part) Test.DisplayName.Contains(Part))
            runner.Start(parallel:=False)
            Finished.WaitOne()
            Do While runner.Status <> AssemblyRunnerStatus.Idle
                Threading.Thread.Sleep(50)
            Loop
        End Using
        Console.WriteLine(Passed & " passed, " & Failed & " failed")
        Return If(Failed = 0 AndAlso Passed > 0, 0, 1)
    End Function
End Module

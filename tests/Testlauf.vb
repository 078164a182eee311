Imports System.Threading
Imports Xunit.Runners

' Startet alle Tests dieser Assembly der Reihe nach und schließt mit "N passed, N failed".
Public Module Testlauf
    Public Function Main() As Integer
        Dim myBestanden, myFehlgeschlagen As Integer
        Dim myFertig As New ManualResetEvent(False)
        ' WithoutAppDomain runs the tests in this process, so the environment settings of
        ' Testumgebung apply to them.
        Using myLauf = AssemblyRunner.WithoutAppDomain(GetType(Testlauf).Assembly.Location)
            ' The callbacks come from the runner's threads, so the counters are increased with
            ' Interlocked.
            myLauf.OnTestPassed = Sub(i) Interlocked.Increment(myBestanden)
            myLauf.OnTestFailed =
                Sub(i)
                    Interlocked.Increment(myFehlgeschlagen)
                    Console.WriteLine("FAILED " & i.TestDisplayName & ": " & i.ExceptionMessage & vbLf & i.ExceptionStackTrace)
                End Sub
            myLauf.OnExecutionComplete = Sub(i) myFertig.Set()
            ' The tests run one after another, as CollectionBehavior in Testumgebung also
            ' requires.
            myLauf.Start(parallel:=False)
            myFertig.WaitOne()
            ' OnExecutionComplete can fire before the runner is idle again. Disposing a runner
            ' that is not idle throws, so this waits in 50 ms steps.
            Do While myLauf.Status <> AssemblyRunnerStatus.Idle
                Thread.Sleep(50)
            Loop
        End Using
        Console.WriteLine(myBestanden & " passed, " & myFehlgeschlagen & " failed")
        ' The exit code is 0 only when at least one test passed and none failed, so finding no
        ' tests at all also returns 1.
        Return If(myFehlgeschlagen = 0 AndAlso myBestanden > 0, 0, 1)
    End Function
End Module

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program reads its settings from the folder its process started from, and the test host
''' starts elsewhere. So each test runs its body again in a child process started from the test
''' folder: Main there runs that one test method.
''' </summary>
Friend Module Program

    Private Const C_Child As String = "SK5012_TEST_CHILD"

    Function Main(ByVal args() As String) As Integer
        Dim typ As Type = GetType(Program).Assembly.GetType(args(0))
        Try
            typ.GetMethod(args(1)).Invoke(Activator.CreateInstance(typ), Nothing)
            Return 0
        Catch ex As Reflection.TargetInvocationException
            Console.Error.WriteLine(ex.InnerException.ToString())
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' In the test host: runs the calling test in a child process, fails with its output when it
    ''' fails, and returns True. In the child: returns False, so the test's body runs.
    ''' </summary>
    Friend Function RunInChild() As Boolean
        If Environment.GetEnvironmentVariable(C_Child) = "1" Then Return False
        Dim mth As Reflection.MethodBase = New StackFrame(1).GetMethod()
        Dim psi As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SK5012.Tests.exe") & """ " & mth.DeclaringType.FullName & " " & mth.Name) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        psi.EnvironmentVariables(C_Child) = "1"
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using prc As Process = Process.Start(psi)
            Dim tskOut = prc.StandardOutput.ReadToEndAsync()
            Dim strErr As String = prc.StandardError.ReadToEnd()
            Assert.True(prc.WaitForExit(300000), "the child did not end")
            Assert.True(prc.ExitCode = 0, strErr & tskOut.Result)
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Starts the program as Main does and runs act on the range screen once it is shown.
    ''' </summary>
    Friend Sub Start(ByVal act As Action(Of Frmプリント範囲.mFrmプリント範囲))
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim frm As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲
                                 If frm Is Nothing OrElse Not frm.Visible Then Return
                                 tmr.Stop()
                                 act(frm)
                                 If frm.Visible Then frm.Close()
                             End Sub
        tmr.Start()
        mFrmSK5012.Main()
        tmr.Dispose()
    End Sub

End Module

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program reads its settings from the folder its process started from, and the test host
''' starts elsewhere. So each test runs its body again in a child process started from the test
''' folder: Main there runs that one test method.
''' </summary>
Friend Module Program

    Private Const C_Child As String = "SK5012_TEST_CHILD"

    ''' <summary>
    ''' The program folder, where the settings and the definition file live.
    ''' </summary>
    Friend ReadOnly gstrDir As String = AppDomain.CurrentDomain.BaseDirectory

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
    ''' fails or writes to its error output twice running (now and then a display under Xvfb fails
    ''' to open), and returns True.
    ''' In the child: returns False, so the test's body runs.
    ''' </summary>
    Friend Function RunInChild() As Boolean
        If Environment.GetEnvironmentVariable(C_Child) = "1" Then Return False
        Dim mth As Reflection.MethodBase = New StackFrame(1).GetMethod()
        Dim strOut As String = ""
        For intTry As Integer = 1 To 2
            Dim psi As New ProcessStartInfo("mono", """" & IO.Path.Combine(gstrDir, "SK5012.Tests.exe") & """ " & mth.DeclaringType.FullName & " " & mth.Name) With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
            psi.EnvironmentVariables(C_Child) = "1"
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            Using prc As Process = Process.Start(psi)
                Dim tskOut = prc.StandardOutput.ReadToEndAsync()
                ' Mono's X11 driver now and then warns that it could not set the X locale modifiers;
                ' that line tells of the machine, not of the program.
                Dim strErr As String = prc.StandardError.ReadToEnd().Replace("Could not set X locale modifiers" & vbLf, "")
                Assert.True(prc.WaitForExit(300000), "the child did not end")
                strOut &= strErr & tskOut.Result
                If prc.ExitCode = 0 AndAlso strErr = "" Then Return True
            End Using
        Next
        Assert.True(False, strOut)
        Return True
    End Function

    ''' <summary>
    ''' Starts the program as Main does and runs act on the range screen once it is shown. The
    ''' module's state starts anew, as in a new process.
    ''' </summary>
    Friend Sub Start(ByVal act As Action(Of Frmプリント範囲.mFrmプリント範囲))
        GetType(ModSK5012_Main).TypeInitializer.Invoke(Nothing, Nothing)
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

    ''' <summary>
    ''' Runs act on the first shown form of type T (of that type name, when given) as soon as the
    ''' next step opens one.
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(ByVal act As Action(Of T), Optional ByVal strTypeName As String = Nothing)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 Dim frm As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(
                                     Function(f) f.Visible AndAlso (strTypeName Is Nothing OrElse f.GetType().Name = strTypeName))
                                 If frm Is Nothing Then Return
                                 tmr.Stop()
                                 act(frm)
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Closes the next message box the program shows; the function hands back its text.
    ''' </summary>
    Friend Function WhenMsgBox() As Func(Of String)
        Dim strText As String = Nothing
        WhenShown(Of Form)(Sub(frm)
                               strText = CStr(frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or
                                                                     Reflection.BindingFlags.Instance).GetValue(frm))
                               frm.Close()
                           End Sub, "MessageBoxForm")
        Return Function() strText
    End Function

    ''' <summary>
    ''' Clicks function key intKey (13–24 for Shift+F1–F12) on the range screen's key panel.
    ''' </summary>
    Friend Sub Press(ByVal frm As Frmプリント範囲.mFrmプリント範囲, ByVal intKey As Integer)
        CType(frm.CntFP.flpKey.Controls("btnF" & intKey), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Empties the data tables, then runs the test's own statements on the program's database.
    ''' </summary>
    Friend Sub DbReset(ParamArray strSQL() As String)
        Dim objDB As New clsCommDB.mclsCommDB With {.mstrPATH = gstrDir}
        objDB.pfc共通開始(Nothing)
        objDB.pfcDBOpen()
        Dim strAll As New List(Of String) From {"TRUNCATE tenpo, bunri, bumon, tanto, siire, maker, sname, syohn, tanakan, tanakan_sub, zaiko, uriage"}
        strAll.AddRange(strSQL)
        For Each str As String In strAll
            Dim cmd As New System.Data.OracleClient.OracleCommand(str, objDB.mcnnMate)
            cmd.ExecuteNonQuery()
        Next
        objDB.mcnnMate.Close()
    End Sub

    Private ReadOnly mstrSettings As String = IO.Path.Combine(gstrDir, "INI", "Setting.XML")
    Private ReadOnly Shift_JIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' One element of the settings file.
    ''' </summary>
    Friend Function Setting(ByVal strName As String) As String
        Return Text.RegularExpressions.Regex.Match(IO.File.ReadAllText(mstrSettings, Shift_JIS), "<" & strName & ">([^<]*)</").Groups(1).Value
    End Function

    Friend Sub SetSetting(ByVal strName As String, ByVal strValue As String)
        Dim str As String = Text.RegularExpressions.Regex.Replace(IO.File.ReadAllText(mstrSettings, Shift_JIS),
            "<" & strName & "\s*/>|<" & strName & ">[^<]*</" & strName & ">", "<" & strName & ">" & strValue & "</" & strName & ">")
        IO.File.WriteAllText(mstrSettings, str, Shift_JIS)
    End Sub

End Module

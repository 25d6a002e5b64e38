Imports System.Reflection

''' <summary>
''' A logger on the program's COM3 for one test: socat makes a pseudo-terminal pair in a folder of the
''' test's own (COM3 for the program, DEV3 for the logger), the logger stand-in answers on DEV3 from a
''' memory file written from the given lines (one 128-byte page a line in hex; the stand-in's sample
''' if none are given), the Mono registry lists "\Device\Silabser0" = "COM3", the current directory is
''' that folder (Mono opens "COM3" as a path) and the main window is shown (its Timer1 paces the port
''' code). While the link lives, every message box is answered with its first button and its text
''' kept in Messages. Dispose resets the program as its own Timer1 does, and ends socat and the
''' stand-in. The test host needs LD_PRELOAD naming stubs/ptyshim.so:
'''   dotnet test tests -- RunConfiguration.EnvironmentVariables.LD_PRELOAD=$PWD/stubs/ptyshim.so
''' </summary>
Public Class LoggerLink
    Implements IDisposable

    Shared ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    Shared ReadOnly RegistryFolder As String = Path.Combine(Path.GetTempPath(), "selmezo-registry-" & Process.GetCurrentProcess().Id)

    ''' <summary>The folder holding COM3, DEV3 and memory.txt.</summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "selmezo-link-" & Guid.NewGuid().ToString("N"))
    ''' <summary>The stand-in's output: "ready", then one line per command and its reply.</summary>
    Public ReadOnly Log As New List(Of String)
    ''' <summary>The texts of the message boxes answered while the link lived.</summary>
    Public ReadOnly Messages As New List(Of String)

    ReadOnly previousFolder As String = Environment.CurrentDirectory
    ReadOnly socat, logger As Process
    ReadOnly answerer As New Timer With {.Interval = 50}

    ''' <summary>The stand-in's sample memory, one page a line.</summary>
    Shared Function Sample() As List(Of String)
        Return File.ReadAllLines(Path.Combine(Bin, "sample-memory.txt")).ToList()
    End Function

    ''' <summary>Writes hex bytes into a page line at a byte offset: Patch(lines, 1, 64, "41424344").</summary>
    Shared Sub Patch(ByVal lines As IList(Of String), ByVal page As Integer, ByVal offset As Integer, ByVal hex As String)
        lines(page) = lines(page).Remove(offset * 2, hex.Length).Insert(offset * 2, hex)
    End Sub

    Sub New(Optional ByVal memoryLines As IEnumerable(Of String) = Nothing, Optional ByVal battery As Integer = 15)
        If Not If(Environment.GetEnvironmentVariable("LD_PRELOAD"), "").Contains("ptyshim") Then
            Throw New InvalidOperationException("Run the tests with LD_PRELOAD naming stubs/ptyshim.so (dotnet test tests -- RunConfiguration.EnvironmentVariables.LD_PRELOAD=$PWD/stubs/ptyshim.so): Mono can't open a pseudo-terminal without it.")
        End If
        Forms.DataloggerMain.Show()
        Directory.CreateDirectory(Folder)
        File.WriteAllLines(Path.Combine(Folder, "memory.txt"), If(memoryLines, Sample()))
        Try
            socat = Start("socat", "pty,raw,echo=0,link=COM3 pty,raw,echo=0,link=DEV3")
            If Not PumpUntil(Function() File.Exists(Path.Combine(Folder, "DEV3"))) Then Throw New InvalidOperationException("socat made no link")
            logger = Start("mono", """" & Path.Combine(Bin, "LoggerStandIn.exe") & """ DEV3 memory.txt " & battery)
            AddHandler logger.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then SyncLock Log : Log.Add(e.Data) : End SyncLock
            logger.BeginOutputReadLine()
            If Not PumpUntil(Function() Log.Contains("ready") OrElse logger.HasExited) OrElse logger.HasExited Then
                Throw New InvalidOperationException("The logger stand-in did not start: " & If(logger.HasExited, logger.StandardError.ReadToEnd(), "no answer"))
            End If
        Catch
            Dispose()
            Throw
        End Try

        ' Mono reads MONO_REGISTRY_PATH once, at the first registry use, so one folder serves the run.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", RegistryFolder)
        Using key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Hardware\DeviceMap\SerialComm")
            key.SetValue("\Device\Silabser0", "COM3")
        End Using
        Environment.CurrentDirectory = Folder

        AddHandler answerer.Tick, Sub()
                                      For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible).ToList()
                                          Messages.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                          box.Controls.OfType(Of Button)().First().PerformClick()
                                      Next
                                  End Sub
        answerer.Start()
    End Sub

    Function Start(ByVal program As String, ByVal arguments As String) As Process
        Dim info As New ProcessStartInfo(program, arguments) With {.WorkingDirectory = Folder, .UseShellExecute = False, .RedirectStandardOutput = program = "mono", .RedirectStandardError = program = "mono"}
        ' The shim belongs on the mono processes only.
        If program <> "mono" Then info.EnvironmentVariables.Remove("LD_PRELOAD")
        Return Process.Start(info)
    End Function

    ''' <summary>Opens COM3 through the program's own UartOpen, as a connect does before it wakes the logger.</summary>
    Sub Open()
        Assert.True(Forms.DataloggerMain.UartOpen("COM3"))
    End Sub

    ''' <summary>
    ''' File > Connect > auto connect, the password (the logger's own if none is given) and OK, then
    ''' Close: the program is connected as a user connects it.
    ''' </summary>
    Sub Connect(Optional ByVal password As String = Nothing)
        AutoConnect(Function(v)
                        v.txtPwd.Text = If(password, Global.SelmeZo.strLoggerPwd)
                        Return v.btnOk
                    End Function)
        Assert.True(Global.SelmeZo.ComEnable, "not connected: " & String.Join(" | ", Messages))
    End Sub

    ''' <summary>File > Connect > auto connect, the password dialog answered by verify, then Close.</summary>
    Shared Sub AutoConnect(ByVal verify As Func(Of Global.SelmeZo.Verify, Button))
        ClickWhenShown(verify)
        ClickWhenShown(Of Global.SelmeZo.Connect)(Function(c)
                                                      c.btnAotuConnnect.PerformClick()
                                                      Return c.btnClose
                                                  End Function)
        Forms.DataloggerMain.ConnectToolStripMenuItem.PerformClick()
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        Global.SelmeZo.ResetComEnable = True
        PumpUntil(Function() Not Global.SelmeZo.ResetComEnable)
        answerer.Dispose()
        Environment.CurrentDirectory = previousFolder
        For Each p In {logger, socat}
            If p IsNot Nothing AndAlso Not p.HasExited Then p.Kill()
            If p IsNot Nothing Then p.WaitForExit(5000)
        Next
        Directory.Delete(Folder, True)
    End Sub
End Class

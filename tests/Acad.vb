' Tests share one display and Stats' state, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Starts the Acad stand-in, stubs/acad.exe, and writes settings files for the tests.</summary>
Friend Module Acad

    ''' <summary>Returns once the main window and a dialog for each title are up.</summary>
    Function Start(ByRef mainWindow As Long, ParamArray dialogs() As String) As Process
        Dim info As New ProcessStartInfo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "acad.exe"),
                                         String.Join(" ", dialogs.Select(Function(d) """" & d & """")))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Dim p As Process = Process.Start(info)
        mainWindow = CLng(p.StandardOutput.ReadLine())
        Return p
    End Function

    ''' <summary>
    ''' Ends the stand-in and waits for its windows to go. X hands their handles to the next
    ''' stand-in, so a pass of Stats purges them from its collection first.
    ''' </summary>
    Sub [Stop](p As Process, mainWindow As Long)
        If Not p.HasExited Then p.Kill()
        p.WaitForExit()
        Do While clsClosePopUps.IsWindow(mainWindow)
            Threading.Thread.Sleep(20)
        Loop
        Stats.UpdateStats()
    End Sub

    ''' <summary>Handles window messages, and with them frmMain's timer, until the condition holds or the seconds are up.</summary>
    Sub Pump(condition As Func(Of Boolean), seconds As Integer)
        Dim deadline As Date = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>The windows of process p among those given.</summary>
    Function WindowsOf(p As Process, windows As IEnumerable(Of WindowApp)) As List(Of WindowApp)
        Return windows.Where(Function(w) w.theProcess IsNot Nothing AndAlso w.theProcess.Id = p.Id).ToList()
    End Function

    ''' <summary>The shipped defaults, then the given lines, read as the control parameters.</summary>
    Sub Settings(ParamArray lines() As String)
        clsClosePopUps.SettingsPath = Path.GetTempFileName()
        File.WriteAllLines(clsClosePopUps.SettingsPath, File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config.ini")).Concat(lines))
        clsClosePopUps.GetUpdateControlParameters()
    End Sub

End Module

' Each UpdateStats call refreshes a WindowApps collection and drops the windows that
' PurgeExitedWindows removes. It then adds newly collected acad.exe windows to AcadCurUserSession
' and sends a close message to each watched window that meets the close rule, whose bounds and
' switches live in clsClosePopUps. The collection is created on the first call, so GetTitleBarText
' needs UpdateStats to run first. Errors go to App.log instead of propagating.
Imports AlviRio

Namespace App.Monitoring
''' <summary>
''' The monitor that frmMain's timer drives: watches the Acad program's windows and closes the
''' dialogs that the close rule detects, logging each one.
''' </summary>
Friend Module Stats

    Private Windows As WindowApps
    Private NumClosed As Integer
    Private ReadOnly LogFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App.log")

    Public AcadCurUserSession As New List(Of WindowApp)
    Public AcadOldUserSession As New List(Of WindowApp)
    Public NumCPULm2Actions As Integer

    Public Sub UpdateStats()
        Try
            If Windows Is Nothing Then
                Windows = New WindowApps()
                ' maxLevel is copied only when the collection is created, so HighestLevelToClose
                ' values read later don't reach it.
                Windows.maxLevel = clsClosePopUps.HighestLevelToClose
            End If
            Windows.CollectWindows()

            ' Purged windows leave AcadCurUserSession too; the watched ones among them are shown
            ' as closed.
            Dim purged As Integer
            AcadOldUserSession = Windows.PurgeExitedWindows(purged, AcadCurUserSession).FindAll(Function(w) w.IsAcadDesktop)

            For Each w As WindowApp In Windows
                If w.NewlyCollected AndAlso w.PMainModule IsNot Nothing AndAlso w.PMainModule.ModuleName.ToLower() = "acad.exe" Then
                    w.IsAcadDesktop = True
                    AcadCurUserSession.Add(w)
                End If
            Next

            For Each w As WindowApp In AcadCurUserSession
                ' With the defaults, a modal level-1 window open 0.1 minutes (6 s) qualifies.
                If Not w.DetectedAsAWindowToBeClosed AndAlso
                        w.Level >= clsClosePopUps.LowestLevelToClose AndAlso w.Level <= clsClosePopUps.HighestLevelToClose AndAlso
                        (w.Modal OrElse Not clsClosePopUps.CloseModalOnly) AndAlso
                        (w.CPULessThan2secondsSinceInit OrElse Not clsClosePopUps.CloseIdleOnly) AndAlso
                        w.ExistingTime.TotalMinutes >= clsClosePopUps.MinutesOpenBeforeClose Then
                    ' The flag is set before sending, so each window is logged and sent a close at
                    ' most once across passes.
                    w.DetectedAsAWindowToBeClosed = True
                    File.AppendAllText(LogFile, Now.ToString() & " closing " & w.ToString() & Environment.NewLine)
                    w.SendCloseMsg()
                    NumClosed += 1
                End If
            Next
        Catch ex As Exception
            File.AppendAllText(LogFile, Now.ToString() & " " & ex.ToString() & Environment.NewLine)
        End Try
    End Sub

    Public Function GetTitleBarText() As String
        Return AcadCurUserSession.Count & " windows watched, " & NumClosed & " closed; scans took " &
            Windows.totalrunningtime.TotalSeconds.ToString("0.0") & " s of " & Windows.ElapsedTime.TotalMinutes.ToString("0.0") & " min"
    End Function

    Public Sub ShowLogs()
        ' Appending nothing creates the log if it is missing, so Process.Start has a file to open.
        File.AppendAllText(LogFile, "")
        Process.Start(LogFile)
    End Sub

End Module
End Namespace

Imports System.Text.RegularExpressions

Public Class StatsTests

    ''' <summary>
    ''' The same App.log beside the executable that Stats appends to.
    ''' </summary>
    Private Shared ReadOnly LogFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "App.log")

    Private Shared Function ClosedCount() As Integer
        ' The closed count is read back from the title bar text, the only place Stats exposes it.
        Return CInt(Regex.Match(Stats.GetTitleBarText(), "(\d+) closed").Groups(1).Value)
    End Function

    Private Shared Function LogLines() As String()
        Return If(File.Exists(LogFile), File.ReadAllLines(LogFile), New String() {})
    End Function

    <Fact>
    Sub UpdateStatsClosesTheDetectedDialogsAndLogsThem()
        Settings("MinutesDelayToRestart=0")
        ' A first pass makes sure Stats has its window collection and sets a baseline for the
        ' counts, because earlier tests share its state.
        Stats.UpdateStats()
        Dim closedBefore As Integer = ClosedCount()
        Dim logBefore As Integer = LogLines().Length
        Dim main As Long
        Dim p As Process = Acad.Start(main, "Plot", "Layer")
        Try
            ' Up to 40 passes 100 ms apart, about four seconds, ending early once only the main
            ' window is watched and two log lines have been added.
            For pass As Integer = 1 To 40
                Stats.UpdateStats()
                If WindowsOf(p, Stats.AcadCurUserSession).Count = 1 AndAlso LogLines().Length = logBefore + 2 Then Exit For
                Threading.Thread.Sleep(100)
            Next

            ' Closing is per window, so the main window stays watched and its process keeps
            ' running.
            Assert.Equal(main, WindowsOf(p, Stats.AcadCurUserSession).Single().HWND)
            Assert.False(p.HasExited)
            Dim added As String() = LogLines().Skip(logBefore).ToArray()
            Assert.Equal(2, added.Length)
            ' Each log line holds the WindowApp's ToString, where the caption sits between commas.
            Assert.Contains(added, Function(l) l.Contains(",Plot,"))
            Assert.Contains(added, Function(l) l.Contains(",Layer,"))
            Assert.Equal(closedBefore + 2, ClosedCount())
        Finally
            Acad.Stop(p, main)
        End Try
    End Sub

    ''' <summary>
    ''' Each setting alone keeps the dialog outside the rule: a 10-minute minimum age, CPULow of 0,
    ''' or a lowest level of 2, above the dialog's level of 1.
    ''' </summary>
    <Theory>
    <InlineData("MinutesDelayToRestart=10")>
    <InlineData("SecondsDelayToRestart=0")>
    <InlineData("MinsRefreshInterval=2")>
    Sub UpdateStatsLeavesADialogOutsideTheRule(setting As String)
        Settings("MinutesDelayToRestart=0", setting)
        Dim main As Long
        Dim p As Process = Acad.Start(main, "Plot")
        Try
            For pass As Integer = 1 To 40
                Stats.UpdateStats()
                If WindowsOf(p, Stats.AcadCurUserSession).Count = 2 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' One more pass after the dialog is watched, so the rule is applied to it at least
            ' once.
            Stats.UpdateStats()

            Dim dialog As WindowApp = WindowsOf(p, Stats.AcadCurUserSession).Single(Function(w) w.HWND <> main)
            Assert.False(dialog.DetectedAsAWindowToBeClosed)
            Assert.False(dialog.HasExited())
        Finally
            Acad.Stop(p, main)
        End Try
    End Sub

End Class

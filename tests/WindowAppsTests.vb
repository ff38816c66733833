Public Class WindowAppsTests

    <Fact>
    Sub CollectWindowsGivesNestLevelModalStateAndModule()
        Dim main As Long
        Dim p As Process = Acad.Start(main, "Plot")
        Try
            Dim apps As New WindowApps()
            apps.CollectWindows()
            ' The dialog lies above its owner, so the first scan skips it until the owner is in.
            Dim mainApp As WindowApp = WindowsOf(p, apps).Single()
            Assert.Equal(main, mainApp.HWND)
            Assert.Equal(0, mainApp.Level)
            Assert.False(mainApp.Modal)

            ' The second scan finds the owner already collected, so the dialog is taken in at
            ' level 1.
            apps.CollectWindows()
            Dim dialog As WindowApp = WindowsOf(p, apps).Single(Function(w) w.HWND <> main)
            Assert.Equal(1, dialog.Level)
            Assert.True(dialog.Modal)
            Assert.Equal("Plot", dialog.Caption)
            Assert.Equal("acad.exe", dialog.PMainModule.ModuleName)
            ' The dialog points to the very WindowApp collected for its owner, not a copy.
            Assert.Same(mainApp, dialog.MainApp)
        Finally
            Acad.Stop(p, main)
        End Try
    End Sub

    <Fact>
    Sub CaptionFilterSkipsAWindowAndRemembersIt()
        Dim main As Long
        Dim p As Process = Acad.Start(main)
        Try
            Dim apps As New WindowApps()
            ' The main window's own caption, upper-cased, is set as the one to skip, so the scan
            ' must leave that window out.
            apps.captiontoskip = clsClosePopUps.fGetCaption(main).ToUpper()
            apps.CollectWindows()
            Assert.False(apps.Contains(main))
            Assert.Contains(main, apps.unmatchedwinapps)
        Finally
            Acad.Stop(p, main)
        End Try
    End Sub

    <Fact>
    Sub SendCloseMsgClosesADialogThatPurgeExitedWindowsThenRemoves()
        Dim main As Long
        Dim p As Process = Acad.Start(main, "Plot")
        Try
            Dim apps As New WindowApps()
            apps.CollectWindows()
            apps.CollectWindows()
            Dim dialog As WindowApp = WindowsOf(p, apps).Single(Function(w) w.HWND <> main)
            Dim watched As New List(Of WindowApp) From {dialog}

            dialog.SendCloseMsg()
            Pump(Function() dialog.HasExited(), 5)

            Dim purged As Integer
            ' PurgeExitedWindows returns the windows it drops, marks them Purged, removes them
            ' from the collection and also from the list passed in, while the live main window
            ' stays.
            Assert.Contains(dialog, apps.PurgeExitedWindows(purged, watched))
            Assert.True(dialog.Purged)
            Assert.False(apps.Contains(dialog.HWND))
            Assert.True(apps.Contains(main))
            Assert.Empty(watched)
        Finally
            Acad.Stop(p, main)
        End Try
    End Sub

    <Fact>
    Sub TerminateWholeProcessEndsTheProcessOnce()
        Dim main As Long
        Dim p As Process = Acad.Start(main)
        ' No Try block is used here, because the test ends the process itself.
        Dim apps As New WindowApps()
        apps.CollectWindows()
        Dim mainApp As WindowApp = apps(main)

        Assert.True(mainApp.TerminateWholeProcess())
        Assert.True(p.WaitForExit(5000))
        Pump(Function() mainApp.HasExited(), 5)
        ' Once the process is gone, a second call reports that nothing was ended.
        Assert.False(mainApp.TerminateWholeProcess())
    End Sub

    <Fact>
    Sub GetUpdateControlParametersSkipsMalformedAndUnknownLines()
        ' CloseModalOnly is set first, so the last assertion shows the file left it unchanged
        ' rather than another test's value.
        clsClosePopUps.CloseModalOnly = True
        clsClosePopUps.SettingsPath = Path.GetTempFileName()
        ' Spaces around '=' are trimmed, and the line without '=' and the unknown key are skipped,
        ' while the other keys are still read.
        File.WriteAllLines(clsClosePopUps.SettingsPath, {"MinsRefreshInterval = 3", "a line without equals", "Unknown=7", "SecondsDelayToRestart=0.5", "MinutesDelayToRestart=4"})
        clsClosePopUps.GetUpdateControlParameters()

        Assert.Equal(3, clsClosePopUps.LowestLevelToClose)
        Assert.Equal(0.5, clsClosePopUps.CPULow)
        Assert.Equal(4.0, clsClosePopUps.MinutesOpenBeforeClose)
        Assert.True(clsClosePopUps.CloseModalOnly)
    End Sub

End Class

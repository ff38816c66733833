' WindowApp tracks one window handle met during a WindowApps scan. The constructor reads the
' parent handle and the caption and applies the caption filters handed in by the collection. Only
' when every filter passes does it resolve the owning process, its main module and a CPU-time
' baseline. Modal, Level and MainApp look the parent up in the creating collection, so they depend
' on the parent having been collected already. Callers then poll HasExited, the caption and the
' CPU properties, and may send a close message or kill the process, and each attempt is counted.
Namespace AlviRio
Friend Class WindowApp

    ''' <summary>
    ''' The owning WindowApps uses this handle as the item key, so two items never share it.
    ''' </summary>
    Public ReadOnly HWND As Long
    Public IsAcadDesktop As Boolean
    ''' <summary>
    ''' Stays Nothing when the filters reject the window or the process lookup throws; both CPU
    ''' properties then return False.
    ''' </summary>
    Public ReadOnly theProcess As Process = Nothing
    Public Caption As String 'ex. untitled - simpler, title : main window title
    Public MainTitle As String = Nothing 'caption of the main...
    ''' <summary>
    ''' Moves only when GetUpdateCaption sees the main title change, so it marks the last title
    ''' change rather than the last check.
    ''' </summary>
    Public captionandtitlechecktime As Date
    Private _NewlyCollected As Boolean
    Public Property NewlyCollected() As Boolean
        Get
            Return _NewlyCollected
        End Get
        Set(ByVal value As Boolean)
            _NewlyCollected = value
        End Set
    End Property

    ''' <summary>
    ''' Raised once per SendCloseMsg call, and once per TerminateWholeProcess call that got a
    ''' process handle.
    ''' </summary>
    Public closemsgssent As Integer = 0
    Public terminatemsgssent As Integer = 0
    Public ReadOnly firsttime As Date

    Public ReadOnly PMainModule As ProcessModule = Nothing
    ''' <summary>
    ''' True only when all four caption filters passed; theProcess, PMainModule and the CPU baseline
    ''' are filled only in that case.
    ''' </summary>
    Public ReadOnly Matched As Boolean
    Public purgedtime As Date
    Private _Purged As Boolean
    Public Property Purged() As Boolean
        Get
            Return _Purged
        End Get
        Set(ByVal value As Boolean)
            _Purged = value
        End Set
    End Property

    Private _Modal As Boolean
    ''' <summary>
    ''' Set once in the constructor: True only if the parent was already collected and disabled at
    ''' that moment.
    ''' </summary>
    Public ReadOnly Property Modal() As Boolean
        Get
            Return _Modal
        End Get
    End Property

    Public Overrides Function ToString() As String

        Return HWND.ToString() & "," & MainTitle & "," & Caption & "," &
            If(PMainModule IsNot Nothing, PMainModule.ModuleName, "") &
            ", Level = " & Level.ToString() & ", Modal = " & Modal.ToString() &
            ", CPULessThan2secs = " & CPULessThan2seconds.ToString() &
            ", CPULessThan2secsSinceInit = " & CPULessThan2secondsSinceInit.ToString()

    End Function

    ''' <summary>
    ''' Uses the process's whole CPU time since it started, not the time since this object was
    ''' built.
    ''' </summary>
    Public ReadOnly Property CPULessThan2seconds() As Boolean
        Get
            If HasExited() Then
                Return False
            ElseIf theProcess IsNot Nothing Then

                Return theProcess.TotalProcessorTime.TotalSeconds < clsClosePopUps.CPULow
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Subtracts the baseline taken by GetTotalProcessorTime, so it measures only the CPU time used
    ''' since construction.
    ''' </summary>
    Public ReadOnly Property CPULessThan2secondsSinceInit() As Boolean
        Get
            If HasExited() Then
                Return False
            ElseIf theProcess IsNot Nothing Then

                Return (theProcess.TotalProcessorTime - cTotalProcessorTime.Value).TotalSeconds < clsClosePopUps.CPULow
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Caption is always re-read, but the main title is read only while the window handle is still
    ''' valid. On the first call MainTitle is Nothing, so the time is stamped even when the title is
    ''' empty.
    ''' </summary>
    Public Sub GetUpdateCaption()
        Dim mainWindowTitle As String = ""
        Caption = clsClosePopUps.fGetCaption(HWND)

        If theProcess IsNot Nothing Then
            If Not HasExited() Then
                mainWindowTitle = theProcess.MainWindowTitle
            End If
        End If

        If mainWindowTitle <> MainTitle OrElse MainTitle Is Nothing Then
            MainTitle = mainWindowTitle
            captionandtitlechecktime = Now
        End If

    End Sub

    Private cTotalProcessorTime As TimeSpan? = Nothing
    Private cTotalProcessorTime_RecordTime As Date
    Public DetectedAsAWindowToBeClosed As Boolean = False
    ''' <summary>
    ''' Climbs the parent chain recursively to the level-0 ancestor, and returns Nothing as soon as
    ''' a parent is not in the collection.
    ''' </summary>
    Public Function MainApp() As WindowApp

        If HWND_Parent <> 0 Then
            If mCreator.Contains(HWND_Parent) Then
                Return mCreator(HWND_Parent).MainApp
            Else
                Return Nothing
            End If
        Else
            Return Me
        End If

    End Function

    ''' <summary>
    ''' For example, a window whose parent is a collected top-level window gets 0 + 1 = 1. If the
    ''' parent is not collected the result is -1, and CollectWindows never adds such a window.
    ''' </summary>
    Public ReadOnly Property Level() As Integer
        Get
            If HWND_Parent <> 0 Then

                If mCreator.Contains(HWND_Parent) Then
                    Return mCreator(HWND_Parent).Level + 1
                Else
                    Return -1
                End If
            Else
                Return 0
            End If
        End Get
    End Property


    Private _mCreator As WindowApps
    Public ReadOnly Property mCreator() As WindowApps
        Get
            Return _mCreator
        End Get
    End Property

    Private _HWND_Parent As Long
    Public ReadOnly Property HWND_Parent() As Long
        Get
            Return _HWND_Parent
        End Get
    End Property

    ''' <summary>
    ''' A filter left as Nothing imposes no condition. The exact-caption filters are compared in
    ''' lower case, and the wildcard filters use the Like operator with a lower-cased pattern.
    ''' </summary>
    Public Sub New(ByVal windowHandle As Long, ByVal creator As WindowApps, Optional ByVal captionwctoskip As String = Nothing, Optional ByVal captionwctoproceed As String = Nothing, Optional ByVal captiontoskip As String = Nothing, Optional ByVal captiontoproceed As String = Nothing)
        Me._mCreator = creator
        HWND = windowHandle
        Dim ParentHWnd As Long = clsClosePopUps.GetWindow(CInt(windowHandle), 4)
        _HWND_Parent = ParentHWnd
        If ParentHWnd <> 0 Then
            If mCreator.Contains(ParentHWnd) Then
                If Not mCreator(ParentHWnd).IsEnabled() Then
                    _Modal = True
                End If
            End If
        End If

        Caption = clsClosePopUps.fGetCaption(windowHandle)
        Dim scaption As String = Caption.ToLower
        firsttime = Now
        HWND = windowHandle
        Matched = False


        ' For example, captiontoskip "Untitled" and caption "UNTITLED" both lower to "untitled",
        ' so the window is skipped and Matched stays False.
        If captiontoskip Is Nothing OrElse scaption <> captiontoskip.ToLower() Then
            If captiontoproceed Is Nothing OrElse scaption = captiontoproceed.ToLower Then
                If captionwctoskip Is Nothing OrElse Not scaption Like captionwctoskip.ToLower Then
                    If captionwctoproceed Is Nothing OrElse scaption Like captionwctoproceed.ToLower Then
                        Matched = True
                        Dim pid As IntPtr
                        clsClosePopUps.GetWindowThreadProcessId(CType(windowHandle, IntPtr), pid)
                        ' A failed lookup, such as the process having already ended, is swallowed
                        ' and leaves theProcess as Nothing.
                        Try
                            theProcess = Process.GetProcessById(pid.ToInt32())
                        Catch ex As Exception
                        End Try

                        PMainModule = Nothing
                        ' Runs after theProcess is set, so the main window title can be read on
                        ' this first call.
                        GetUpdateCaption()
                        If theProcess IsNot Nothing Then
                            Try
                                PMainModule = theProcess.MainModule()
                            Catch ex As Exception
                            End Try
                            GetTotalProcessorTime()
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The recorded value is the baseline for CPULessThan2secondsSinceInit; if reading it throws,
    ''' the baseline is cleared to Nothing.
    ''' </summary>
    Private Sub GetTotalProcessorTime()
        If theProcess IsNot Nothing Then
            Try
                cTotalProcessorTime = theProcess.TotalProcessorTime
                cTotalProcessorTime_RecordTime = Now
            Catch
                cTotalProcessorTime = Nothing
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Freezes at purge time once Purged is set, so a purged item reports how long it lived.
    ''' </summary>
    Public ReadOnly Property ExistingTime() As TimeSpan
        Get
            If Purged Then
                Return purgedtime - firsttime
            Else
                Return Now - firsttime
            End If
        End Get
    End Property
    Public Sub ReleaseMemory()

    End Sub

    ''' <summary>
    ''' A child's constructor calls this on its parent to decide whether the child is Modal.
    ''' </summary>
    Public Function IsEnabled() As Boolean
        Return clsClosePopUps.IsWindowEnabled(CType(Me.HWND, IntPtr))
        'true if it is not modal', false if modal
    End Function

    ''' <summary>
    ''' Checks only that the handle still names a window, not whether the process has ended.
    ''' </summary>
    Public Function HasExited() As Boolean
        Return Not clsClosePopUps.IsWindow(CInt(HWND))
    End Function

    ''' <summary>
    ''' SendMessage waits until the target window has handled the message, so this call can block.
    ''' The counter rises whatever the outcome.
    ''' </summary>
    Public Sub SendCloseMsg()
        clsClosePopUps.SendMessage(CInt(HWND), 16, 0, 0)
        closemsgssent += 1
    End Sub

    ''' <summary>
    ''' Returns False at each failed step. Once the process is opened, the handle is closed on both
    ''' the success and failure paths.
    ''' </summary>
    Public Function TerminateWholeProcess() As Boolean
        Dim pid As Integer = 0
        clsClosePopUps.GetWindowThreadProcessId(CType(HWND, IntPtr), pid) ' should be valid for vb6 also
        If pid = 0 Then Return False


        Dim pHandle As Integer = clsClosePopUps.OpenProcess(&H100001, 0, pid)

        If pHandle = 0 Then Return False
        terminatemsgssent += 1


        If clsClosePopUps.TerminateProcess(pHandle, 0) = 0 Then
            clsClosePopUps.CloseHandle(pHandle)
            Return False
        Else
            clsClosePopUps.CloseHandle(pHandle)
            Return True
        End If

    End Function

End Class
End Namespace

Namespace AlviRio
''' <summary>
''' The Win32 calls that WindowApp and WindowApps make, and the control parameters of the close
''' rule, read from config.ini beside App.exe.
''' </summary>
Friend Class clsClosePopUps

    Public Declare Function GetWindow Lib "user32" (ByVal hwnd As Integer, ByVal wCmd As Integer) As Integer
    Public Declare Function IsWindow Lib "user32" (ByVal hwnd As Integer) As Boolean
    Public Declare Function IsWindowEnabled Lib "user32" (ByVal hwnd As IntPtr) As Boolean
    Public Declare Function SendMessage Lib "user32" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As IntPtr, ByRef lpdwProcessId As IntPtr) As Integer
    Public Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
    Public Declare Function apiGetDesktopWindow Lib "user32" Alias "GetDesktopWindow" () As Integer
    Private Declare Function GetWindowText Lib "user32" (ByVal hwnd As Integer, ByVal lpString As StringBuilder, ByVal cch As Integer) As Integer
    Private Declare Function GetWindowTextLength Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
    Public Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer

    ' The control parameters; frmMain's status bar shows them in this order.
    Public Shared LowestLevelToClose As Integer = 1 ' lowest nest level that is closed
    Public Shared HighestLevelToClose As Integer = 2 ' highest nest level, also WindowApps.maxLevel
    Public Shared CloseModalOnly As Boolean = True ' close modal windows only
    Public Shared CloseIdleOnly As Boolean = True ' close only while the process is idle
    Public Shared CPULow As Double = 2 ' CPU seconds that still count as idle
    Public Shared MinutesOpenBeforeClose As Double = 0.1 ' minutes a window is open before it is closed

    Public Shared SettingsPath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "config.ini")

    Public Shared Function fGetCaption(ByVal hwnd As Integer) As String
        Dim sb As New StringBuilder(GetWindowTextLength(hwnd) + 1)
        GetWindowText(hwnd, sb, sb.Capacity)
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Reads key=value lines. A line without '=' or with an unknown key is skipped, and a
    ''' parameter the file leaves out keeps its value. The keys keep the names that settings files
    ''' use.
    ''' </summary>
    Public Shared Sub GetUpdateControlParameters()
        If Not File.Exists(SettingsPath) Then Return
        For Each line As String In File.ReadAllLines(SettingsPath)
            Dim i As Integer = line.IndexOf("="c)
            If i < 0 Then Continue For
            Dim value As String = line.Substring(i + 1).Trim()
            Select Case line.Substring(0, i).Trim()
                Case "MinsRefreshInterval" : LowestLevelToClose = CInt(value)
                Case "MaxAlertsPerWindow" : HighestLevelToClose = CInt(value)
                Case "MaxAlertsAppWide" : CloseModalOnly = CBool(value)
                Case "SpaceAlerttoRestartApp" : CloseIdleOnly = CBool(value)
                Case "SecondsDelayToRestart" : CPULow = Val(value)
                Case "MinutesDelayToRestart" : MinutesOpenBeforeClose = Val(value)
            End Select
        Next
    End Sub

End Class
End Namespace

' WindowApps keeps the WindowApp items keyed by window handle. CollectWindows walks the window
' list and builds a WindowApp for each handle not yet known. It adds those that pass the filters
' and have a level from 0 up to maxLevel, and remembers the handles the filters rejected.
' PurgeExitedWindows drops items whose window is gone, both here and from any lists the caller
' passes in. Both methods feed running totals of time spent and windows purged.
Imports System.Collections.ObjectModel
Namespace AlviRio
Friend Class WindowApps
    Inherits KeyedCollection(Of Long, WindowApp)
    Private ReadOnly _StartTime As Date
    Public ReadOnly Property StartTime() As Date
        Get
            Return _StartTime
        End Get
    End Property

    Public captionwctoskip As String = Nothing
    Public captionwctoproceed As String = Nothing
    Public captiontoskip As String = Nothing
    Public captiontoproceed As String = Nothing
    ''' <summary>
    ''' Zero or a negative value removes the level limit.
    ''' </summary>
    Public maxLevel As Integer = 2
    Public Sub New()
        _StartTime = Now
        clsClosePopUps.GetUpdateControlParameters()

    End Sub

    Public ReadOnly Property ElapsedTime() As TimeSpan
        Get
            Return Now - StartTime
        End Get
    End Property

    Protected Overrides Function GetKeyForItem(ByVal item As WindowApp) As Long
        Return item.HWND
    End Function

    ''' <summary>
    ''' Exited items are gathered first and removed in a second loop, because removing items during
    ''' the For Each over Me would break the enumeration. An item whose check throws is treated as
    ''' exited. The items removed are returned.
    ''' </summary>
    Public Function PurgeExitedWindows(ByRef numberofwindows_purged As Integer, ByVal ParamArray ar() As List(Of WindowApp)) As List(Of WindowApp)
        Dim ExitedWinApps As New List(Of WindowApp)
        For Each w As WindowApp In Me
            Try
                If w.HasExited Then
                    ExitedWinApps.Add(w)
                    w.Purged = True
                    w.purgedtime = Now
                End If
            Catch ex As Exception
                ExitedWinApps.Add(w)
                w.Purged = True
                w.purgedtime = Now
            End Try
        Next

        numberofwindows_purged = ExitedWinApps.Count
        totalPurgedWinCount += ExitedWinApps.Count

        For Each w As WindowApp In ExitedWinApps
            Me.Remove(w)
            'the number of elements in Me will be reduced ONLY HERE!
            If ar IsNot Nothing Then
                For Each li As List(Of WindowApp) In ar
                    If li.Contains(w) Then
                        li.Remove(w)
                    End If
                Next
            End If
        Next
        Return ExitedWinApps
    End Function


    Public Property totalrunningtime As TimeSpan = New TimeSpan(0)
    Public Property totalPurgedWinCount As Integer
    ''' <summary>
    ''' Handles whose windows failed the caption filters, kept so they are not rebuilt on every
    ''' scan.
    ''' </summary>
    Friend unmatchedwinapps As New List(Of Long)
    'collect new windows to windowapps 
    Public Sub CollectWindows()
        Dim hwnd As Integer = clsClosePopUps.apiGetDesktopWindow()
        hwnd = clsClosePopUps.GetWindow(hwnd, 5)
        Dim thisruntime As Date = Now
        ' Dead handles are dropped here, so a handle value reused by a new window gets tested
        ' again.
        unmatchedwinapps.RemoveAll(Function(h) Not clsClosePopUps.IsWindow(CInt(h)))
        For Each ww As WindowApp In Me
            ww.NewlyCollected = False
        Next

        Do Until hwnd = 0
            If Not Me.Contains(hwnd) Then
                ' Once a handle fails the caption filters, it is not tested again in later scans
                ' while its window exists.
                If Not unmatchedwinapps.Contains(hwnd) Then
                ' The constructor looks the parent up in Me. A child reached before its parent
                ' gets Level -1 and is not added, but it is also not marked unmatched, so the next
                ' scan tries it again.
                Dim w As WindowApp = New WindowApp(hwnd, Me, captionwctoskip, captionwctoproceed, captiontoskip, captiontoproceed)
                If w.Matched Then
                    If w.Level <> -1 Then
                        ' For example, with maxLevel 2, levels 0, 1 and 2 are added and level 3 is
                        ' not; with maxLevel 0, every level is added.
                        If w.Level <= maxLevel Or maxLevel <= 0 Then
                            Me.Add(w)
                            w.NewlyCollected = True
                        End If
                    End If
                Else
                    unmatchedwinapps.Add(hwnd)
                End If
                End If
            End If
            hwnd = clsClosePopUps.GetWindow(hwnd, 2)
        Loop

        ' Adds only this scan's duration to the running total.
        Dim thistimespan As TimeSpan = Now - thisruntime
        totalrunningtime = totalrunningtime.Add(thistimespan)
    End Sub


End Class
End Namespace

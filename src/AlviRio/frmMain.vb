' Shows a live table of the windows tracked by Stats, with one row per window handle, and lets the
' user close a window or end its process from that table. A WinForms timer runs UpdateStats every
' 2.5 seconds. Each tick refreshes Stats, then upserts a row for every window in the current and
' old session lists through UpdateListViewWithItem. Rows whose window is purged stay on show for a
' while and are then dropped. Subitems drawn in Blue or OrangeRed act as links: HitTestLinkSubItem
' finds them for the hand cursor and for clicks. Minimising hides the form to the tray icon.
Imports App.Monitoring
Imports App.Resources

Namespace AlviRio
Public Class frmMain
    ''' <summary>
    ''' Re-entry guard for UpdateStats, so a tick that arrives while one is running returns at once.
    ''' </summary>
    Dim busy As Boolean
    Dim dtLastRefresh As Date

#Region "Important Initialisers"

    Public Sub New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Fills the header text, then starts the refresh timer; the form is first filled on the first
    ''' tick, 2.5 seconds after load, not here.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        DescriptionLabel.Text = StringTable.GetString0()
        dtLastRefresh = Now

        ' The timer is local, so it is never stopped or disposed from this class and keeps ticking
        ' for the life of the form.
        Dim t As New System.Windows.Forms.Timer()
        AddHandler t.Tick, AddressOf UpdateStats
        t.Interval = 2500
        t.Enabled = True

        ConfigLabel.Visible = False
        TrayIcon.Icon = Me.Icon

    End Sub

    ''' <summary>
    ''' Builds the status text by joining each clsClosePopUps setting between fixed strings, in this
    ''' order: lowest level, highest level, modal-only, idle-only, CPU threshold, minutes open. It
    ''' runs at the end of every tick, though ConfigLabel is hidden at load.
    ''' </summary>
    Private Sub UpdateStatusBar()
        ConfigLabel.Text = StringTable.GetString1() & _
                                clsClosePopUps.LowestLevelToClose.ToString() & _
                                StringTable.GetString2() & _
                                clsClosePopUps.HighestLevelToClose.ToString() & _
                                StringTable.GetString3() & _
                                clsClosePopUps.CloseModalOnly.ToString() & _
                                StringTable.GetString4() & _
                                clsClosePopUps.CloseIdleOnly.ToString() & _
                                StringTable.GetString5() & _
                                clsClosePopUps.CPULow.ToString() & _
                                StringTable.GetString6() & _
                                clsClosePopUps.MinutesOpenBeforeClose.ToString() & _
                                StringTable.GetString7()
    End Sub

    ''' <summary>
    ''' Timer handler for one refresh. Updates come first and removals last, so a purged row found
    ''' in the session lists is still restyled before its age is checked.
    ''' </summary>
    Private Sub UpdateStats(ByVal sender As Object, ByVal e As EventArgs)

        If busy = True Then Return

        busy = True

        Stats.UpdateStats()

        Me.SuspendLayout()
        ' BeginUpdate and the layout suspensions hold back redrawing while many rows change; each
        ' has its matching resume at the end of this method.
        WindowList.BeginUpdate()
        WindowList.SuspendLayout()

        DescriptionLabel.Text = Stats.GetTitleBarText

        busy = False

        Dim old As WindowApp
        Dim cur As WindowApp

        ' Current session first, then old: a handle found in both lists gets one row, and the
        ' old-session object is the one left in its Tag.
        For Each cur In Stats.AcadCurUserSession
            Me.UpdateListViewWithItem(cur)
        Next

        For Each old In Stats.AcadOldUserSession
            Me.UpdateListViewWithItem(old)
        Next

        Dim itemsToRemove As New List(Of ListViewItem)

        ' Reads the WindowApp from each row's Tag, not from Stats, so a row whose window has left
        ' both lists is still aged here and restyled until it is removed.
        For Each lvi As ListViewItem In WindowList.Items
            Dim tempAcadWni As WindowApp = _
                CType(lvi.Tag, WindowApp)

            If tempAcadWni.Purged Then
                Dim span As TimeSpan = Now - tempAcadWni.purgedtime
                ' 2.5 * 6 = 15 seconds, six ticks of the 2500 ms timer. A closed row stays on show
                ' that long after purgedtime and is then dropped.
                If span.TotalSeconds > 2.5 * 6 Then
                    'remove it from the listview
                    itemsToRemove.Add(lvi)
                Else
                    Me.UpdateListViewWithItem(tempAcadWni)
                End If

            End If

        Next

        ' Rows are collected first and removed after the loop, so the Items collection is not
        ' changed while it is being walked.
        For Each lvi As ListViewItem In itemsToRemove
            WindowList.Items.Remove(lvi)
        Next

        WindowList.ResumeLayout()
        Me.ResumeLayout()
        WindowList.EndUpdate()

        UpdateStatusBar()

    End Sub

#End Region

#Region "Window Stats UI updation"
    ''' <summary>
    ''' Looks up the live WindowApp for a row by matching the window handle in the row's Tag,
    ''' searching the current session before the old one; returns Nothing when neither list has it.
    ''' </summary>
    Private Function GetTempAcadWinfFromLViewItem(ByVal lvi As ListViewItem) As WindowApp
        For Each winf1 As WindowApp In Stats.AcadCurUserSession
            If winf1.hWnd = CType(lvi.Tag, WindowApp).hWnd Then
                Return winf1
            End If
        Next

        For Each winf2 As WindowApp In Stats.AcadOldUserSession
            If winf2.hWnd = CType(lvi.Tag, WindowApp).hWnd Then
                Return winf2
            End If
        Next

        'Not found
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates or refreshes one row. Each column block reads the subitem at that column's index,
    ''' and when the row is too short the Catch appends a new one. Because Add appends at the end, a
    ''' new row only lines up with the columns while these blocks run in ascending column order.
    ''' </summary>
    Private Sub UpdateListViewWithItem(ByVal acWin As WindowApp)

        Dim lvItem As ListViewItem = Nothing

        Try

            ' Rows are keyed by the window handle of the WindowApp in their Tag, as this lookup and
            ' GetTempAcadWinfFromLViewItem read it. The first column shows that handle, with a
            ' suffix once filling the row has failed.
            For Each AcadWinListViewItem As ListViewItem In WindowList.Items
                If CType(AcadWinListViewItem.Tag, WindowApp).hWnd = acWin.hWnd Then
                    lvItem = AcadWinListViewItem
                    Exit For
                End If
            Next

            If lvItem Is Nothing Then
                ' A new row's first column shows the handle as text; every other column is added
                ' as a subitem below.
                lvItem = WindowList.Items.Add(CStr(acWin.hWnd))
            End If

            lvItem.UseItemStyleForSubItems = False

            ' Tag is set again on every call, so an existing row points to the newest object
            ' passed in for its handle.
            lvItem.Tag = acWin

            acWin.GetUpdateCaption()

            Dim lvSubItem As ListViewItem.ListViewSubItem

            Try
                lvSubItem = lvItem.SubItems(MainTitleColumn.Index)
                lvSubItem.Text = acWin.MainTitle
            Catch ex As Exception
                lvSubItem = lvItem.SubItems.Add(acWin.MainTitle)
            End Try

            Try
                lvSubItem = lvItem.SubItems(CaptionColumn.Index)
                ' Only the window that is its own MainApp gets the extra caption suffix.
                If acWin.MainApp Is acWin Then
                    lvSubItem.Text = acWin.Caption & StringTable.GetString8()
                Else
                    lvSubItem.Text = acWin.Caption
                End If
            Catch ex As Exception
                lvSubItem = lvItem.SubItems.Add(acWin.Caption)
            End Try

            Try
                lvSubItem = lvItem.SubItems(TimeColumn.Index)
            Catch ex As Exception
                lvSubItem = lvItem.SubItems.Add(StringTable.GetString9())
            End Try

            ' Without a main module the time text is left as it was: the placeholder on a new row,
            ' otherwise the last figure shown.
            If Not acWin.PMainModule Is Nothing Then
                lvSubItem.Text = acWin.ExistingTime.TotalMinutes.ToString(StringTable.GetString10())
            End If

            Try
                lvSubItem = lvItem.SubItems(StatusColumn.Index)
            Catch ex As Exception
                lvSubItem = lvItem.SubItems.Add(StringTable.GetString9())
            End Try

            ' For a purged row, item styling is switched on and the whole row turns red. Otherwise
            ' the status text is chosen from IsEnabled.
            If acWin.Purged Then
                lvItem.UseItemStyleForSubItems = True
                lvSubItem.Text = StringTable.GetString11()
                lvItem.ForeColor = Color.Red
            ElseIf acWin.IsEnabled Then
                lvSubItem.Text = StringTable.GetString12()
            Else
                lvSubItem.Text = StringTable.GetString13()
            End If

            Try
                lvSubItem = lvItem.SubItems(CpuColumn.Index)
            Catch ex As Exception
                lvSubItem = lvItem.SubItems.Add(StringTable.GetString9())
            End Try

            ' Reset to the placeholder every refresh so a closed window or one with no process does
            ' not keep an old CPU figure.
            lvSubItem.Text = StringTable.GetString9()
            ' CPU time is shown in minutes from the process's total processor time, and only while
            ' the window is not purged, has a process and that process has not exited.
            If Not acWin.Purged AndAlso Not acWin.theProcess Is Nothing AndAlso _
                    Not acWin.HasExited Then
                lvSubItem.Text = (acWin.theProcess.TotalProcessorTime.TotalMinutes.ToString(StringTable.GetString14()))
            End If

            Try
                lvSubItem = lvItem.SubItems(CloseColumn.Index)
            Catch ex As Exception
                ' A new Close cell is coloured Blue, and that colour is what makes
                ' HitTestLinkSubItem treat it as a link.
                lvSubItem = lvItem.SubItems.Add(StringTable.GetString15())
                lvSubItem.ForeColor = Color.Blue
            End Try

            If acWin.Purged Then
                lvSubItem.Text = StringTable.GetString9()
            End If

            ' A window flagged for closing gets OrangeRed text, which is also a link colour, so
            ' the cell stays clickable.
            If acWin.DetectedAsAWindowToBeClosed Then
                lvSubItem.Text = StringTable.GetString16()
                lvSubItem.ForeColor = Color.OrangeRed
            End If

            Try
                lvSubItem = lvItem.SubItems(TerminateColumn.Index)
            Catch ex As Exception
                lvSubItem = lvItem.SubItems.Add(StringTable.GetString17())
                lvSubItem.ForeColor = Color.Blue
            End Try

            If acWin.Purged Then
                lvSubItem.Text = StringTable.GetString9()
            End If

            Try
                lvSubItem = lvItem.SubItems(ModuleNameColumn.Index)
            Catch ex As Exception
                lvSubItem = lvItem.SubItems.Add(StringTable.GetString9())
            End Try

            If Not acWin.PMainModule Is Nothing Then
                lvSubItem.Text = acWin.PMainModule.ModuleName
            End If

            Try
                lvSubItem = lvItem.SubItems(LevelColumn.Index)
            Catch ex As Exception
                lvSubItem = lvItem.SubItems.Add(StringTable.GetString9())
            End Try
            ' Level, Modal and the CPU flag are assigned straight to Text, which relies on
            ' implicit conversion to String.
            lvSubItem.Text = acWin.Level

            Try
                lvSubItem = lvItem.SubItems(ModalColumn.Index)
            Catch ex As Exception
                lvSubItem = lvItem.SubItems.Add(StringTable.GetString9())
            End Try
            lvSubItem.Text = acWin.Modal

            Try
                lvSubItem = lvItem.SubItems(CpuLessColumn.Index)
            Catch ex As Exception
                lvSubItem = lvItem.SubItems.Add(StringTable.GetString9())
            End Try
            lvSubItem.Text = acWin.CPULessThan2secondsSinceInit

        Catch ex As Exception

            ' When filling the row fails, the row is kept with whatever cells were already filled,
            ' and only its first-column text is marked.
            If Not lvItem Is Nothing Then

                'cleanup the last item added
                If Not lvItem.Text.EndsWith(StringTable.GetString18()) Then
                    lvItem.Text &= StringTable.GetString19()
                End If

            End If

        End Try

    End Sub

#End Region

#Region "Windowings Event Handlers"

    Private Sub ProjectLink_LinkClicked(ByVal sender As System.Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles ProjectLink.LinkClicked
        Process.Start(StringTable.GetString20())
    End Sub

    Private Sub WindowList_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles WindowList.MouseMove
        Dim iSubitemNumber As Integer = 0
        Dim lvi As ListViewItem = Nothing

        If HitTestLinkSubItem(iSubitemNumber, lvi) Then
            WindowList.Cursor = Windows.Forms.Cursors.Hand
        Else
            WindowList.Cursor = Windows.Forms.Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' Finds the Blue or OrangeRed subitem under the mouse. On success it returns True and sets lvi
    ''' and iSubitemNumber, the subitem's position that callers compare with column indexes. On
    ''' failure both ByRef values are left unchanged.
    ''' </summary>
    Private Function HitTestLinkSubItem(ByRef iSubitemNumber As Integer, ByRef lvi As ListViewItem) As Boolean
        Dim pt As Point = WindowList.PointToClient(Cursor.Position)
        ' The hit test uses the current cursor position, not the event arguments, so the Click
        ' handler can call it too.
        Dim lvi_ As ListViewItem = WindowList.HitTest(pt).Item

        If lvi_ Is Nothing Then
            Return False
        End If

        Dim iCount As Integer = -1
        For Each lvsi As ListViewItem.ListViewSubItem In lvi_.SubItems
            iCount += 1
            If lvsi.ForeColor = Color.Blue OrElse lvsi.ForeColor = Color.OrangeRed Then
                ' Subitems whose bounds start left of the client area are skipped, even when the
                ' point falls inside them.
                If lvsi.Bounds.X < 0 Then
                    Continue For
                End If
                If lvsi.Bounds.Contains(pt) Then
                    lvi = lvi_
                    iSubitemNumber = iCount
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    Private Sub WindowList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles WindowList.Click
        Dim iSubitemNumber As Integer = 0
        Dim lvi As ListViewItem = Nothing

        If HitTestLinkSubItem(iSubitemNumber, lvi) Then
            ' The action goes to the WindowApp found in the session lists by handle, not the
            ' object in the row's Tag.
            Dim wnf As WindowApp = GetTempAcadWinfFromLViewItem(lvi)
            ' A closed row stays on show after its window has left both session lists.
            If wnf Is Nothing Then Return
            ' Close sends a close message and Terminate ends the whole process; either one adds
            ' one to Stats.NumCPULm2Actions.
            If iSubitemNumber = CloseColumn.Index Then
                wnf.SendCloseMsg()
                Stats.NumCPULm2Actions += 1
            ElseIf iSubitemNumber = TerminateColumn.Index Then
                wnf.TerminateWholeProcess()
                Stats.NumCPULm2Actions += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' ListView with double-buffered painting; with notify messages turned on it drops the one
    ''' message code compared here and passes all others to the base class.
    ''' </summary>
    Public Class ListViewNF
        Inherits System.Windows.Forms.ListView

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint _
                     Or ControlStyles.OptimizedDoubleBuffer, True)
            SetStyle(ControlStyles.EnableNotifyMessage, True)
        End Sub

        Protected Overrides Sub OnNotifyMessage(ByVal m As Message)
            If m.Msg <> &H14 Then
                MyBase.OnNotifyMessage(m)
            End If
        End Sub
    End Class

    Public Class ColumnSorter
        Implements IComparer
        Private _Column As Integer

        Public ReadOnly Property Column() As Integer
            Get
                Return _Column
            End Get
        End Property

        Public Sub New(ByVal Col As Integer)
            _Column = Col
        End Sub

        ''' <summary>
        ''' Orders two rows by the text in the sort column, using item text for column 0. If either
        ''' row lacks that subitem, the rows count as equal.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim lvx As ListViewItem
            Dim lvy As ListViewItem
            Dim result As Integer

            lvx = CType(x, ListViewItem)
            lvy = CType(y, ListViewItem)

            If Column = 0 Then
                result = String.Compare(lvx.Text, lvy.Text)
            Else
                Dim lviSubItemx As ListViewItem.ListViewSubItem
                Dim lviSubItemy As ListViewItem.ListViewSubItem
                Try
                    lviSubItemx = lvx.SubItems(Column)
                    lviSubItemy = lvy.SubItems(Column)
                    result = String.Compare(lviSubItemx.Text, lviSubItemy.Text)
                Catch ex As Exception
                    result = 0
                End Try
            End If

            ' The list's Sorting is not applied to a custom sorter, so descending order is kept here.
            If lvx.ListView IsNot Nothing AndAlso lvx.ListView.Sorting = SortOrder.Descending Then
                result = -result
            End If

            Return result
        End Function

    End Class


    ''' <summary>
    ''' Each header click installs a sorter for the clicked column and flips the direction,
    ''' whichever column was sorted before. Ascending becomes Descending, and Descending or None
    ''' becomes Ascending.
    ''' </summary>
    Private Sub WindowList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles WindowList.ColumnClick

        ' Set the ListViewItemSorter property to a new ListViewItemComparer object. 
        WindowList.ListViewItemSorter = New ColumnSorter(e.Column)

        If WindowList.Sorting = SortOrder.Ascending Then
            WindowList.Sorting = SortOrder.Descending
        Else
            WindowList.Sorting = SortOrder.Ascending
        End If
        ' 
        ' Call the sort method to manually sort. 
        WindowList.Sort()
    End Sub

    ''' <summary>
    ''' Minimising hides the form and shows the tray icon with a balloon tip. At any other size the
    ''' list is hidden when the form is too small, for example at 600x250, since a height of 250 or
    ''' less already hides it.
    ''' </summary>
    Private Sub ApplicationResize(ByVal Sender As Object, ByVal e As EventArgs) Handles MyBase.Resize

        If Me.WindowState = FormWindowState.Minimized Then
            Me.Hide()
            TrayIcon.Visible = True
            TrayIcon.BalloonTipText = StringTable.GetString21()
            TrayIcon.ShowBalloonTip(500)
        Else
            If Me.Size.Height <= 250 OrElse Me.Size.Width < 400 Then
                WindowList.Visible = False
            Else
                WindowList.Visible = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Clicking the tray icon reverses the minimise: the form is shown, restored to normal state
    ''' and brought to the front. The tray icon is left visible.
    ''' </summary>
    Private Sub ShowApp(ByVal Sender As Object, ByVal e As EventArgs) Handles TrayIcon.Click
        Me.Show()
        Me.WindowState = FormWindowState.Normal
        Me.Activate()
        Me.Focus()
    End Sub

    Private Sub LogsLink_LinkClicked(ByVal sender As System.Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles LogsLink.LinkClicked
        Stats.ShowLogs()
    End Sub
#End Region

End Class
End Namespace

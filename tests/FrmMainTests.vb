Public Class FrmMainTests

    <Fact>
    Sub TimerTickFillsTheListWithTheAcadWindows()
        ' MinutesDelayToRestart feeds MinutesOpenBeforeClose, so a 10-minute minimum age keeps the
        ' close rule off the dialog while the test runs.
        Settings("MinutesDelayToRestart=10")
        Dim main As Long
        Dim p As Process = Acad.Start(main, "Plot")
        Try
            Using form As New frmMain()
                form.Show()
                ' WindowList holds windows of every process on the desktop, so rows are narrowed
                ' to those whose WindowApp belongs to p.
                Dim rowsOfP = Function() form.WindowList.Items.Cast(Of ListViewItem)().Where(Function(r) WindowsOf(p, {CType(r.Tag, WindowApp)}).Any()).ToList()
                Pump(Function() rowsOfP().Count = 2, 15)
                Dim rows As List(Of ListViewItem) = rowsOfP()

                Dim mainRow As ListViewItem = rows.Single(Function(r) r.Text = main.ToString())
                Dim dialogRow As ListViewItem = rows.Single(Function(r) r.Text <> main.ToString())
                Assert.Equal("0", mainRow.SubItems(form.LevelColumn.Index).Text)
                Assert.Equal("False", mainRow.SubItems(form.ModalColumn.Index).Text)
                Assert.Equal("Plot", dialogRow.SubItems(form.CaptionColumn.Index).Text)
                Assert.Equal("1", dialogRow.SubItems(form.LevelColumn.Index).Text)
                Assert.Equal("True", dialogRow.SubItems(form.ModalColumn.Index).Text)
                Assert.Equal("acad.exe", dialogRow.SubItems(form.ModuleNameColumn.Index).Text)
            End Using
        Finally
            Acad.Stop(p, main)
        End Try
    End Sub

    <Fact>
    Sub LinkCellsCloseAWindowAndEndItsProcessAndAClosedRowIgnoresThem()
        Settings("MinutesDelayToRestart=10")
        Dim main As Long
        Dim p As Process = Acad.Start(main, "Plot")
        Try
            Using form As New frmMain()
                form.Show()
                form.Size = New Size(1400, 400)
                Dim rowOf = Function(h As Long) form.WindowList.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(r) r.Text = h.ToString())
                Pump(Function() WindowsOf(p, Stats.AcadCurUserSession).Count = 2, 15)
                Dim dialog As Long = WindowsOf(p, Stats.AcadCurUserSession).Single(Function(w) w.HWND <> main).HWND
                Pump(Function() rowOf(dialog) IsNot Nothing, 15)

                ClickCell(form, rowOf(dialog), form.CloseColumn.Index)
                ' The Close cell only sends a message, so the dialog's disappearance is waited for
                ' before it is asserted.
                Pump(Function() Not clsClosePopUps.IsWindow(CInt(dialog)), 15)
                Assert.False(clsClosePopUps.IsWindow(CInt(dialog)))

                ' A pass later the closed row is in neither session list, but still shown.
                Pump(Function() CType(rowOf(dialog).Tag, WindowApp).Purged AndAlso Not Stats.AcadOldUserSession.Any(Function(w) w.HWND = dialog), 15)
                ClickCell(form, rowOf(dialog), form.TerminateColumn.Index)
                ' Terminate on a purged row must not end the process that still owns the main
                ' window.
                Assert.False(p.HasExited)

                ClickCell(form, rowOf(main), form.TerminateColumn.Index)
                Assert.True(p.WaitForExit(5000))
            End Using
        Finally
            Acad.Stop(p, main)
        End Try
    End Sub

    ''' <summary>Points the cursor at a cell of the list and clicks the list there.</summary>
    Private Sub ClickCell(form As frmMain, row As ListViewItem, column As Integer)
        Dim cell As Rectangle = row.SubItems(column).Bounds
        ' The centre of the cell is turned into screen coordinates for the cursor, and OnClick is
        ' protected, so it is raised through reflection; the click carries no position, and the
        ' cursor is what places it on the cell.
        Cursor.Position = form.WindowList.PointToScreen(New Point(cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2))
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.WindowList, {EventArgs.Empty})
    End Sub

    <Fact>
    Sub ColumnSorterComparesAsTextAndCountsAMissingSubItemAsEqual()
        Dim a As New ListViewItem({"1", "10.5"})
        Dim b As New ListViewItem({"2", "9.2"})
        Dim c As New ListViewItem("3")

        ' Compared as text, "10.5" sorts before "9.2" because '1' comes before '9', although it is
        ' the larger number.
        Assert.True(New frmMain.ColumnSorter(1).Compare(a, b) < 0)
        ' c has only one sub-item, so column 1 is missing on that side and counts as equal.
        Assert.Equal(0, New frmMain.ColumnSorter(1).Compare(a, c))
        Assert.True(New frmMain.ColumnSorter(0).Compare(b, a) > 0)
    End Sub

End Class

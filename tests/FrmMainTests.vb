Public Class FrmMainTests

    <Fact>
    Sub TimerTickFillsTheListWithTheAcadWindows()
        Settings("MinutesDelayToRestart=10")
        Dim main As Long
        Dim p As Process = Acad.Start(main, "Plot")
        Try
            Using form As New frmMain()
                form.Show()
                Dim rows As List(Of ListViewItem) = Nothing
                Dim deadline As Date = Now.AddSeconds(15)
                Do
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                    rows = form.WindowList.Items.Cast(Of ListViewItem)().Where(Function(r) WindowsOf(p, {CType(r.Tag, WindowApp)}).Any()).ToList()
                Loop Until rows.Count = 2 OrElse Now > deadline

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
    Sub ColumnSorterComparesAsTextAndCountsAMissingSubItemAsEqual()
        Dim a As New ListViewItem({"1", "10.5"})
        Dim b As New ListViewItem({"2", "9.2"})
        Dim c As New ListViewItem("3")

        Assert.True(New frmMain.ColumnSorter(1).Compare(a, b) < 0)
        Assert.Equal(0, New frmMain.ColumnSorter(1).Compare(a, c))
        Assert.True(New frmMain.ColumnSorter(0).Compare(b, a) > 0)
    End Sub

End Class

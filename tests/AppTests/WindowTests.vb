' Drives MainForm through ProgramRun as a user would and checks what the window shows and does.
' Clicks, presses and drops go through Raise to the controls' protected event methods, and Pump or
' PumpUntil let timers and paints run before anything is read. A running game is faked by copying
' /bin/sleep to a file named PES2017 and starting it. The run's Answer and AnswerWhen decide how
' and when each question is answered, and RowHas reads colours from a bitmap of a list.
Imports PES2017_DpFileList_Generator_1._5.Utilitas

Namespace AppTests

    Public Class WindowTests

        <Fact>
        Public Sub OpensOnTheDesktopFolderWithTheDlcPacksFirst()
            ' The DLC packs are given out of order, among plain packs, and notes.txt is no pack.
            ' The DLC packs must come first in their own order; the rest are compared only after
            ' sorting.
            Using run As New ProgramRun("zz.cpk", Helperes.HlpDlc3, "aa.cpk", Helperes.HlpDlc1, "notes.txt")
                Dim form = run.Open()

                Assert.Equal(run.Desktop, form.TxtFolder.Text)
                Dim packs = Items(form.CpkList.Items)
                Assert.Equal({Helperes.HlpDlc1, Helperes.HlpDlc3}, packs.Take(2))
                Assert.Equal({"aa.cpk", "zz.cpk"}, packs.Skip(2).OrderBy(Function(pack) pack))
                Assert.Equal({Helperes.HlpNODlc, Helperes.HlpDlcV1, Helperes.HlpDlcV3}, Items(form.DlcVersion.Properties.Items))
                Assert.Equal(Helperes.HlpReleaseDate, form.Text)
                Assert.NotNull(form.Icon)
            End Using
        End Sub

        <Fact>
        Public Sub TheRunningGameIsEndedOnYesAndTheProgramClosesOnNo()
            Using run As New ProgramRun("a.cpk")
                Dim game = Path.Combine(run.NewFolder("game"), "PES2017")
                ' The copy of sleep gives a process under the game's name that lasts 60 seconds.
                File.Copy("/bin/sleep", game)
                Dim running = Process.Start(game, "60")
                Try
                    ' Listed with the game, this process ends while the question is open.
                    Dim brief = Process.Start("/bin/sleep", "1")
                    ' The question is answered only once brief has exited, so it stays open for
                    ' about a second.
                    run.AnswerWhen = Function() brief.HasExited
                    Dim form = run.Open()

                    Assert.Equal({Msg.Constants.MsgPES2017Exists}, run.Messages)
                    ' Yes must end the game, which would otherwise sleep well past this
                    ' five-second wait.
                    Assert.True(running.WaitForExit(5000))
                    Assert.True(form.Visible)
                    Assert.Equal({"a.cpk"}, Items(form.CpkList.Items))

                    ' A game the user closed while the question was open: Yes opens the window.
                    form.Close()
                    run.Messages.Clear()
                    ' This game lasts one second and the answer waits for it to exit, so Yes finds
                    ' it already gone.
                    Dim closed = Process.Start(game, "1")
                    run.AnswerWhen = Function() closed.HasExited
                    form = run.Open()
                    Assert.Equal({Msg.Constants.MsgPES2017Exists}, run.Messages)
                    Assert.Equal({"a.cpk"}, Items(form.CpkList.Items))

                    ' No, then OK: the game runs on and the program closes before it reads the folder.
                    form.Close()
                    run.Messages.Clear()
                    running = Process.Start(game, "60")
                    run.AnswerWhen = Function() True
                    ' No goes to the game question, and OK to any other box.
                    run.Answer = Function(message) If(message = Msg.Constants.MsgPES2017Exists, DialogResult.No, DialogResult.OK)
                    form = run.Open()
                    ' Exactly two boxes: the question, then the exit message with "App" filled
                    ' into its format.
                    Assert.Equal({Msg.Constants.MsgPES2017Exists, String.Format(Msg.Constants.MsgExit, "App")}, run.Messages)
                    Assert.True(form.IsDisposed)
                    Assert.Empty(form.CpkList.Items)
                    Assert.False(running.HasExited)
                Finally
                    ' Whichever game running still holds is killed however the test ends; the
                    ' one-second processes end on their own.
                    If Not running.HasExited Then running.Kill()
                End Try
            End Using
        End Sub

        <Fact>
        Public Sub TickingPacksFillsAndEmptiesTheListToWrite()
            Using run As New ProgramRun(Helperes.HlpDlc1, "aa.cpk", "bb.cpk")
                Dim form = run.Open()
                Dim packs = Items(form.CpkList.Items)

                form.CpkList.SetItemChecked(2, True)
                form.CpkList.SetItemChecked(0, True)
                ' Row 2 ticked before row 0 gives row 2, then row 0, because the list to write
                ' keeps tick order.
                Assert.Equal({packs(2), packs(0)}, Items(form.listBoxDP.Items))
                form.CpkList.SetItemChecked(2, False)
                Assert.Equal({packs(0)}, Items(form.listBoxDP.Items))

                Click(form.BtnUncheckAll)
                Assert.Empty(form.listBoxDP.Items)
                Click(form.BtnCheckAll)
                ' Check All fills the list in the list's own order.
                Assert.Equal(packs, Items(form.listBoxDP.Items))
                Click(form.BtnUncheckAll)
                Assert.Empty(form.listBoxDP.Items)
            End Using
        End Sub

        <Fact>
        Public Sub DraggingAPackMovesItToTheRowItIsDroppedOn()
            Using run As New ProgramRun("a.cpk", "b.cpk", "c.cpk", "d.cpk")
                Dim form = run.Open()
                Click(form.BtnCheckAll)
                Dim list = form.listBoxDP
                Dim before = Items(list.Items)

                ' Five pixels right and three down from row 1's corner, in client coordinates,
                ' lies inside that row.
                Dim press = list.GetItemRectangle(1).Location + New Size(5, 3)
                Raise(list, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, press.X, press.Y, 0))
                ' The drop point is in screen coordinates, as DragEventArgs carries it, and lies
                ' in row 3.
                Dim drop = list.PointToScreen(list.GetItemRectangle(3).Location + New Size(5, 3))
                Raise(list, "OnDragDrop", New DragEventArgs(New DataObject(list), 1, drop.X, drop.Y, DragDropEffects.Move, DragDropEffects.Move))

                ' Row 1 is taken out and put at row 3, so the order 0, 1, 2, 3 becomes 0, 2, 3, 1.
                Assert.Equal({before(0), before(2), before(3), before(1)}, Items(list.Items))

                ' A press below the last row drags nothing.
                press = list.GetItemRectangle(3).Location + New Size(5, list.ItemHeight + 3)
                ' The press falls one row height plus three pixels below the last row's top, which
                ' is outside every row.
                Raise(list, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, press.X, press.Y, 0))
                Raise(list, "OnDragDrop", New DragEventArgs(New DataObject(list), 1, drop.X, drop.Y, DragDropEffects.Move, DragDropEffects.Move))
                Assert.Equal({before(0), before(2), before(3), before(1)}, Items(list.Items))
            End Using
        End Sub

        <Fact>
        Public Sub TheLayoutAndThemeSavedOnCloseComeBackOnTheNextStart()
            Using run As New ProgramRun("a.cpk")
                Dim form = run.Open()
                ' The size is 61 by 37 over the minimum, so MinimumSize does not hold it back.
                form.Size = form.MinimumSize + New Size(61, 37)
                form.Location = New Point(60, 40)
                form.SwTheme.IsOn = Not form.SwTheme.IsOn
                ' With no settings file, the boxes come back from the layout too.
                form.BinName.Text = "Mine"
                form.CbkSave.Checked = True
                Dim size = form.Size
                Dim location = form.Location
                Dim theme = form.SwTheme.IsOn
                form.Close()

                Dim again = run.Open()
                ' Closing disposes the default instance, so this is a new window whose values came
                ' back from saved settings.
                Assert.NotSame(form, again)
                Assert.Equal(size, again.Size)
                Assert.Equal(location, again.Location)
                Assert.Equal(theme, again.SwTheme.IsOn)
                Assert.Equal("Mine", again.BinName.Text)
                Assert.True(again.CbkSave.Checked)
            End Using
        End Sub

        <Fact>
        Public Sub DlcPacksAreDrawnRedWithTheThemeOnAndFirebrickWithItOff()
            Using run As New ProgramRun(Helperes.HlpDlc2, "plain.cpk")
                Dim form = run.Open()
                ' Row 0 is the DLC pack, listed first, so ticking it also puts it in the list to
                ' write.
                form.CpkList.SetItemChecked(0, True)
                ' The switch opens as the registry holds it; each turn below must change it. The
                ' lists sit inside SplitContainer1: a turn must repaint them on screen, not only
                ' when DrawToBitmap asks.
                form.SwTheme.IsOn = False
                Dim painted As New HashSet(Of Object)
                ' Each turn first lets pending paints finish, then empties painted, flips the
                ' switch and waits up to a second for both lists to paint.
                Dim turn = Sub(isOn As Boolean)
                               Pump(100)
                               painted.Clear()
                               form.SwTheme.IsOn = isOn
                               Assert.True(PumpUntil(Function() painted.Count = 2, 1000))
                           End Sub
                ' painted gathers each list that raises Paint; being a set, it counts each list
                ' only once.
                AddHandler form.CpkList.Paint, Sub(list, e) painted.Add(list)
                AddHandler form.listBoxDP.Paint, Sub(list, e) painted.Add(list)

                turn(True)
                ' With the theme on, the DLC row has red pixels and the plain row has none.
                Assert.True(RowHas(form.CpkList, 0, Color.Red))
                Assert.False(RowHas(form.CpkList, 1, Color.Red))
                turn(False)
                Assert.True(RowHas(form.CpkList, 0, Color.Firebrick))
                Assert.True(RowHas(form.listBoxDP, 0, Color.Firebrick))
                Assert.False(RowHas(form.CpkList, 1, Color.Firebrick))
            End Using
        End Sub

        Private Shared Function RowHas(list As ListBox, row As Integer, colour As Color) As Boolean
            ' Renders the whole list into a bitmap and scans one row's pixels for an exact match.
            ' The row rectangle is clipped to the bitmap, so a row partly out of view is never
            ' read outside it. Colours are compared by ARGB because Color equality also weighs how
            ' a colour was named.
            Using picture As New Bitmap(list.Width, list.Height)
                list.DrawToBitmap(picture, New Rectangle(Point.Empty, list.Size))
                Dim bounds = Rectangle.Intersect(list.GetItemRectangle(row), New Rectangle(Point.Empty, picture.Size))
                For y = bounds.Top To bounds.Bottom - 1
                    For x = bounds.Left To bounds.Right - 1
                        If picture.GetPixel(x, y).ToArgb() = colour.ToArgb() Then Return True
                    Next
                Next
            End Using
            ' No pixel in the row matched, or the row lay wholly out of view.
            Return False
        End Function

    End Class

End Namespace

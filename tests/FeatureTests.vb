''' <summary>
''' One test for each feature of the program, through Form1's own menu items, buttons and events.
''' </summary>
Public Class FeatureTests

    <Fact>
    Public Sub StartShowsTheTrayIconAndTheTimerFollowsThePlayer()
        ' The assembly that holds Form1 declares its entry point in Form1 itself, so building a
        ' Form1 here starts the program the way it really starts.
        Assert.Same(GetType(Form1), GetType(Form1).Assembly.EntryPoint.DeclaringType)
        Using f As New Form1()
            Dim resourceIcon = f.TrayIcon.Icon
            f.Show()
            Pump(300)
            Assert.True(f.TrayIcon.Visible)
            Assert.Same(f.ContextMenu1, f.TrayIcon.ContextMenu)
            ' Show was called, yet the window stays hidden: the program sits in the tray until the
            ' list is edited.
            Assert.False(f.Visible)
            Assert.NotSame(resourceIcon, f.TrayIcon.Icon)
            ' No URL is loaded yet, so the player's status is still the empty string and the label
            ' shows it unchanged.
            Assert.Equal("", f.Label1.Text)
            Assert.True(f.MusicPlay.Enabled)
            Assert.False(f.MusicStop.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OpenFilesAddsTheChosenFiles()
        Dim a = Track("open/a.wav"), b = Track("open/b.wav")
        Using f = NewForm("old.wav")
            ' The file dialog is modal and PerformClick returns only once it closes, so the answer
            ' is queued first and runs from a timer inside the dialog's message loop.
            ChooseFiles(a, b)
            f.OpenFile.PerformClick()
            ' Append is checked on a new form, so the chosen files follow the existing entry in
            ' the order they were typed.
            Assert.Equal({"old.wav", a, b}, Items(f))
        End Using
    End Sub

    <Fact>
    Public Sub OpenFolderAddsItsAudioFilesGroupedByExtension()
        Dim wav = Track("folder/a.wav"), mp3 = Track("folder/sub/b.mp3"), subWav = Track("folder/sub/c.wav")
        File.WriteAllText(Path.Combine(Path.GetDirectoryName(wav), "notes.txt"), "")
        Using f = NewForm()
            Answer(Sub(d)
                       f.FolderBrowserDialog.SelectedPath = Path.GetDirectoryName(wav)
                       Press(d, "OK")
                   End Sub)
            f.OpenFolder.PerformClick()
            ' Extension outranks depth: the .mp3 from the subfolder comes ahead of the root's
            ' .wav, and within .wav the root file precedes the subfolder's.
            Assert.Equal({mp3, wav, subWav}, Items(f))
            ' Cancel leaves the list as it was, also where the folder would replace it.
            f.OpenAddPlayList.PerformClick()
            ' Append is now unchecked, so an OK here would have replaced the list; Cancel must
            ' leave all three entries.
            Answer(Sub(d) Press(d, "Cancel"))
            f.OpenFolder.PerformClick()
            Assert.Equal({mp3, wav, subWav}, Items(f))
        End Using
    End Sub

    <Fact>
    Public Sub UncheckedAppendReplacesTheList()
        Dim a = Track("replace/a.wav")
        Using f = NewForm("old.wav")
            f.OpenAddPlayList.PerformClick()
            Assert.False(f.OpenAddPlayList.Checked)
            ChooseFiles(a)
            f.OpenFile.PerformClick()
            Assert.Equal({a}, Items(f))
            f.OpenAddPlayList.PerformClick()
            Assert.True(f.OpenAddPlayList.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub OpenPlaylistReplacesTheListAndSkipsExtLines()
        Dim m3u = Track("m3u/list.m3u", 0)
        ' The header and a lowercase #extinf line both start with #, and both must be skipped; the
        ' other lines are kept as written, relative and unresolved.
        File.WriteAllLines(m3u, {"#EXTM3U", "#extinf:5,a", "a.wav", "b.mp3"})
        Using f = NewForm("old.wav")
            ChooseFiles(m3u)
            f.PlayListOpen.PerformClick()
            Assert.Equal({"a.wav", "b.mp3"}, Items(f))
            ' A locked file shows the error and leaves the list as it was.
            f.PlayList.Items.Add("c.wav")
            ' FileShare.None holds an exclusive lock, so the form's read of the playlist fails
            ' while this stream stays open.
            Using New FileStream(m3u, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                ChooseFiles(m3u)
                ' Two answers are queued: the untitled one takes the file dialog, this one waits
                ' for the TaskMusic error box and presses OK.
                Answer(Sub(d) Press(d, "OK"), "TaskMusic")
                f.PlayListOpen.PerformClick()
            End Using
            ' c.wav is still there, so a failed read leaves the list untouched rather than
            ' emptying or replacing it.
            Assert.Equal({"a.wav", "b.mp3", "c.wav"}, Items(f))
        End Using
    End Sub

    <Fact>
    Public Sub SavePlaylistWritesOnePathALine()
        Dim m3u = Path.Combine(Path.GetDirectoryName(Track("save/a.wav")), "list.m3u")
        Using f = NewForm("a.wav", "b.mp3")
            ChooseFiles(m3u)
            f.PlayListSave.PerformClick()
            Assert.Equal({"a.wav", "b.mp3"}, File.ReadAllLines(m3u))
        End Using
    End Sub

    <Fact>
    Public Sub EditShowsTheWindowWithTheCurrentTrackSelected()
        Using f = NewForm(Track("edit/a.wav"), Track("edit/b.wav"), Track("edit/c.wav"))
            ' Next moves from the first track to the second, so the selection must be index 1
            ' rather than 0.
            f.MusicNext.PerformClick()
            f.PlayListEdit.PerformClick()
            Assert.True(f.Visible)
            Assert.Equal({1}, f.PlayList.SelectedIndices.Cast(Of Integer)())
        End Using
    End Sub

    <Fact>
    Public Sub VolumeSetsThePlayerAndChecksOnlyItsItem()
        Using f = NewForm()
            f.Volume70.PerformClick()
            Assert.Equal(70, f.Player.settings.volume)
            Assert.Equal({f.Volume70}, f.MenuVolume.MenuItems.Cast(Of MenuItem)().Where(Function(m) m.Checked))
        End Using
    End Sub

    <Fact>
    Public Sub PlayPauseResumeAndStop()
        Dim a = Track("play/a.wav")
        Using f = NewForm(a, Track("play/b.wav"))
            f.MusicPlay.PerformClick()
            Pump(300)
            Assert.Equal(a, f.Player.URL)
            Assert.Equal("再生中", f.Label1.Text)
            Assert.False(f.MusicPlay.Enabled)
            f.MusicPause.PerformClick()
            ' Read right after pause; the player's clock is stopped, so the position must not
            ' change during the pump.
            Dim held = f.Player.Ctlcontrols.currentPosition
            Pump(200)
            Assert.Equal("一時停止", f.Label1.Text)
            Assert.Equal(held, f.Player.Ctlcontrols.currentPosition)
            f.MusicPlay.PerformClick()
            ' Play resumes the stopped clock rather than resetting it, so the position is never
            ' below the held one.
            Assert.True(f.Player.Ctlcontrols.currentPosition >= held)
            Assert.Equal("再生中", f.Player.status)
            f.MusicStop.PerformClick()
            Pump(200)
            Assert.Equal("停止", f.Label1.Text)
            Assert.False(f.MusicStop.Enabled)
            ' After a stop, play goes back to the first track when its own was removed.
            f.MusicNext.PerformClick()
            ' Next made index 1 current; removing it leaves one track, and play falls back to the
            ' first instead of failing.
            f.PlayList.Items.RemoveAt(1)
            f.MusicPlay.PerformClick()
            Assert.Equal(a, f.Player.URL)
            Assert.Equal("再生中", f.Player.status)
        End Using
    End Sub

    <Fact>
    Public Sub NextAndPreviousWrapAndPlayOnlyWhilePlaying()
        Dim t = {Track("next/a.wav"), Track("next/b.wav"), Track("next/c.wav")}
        Using f = NewForm(t)
            ' From a fresh form Previous wraps to the last track and only loads it, since setting
            ' a URL leaves the player at 停止.
            f.MusicPrevious.PerformClick()
            Assert.Equal(t(2), f.Player.URL)
            Assert.Equal("停止", f.Player.status)
            f.MusicNext.PerformClick()
            Assert.Equal(t(0), f.Player.URL)
            f.MusicPlay.PerformClick()
            f.MusicNext.PerformClick()
            Assert.Equal(t(1), f.Player.URL)
            Assert.Equal("再生中", f.Player.status)
            ' From a track removed from the end, previous goes to the last one left; an empty list does nothing.
            f.MusicNext.PerformClick()
            ' Next made t(2) current; these removals leave only t(0), so the current index now
            ' lies past the end.
            f.PlayList.Items.RemoveAt(2) : f.PlayList.Items.RemoveAt(1)
            f.MusicPrevious.PerformClick()
            ' Previous from an index past the end goes to the last track left, here the only one.
            Assert.Equal(t(0), f.Player.URL)
            f.PlayList.Items.Clear()
            f.MusicNext.PerformClick()
            f.MusicPrevious.PerformClick()
            Assert.Equal(t(0), f.Player.URL)
        End Using
    End Sub

    <Fact>
    Public Sub TooltipShowsTheTrackAndItsEndPlaysTheNext()
        Dim a = Track("tip/a.wav", 2, "Song", "Singer"), b = Track("tip/b.wav")
        Using f = NewForm(a, b)
            Dim clock = Stopwatch.StartNew()
            f.MusicPlay.PerformClick()
            Pump(300)
            ' Lines are status, title, artist, then elapsed and total time as mm:ss: 0.3 s elapsed
            ' shows as 00:00 and the 2 s length as 00:02.
            Assert.Equal("再生中" & vbCrLf & "Song" & vbCrLf & "Singer" & vbCrLf & "00:00 / 00:02", f.TrayIcon.Text)
            ' Once the clock reaches the 2 s length the player reports 停止, and the form must then
            ' load and play the next track.
            Assert.True(PumpUntil(Function() f.Player.URL = b, 4000))
            ' Measured from the first play, the switch follows the track's 2 s length, not the 4 s
            ' wait limit.
            Assert.InRange(clock.ElapsedMilliseconds, 1900, 3000)
            Assert.Equal("再生中", f.Player.status)
            ' A pause from the player's own controls, or a stop with the list emptied, does not move on.
            f.Player.Ctlcontrols.pause()
            ' Ticks the timer directly after a pause made on the player's own controls; the paused
            ' track must stay loaded.
            Raise(f.Timer1, "OnTick", EventArgs.Empty)
            Assert.Equal(b, f.Player.URL)
            f.PlayList.Items.Clear()
            ' Stopped with the list empty, a tick must neither move on nor fail.
            f.Player.Ctlcontrols.stop()
            Raise(f.Timer1, "OnTick", EventArgs.Empty)
            Assert.Equal(b, f.Player.URL)
        End Using
    End Sub

    <Fact>
    Public Sub TrayMouseStartsPausesAndSteps()
        Dim t = {Track("mouse/a.wav"), Track("mouse/b.wav"), Track("mouse/c.wav")}
        Using f = NewForm(t)
            TrayMouse(f, MouseButtons.Left, 2)
            Assert.Equal(t(0), f.Player.URL)
            Assert.Equal("再生中", f.Player.status)
            TrayMouse(f, MouseButtons.Left, 2)
            Assert.Equal("一時停止", f.Player.status)
            TrayMouse(f, MouseButtons.Left, 2)
            Assert.Equal("再生中", f.Player.status)
            ' A middle double click raises a single click first: from the first track, back to the last.
            TrayMouse(f, MouseButtons.Middle, 1)
            ' The single click raised first and this double click together take the player from
            ' the first track to the last, still playing.
            TrayMouse(f, MouseButtons.Middle, 2)
            Assert.Equal(t(2), f.Player.URL)
            Assert.Equal("再生中", f.Player.status)
            TrayMouse(f, MouseButtons.Middle, 1)
            Assert.Equal(t(0), f.Player.URL)
            ' From stop, a double click goes back to the first track when its own was removed.
            TrayMouse(f, MouseButtons.Middle, 1)
            f.MusicStop.PerformClick()
            ' The middle single click made t(1) current; removing it and t(2) leaves only t(0) for
            ' the double click to fall back to.
            f.PlayList.Items.RemoveAt(2) : f.PlayList.Items.RemoveAt(1)
            TrayMouse(f, MouseButtons.Left, 2)
            Assert.Equal(t(0), f.Player.URL)
            Assert.Equal("再生中", f.Player.status)
        End Using
    End Sub

    <Fact>
    Public Sub ListButtonsMoveRemoveSelectAndPlay()
        Dim d = Track("list/d.wav")
        Using f = NewForm("a", "b", "c", d)
            f.PlayListEdit.PerformClick()
            ' Edit selects the current track, so the selection is cleared before items 1 and 2 are
            ' chosen.
            f.PlayList.ClearSelected()
            f.PlayList.SetSelected(1, True)
            f.PlayList.SetSelected(2, True)
            ' The selected block moves up one place together, and the selection follows it to 0
            ' and 1.
            f.UpperPlay.PerformClick()
            Assert.Equal({"b", "c", "a", d}, Items(f))
            Assert.Equal({0, 1}, f.PlayList.SelectedIndices.Cast(Of Integer)())
            f.LowerPlay.PerformClick()
            ' Two moves down: b, c, a, d becomes a, b, c, d, then a, d, b, c, with the selection
            ' following to 2 and 3.
            f.LowerPlay.PerformClick()
            Assert.Equal({"a", d, "b", "c"}, Items(f))
            Assert.Equal({2, 3}, f.PlayList.SelectedIndices.Cast(Of Integer)())
            f.RemoveMusic.PerformClick()
            Assert.Equal({"a", d}, Items(f))
            f.PlayList.SelectedIndex = 1
            Raise(f.PlayList, "OnDoubleClick", EventArgs.Empty)
            Assert.Equal(d, f.Player.URL)
            Assert.Equal("再生中", f.Player.status)
            f.SelectAll.PerformClick()
            f.PlayList_Con_Remove.PerformClick()
            Assert.Empty(Items(f))
        End Using
    End Sub

    <Fact>
    Public Sub DropAddsAudioFilesAndFoldersAndAnM3uReplaces()
        ' c.txt holds WAV content under a .txt name, and it must still be left out of the list.
        Dim inFolder = Track("drop/folder/a.mp3"), wav = Track("drop/b.wav"), text = Track("drop/c.txt", 0)
        Dim m3u = Track("drop/list.m3u", 0)
        File.WriteAllLines(m3u, {"#EXTM3U", "x.wav"})
        Using f = NewForm()
            Dim drag As New DragEventArgs(New DataObject(DataFormats.FileDrop, {Path.GetDirectoryName(inFolder), wav, text}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
            Raise(f, "OnDragEnter", drag)
            Assert.Equal(DragDropEffects.Copy, drag.Effect)
            Raise(f, "OnDragDrop", drag)
            Assert.Equal({inFolder, wav}, Items(f))
            Dim dropM3u As New DragEventArgs(New DataObject(DataFormats.FileDrop, {m3u}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
            Raise(f, "OnDragDrop", dropM3u)
            Assert.Equal({"x.wav"}, Items(f))
            ' A locked .m3u shows the error and leaves the list as it was.
            Using New FileStream(m3u, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                Answer(Sub(d) Press(d, "OK"), "TaskMusic")
                Raise(f, "OnDragDrop", dropM3u)
            End Using
            Assert.Equal({"x.wav"}, Items(f))
        End Using
    End Sub

    <Fact>
    Public Sub SortByNameFromTheDialog()
        Using f = NewForm("c", "a", "b")
            f.PlayListEdit.PerformClick()
            ' PerformClick has returned with the dialog open, so the sort dialog is modeless and
            ' the main window is disabled meanwhile.
            f.Sort.PerformClick()
            Assert.False(f.Enabled)
            Using sf = Application.OpenForms.OfType(Of SortForm)().Single()
                sf.SortByName.Checked = True
                sf.Execute.PerformClick()
                Assert.False(sf.Visible)
            End Using
            Assert.True(f.Enabled)
            Assert.Equal({"a", "b", "c"}, Items(f))
            ' The dialog's close box enables the window again too.
            f.Sort.PerformClick()
            Application.OpenForms.OfType(Of SortForm)().Single().Close()
            Assert.True(f.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CloseHidesTheWindowAndQuitEnds()
        Using f = NewForm()
            f.PlayListEdit.PerformClick()
            ' Close only hides the window; the form is not disposed and keeps running in the tray.
            f.Close()
            Assert.False(f.Visible)
            Assert.False(f.IsDisposed)
            ' At sign-out Windows sends WM_QUERYENDSESSION and raises Closing, which must not cancel.
            f.GetType().GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {Message.Create(f.Handle, &H11, IntPtr.Zero, IntPtr.Zero)})
            Dim closing As New ComponentModel.CancelEventArgs()
            ' After that message, a close request must go through instead of being turned into a
            ' hide.
            Raise(f, "OnClosing", closing)
            Assert.False(closing.Cancel)
        End Using
        ' A separate process runs Program.Main with quit under mono, and its standard output is
        ' captured to read the line printed at exit.
        Dim quit = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TrayMusic.Tests.exe") & """ quit") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.True(quit.WaitForExit(30000))
        Assert.Equal(0, quit.ExitCode)
        Assert.Equal("tray icon shown: False", quit.StandardOutput.ReadToEnd().Trim())
    End Sub

End Class

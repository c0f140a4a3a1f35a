''' <summary>
''' The rules, branches and error paths that the features rest on.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub GetFilesMostDeepListsTheRootFirstThenEachSubfolder()
        Dim root = Path.GetDirectoryName(Track("deep/z.wav"))
        Dim inner = Track("deep/a/b/c.wav"), outer = Track("deep/a/d.wav")
        ' Root files come first, then the subfolders: a/d.wav comes before a/b/c.wav, which is one
        ' level deeper.
        Assert.Equal({Path.Combine(root, "z.wav"), outer, inner}, GetFilesMostDeep(root, "*.wav"))
        Assert.Empty(GetFilesMostDeep(root, "*.wma"))
    End Sub

    <Fact>
    Public Sub SavedPlaylistOpensAsTheSameList()
        Dim m3u = Path.Combine(Path.GetDirectoryName(Track("m3u-again/a.wav")), "list.m3u")
        ' A non-ASCII name with a space, and a # that is not at the start of a line, so neither
        ' may be altered or skipped when read back.
        Dim list = {"曲 1.mp3", "/music/#2.wav"}
        Using f = NewForm(list)
            f.PlayListEdit.PerformClick()
            ChooseFiles(m3u)
            f.PlayList_Con_Save.PerformClick()
            f.PlayList.Items.Clear()
            ChooseFiles(m3u)
            f.PlayList_Con_Open.PerformClick()
            Assert.Equal(list, Items(f))
        End Using
    End Sub

    <Fact>
    Public Sub ListEditsAtTheEndsOfTheList()
        Using f = NewForm("a", "b", "c", "d", "e", "f")
            f.PlayListEdit.PerformClick()
            ' SetSelected adds to the selection the edit window made; the unchanged order shows
            ' that a block reaching the top is not moved.
            f.PlayList.SetSelected(1, True)
            f.UpperPlay.PerformClick()
            Assert.Equal({"a", "b", "c", "d", "e", "f"}, Items(f))
            f.PlayList.ClearSelected()
            f.PlayList.SetSelected(5, True)
            f.LowerPlay.PerformClick()
            Assert.Equal({"a", "b", "c", "d", "e", "f"}, Items(f))
            f.PlayList.ClearSelected()
            f.PlayList.SetSelected(1, True)
            f.PlayList.SetSelected(3, True)
            f.PlayList.SetSelected(5, True)
            f.RemoveMusic.PerformClick()
            Assert.Equal({"a", "c", "e"}, Items(f))
            ' Afterwards only index 1 is selected, where the first removed entry was.
            Assert.Equal({1}, f.PlayList.SelectedIndices.Cast(Of Integer)())
        End Using
    End Sub

    <Fact>
    Public Sub TheLastTrackEndsOnTheFirstAndStopDoesNotMoveOn()
        Dim a = Track("end/a.wav"), b = Track("end/b.wav", 0.3)
        Using f = NewForm(a, b)
            f.MusicNext.PerformClick()
            f.MusicPlay.PerformClick()
            ' The end of the last track wraps to the first and keeps playing.
            Assert.True(PumpUntil(Function() f.Player.URL = a, 2000))
            Assert.Equal("再生中", f.Player.status)
            f.MusicStop.PerformClick()
            Pump(300)
            ' After a stop, the timer leaves the loaded track where it is.
            Assert.Equal(a, f.Player.URL)
            Assert.Equal("停止", f.Player.status)
        End Using
    End Sub

    <Fact>
    Public Sub TooltipCutsLongTitlesAndArtistsAndStopsAt63Characters()
        Dim longTags = Track("cut/a.wav", 5, New String("t"c, 31), New String("a"c, 21))
        Dim fullTags = Track("cut/b.wav", 5, New String("t"c, 30), New String("a"c, 20))
        Using f = NewForm(longTags, fullTags)
            f.MusicPlay.PerformClick()
            Pump(300)
            ' Titles over 30 and artists over 20 are cut to 25 and 15, so the text is
            ' 3+2+25+2+15+2+13 = 62 characters.
            Assert.Equal("再生中" & vbCrLf & New String("t"c, 25) & vbCrLf & New String("a"c, 15) & vbCrLf & "00:00 / 00:05", f.TrayIcon.Text)
            f.MusicNext.PerformClick()
            Pump(300)
            ' Whole tags make 3+2+30+2+20+2+13 = 72 characters, and the tooltip keeps the first
            ' 63, the longest text NotifyIcon accepts.
            Assert.Equal(("再生中" & vbCrLf & New String("t"c, 30) & vbCrLf & New String("a"c, 20) & vbCrLf & "00:00 / 00:05").Substring(0, 63), f.TrayIcon.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PlayOnAnEmptyListWarnsButTheTrayIgnoresIt()
        Using f = NewForm()
            Dim title As String = Nothing
            Answer(Sub(d)
                       title = d.Text
                       Press(d, "OK")
                   End Sub)
            f.MusicPlay.PerformClick()
            Assert.Equal("TaskMusic", title)
            Assert.Equal("", f.Player.status)
            ' No answer is queued here, so a dialog would block; the tray double click must return
            ' without showing one.
            TrayMouse(f, MouseButtons.Left, 2)
            Assert.Equal("", f.Player.status)
            Assert.Empty(Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal))
        End Using
    End Sub

    <Fact>
    Public Sub ShuffleKeepsTheTracksAndCancelKeepsTheOrder()
        ' The values are zero-padded, so text order equals number order and sorting the result
        ' must give back the original list.
        Dim list = Enumerable.Range(1, 20).Select(Function(i) i.ToString("00")).ToArray()
        Using f = NewForm(list)
            f.PlayListEdit.PerformClick()
            For Each pressed As String In {"shuffle", "cancel"}
                Dim before = Items(f)
                f.Sort.PerformClick()
                Using sf = Application.OpenForms.OfType(Of SortForm)().Single()
                    If pressed = "shuffle" Then
                        sf.SortByShuffle.Checked = True
                        sf.Execute.PerformClick()
                    Else
                        sf.Cancel.PerformClick()
                    End If
                End Using
                Assert.True(f.Enabled)
                Assert.Equal(list, Items(f).OrderBy(Function(x) x))
                ' Cancel must also keep the order exactly as it was.
                If pressed = "cancel" Then Assert.Equal(before, Items(f))
            Next
        End Using
    End Sub

End Class

' Runs a tray-resident audio player around a Windows Media Player control, using the playlist list
' box as the only source of track paths. Button, menu and tray-mouse handlers change PlayingIndex
' and PlayerFlag, load PlayList.Items(PlayingIndex) into Player.URL, and start or pause playback.
' Timer1 polls the player on every tick to refresh the tray icon, tooltip and buttons, and moves
' to the next track when one ends. Playlists are filled from file and folder dialogs, drag and
' drop, and M3U files, and can be reordered, shuffled, sorted and saved. The form starts hidden,
' closing it only hides it, and the program ends through the quit menu or when the session ends.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' One-shot flag for the first timer tick, which undoes the off-screen placement made in
    ''' Form1_Load.
    ''' </summary>
    Dim setShowForm As Boolean = True
    ''' <summary>
    ''' Position in PlayList of the current track. Removing or reordering items does not update it,
    ''' so handlers check it against Items.Count before using it.
    ''' </summary>
    Dim PlayingIndex As Integer = 0
    Dim appTitle As String = "TaskMusic"
    ''' <summary>
    ''' Holds what the user last asked for (PlayerStop, PlayerPlay or PlayerPause), kept apart from
    ''' Player.status. The timer reads a stopped status while this is still PlayerPlay as a finished
    ''' track.
    ''' </summary>
    Dim PlayerFlag As Integer = 0
    Dim PlayerStop As Integer = 0
    Dim PlayerPlay As Integer = 1
    Dim PlayerPause As Integer = 2
    ''' <summary>
    ''' Where the designer placed the form, saved at load so the first tick can put it back.
    ''' </summary>
    Dim defaultPoint As Drawing.Point


#Region "再生"

    Private Sub MusicPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusicPlay.Click
        ' Unless paused, the list is checked for emptiness and the index pulled back into range,
        ' since items may have been removed since the last play.
        If Not Player.status Like "*一時停止*" Then
            If PlayList.Items.Count = 0 Then
                MsgBox("プレイリストにファイルが追加されていません", MsgBoxStyle.Critical, appTitle)
                Exit Sub
            End If
            If PlayList.Items.Count <= PlayingIndex Then
                PlayingIndex = 0
            End If
        End If
        ' Assigning URL loads the track from its start, so this is skipped while paused and play()
        ' resumes from the paused position.
        If Not Player.status Like "*一時停止*" Then
            Player.URL = PlayList.Items(PlayingIndex)
        End If
        PlayerFlag = PlayerPlay
        Player.Ctlcontrols.play()

    End Sub
#End Region

#Region "一時停止"
    ''' <summary>
    ''' PlayerPause makes a later tray double click resume playback rather than pause it.
    ''' </summary>
    Private Sub MusicPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusicPause.Click
        Player.Ctlcontrols.pause()
        PlayerFlag = PlayerPause
    End Sub

#End Region

#Region "停止"
    ''' <summary>
    ''' PlayerStop keeps the timer from treating this stop as the end of a track and advancing.
    ''' </summary>
    Private Sub MusicStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusicStop.Click
        Player.Ctlcontrols.stop()
        PlayerFlag = PlayerStop
    End Sub

#End Region

#Region "次へ"
    Private Sub MusicNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusicNext.Click
        ' Mod wraps past the last track back to the first. The URL changes but playback starts
        ' only if the user was playing. An empty list is left alone.
        If PlayList.Items.Count = 0 Then Exit Sub
        PlayingIndex = (PlayingIndex + 1) Mod PlayList.Items.Count
        Player.URL = PlayList.Items(PlayingIndex)
        If (PlayerFlag = PlayerPlay) Then
            Player.Ctlcontrols.play()
        End If
    End Sub

#End Region

#Region "前へ"

    ''' <summary>
    ''' Steps back one track, wrapping from the first to the last, or going to the last from past
    ''' the end after removals. An empty list is left alone.
    ''' </summary>
    Private Sub MusicPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusicPrevious.Click
        If PlayList.Items.Count = 0 Then Exit Sub
        ' Stepping back from 0 gives -1, and an index left past the end by removals also lands on
        ' the last item, e.g. index 7 in a 5-item list becomes 6 and then 4.
        PlayingIndex -= 1
        If PlayingIndex < 0 Or PlayingIndex >= PlayList.Items.Count Then
            PlayingIndex = PlayList.Items.Count - 1
        End If
        Player.URL = PlayList.Items(PlayingIndex)
        If (PlayerFlag = PlayerPlay) Then
            Player.Ctlcontrols.play()
        End If
    End Sub
#End Region

#Region "ボリューム調節"
    ''' <summary>
    ''' Unchecks every volume menu item and then sets the player volume (0 to 100). Each handler
    ''' checks its own item afterwards, because checking it first would be undone here.
    ''' </summary>
    Private Sub setVolume(ByVal vol)
        Volume0.Checked = False
        Volume10.Checked = False
        Volume20.Checked = False
        Volume30.Checked = False
        Volume40.Checked = False
        Volume50.Checked = False
        Volume60.Checked = False
        Volume70.Checked = False
        Volume80.Checked = False
        Volume90.Checked = False
        Volume100.Checked = False
        Player.settings.volume = vol
    End Sub
    Private Sub Volume0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volume0.Click
        setVolume(0)
        Volume0.Checked = True
    End Sub

    Private Sub Volume10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volume10.Click
        setVolume(10)
        Volume10.Checked = True
    End Sub

    Private Sub Volume20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volume20.Click
        setVolume(20)
        Volume20.Checked = True
    End Sub

    Private Sub Volume30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volume30.Click
        setVolume(30)
        Volume30.Checked = True
    End Sub

    Private Sub Volume40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volume40.Click
        setVolume(40)
        Volume40.Checked = True
    End Sub

    Private Sub Volume50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volume50.Click
        setVolume(50)
        Volume50.Checked = True
    End Sub

    Private Sub Volume60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volume60.Click
        setVolume(60)
        Volume60.Checked = True
    End Sub

    Private Sub Volume70_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volume70.Click
        setVolume(70)
        Volume70.Checked = True
    End Sub

    Private Sub Volume80_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volume80.Click
        setVolume(80)
        Volume80.Checked = True
    End Sub

    Private Sub Volume90_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volume90.Click
        setVolume(90)
        Volume90.Checked = True
    End Sub

    Private Sub Volume100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volume100.Click
        setVolume(100)
        Volume100.Checked = True
    End Sub

#End Region

#Region "Timer1_Tick"
    ''' <summary>
    ''' The only place that notices a track ending. Everything it shows is rebuilt on each tick from
    ''' Player.status, PlayerFlag and the current media.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' First tick only: hides the form, turns on its taskbar button for later showings, and
        ' returns it to the position saved before Form1_Load parked it off-screen.
        If setShowForm Then
            Me.ShowInTaskbar = True
            Me.Visible = False
            Me.Location = defaultPoint
            setShowForm = False
        End If

        'タイトル設定
        Dim drawStr As String = ""

        '状態表示
        Label1.Text = Player.status
        ' Player.status is the control's localized status text, so these tests match the Japanese
        ' words for playing, paused and stopped; an empty status counts as stopped.
        If Player.status Like "*再生中*" Then
            TrayIcon.Icon = New Icon(System.AppDomain.CurrentDomain.BaseDirectory + "icon/Play.ico")
            MusicPlay.Enabled = False
        Else
            MusicPlay.Enabled = True
        End If
        If Player.status = "一時停止" Then
            TrayIcon.Icon = New Icon(System.AppDomain.CurrentDomain.BaseDirectory + "icon/Pause.ico")
            MusicPause.Enabled = False
        Else
            MusicPause.Enabled = True
        End If
        If Player.status = "停止" Or Player.status = "" Then
            TrayIcon.Icon = New Icon(System.AppDomain.CurrentDomain.BaseDirectory + "icon/Stop.ico")
            MusicPause.Enabled = False
            MusicStop.Enabled = False
        Else
            MusicPause.Enabled = True
            MusicStop.Enabled = True
        End If

        ' The first tooltip line follows PlayerFlag, the user's request, not the player's own
        ' status.
        If PlayerFlag = PlayerPlay Then
            drawStr += "再生中"
        ElseIf PlayerFlag = PlayerPause Then
            drawStr += "一時停止"
        ElseIf PlayerFlag = PlayerStop Then
            drawStr += "停止"
        End If
        drawStr += vbCrLf

        '時間
        If Player.URL = "" Then
            drawStr += "ファイルが開かれていません"
        Else
            ' currentPosition and duration are seconds held as Double, and storing them in Integer
            ' rounds them, e.g. 125.7 becomes 126 and shows as 02:06.
            Dim nowSecTime As Integer = Player.Ctlcontrols.currentPosition
            Dim nowMinTime As Integer = nowSecTime \ 60
            nowSecTime = nowSecTime Mod 60

            Dim sumSec As Integer = Player.currentMedia.duration
            Dim sumMin As Integer = sumSec \ 60
            sumSec = sumSec Mod 60

            'タイトルとアーティスト
            If Player.currentMedia.getItemInfo("Title") = "" Then
                drawStr += "タイトル情報なし"
            ElseIf Player.currentMedia.getItemInfo("Title").Length > 30 Then
                ' Titles over 30 characters are cut to their first 25; titles of 26 to 30
                ' characters are kept whole.
                drawStr += Player.currentMedia.getItemInfo("Title").Substring(0, 25)
            Else
                drawStr += Player.currentMedia.getItemInfo("Title")
            End If
            drawStr += vbCrLf

            If Player.currentMedia.getItemInfo("Artist") = "" Then
                drawStr += "アーティスト情報なし"
            ElseIf Player.currentMedia.getItemInfo("Artist").Length > 20 Then
                ' Artists over 20 characters keep only their first 15.
                drawStr += Player.currentMedia.getItemInfo("Artist").Substring(0, 15)
            Else
                drawStr += Player.currentMedia.getItemInfo("Artist")
            End If
            drawStr += vbCrLf
            ' Builds mm:ss / mm:ss. Minutes over 99 just print more digits, e.g. 6000 seconds
            ' gives 100:00.
            drawStr += Format(nowMinTime, "00") + ":" + Format(nowSecTime, "00") + " / " + Format(sumMin, "00") + ":" + Format(sumSec, "00")
        End If
        Try
            ' Tooltip text is cut to 63 characters, the most the tray icon accepts. The empty
            ' Catch drops any error from setting it, so the tick still reaches the track-end
            ' check.
            If drawStr.Length > 63 Then
                TrayIcon.Text = drawStr.Substring(0, 63)
            Else
                TrayIcon.Text = drawStr
            End If

        Catch
        End Try

        ' A stopped player while PlayerFlag still says play means the track ran out, so this moves
        ' on. Mod wraps the last track back to the first, e.g. index 4 of 5 items becomes 0. A pause
        ' status (一時停止, which also holds 停止) does not count as an ended track, even from the
        ' player's own controls, and an empty list has nothing to move on to.
        If Player.status Like "*停止*" And Not Player.status Like "*一時停止*" And PlayerFlag = PlayerPlay And PlayList.Items.Count > 0 Then
            PlayingIndex = (PlayingIndex + 1) Mod PlayList.Items.Count
            Player.URL = PlayList.Items(PlayingIndex)
            Player.Ctlcontrols.play()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' defaultPoint must be read before the move to x = -300, or the first tick would restore the
    ''' off-screen point. Parking the form there keeps it from flashing on screen before that tick
    ''' hides it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TrayIcon.Text = "TrayMusic" + vbCrLf + "停止" + vbCrLf + "ファイルが開かれていません"
        TrayIcon.Visible = True
        Timer1.Enabled = True
        Me.Visible = False
        defaultPoint = Me.Location
        Me.Location = New Point(-300, 0)

    End Sub

#Region "終了"
    ''' <summary>
    ''' End stops the program directly instead of closing the form, so Form1_Closing cannot cancel
    ''' it. The tray icon is hidden first so it is taken out of the tray before the process goes.
    ''' </summary>
    Private Sub MenuQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuQuit.Click
        TrayIcon.Visible = False
        End
    End Sub

    ''' <summary>
    ''' Decides whether Form1_Closing cancels a close. WndProc sets it from the window messages that
    ''' lead to closing.
    ''' </summary>
    Private NotClosable As Boolean = True
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Visible = False
        ' While NotClosable is True, a close from the caption button only hides the form. During
        ' session end it is False and the close goes through.
        e.Cancel = NotClosable
    End Sub
#End Region


#Region "マウスイベント"
    ''' <summary>
    ''' Tray mouse controls: a left double click pauses, resumes or starts from stop, a middle click
    ''' goes to the next track, and a middle double click goes to the previous one.
    ''' </summary>
    Private Sub TrayIcon_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrayIcon.MouseDown
        Try
            If e.Clicks = 2 And e.Button = MouseButtons.Left Then
                If PlayerFlag = PlayerPlay Then
                    PlayerFlag = PlayerPause
                    Player.Ctlcontrols.pause()
                    Exit Sub
                ElseIf PlayerFlag = PlayerPause Then
                    PlayerFlag = PlayerPlay
                    Player.Ctlcontrols.play()
                    Exit Sub
                ElseIf PlayerFlag = PlayerStop Then
                    ' From PlayerStop, the empty-list and range checks of MusicPlay_Click are
                    ' repeated, and the URL is then always reloaded, so playback restarts the
                    ' track at PlayingIndex.
                    If Not Player.status Like "*一時停止*" Then
                        If PlayList.Items.Count = 0 Then
                            Exit Sub
                        End If
                        If PlayList.Items.Count <= PlayingIndex Then
                            PlayingIndex = 0
                        End If
                    End If
                    Player.URL = PlayList.Items(PlayingIndex)
                    Player.Ctlcontrols.play()
                    PlayerFlag = PlayerPlay
                    Exit Sub
                End If
            ElseIf e.Clicks = 1 And e.Button = MouseButtons.Middle Then
                ' With no items, Mod by zero throws and the empty Catch below ends the handler
                ' quietly.
                PlayingIndex = (PlayingIndex + 1) Mod PlayList.Items.Count
                Player.URL = PlayList.Items(PlayingIndex)
                If (PlayerFlag = PlayerPlay) Then
                    Player.Ctlcontrols.play()
                    Exit Sub
                End If
            ElseIf e.Clicks = 2 And e.Button = MouseButtons.Middle Then
                ' A double click first raises a single-click MouseDown that has already advanced
                ' by one. Stepping back two gives a net step of one, e.g. 2 goes to 3 and then to
                ' 1. Below 0 it wraps from the end, e.g. 0 goes to 1 and then to the last. With one
                ' track, 0 stays 0.
                PlayingIndex -= 2
                If PlayingIndex < 0 Then
                    ' Adding twice the count makes the value non-negative before Mod, e.g. with 5
                    ' items, a single click from 4 gives 0, then -2 becomes 8 Mod 5 = 3.
                    PlayingIndex = (PlayingIndex + PlayList.Items.Count * 2) Mod PlayList.Items.Count
                End If
                Player.URL = PlayList.Items(PlayingIndex)
                If (PlayerFlag = PlayerPlay) Then
                    Player.Ctlcontrols.play()
                End If
            End If
        Catch
        End Try
    End Sub
#End Region

#Region "メニューボタン"

    ''' <summary>
    ''' Win32 message values. &amp;H112 is WM_SYSCOMMAND, &amp;HF060 is SC_CLOSE and 16 is WM_CLOSE.
    ''' </summary>
    Private Const WM_QUERYENDSESSION As Integer = &H11
    Private Const CMD_Close As Integer = &HF060

#Region "閉じるボタンをﾃﾞｨｻｰﾌﾞﾙ"
    ''' <summary>
    ''' Handles window messages before normal processing. Session end makes the form closable, while
    ''' the system-menu close command and WM_CLOSE make it hide-only again. MyBase.WndProc is called
    ''' for every message, so none is swallowed.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            Case WM_QUERYENDSESSION
                NotClosable = False
            Case &H112
                Select Case m.WParam.ToInt32
                    Case CMD_Close
                        NotClosable = True
                End Select
            Case 16
                NotClosable = True
        End Select
        MyBase.WndProc(m)
    End Sub
#End Region

#Region "再生"

#Region "ファイルを開く"
    ''' <summary>
    ''' Adds the chosen audio files in dialog order, replacing the list unless the
    ''' add-to-current-playlist menu item is checked.
    ''' </summary>
    Private Sub OpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFile.Click
        With Me.OpenFileDialog
            .Filter = _
      "対応ファイル|*.wma;*.mp3;*.wav;*.cda|Windows Media Audio (*.wma)|*.wma|MP3 ファイル (*.mp3)|*.mp3|WAVE ファイル (*.wav)|*.wav|音楽ＣＤ ファイル (*.cda)|*.cda"
            .FileName = ""
            .Multiselect = True
            If .ShowDialog() = DialogResult.OK Then
                If Not OpenAddPlayList.Checked Then
                    PlayList.Items.Clear()
                End If
                PlayList.Items.AddRange(.FileNames)
            End If
        End With
    End Sub
#End Region

#Region "現在のプレイリストに追加"
    Private Sub OpenAddPlayList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenAddPlayList.Click
        ' Toggles the add mode read by OpenFile_Click and OpenFolder_Click.
        OpenAddPlayList.Checked = Not OpenAddPlayList.Checked
    End Sub

    Private Sub OpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenFolder.Click
        FolderBrowserDialog.SelectedPath = ""
        FolderBrowserDialog.ShowNewFolderButton = False
        FolderBrowserDialog.Description = "プレイリストに追加するフォルダを選択してください"
        ' Any error from the dialog or the folder scan is swallowed, leaving whatever was already
        ' added.
        Try
            If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
                ' The list is cleared only once a folder is chosen, so a cancel leaves it as it was.
                If Not OpenAddPlayList.Checked Then
                    PlayList.Items.Clear()
                End If
                ' Files are added grouped by extension: all .wma first, then .mp3, .wav and .cda.
                Dim t
                t = FolderBrowserDialog.SelectedPath
                PlayList.Items.AddRange(GetFilesMostDeep(t, "*.wma"))
                PlayList.Items.AddRange(GetFilesMostDeep(t, "*.mp3"))
                PlayList.Items.AddRange(GetFilesMostDeep(t, "*.wav"))
                PlayList.Items.AddRange(GetFilesMostDeep(t, "*.cda"))
            End If
        Catch
        End Try
    End Sub
#End Region

#End Region


#Region "プレイリスト"


#Region "選択された項目の削除"
    Private Sub RemoveMusic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveMusic.Click
        If PlayList.SelectedIndex = -1 Then
            Exit Sub
        End If
        ' SelectedIndices come in ascending order, so each removal shifts later items up by one
        ' and subtracting i corrects for that. For example, with 2 and 5 selected, index 2 is
        ' removed and then index 4, which is the item that was at 5.
        Dim indices As ListBox.SelectedIndexCollection = PlayList.SelectedIndices
        ' The indices are copied first because SelectedIndices changes as items are removed.
        Dim ar As New ArrayList
        For i As Integer = 0 To indices.Count - 1
            ar.Add(indices.Item(i))
        Next
        For i As Integer = 0 To ar.Count - 1
            PlayList.Items.RemoveAt(ar(i) - i)
        Next
        PlayListSelectClear()
        ' Reselects the same positions, which now hold the items that followed the removed ones;
        ' positions past the new end are skipped.
        For i As Integer = 0 To ar.Count - 1
            If ar(i) < PlayList.Items.Count Then
                PlayList.SetSelected(ar(i), True)
            End If
        Next
        PlayList.Focus()
    End Sub

#End Region

#Region "選択した項目を上へ"
    Private Sub UpperPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpperPlay.Click
        If PlayList.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim ar As New ArrayList
        Dim tmp As String
        Dim ArMin As Integer = Integer.MaxValue

        For i As Integer = 0 To PlayList.SelectedIndices.Count - 1
            ar.Add(PlayList.SelectedIndices(i))
            If ArMin > PlayList.SelectedIndices(i) Then
                ArMin = PlayList.SelectedIndices(i)
            End If
        Next

        ' If any selected item is already at the top, nothing moves, so the selection keeps its
        ' shape.
        If ArMin = 0 Then
            Exit Sub
        End If
        ' Ascending order lets a run of selected items move up together. With 3 and 4 selected, 3
        ' swaps with 2 and then 4 swaps with 3, leaving the old item 2 below the pair.
        For i As Integer = 0 To ar.Count - 1
            If ar(i) > 0 Then
                tmp = PlayList.Items(ar(i))
                PlayList.Items(ar(i)) = PlayList.Items(ar(i) - 1)
                PlayList.Items(ar(i) - 1) = tmp
            End If
        Next
        PlayListSelectClear()
        For i As Integer = 0 To ar.Count - 1
            PlayList.SetSelected(ar(i) - 1, True)
        Next
        PlayList.Focus()
    End Sub

#End Region

#Region "選択した項目を下へ"
    Private Sub LowerPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LowerPlay.Click
        If PlayList.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim ar As New ArrayList
        Dim tmp As String
        Dim ArMax As Integer = Integer.MinValue

        For i As Integer = 0 To PlayList.SelectedIndices.Count - 1
            ar.Add(PlayList.SelectedIndices(i))
            If ArMax < PlayList.SelectedIndices(i) Then
                ArMax = PlayList.SelectedIndices(i)
            End If
        Next

        ' Nothing moves if any selected item is already last.
        If ArMax = PlayList.Items.Count - 1 Then
            Exit Sub
        End If
        ' Working from the bottom up keeps a selected run together, mirroring UpperPlay_Click.
        For i As Integer = ar.Count - 1 To 0 Step -1
            If ar(i) < PlayList.Items.Count Then
                tmp = PlayList.Items(ar(i))
                PlayList.Items(ar(i)) = PlayList.Items(ar(i) + 1)
                PlayList.Items(ar(i) + 1) = tmp
            End If
        Next
        PlayListSelectClear()
        For i As Integer = 0 To ar.Count - 1
            PlayList.SetSelected(ar(i) + 1, True)
        Next
        PlayList.Focus()
    End Sub

#End Region

#Region "プレイリストをダブルクリック で再生"
    Private Sub PlayList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayList.DoubleClick

        If PlayList.SelectedIndex = -1 Then
            Exit Sub
        End If
        ' The selected item becomes the current track and plays from its beginning, whatever state
        ' the player was in.
        PlayingIndex = PlayList.SelectedIndex
        PlayerFlag = PlayerPlay
        Player.URL = PlayList.Items(PlayingIndex)
        Player.Ctlcontrols.play()
    End Sub
#End Region

#Region "編集"
    Private Sub PlayListEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayListEdit.Click
        ' Shrinks the player control to a fixed 272 by 48 before showing the form, and highlights
        ' the current track if PlayingIndex is still in range.
        Player.Size = New Size(272, 48)
        If PlayList.Items.Count > PlayingIndex Then
            PlayListSelectClear()
            PlayList.SelectedIndex = PlayingIndex
            PlayList.Focus()
        End If
        Me.Show()
    End Sub

#End Region

#Region "プレイリストを開く"
    Private Sub PlayListOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayListOpen.Click
        With Me.OpenFileDialog
            .Filter = "M3Uプレイリスト (*.m3u)|*.m3u"
            .FileName = ""
            .Multiselect = False
            If .ShowDialog() = DialogResult.OK Then
                Dim fileName As String = .FileName
                Dim reader As StreamReader
                Try
                    ' Reads with Encoding.Default. The list is cleared only after the file opens,
                    ' so an unopenable file leaves the old list, while a failure during reading
                    ' keeps the lines read so far.
                    reader = New StreamReader(fileName, System.Text.Encoding.Default)
                    PlayList.Items.Clear()
                    Do While (reader.Peek() >= 0)
                        Dim outData As String = reader.ReadLine()
                        ' Lines starting with #EXT in any letter case, such as #EXTM3U and
                        ' #EXTINF, are skipped. Every other line, blank ones included, becomes a
                        ' list item exactly as written.
                        If Not Regex.IsMatch(outData.ToUpper(), "^\#EXT") Then
                            PlayList.Items.Add(outData)
                        End If
                    Loop
                Catch ex As Exception
                    MsgBox("読み込みエラー" + vbCrLf + ex.ToString(), MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, appTitle)
                End Try
                If reader IsNot Nothing Then reader.Close()
            End If
        End With
    End Sub
#End Region

#Region "プレイリストを保存"
    Private Sub PlayListSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayListSave.Click
        With Me.SaveFileDialog
            .Filter = "M3Uプレイリスト (*.m3u)|*.m3u"
            .FileName = ""
            .OverwritePrompt = True
            If .ShowDialog() = DialogResult.OK Then
                Dim fileName As String = .FileName
                Dim writer As StreamWriter
                Try
                    ' Overwrites the file with one item per line in Encoding.Default and writes no
                    ' #EXT lines, which PlayListOpen_Click would skip anyway.
                    writer = New StreamWriter(fileName, False, System.Text.Encoding.Default)
                    For i As Integer = 0 To PlayList.Items.Count - 1
                        writer.WriteLine(PlayList.Items(i))
                    Next
                    writer.Close()
                Catch ex As Exception
                    MsgBox("書き込みエラー" + vbCrLf + ex.ToString(), MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, appTitle)
                End Try

            End If
        End With
    End Sub

#End Region

#Region "ファイルドロップ"

    ''' <summary>
    ''' Only file drops are accepted; anything else shows the no-drop cursor.
    ''' </summary>
    Private Sub Form1_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles MyBase.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Private Sub Form1_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles MyBase.DragDrop
        ' DropData serves as a scratch list for the dropped paths and is emptied again at the end.
        DropData.Items.Clear()
        DropData.Items.AddRange(e.Data.GetData(DataFormats.FileDrop))
        Dim i As Integer

        For i = 0 To DropData.Items.Count - 1
            ' Drops always append, whatever the add-mode setting, except for an .m3u, which
            ' replaces the whole list.
            If System.IO.Directory.Exists(DropData.Items(i)) Then
                PlayList.Items.AddRange(GetFilesMostDeep(DropData.Items(i), "*.wma"))
                PlayList.Items.AddRange(GetFilesMostDeep(DropData.Items(i), "*.mp3"))
                PlayList.Items.AddRange(GetFilesMostDeep(DropData.Items(i), "*.wav"))
                PlayList.Items.AddRange(GetFilesMostDeep(DropData.Items(i), "*.cda"))
            ElseIf System.IO.File.Exists(DropData.Items(i)) Then

                Dim finfo As FileInfo
                finfo = New FileInfo(DropData.Items(i))
                If finfo.Extension.ToLower = ".wma" Then
                    PlayList.Items.Add(DropData.Items(i))
                ElseIf finfo.Extension.ToLower = ".mp3" Then
                    PlayList.Items.Add(DropData.Items(i))
                ElseIf finfo.Extension.ToLower = ".wav" Then
                    PlayList.Items.Add(DropData.Items(i))
                ElseIf finfo.Extension.ToLower = ".cda" Then
                    PlayList.Items.Add(DropData.Items(i))
                ElseIf finfo.Extension.ToLower = ".m3u" Then


                    Dim reader As StreamReader
                    Try
                        reader = New StreamReader(CStr(DropData.Items(i)), System.Text.Encoding.Default)
                        ' Clearing here also removes files added earlier in the same drop, so only
                        ' the playlist's lines and any items after it remain.
                        PlayList.Items.Clear()
                        Do While (reader.Peek() >= 0)
                            Dim outData As String = reader.ReadLine()
                            If Not Regex.IsMatch(outData.ToUpper(), "^\#EXT") Then
                                PlayList.Items.Add(outData)
                            End If
                        Loop
                    Catch ex As Exception
                        MsgBox("読み込みエラー" + vbCrLf + ex.ToString(), MsgBoxStyle.OKOnly Or MsgBoxStyle.Critical, appTitle)
                    End Try
                    If reader IsNot Nothing Then reader.Close()

                End If
            End If
        Next
        DropData.Items.Clear()

    End Sub

#End Region


#Region "選択されていない項目すべて"
    ''' <summary>
    ''' Deselects each item one at a time, so the selection set afterwards by the move and remove
    ''' handlers is exact.
    ''' </summary>
    Private Sub PlayListSelectClear()
        For i As Integer = 0 To PlayList.Items.Count - 1
            PlayList.SetSelected(i, False)
        Next
    End Sub
#End Region

#End Region

#Region "コンテキストメニュー"

#Region "プレイリストを開く"
    ''' <summary>
    ''' The context-menu items reuse the main handlers and pass on sender and e, which those
    ''' handlers do not read.
    ''' </summary>
    Private Sub PlayList_Con_Open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayList_Con_Open.Click
        PlayListOpen_Click(sender, e)
    End Sub

#End Region

#Region "プレイリストを保存"
    Private Sub PlayList_Con_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayList_Con_Save.Click
        PlayListSave_Click(sender, e)
    End Sub

#End Region

#Region "再生"
    Private Sub PlayList_Con_Play_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayList_Con_Play.Click
        PlayList_DoubleClick(sender, e)
    End Sub

#End Region

#Region "削除"
    Private Sub PlayList_Con_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlayList_Con_Remove.Click
        RemoveMusic_Click(sender, e)
    End Sub

#End Region

#Region "ソート"

    ''' <summary>
    ''' Stores this form in MainForm, disables it and opens a SortForm without waiting, so the form
    ''' is still disabled when this returns.
    ''' </summary>
    Private Sub Sort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sort.Click
        Dim sf As New SortForm
        MainForm = Me
        Me.Enabled = False
        sf.Show()
    End Sub

    Public Sub SortByName()
        ' Turning Sorted on sorts the current items in place; turning it off again lets later
        ' additions go to the end instead of being inserted in order.
        PlayList.Sorted = True
        PlayList.Sorted = False
    End Sub
    Public Sub SortByShuffle()
        ' Each position j is swapped with a random position anywhere in the list, so an item may
        ' move more than once. Random() is seeded from the clock.
        Dim r As New Random()
        Dim i As Integer
        For j As Integer = 0 To PlayList.Items.Count - 1
            i = r.Next(PlayList.Items.Count)
            Dim tmp As String = PlayList.Items(i)
            PlayList.Items(i) = PlayList.Items(j)
            PlayList.Items(j) = tmp
        Next
    End Sub

#End Region

#End Region

#Region "すべて選択"

    ''' <summary>
    ''' Selects every item one by one, leaving the list's order and PlayingIndex untouched.
    ''' </summary>
    Private Sub SelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectAll.Click
        For i As Integer = 0 To PlayList.Items.Count - 1
            PlayList.SetSelected(i, True)
        Next
    End Sub

#End Region

#End Region

End Class

Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームはコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents Volume70 As System.Windows.Forms.MenuItem
    Friend WithEvents TrayIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuPlayList As System.Windows.Forms.MenuItem
    Friend WithEvents PlayListOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents PlayListSave As System.Windows.Forms.MenuItem
    Friend WithEvents PlayListEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MusicPlay As System.Windows.Forms.MenuItem
    Friend WithEvents MusicPause As System.Windows.Forms.MenuItem
    Friend WithEvents MusicStop As System.Windows.Forms.MenuItem
    Friend WithEvents MusicNext As System.Windows.Forms.MenuItem
    Friend WithEvents DropData As System.Windows.Forms.ListBox
    Friend WithEvents MusicPrevious As System.Windows.Forms.MenuItem
    Friend WithEvents MenuQuit As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFolder As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents OpenAddPlayList As System.Windows.Forms.MenuItem
    Friend WithEvents Player As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents PlayList_Con_Open As System.Windows.Forms.MenuItem
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PlayList As System.Windows.Forms.ListBox
    Friend WithEvents RemoveMusic As System.Windows.Forms.Button
    Friend WithEvents UpperPlay As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents LowerPlay As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MenuVolume As System.Windows.Forms.MenuItem
    Friend WithEvents Volume10 As System.Windows.Forms.MenuItem
    Friend WithEvents Volume20 As System.Windows.Forms.MenuItem
    Friend WithEvents Volume30 As System.Windows.Forms.MenuItem
    Friend WithEvents Volume40 As System.Windows.Forms.MenuItem
    Friend WithEvents PlayList_Con_Save As System.Windows.Forms.MenuItem
    Friend WithEvents Volume50 As System.Windows.Forms.MenuItem
    Friend WithEvents Volume60 As System.Windows.Forms.MenuItem
    Friend WithEvents Volume0 As System.Windows.Forms.MenuItem
    Friend WithEvents Volume80 As System.Windows.Forms.MenuItem
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Volume90 As System.Windows.Forms.MenuItem
    Friend WithEvents PlayList_Con_Remove As System.Windows.Forms.MenuItem
    Friend WithEvents Volume100 As System.Windows.Forms.MenuItem
    Friend WithEvents Sort As System.Windows.Forms.Button
    Friend WithEvents PlayList_Con_Play As System.Windows.Forms.MenuItem
    Friend WithEvents SelectAll As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.TrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.MenuOpen = New System.Windows.Forms.MenuItem()
        Me.OpenFile = New System.Windows.Forms.MenuItem()
        Me.OpenFolder = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.OpenAddPlayList = New System.Windows.Forms.MenuItem()
        Me.MenuPlayList = New System.Windows.Forms.MenuItem()
        Me.PlayListOpen = New System.Windows.Forms.MenuItem()
        Me.PlayListSave = New System.Windows.Forms.MenuItem()
        Me.PlayListEdit = New System.Windows.Forms.MenuItem()
        Me.MenuVolume = New System.Windows.Forms.MenuItem()
        Me.Volume0 = New System.Windows.Forms.MenuItem()
        Me.Volume10 = New System.Windows.Forms.MenuItem()
        Me.Volume20 = New System.Windows.Forms.MenuItem()
        Me.Volume30 = New System.Windows.Forms.MenuItem()
        Me.Volume40 = New System.Windows.Forms.MenuItem()
        Me.Volume50 = New System.Windows.Forms.MenuItem()
        Me.Volume60 = New System.Windows.Forms.MenuItem()
        Me.Volume70 = New System.Windows.Forms.MenuItem()
        Me.Volume80 = New System.Windows.Forms.MenuItem()
        Me.Volume90 = New System.Windows.Forms.MenuItem()
        Me.Volume100 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MusicPlay = New System.Windows.Forms.MenuItem()
        Me.MusicPause = New System.Windows.Forms.MenuItem()
        Me.MusicStop = New System.Windows.Forms.MenuItem()
        Me.MusicNext = New System.Windows.Forms.MenuItem()
        Me.MusicPrevious = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuQuit = New System.Windows.Forms.MenuItem()
        Me.Player = New AxWMPLib.AxWindowsMediaPlayer()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PlayList = New System.Windows.Forms.ListBox()
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu()
        Me.PlayList_Con_Open = New System.Windows.Forms.MenuItem()
        Me.PlayList_Con_Save = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.PlayList_Con_Play = New System.Windows.Forms.MenuItem()
        Me.PlayList_Con_Remove = New System.Windows.Forms.MenuItem()
        Me.SelectAll = New System.Windows.Forms.MenuItem()
        Me.RemoveMusic = New System.Windows.Forms.Button()
        Me.UpperPlay = New System.Windows.Forms.Button()
        Me.LowerPlay = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.DropData = New System.Windows.Forms.ListBox()
        Me.Sort = New System.Windows.Forms.Button()
        CType(Me.Player, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TrayIcon
        '
        Me.TrayIcon.ContextMenu = Me.ContextMenu1
        Me.TrayIcon.Icon = CType(resources.GetObject("TrayIcon.Icon"), System.Drawing.Icon)
        Me.TrayIcon.Text = "NotifyIcon1"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuOpen, Me.MenuPlayList, Me.MenuVolume, Me.MenuItem3, Me.MusicPlay, Me.MusicPause, Me.MusicStop, Me.MusicNext, Me.MusicPrevious, Me.MenuItem9, Me.MenuQuit})
        '
        'MenuOpen
        '
        Me.MenuOpen.Index = 0
        Me.MenuOpen.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.OpenFile, Me.OpenFolder, Me.MenuItem2, Me.OpenAddPlayList})
        Me.MenuOpen.Text = "開く"
        '
        'OpenFile
        '
        Me.OpenFile.Index = 0
        Me.OpenFile.Text = "ファイルを開く"
        '
        'OpenFolder
        '
        Me.OpenFolder.Index = 1
        Me.OpenFolder.Text = "フォルダを開く"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 2
        Me.MenuItem2.Text = "-"
        '
        'OpenAddPlayList
        '
        Me.OpenAddPlayList.Checked = True
        Me.OpenAddPlayList.Index = 3
        Me.OpenAddPlayList.Text = "現在のプレイリストに追加"
        '
        'MenuPlayList
        '
        Me.MenuPlayList.Index = 1
        Me.MenuPlayList.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.PlayListOpen, Me.PlayListSave, Me.PlayListEdit})
        Me.MenuPlayList.Text = "プレイリスト"
        '
        'PlayListOpen
        '
        Me.PlayListOpen.Index = 0
        Me.PlayListOpen.Text = "開く"
        '
        'PlayListSave
        '
        Me.PlayListSave.Index = 1
        Me.PlayListSave.Text = "保存"
        '
        'PlayListEdit
        '
        Me.PlayListEdit.Index = 2
        Me.PlayListEdit.Text = "編集"
        '
        'MenuVolume
        '
        Me.MenuVolume.Index = 2
        Me.MenuVolume.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Volume0, Me.Volume10, Me.Volume20, Me.Volume30, Me.Volume40, Me.Volume50, Me.Volume60, Me.Volume70, Me.Volume80, Me.Volume90, Me.Volume100})
        Me.MenuVolume.Text = "ボリューム"
        '
        'Volume0
        '
        Me.Volume0.Index = 0
        Me.Volume0.Text = "ミュート"
        '
        'Volume10
        '
        Me.Volume10.Index = 1
        Me.Volume10.Text = "10%"
        '
        'Volume20
        '
        Me.Volume20.Index = 2
        Me.Volume20.Text = "20%"
        '
        'Volume30
        '
        Me.Volume30.Index = 3
        Me.Volume30.Text = "30%"
        '
        'Volume40
        '
        Me.Volume40.Index = 4
        Me.Volume40.Text = "40%"
        '
        'Volume50
        '
        Me.Volume50.Checked = True
        Me.Volume50.Index = 5
        Me.Volume50.Text = "50%"
        '
        'Volume60
        '
        Me.Volume60.Index = 6
        Me.Volume60.Text = "60%"
        '
        'Volume70
        '
        Me.Volume70.Index = 7
        Me.Volume70.Text = "70%"
        '
        'Volume80
        '
        Me.Volume80.Index = 8
        Me.Volume80.Text = "80%"
        '
        'Volume90
        '
        Me.Volume90.Index = 9
        Me.Volume90.Text = "90%"
        '
        'Volume100
        '
        Me.Volume100.Index = 10
        Me.Volume100.Text = "100%"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 3
        Me.MenuItem3.Text = "-"
        '
        'MusicPlay
        '
        Me.MusicPlay.Index = 4
        Me.MusicPlay.Text = "再生"
        '
        'MusicPause
        '
        Me.MusicPause.Index = 5
        Me.MusicPause.Text = "一時停止"
        '
        'MusicStop
        '
        Me.MusicStop.Index = 6
        Me.MusicStop.Text = "停止"
        '
        'MusicNext
        '
        Me.MusicNext.Index = 7
        Me.MusicNext.Text = "次へ"
        '
        'MusicPrevious
        '
        Me.MusicPrevious.Index = 8
        Me.MusicPrevious.Text = "前へ"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 9
        Me.MenuItem9.Text = "-"
        '
        'MenuQuit
        '
        Me.MenuQuit.Index = 10
        Me.MenuQuit.Text = "終了"
        '
        'Player
        '
        Me.Player.Enabled = True
        Me.Player.Location = New System.Drawing.Point(0, 256)
        Me.Player.Name = "Player"
        Me.Player.OcxState = CType(resources.GetObject("Player.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Player.Size = New System.Drawing.Size(272, 48)
        Me.Player.TabIndex = 0
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Multiselect = True
        Me.OpenFileDialog.RestoreDirectory = True
        '
        'PlayList
        '
        Me.PlayList.ContextMenu = Me.ContextMenu2
        Me.PlayList.Dock = System.Windows.Forms.DockStyle.Top
        Me.PlayList.HorizontalScrollbar = True
        Me.PlayList.ItemHeight = 12
        Me.PlayList.Location = New System.Drawing.Point(0, 0)
        Me.PlayList.Name = "PlayList"
        Me.PlayList.ScrollAlwaysVisible = True
        Me.PlayList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.PlayList.Size = New System.Drawing.Size(266, 184)
        Me.PlayList.TabIndex = 1
        '
        'ContextMenu2
        '
        Me.ContextMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.PlayList_Con_Open, Me.PlayList_Con_Save, Me.MenuItem6, Me.PlayList_Con_Play, Me.PlayList_Con_Remove, Me.SelectAll})
        '
        'PlayList_Con_Open
        '
        Me.PlayList_Con_Open.Index = 0
        Me.PlayList_Con_Open.Text = "プレイリストを開く"
        '
        'PlayList_Con_Save
        '
        Me.PlayList_Con_Save.Index = 1
        Me.PlayList_Con_Save.Text = "プレイリストを保存"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.Text = "-"
        '
        'PlayList_Con_Play
        '
        Me.PlayList_Con_Play.Index = 3
        Me.PlayList_Con_Play.Text = "再生"
        '
        'PlayList_Con_Remove
        '
        Me.PlayList_Con_Remove.Index = 4
        Me.PlayList_Con_Remove.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.PlayList_Con_Remove.Text = "削除"
        '
        'SelectAll
        '
        Me.SelectAll.Index = 5
        Me.SelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.SelectAll.Text = "すべて選択"
        Me.SelectAll.Visible = False
        '
        'RemoveMusic
        '
        Me.RemoveMusic.Location = New System.Drawing.Point(8, 192)
        Me.RemoveMusic.Name = "RemoveMusic"
        Me.RemoveMusic.Size = New System.Drawing.Size(56, 24)
        Me.RemoveMusic.TabIndex = 2
        Me.RemoveMusic.Text = "削除"
        '
        'UpperPlay
        '
        Me.UpperPlay.Location = New System.Drawing.Point(136, 192)
        Me.UpperPlay.Name = "UpperPlay"
        Me.UpperPlay.Size = New System.Drawing.Size(56, 24)
        Me.UpperPlay.TabIndex = 3
        Me.UpperPlay.Text = "上へ"
        '
        'LowerPlay
        '
        Me.LowerPlay.Location = New System.Drawing.Point(200, 192)
        Me.LowerPlay.Name = "LowerPlay"
        Me.LowerPlay.Size = New System.Drawing.Size(56, 24)
        Me.LowerPlay.TabIndex = 4
        Me.LowerPlay.Text = "下へ"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 224)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(248, 24)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Label1"
        '
        'FolderBrowserDialog
        '
        Me.FolderBrowserDialog.ShowNewFolderButton = False
        '
        'DropData
        '
        Me.DropData.ItemHeight = 12
        Me.DropData.Location = New System.Drawing.Point(56, 312)
        Me.DropData.Name = "DropData"
        Me.DropData.Size = New System.Drawing.Size(176, 64)
        Me.DropData.TabIndex = 6
        '
        'Sort
        '
        Me.Sort.Location = New System.Drawing.Point(72, 192)
        Me.Sort.Name = "Sort"
        Me.Sort.Size = New System.Drawing.Size(56, 24)
        Me.Sort.TabIndex = 7
        Me.Sort.Text = "ソート"
        '
        'Form1
        '
        Me.AllowDrop = True
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(266, 224)
        Me.Controls.Add(Me.Sort)
        Me.Controls.Add(Me.DropData)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LowerPlay)
        Me.Controls.Add(Me.UpperPlay)
        Me.Controls.Add(Me.RemoveMusic)
        Me.Controls.Add(Me.PlayList)
        Me.Controls.Add(Me.Player)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.ShowInTaskbar = False
        Me.Text = "TrayMusic"
        CType(Me.Player, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

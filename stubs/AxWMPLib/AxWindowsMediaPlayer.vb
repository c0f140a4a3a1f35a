' Stand-in for Windows Media Player's ActiveX control (AxWMPLib.AxWindowsMediaPlayer), which can't be
' had on this machine. It plays no sound: it keeps the player's state and clock, and reads each file's
' length, title and artist with TagLibSharp. Only the members that TrayMusic calls are here.
Public Class AxWindowsMediaPlayer
    Inherits Control
    Implements System.ComponentModel.ISupportInitialize

    Private mUrl As String = ""
    Private mStatus As String = ""
    Private ReadOnly mClock As New Stopwatch()

    Public Sub New()
        Ctlcontrols = New PlayerControls(Me)
    End Sub

    Public Property OcxState As AxHost.State
    Public ReadOnly Property Ctlcontrols As PlayerControls
    Public ReadOnly Property currentMedia As New PlayerMedia("")
    Public ReadOnly Property settings As New PlayerSettings()

    ''' <summary>
    ''' Loads the file and puts the clock at 0, stopped.
    ''' </summary>
    Public Property URL As String
        Get
            Return mUrl
        End Get
        Set(value As String)
            mUrl = value
            _currentMedia = New PlayerMedia(value)
            mClock.Reset()
            mStatus = "停止"
        End Set
    End Property

    ''' <summary>
    ''' "" until a URL is set, then 再生中, 一時停止 or 停止. A clock that has reached the file's
    ''' length stops the player.
    ''' </summary>
    Public ReadOnly Property status As String
        Get
            If mClock.IsRunning AndAlso mClock.Elapsed.TotalSeconds >= currentMedia.duration Then
                SetState("停止")
            End If
            Return mStatus
        End Get
    End Property

    Friend ReadOnly Property Position As Double
        Get
            If status = "停止" Then Return 0
            Return mClock.Elapsed.TotalSeconds
        End Get
    End Property

    Friend Sub SetState(ByVal state As String)
        If mUrl = "" Then Return
        If state = "再生中" Then
            mClock.Start()
        ElseIf state = "一時停止" Then
            If mStatus <> "再生中" Then Return
            mClock.Stop()
        Else
            mClock.Reset()
        End If
        mStatus = state
    End Sub

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub
End Class

Public Class PlayerControls
    Private ReadOnly mPlayer As AxWindowsMediaPlayer

    Friend Sub New(ByVal player As AxWindowsMediaPlayer)
        mPlayer = player
    End Sub

    Public ReadOnly Property currentPosition As Double
        Get
            Return mPlayer.Position
        End Get
    End Property

    Public Sub play()
        mPlayer.SetState("再生中")
    End Sub

    Public Sub pause()
        mPlayer.SetState("一時停止")
    End Sub

    Public Sub [stop]()
        mPlayer.SetState("停止")
    End Sub
End Class

''' <summary>
''' The loaded file's length and tags. A file that can't be read has length 0 and no tags.
''' </summary>
Public Class PlayerMedia
    Private ReadOnly mTitle As String = ""
    Private ReadOnly mArtist As String = ""

    Friend Sub New(ByVal path As String)
        If path = "" Then Return
        Try
            Using file = TagLib.File.Create(path)
                duration = file.Properties.Duration.TotalSeconds
                mTitle = If(file.Tag.Title, "")
                mArtist = If(file.Tag.FirstPerformer, "")
            End Using
        Catch
        End Try
    End Sub

    Public ReadOnly Property duration As Double

    Public Function getItemInfo(ByVal name As String) As String
        If name = "Title" Then Return mTitle
        If name = "Artist" Then Return mArtist
        Return ""
    End Function
End Class

Public Class PlayerSettings
    Public Property volume As Integer = 50
End Class

' Stand-in for the Windows Media Player ActiveX control (AxWMPLib / WMPLib), a Windows COM control
' that no package serves. It holds only the members that frmRadio calls and plays nothing aloud:
' play() opens the stream with an HTTP request and reads only the answer's headers. Each URL,
' volume, mute, play, close and the stream's opening is written as one line to standard output.
Namespace Global.WMPLib

    Public Class PlayerSettings
        Public autoStart As Boolean
        Private player As AxWMPLib.AxWindowsMediaPlayer
        Private _volume As Integer
        Private _mute As Boolean

        Public Sub New(ByVal owner As AxWMPLib.AxWindowsMediaPlayer)
            player = owner
        End Sub

        Public Property volume() As Integer
            Get
                Return _volume
            End Get
            Set(ByVal value As Integer)
                player.onOwnThread(Sub()
                                       _volume = value
                                       Console.WriteLine("player: volume " & value)
                                   End Sub)
            End Set
        End Property

        Public Property mute() As Boolean
            Get
                Return _mute
            End Get
            Set(ByVal value As Boolean)
                player.onOwnThread(Sub()
                                       _mute = value
                                       Console.WriteLine("player: mute " & value)
                                   End Sub)
            End Set
        End Property
    End Class

    Public Class PlayerNetwork
        Public bufferingCount As Integer
    End Class

    Public Class PlayerControls
        Private player As AxWMPLib.AxWindowsMediaPlayer

        Public Sub New(ByVal owner As AxWMPLib.AxWindowsMediaPlayer)
            player = owner
        End Sub

        ''' <summary>
        ''' Opens the stream when the player holds a URL and is not playing it yet; with none it
        ''' stays as it is.
        ''' </summary>
        Public Sub play()
            player.onOwnThread(Sub()
                                   Console.WriteLine("player: play")
                                   If (player.URL <> "" And player.playState <> 3) Then
                                       player.open()
                                   End If
                               End Sub)
        End Sub
    End Class

End Namespace

Namespace Global.AxWMPLib

    Public Class _WMPOCXEvents_OpenStateChangeEvent
    End Class
    Public Class _WMPOCXEvents_PlayStateChangeEvent
    End Class
    Public Class _WMPOCXEvents_AudioLanguageChangeEvent
    End Class
    Public Class _WMPOCXEvents_BufferingEvent
    End Class
    Public Class _WMPOCXEvents_CurrentItemChangeEvent
    End Class
    Public Class _WMPOCXEvents_CurrentMediaItemAvailableEvent
    End Class
    Public Class _WMPOCXEvents_CurrentPlaylistChangeEvent
    End Class
    Public Class _WMPOCXEvents_MediaChangeEvent
    End Class
    Public Class _WMPOCXEvents_PlaylistChangeEvent
    End Class

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public OcxState As AxHost.State
        Public ReadOnly settings As WMPLib.PlayerSettings
        Public ReadOnly network As New WMPLib.PlayerNetwork
        Public ReadOnly Ctlcontrols As WMPLib.PlayerControls
        Private _url As String = ""
        Private _playState As Integer = 0 ' 0 undefined, 1 stopped, 3 playing, 9 transitioning, 10 ready
        Private opening As Integer ' counts the streams opened; only the latest one's answer counts
        Private ReadOnly uiThread As Threading.Thread = Threading.Thread.CurrentThread

        Public Event OpenStateChange(ByVal sender As Object, ByVal e As _WMPOCXEvents_OpenStateChangeEvent)
        Public Event PlayStateChange(ByVal sender As Object, ByVal e As _WMPOCXEvents_PlayStateChangeEvent)
        Public Event AudioLanguageChange(ByVal sender As Object, ByVal e As _WMPOCXEvents_AudioLanguageChangeEvent)
        Public Event Buffering(ByVal sender As Object, ByVal e As _WMPOCXEvents_BufferingEvent)
        Public Event CurrentItemChange(ByVal sender As Object, ByVal e As _WMPOCXEvents_CurrentItemChangeEvent)
        Public Event CurrentMediaItemAvailable(ByVal sender As Object, ByVal e As _WMPOCXEvents_CurrentMediaItemAvailableEvent)
        Public Event CurrentPlaylistChange(ByVal sender As Object, ByVal e As _WMPOCXEvents_CurrentPlaylistChangeEvent)
        Public Event MediaChange(ByVal sender As Object, ByVal e As _WMPOCXEvents_MediaChangeEvent)
        Public Event PlaylistChange(ByVal sender As Object, ByVal e As _WMPOCXEvents_PlaylistChangeEvent)
        Public Event StatusChange As EventHandler

        Public Sub New()
            settings = New WMPLib.PlayerSettings(Me)
            Ctlcontrols = New WMPLib.PlayerControls(Me)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' An ActiveX verb (5 is OLEIVERB_UIACTIVATE); there is nothing to activate here.
        ''' </summary>
        Public Sub DoVerb(ByVal verb As Integer)
        End Sub

        ''' <summary>
        ''' A new URL is opened and ready (playState 10), but not played until play().
        ''' </summary>
        Public Property URL() As String
            Get
                Return _url
            End Get
            Set(ByVal value As String)
                onOwnThread(Sub()
                                Console.WriteLine("player: URL " & value)
                                If (value <> _url) Then
                                    _url = value
                                    opening += 1
                                    setPlayState(10)
                                End If
                            End Sub)
            End Set
        End Property

        Public ReadOnly Property playState() As Integer
            Get
                Return _playState
            End Get
        End Property

        Public Sub close()
            onOwnThread(Sub()
                            Console.WriteLine("player: close")
                            opening += 1
                            setPlayState(1)
                        End Sub)
        End Sub

        ''' <summary>
        ''' Runs a call from another thread on the thread that made the control, and waits for it, as
        ''' COM does for a control of a single-threaded apartment; so the events come on that thread.
        ''' (Control.Invoke can't serve: Mono answers InvokeRequired with False while the form's
        ''' window is being made, which is when its Load runs.)
        ''' </summary>
        Friend Sub onOwnThread(ByVal work As Action)
            Dim owner As Control = If(TopLevelControl, Me)
            If (Threading.Thread.CurrentThread Is uiThread Or Not owner.IsHandleCreated) Then
                work()
            Else
                owner.EndInvoke(owner.BeginInvoke(work))
            End If
        End Sub

        ''' <summary>
        ''' Transitioning (playState 9) while a request to the URL runs in the background; playing (3)
        ''' once the station answers with success, or ready (10) when it can't be reached or refuses.
        ''' The answer comes on the control's thread, and counts only if no URL, play() or close()
        ''' came after.
        ''' </summary>
        Friend Sub open()
            opening += 1
            Dim request As Integer = opening
            Dim stream As String = _url
            setPlayState(9)
            Dim worker As New Threading.Thread(Sub()
                                                   Dim state As Integer = 3
                                                   Dim outcome As String = "playing " & stream
                                                   Try
                                                       Dim web As Net.WebRequest = Net.WebRequest.Create(stream)
                                                       web.GetResponse()
                                                       web.Abort() ' the headers are enough; the body is not read
                                                   Catch ex As Exception
                                                       state = 10
                                                       outcome = "could not open the stream " & stream & ": " & ex.Message
                                                   End Try
                                                   Try
                                                       onOwnThread(Sub()
                                                                       If (request = opening) Then
                                                                           Console.WriteLine("player: " & outcome)
                                                                           setPlayState(state)
                                                                       End If
                                                                   End Sub)
                                                   Catch ex As Exception ' the radio has closed
                                                   End Try
                                               End Sub)
            worker.IsBackground = True
            worker.Start()
        End Sub

        Friend Sub setPlayState(ByVal state As Integer)
            If (state <> _playState) Then
                _playState = state
                RaiseEvent PlayStateChange(Me, New _WMPOCXEvents_PlayStateChangeEvent)
                RaiseEvent StatusChange(Me, EventArgs.Empty)
            End If
        End Sub
    End Class

End Namespace

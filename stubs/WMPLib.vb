' Stand-in for Windows Media Player (COM library WMPLib), which this machine does not have.
' It plays no sound: it keeps the file name and the play state that frmMain reads, so that
' the "Lire le chapitre en cours" button can run.
Namespace Global.WMPLib

    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPaused = 2
        wmppsPlaying = 3
        wmppsMediaEnded = 8
    End Enum

    Public Class WindowsMediaPlayer
        Public ReadOnly controls As New WMPControls(Me)
        Public playState As WMPPlayState = WMPPlayState.wmppsUndefined
        Private m_URL As String = ""

        Public Property URL As String
            Get
                Return m_URL
            End Get
            Set(value As String)
                m_URL = value
                playState = WMPPlayState.wmppsStopped
            End Set
        End Property
    End Class

    Public Class WMPControls
        Private ReadOnly m_player As WindowsMediaPlayer

        Public Sub New(player As WindowsMediaPlayer)
            m_player = player
        End Sub

        Public Sub play()
            If m_player.URL <> "" Then m_player.playState = WMPPlayState.wmppsPlaying
        End Sub

        Public Sub pause()
            If m_player.playState = WMPPlayState.wmppsPlaying Then m_player.playState = WMPPlayState.wmppsPaused
        End Sub
    End Class

End Namespace

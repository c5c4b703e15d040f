''' <summary>
''' Plays a karaoke track through two controls: the AudioDjStudio player handles the audio in sound
''' slot 0, and the CDG control draws lyric graphics when a CDG file is loaded as well. Initialize
''' must run first to attach both controls and start the sound system. Load picks the mode kept in
''' CurrentPlayer. Play starts only the audio, and the SoundPlaying handler then starts the
''' graphics. Stop, pause and end-of-track signals are forwarded or filtered by mode, so callers see
''' a single set of Track events.
''' </summary>
Public Class cPlayer
    ''' <summary>
    ''' Starts in audio-only mode, so ShowScreen keeps the CDG control hidden until a two-file Load
    ''' succeeds.
    ''' </summary>
    Private CurrentPlayer As PlayerOptions = PlayerOptions.WM_Player
    Private WithEvents ocxAudioDJ As AudioDjStudio.AudioDjStudio
    Private WithEvents ocxCDG As AxCDGPlayer.AxCDG
    Private m_MediaFile As String
    Private m_CDGFile As String
    Private m_CDGLoaded As Boolean = False

    Private Enum PlayerOptions
        CDG_Player = 1
        WM_Player
    End Enum
    Friend Event TrackPlaying()
    Friend Event TrackFinished()
    Friend Event TrackStopped()
    Friend Event TrackPaused()

    ReadOnly Property MediaFile() As String
        Get
            Return m_MediaFile
        End Get
    End Property

    ReadOnly Property CDGFile() As String
        Get
            Return m_CDGFile
        End Get
    End Property

    Friend Sub Initialize(ByRef CDGPlayer As AxCDGPlayer.AxCDG, ByVal AudioDJPlayer As AudioDjStudio.AudioDjStudio)
        ocxAudioDJ = AudioDJPlayer
        ocxCDG = CDGPlayer
        ' A result of zero or less counts as failure, but it only shows a message box, so the
        ' object is still left wired to both controls.
        Dim Result As Integer = ocxAudioDJ.InitSoundSystem(1, 0, 0, 0, 0)
        If Result <= 0 Then
            MsgBox("Error: " + CStr(ocxAudioDJ.LastError))
        End If
    End Sub

    Friend Sub ShowScreen()
        ' Visibility follows the current mode: shown for CDG playback, hidden for audio-only
        ' playback.
        ocxCDG.Visible = (CurrentPlayer = PlayerOptions.CDG_Player)
        If CurrentPlayer = PlayerOptions.CDG_Player Then
            ocxCDG.ShowScreen()
        End If
    End Sub

    Friend Function Load(ByVal MediaFileName As String) As Boolean
        If System.IO.File.Exists(MediaFileName) Then
            ' A LoadSound result of 0 counts as success. On any failure the method returns False
            ' without touching CurrentPlayer or the stored file names.
            If (ocxAudioDJ.LoadSound(0, MediaFileName) = 0) Then
                CurrentPlayer = PlayerOptions.WM_Player
                m_MediaFile = MediaFileName
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Friend Function Load(ByVal CDGFileName As String, ByVal MediaFileName As String) As Boolean
        ' Both files must exist before anything is loaded, so the audio is never loaded without
        ' its graphics file.
        If System.IO.File.Exists(CDGFileName) And System.IO.File.Exists(MediaFileName) Then
            If (ocxAudioDJ.LoadSound(0, MediaFileName) = 0) Then
                ' The graphics file is loaded only after the audio has loaded, and its result is
                ' not checked.
                ocxCDG.LoadCDGFile(CDGFileName)
                CurrentPlayer = PlayerOptions.CDG_Player
                m_CDGFile = CDGFileName
                m_MediaFile = MediaFileName
                Return True
            Else
                MsgBox("Unable to load " & MediaFileName, MsgBoxStyle.Exclamation, "Loading File")
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Friend Function Unload()
        ' Only the audio slot is closed; the mode and stored file names stay as they were.
        ocxAudioDJ.CloseSound(0)
    End Function

    Friend Sub Play()
        ' The graphics are not started here; ocxAudioDJ_SoundPlaying starts them once the audio
        ' reports that it is playing.
        ocxAudioDJ.PlaySound(0)
    End Sub

    Friend Sub StopPlaying()
        Select Case CurrentPlayer
            Case PlayerOptions.CDG_Player
                ocxAudioDJ.StopSound(0)
                ocxCDG.StopPlaying()
            Case PlayerOptions.WM_Player
                ocxAudioDJ.StopSound(0)
        End Select
    End Sub

    Friend Sub Pause()
        Select Case CurrentPlayer
            Case PlayerOptions.CDG_Player
                ocxAudioDJ.PauseSound(0)
                ocxCDG.Pause()
            Case PlayerOptions.WM_Player
                ocxAudioDJ.PauseSound(0)
        End Select
    End Sub

    'CDG player events
    Private Sub ocxCDG_FilePlayingEnded(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ocxCDG.FilePlayingEnded
        ' In CDG mode this is the only source of TrackFinished, because ocxAudioDJ_SoundDone
        ' ignores that mode.
        RaiseEvent TrackFinished()
    End Sub

    'AudioDJ events
    Private Sub ocxAudioDJ_SoundDone(ByVal sender As Object, ByVal e As AudioDjStudio.PlayerEventArgs) Handles ocxAudioDJ.SoundDone
        ' This filter stops a second TrackFinished from being raised in CDG mode, where the
        ' graphics control reports the end.
        If CurrentPlayer = PlayerOptions.WM_Player Then
            RaiseEvent TrackFinished()
        End If
    End Sub

    Private Sub ocxAudioDJ_SoundStopped(ByVal sender As Object, ByVal e As AudioDjStudio.PlayerEventArgs) Handles ocxAudioDJ.SoundStopped
        RaiseEvent TrackStopped()
    End Sub

    Private Sub ocxAudioDJ_SoundPlaying(ByVal sender As Object, ByVal e As AudioDjStudio.PlayerEventArgs) Handles ocxAudioDJ.SoundPlaying
        If CurrentPlayer = PlayerOptions.CDG_Player Then
            ' Starting the graphics from the audio's playing event keeps them in step with the
            ' sound.
            ocxCDG.Play()
        End If
        RaiseEvent TrackPlaying()
    End Sub

    Private Sub ocxAudioDJ_SoundPaused(ByVal sender As Object, ByVal e As AudioDjStudio.PlayerEventArgs) Handles ocxAudioDJ.SoundPaused
        RaiseEvent TrackPaused()
    End Sub

End Class

Option Explicit On

Imports IxviRio

Imports AudioDjStudio
Imports AxCDGPlayer

''' <summary>
''' Acts as the karaoke engine between the forms and the database. It pages title or artist prefix
''' searches out to a song list, keeps a queue of tracks, and plays them through a CDG and audio
''' player. The head of the queue is always the current track. A track is loaded, optionally counted
''' down by a one-second timer, played, and then popped when the player reports it finished. After
''' that, a 500 ms timer waits until nothing is playing and starts the next one. Folder scans run
''' through two modal dialogs and add each new lyric file that has a matching MP3.
''' </summary>
Public Class cMain
	Inherits cVDBFunctions

	''' <summary>
	''' Poll interval in milliseconds for PlayNextTimer, which waits for playback to stop before
	''' advancing the queue.
	''' </summary>
	Private Const PLAYINTERVAL As Integer = 500
	''' <summary>
	''' Countdown length in seconds before a loaded track starts; zero or less skips the countdown.
	''' </summary>
	Private Const DEFAULT_COUNTDOWNDELAY As Integer = 5
	Private Const def_FrameRate As Integer = 8
	''' <summary>
	''' Page size for RefreshSongList; also the divisor for the page count.
	''' </summary>
	Private Const ShowItemsPerPage As Integer = 100

	''' <summary>
	''' One-based page passed to GetRecordBlocks; callers set it through CurrentPage before
	''' refreshing.
	''' </summary>
	Private m_CurrentPage As Integer = 1
	Private m_PageCount As Integer

	Private cFileInfo As New cFileNameAnalysis
	Private m_FileFilter As String = ".cdg"
	''' <summary>
	''' Reset at the start of each scan and incremented only for tracks the database accepted.
	''' </summary>
	Private m_FilesFound As Integer

	''' <summary>
	''' Set only by player events and the stop paths, so it reflects what the player last reported.
	''' </summary>
	Private m_IsPlaying As Boolean = False

	Friend Enum SearchOptions
		ByTitle = 0
        ByArtist
	End Enum
	Private m_SearchMethod As SearchOptions

	Private m_CountDownDelay As Integer = DEFAULT_COUNTDOWNDELAY
	''' <summary>
	''' Seconds still to show in the running countdown; ResetCountdown restores it to
	''' CountDownDelay.
	''' </summary>
	Private CountDownTime As Integer = DEFAULT_COUNTDOWNDELAY
	''' <summary>
	''' Copy of the queue head being loaded or played; an mID of 0 means no current track.
	''' </summary>
	Private m_CurrentTrack As cTrackList.TrackData

	Friend Event PlaylistAdd(ByVal ID As Integer, ByVal Title As String, ByVal Artist As String)
	Friend Event JangoList_Add(ByVal ID As Integer, ByVal Title As String, ByVal Artist As String, ByVal Selected As Boolean)
	Friend Event JangoList_Clear()
	Friend Event Scanning_Completed()
	Friend Event CountDown(ByVal RemainingSeconds As Integer)
	Friend Event PlaylistRemove(ByVal ID As Integer)
	Friend Event JangoList_PageChange(ByVal CurrentPage As Integer, ByVal TotalPages As Integer)
	Friend Event JangoList_AddCompleted()
	Friend Event Track_FileMissing()
	Friend Event Track_Skipped()
	Friend Event Track_Loaded()
	Friend Event Track_Finished()
	Friend Event Track_Stopped()
	Friend Event Track_Playing()
	Friend Event Track_Paused()


#Region " Properties "

	Private WithEvents fScannerDialog As fScanDlg
	Private WithEvents fScanProgressDialog As fScanProgressDlg
	Private WithEvents Player As cPlayer
	Private WithEvents PlayList As cTrackList
	Private WithEvents PlayNextTimer As Timer
	Private WithEvents PlayCountdownTimer As Timer

    Friend ReadOnly Property PlayListCount() As Integer
        Get
            PlayListCount = Me.PlayList.ListCount
        End Get
    End Property

	Friend ReadOnly Property CurrentTrack() As cTrackList.TrackData
		Get
			CurrentTrack = Me.m_CurrentTrack
		End Get
	End Property

	Friend Property CountDownDelay() As Integer
		Get
			CountDownDelay = Me.m_CountDownDelay
		End Get
		Set(ByVal Value As Integer)
			m_CountDownDelay = Value
			CountDownTime = Value
		End Set
	End Property

	Friend Property CurrentPage() As Integer
		Get
			CurrentPage = m_CurrentPage
		End Get
		Set(ByVal Value As Integer)
			m_CurrentPage = Value
		End Set
	End Property

	Friend ReadOnly Property PageCount() As Integer
		Get
			PageCount = m_PageCount
		End Get
	End Property

	Friend Property SearchMethod() As SearchOptions
		Get
			SearchMethod = m_SearchMethod
		End Get
		Set(ByVal Value As SearchOptions)
			m_SearchMethod = Value
		End Set
	End Property

	Friend ReadOnly Property IsPlaying() As Boolean
		Get
			IsPlaying = m_IsPlaying
		End Get
	End Property

#End Region

	''' <summary>
	''' Empties the queue only; it does not stop the player, cancel a countdown or clear the current
	''' track.
	''' </summary>
	Friend Sub ClearPlaylist()
		While (Me.PlayList.ListCount > 0)
			Me.PlayList.Pop()
		End While
	End Sub

	''' <summary>
	''' Looks the track up in the database and queues it at the tail under its ID as a string key.
	''' </summary>
	Friend Sub AddToPlayList(ByVal TrackID As Integer)
		Dim ThisTrack As cTrackList.TrackData = QueryTrackData(TrackID)
		Me.PlayList.Push(CStr(ThisTrack.mID), ThisTrack.mAudioFile, ThisTrack.mVideoFile, ThisTrack.mTitle, ThisTrack.mArtist)
	End Sub

	''' <summary>
	''' Removing the current track either shuts playback down when it is the only item, or hands
	''' over to PlayNextTrack to skip it. Any other track is deleted from the queue by key without
	''' touching playback.
	''' </summary>
	Friend Sub RemoveFromPlayList(ByVal TrackID As String)
		LogThis("cMain.RemoveFromPlayList: " & Trim(TrackID))

		With m_CurrentTrack
			If Me.CurrentTrack.mID = CDbl(TrackID) Then
				If Me.PlayList.ListCount = 1 Then
					ResetCountdown()
					RaiseEvent CountDown(0)
					Me.Player.StopPlaying()
					m_IsPlaying = False
					Me.PlayList.Pop()
					ClearCurrentTrack()
                    RaiseEvent Track_Finished()
                Else
                    PlayNextTrack()
                End If
            Else
                Me.PlayList.Delete(TrackID)
            End If
        End With
    End Sub

    Friend Function GetTrackInfo(ByVal TrackID As Integer) As cTrackList.TrackData
        Dim ThisTrack As cTrackList.TrackData = QueryTrackData(TrackID)
        Return ThisTrack
    End Function

    Friend Sub RefreshSongList(ByVal SearchValue As String)
        LogThis("cMain.RefreshSongList")

        If Not Me.DataConnected Then
            Exit Sub
        End If

        Dim dmBlocks As New DataMatrix

        Me.DBR.SelectColumn("ID")
        Me.DBR.SelectColumn("Title")
        Me.DBR.SelectColumn("Artist")

        Me.DBR.ShowErrorMessages = False

        'Clear the list so that it can be populated with new data
        RaiseEvent JangoList_Clear()

        ' The trailing % makes the LIKE a prefix match, so "Ab" finds "Abba" but not "Dab";
        ' encoding happens after the wildcard is added.
        SearchValue = Me.DBR.VBtoSQLStringEncode(SearchValue & "%")

        ' The chosen key sorts first and Title is always added last as the tie-breaker. Date added
        ' and play count sort newest and most played first.
        Me.DBR.ClearSortKeys()
        Select Case Me.SortMethod
            Case cVDBFunctions.SortKeys.ByTitle
                Me.DBR.SubmitSortKey("Title")
            Case cVDBFunctions.SortKeys.ByArtist
                Me.DBR.SubmitSortKey("Artist")
            Case cVDBFunctions.SortKeys.ByDateAdded
                Me.DBR.SubmitSortKey("DateAdded", IxviRio.Structures.SortMethodOptions.Descending)
            Case cVDBFunctions.SortKeys.ByPlayCount
                Me.DBR.SubmitSortKey("PlayCount", IxviRio.Structures.SortMethodOptions.Descending)
        End Select
        Me.DBR.SubmitSortKey("Title")

        Dim RecCount As Integer
        Select Case m_SearchMethod
            Case SearchOptions.ByArtist
                dmBlocks = Me.DBR.GetRecordBlocks(DB_Table, "Artist LIKE " & SearchValue, m_CurrentPage, ShowItemsPerPage)
                RecCount = Me.DBR.FindRecordCount(DB_Table, "Artist LIKE " & SearchValue)
            Case SearchOptions.ByTitle
                dmBlocks = Me.DBR.GetRecordBlocks(DB_Table, "Title LIKE " & SearchValue, m_CurrentPage, ShowItemsPerPage)
                RecCount = Me.DBR.FindRecordCount(DB_Table, "Title LIKE " & SearchValue)
        End Select

        ' When no block comes back, the list stays cleared and no page or completion event is
        ' raised.
        If dmBlocks Is Nothing = False Then
            ' Example: 250 matches gives CInt(2.5) = 2, and since 2.5 > 2 it rounds up to 3 pages;
            ' exactly 100 matches gives 1 page, and 0 matches also gives 1.
            If ShowItemsPerPage > RecCount Then
                m_PageCount = 1
            Else
                m_PageCount = CInt(RecCount / ShowItemsPerPage)
                If RecCount / ShowItemsPerPage > m_PageCount Then
                    m_PageCount += 1
                End If
            End If
            RaiseEvent JangoList_PageChange(m_CurrentPage, m_PageCount)
            For i As Integer = 1 To dmBlocks.RecordCount
                Dim ThisID As String = dmBlocks.Value(i, "ID")
                ' The Selected flag marks rows already in the queue, looked up by the ID text.
                RaiseEvent JangoList_Add(CInt(dmBlocks.Value(i, "ID")), dmBlocks.Value(i, "Title"), dmBlocks.Value(i, "Artist"), PlayList.ItemExists(ThisID))
            Next i
            RaiseEvent JangoList_AddCompleted()
        End If

        dmBlocks = Nothing
    End Sub

    ''' <summary>
    ''' Linear scan of the queue comparing numeric IDs.
    ''' </summary>
    Public Function IsInPlaylist(ByVal TrackID As Integer) As Boolean
        For Each Track As cTrackList.TrackData In Me.PlayList.Tracks
            If Track.mID = TrackID Then
                Return True
            End If
        Next

        Return False
    End Function

    Private Sub ClearCurrentTrack()
        With Me.m_CurrentTrack
            .mID = 0
            .mTitle = ""
            .mVideoFile = ""
            .mArtist = ""
            .mAudioFile = ""
        End With
    End Sub

    ''' <summary>
    ''' The countdown timer's one-second interval is set only here, so this must run before any
    ''' countdown starts.
    ''' </summary>
    Friend Sub InitializePlayer(ByRef CDG As AxCDG, ByVal ADJ As AudioDjStudio.AudioDjStudio)
        LogThis("cMain.InitializePlayer")

        Me.Player.Initialize(CDG, ADJ)
        With CDG
            .StretchDisplay = True
            .RefreshRate = def_FrameRate
            .Dock = System.Windows.Forms.DockStyle.Fill
        End With

        Me.PlayNextTimer.Enabled = False
        Me.PlayNextTimer.Interval = PLAYINTERVAL
        Me.PlayCountdownTimer.Enabled = False
        Me.PlayCountdownTimer.Interval = 1000 '1 second intervals
    End Sub

    ''' <summary>
    ''' The player screen is shown only after both files load, so a failed load leaves the display
    ''' as it was.
    ''' </summary>
    Friend Function Load(ByVal CDGFile As String, ByVal MP3File As String) As Boolean
        If Me.Player.Load(CDGFile, MP3File) Then
            Me.Player.ShowScreen()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Counts a play against the current track's ID before starting the player, so m_CurrentTrack
    ''' must already be set.
    ''' </summary>
    Friend Sub Play()
        Me.IncrementPlayCount(CurrentTrack.mID)
        Me.Player.Play()
    End Sub

    Friend Sub Play(ByVal TrackID As Integer)
        m_CurrentTrack = QueryTrackData(TrackID)
        If Load(m_CurrentTrack.mVideoFile, m_CurrentTrack.mAudioFile) Then
            IncrementPlayCount(TrackID)
            Me.Player.Play()
        End If
    End Sub

    Friend Sub Pause()
        Me.Player.Pause()
    End Sub

    Friend Sub StopPlaying()
        Me.Player.StopPlaying()
    End Sub

    ''' <summary>
    ''' This has two roles. While a track is playing or counting down, it skips: with more than one
    ''' track queued it stops the player, pops the head and lets PlayNextTimer call back here once
    ''' playback has stopped. When idle, it loads the head, then either counts down or plays at
    ''' once. An empty queue ends with Track_Finished.
    ''' </summary>
    Friend Sub PlayNextTrack()
        LogThis("cMain.PlayNextTrack")

        If Me.PlayList.ListCount > 0 Then
            If Me.IsPlaying Or Me.PlayCountdownTimer.Enabled Then
                ResetCountdown()
                If Me.PlayList.ListCount > 1 Then
                    Me.StopPlaying()
                    RaiseEvent Track_Skipped()
                    Me.PlayList.Pop()
                    Me.PlayNextTimer.Enabled = True
                End If
            Else
                ' Tracks is indexed from 1, so Item(1) is the head of the queue.
                m_CurrentTrack = Me.PlayList.Tracks.Item(1)
                If Me.Load(m_CurrentTrack.mVideoFile, m_CurrentTrack.mAudioFile) Then
					RaiseEvent Track_Loaded()
                    If Me.CountDownDelay > 0 Then
                        Me.PlayCountdownTimer.Enabled = True
                    Else
                        Me.Play()
                    End If
                Else
                    ' Only the first missing file is reported; if both exist, the load failed for
                    ' another reason and no message is shown.
                    If System.IO.File.Exists(Me.m_CurrentTrack.mVideoFile) = False Then
                        MsgBox("Unable to access the file: " & Me.m_CurrentTrack.mVideoFile, MsgBoxStyle.Information)
                    ElseIf System.IO.File.Exists(Me.m_CurrentTrack.mAudioFile) = False Then
                        MsgBox("Unable to access the file: " & Me.m_CurrentTrack.mAudioFile, MsgBoxStyle.Information)
                    End If
                    Me.PlayList.Pop()
                    ClearCurrentTrack()
					RaiseEvent Track_FileMissing()
					' Recursion drops every unloadable track in turn until one loads or the queue
					' is empty.
					PlayNextTrack()
                End If
            End If
        Else
            ClearCurrentTrack()
            RaiseEvent Track_Finished()
        End If
    End Sub

    ''' <summary>
    ''' Returns the new track's ID. It returns 0, the Integer default, when the path is empty or no
    ''' matching MP3 is found.
    ''' </summary>
    Friend Function AddFileToDatabase(ByVal CDGFile As String) As Integer
        LogThis("AddFileToDatabase")

        If CDGFile <> "" Then
            Dim MP3File As String = GetMP3File(CDGFile)
            If MP3File = "" Then
                MsgBox("Unable to open this file. The corresponding MP3 audio file is not available in this location.", MsgBoxStyle.Exclamation Or vbOKOnly, "File Open")
            Else
                ' Title and artist are split out of the file name on "-".
                Dim FileInfo As cFileNameAnalysis.FileDataStructure = Me.cFileInfo.Analyze(ExtractFileName(CDGFile), "-")
                AddMedia(CDGFile, MP3File, FileInfo.Title, FileInfo.Artist)
                Return GetTrackID(CDGFile).mID
            End If
        End If
    End Function

    ''' <summary>
    ''' Both dialogs are modal, so the scan has finished, with Found events adding tracks, by the
    ''' time the summary message appears.
    ''' </summary>
    Friend Sub OpenScanDialog(ByRef OwnerForm As System.Windows.Forms.Form)
		LogThis("cMain.OpenScanDialog")

		fScannerDialog = New fScanDlg
        fScannerDialog.ShowDialog(OwnerForm)

        If Me.fScannerDialog.ScanRequested = True Then
            m_FilesFound = 0

            ' The database must be connected before the progress dialog starts, because its Found
            ' events insert records straight away.
            Me.SetupDatabase()
            Me.fScanProgressDialog = New fScanProgressDlg
            Me.fScanProgressDialog.SelectedFolders = Me.fScannerDialog.SelectedFolders
            Me.fScanProgressDialog.ShowDialog(OwnerForm)
            Me.fScanProgressDialog.Dispose()

            Dim Plural As String
            Select Case m_FilesFound
                Case 0
                    Plural = "No new tracks found."
                Case 1
                    Plural = "Found 1 new track."
                Case Else
                    Plural = "Found " & Trim(Str$(m_FilesFound)) & " new tracks."
            End Select
            MsgBox(Plural, MsgBoxStyle.Information Or vbOKOnly, "Scan Completed")

            Me.fScanProgressDialog = Nothing

			RaiseEvent Scanning_Completed()
		End If

        'Make sure that the scanner dialog is totally out of memory
        Me.fScannerDialog.Dispose()
		Me.fScannerDialog = Nothing
    End Sub

	''' <summary>
	''' Only .cdg files with a matching MP3 are added. A database error message after a failed add
	''' aborts the whole scan, while a failed add with no message is skipped quietly.
	''' </summary>
	Private Sub fScanProgressDialog_Found(ByVal FilePath As String) Handles fScanProgressDialog.Found
		If GetFileExtension(FilePath).ToLower = ".cdg" Then
			Dim MP3File As String = GetMP3File(FilePath)
			If MP3File <> "" Then
				Dim FileInfo As cFileNameAnalysis.FileDataStructure = Me.cFileInfo.Analyze(ExtractFileName(FilePath), "-")
				If AddMedia(FilePath, MP3File, FileInfo.Title, FileInfo.Artist) = True Then
					m_FilesFound += 1
				ElseIf Me.DBR.LastErrorMessage <> "" Then
					Me.fScanProgressDialog.StopScan()
				End If
			End If
		End If
	End Sub


	''' <summary>
	''' Stops the countdown and rearms it, so the next countdown starts from the full
	''' CountDownDelay.
	''' </summary>
	Private Sub ResetCountdown()
		Me.PlayCountdownTimer.Enabled = False
		CountDownTime = CountDownDelay
	End Sub

    ''' <summary>
    ''' Connecting and validating happen only once; later calls find the connection open and do
    ''' nothing.
    ''' </summary>
    Private Sub SetupDatabase()
        LogThis("cMain.SetupDatabase")

        If Not Me.DataConnected Then
            Me.ConnectToDatabase()
            Me.ValidateDatabase()
        End If
    End Sub

    Public Sub New()
        MyBase.New()

        Me.PlayList = New cTrackList
        Me.PlayNextTimer = New Timer

        Me.PlayCountdownTimer = New Timer

        Me.Player = New cPlayer

        Me.PlayNextTimer.Enabled = False
        Me.PlayNextTimer.Interval = PLAYINTERVAL
    End Sub

    ''' <summary>
    ''' The finished track is popped here when it is the queue head; a track played by ID from
    ''' outside the queue leaves the queue as it was. Track_Finished is raised before
    ''' the current track is cleared, so its handler still sees the finished track. The timer then
    ''' starts the next track on a tick once IsPlaying is false.
    ''' </summary>
    Private Sub Player_TrackFinished() Handles Player.TrackFinished
        m_IsPlaying = False
        If Me.PlayList.ListCount > 0 AndAlso Me.PlayList.Tracks.Item(1).mID = CurrentTrack.mID Then Me.PlayList.Pop()
        RaiseEvent Track_Finished()
        ClearCurrentTrack()

        Me.PlayNextTimer.Enabled = True
    End Sub

	Private Sub Player_TrackPlaying() Handles Player.TrackPlaying
        Me.m_IsPlaying = True
        RaiseEvent Track_Playing()
    End Sub

    Private Sub Player_TrackStopped() Handles Player.TrackStopped
        Me.m_IsPlaying = False
        RaiseEvent Track_Stopped()
    End Sub

	''' <summary>
	''' The timer stays enabled and keeps polling every PLAYINTERVAL until the player reports it is
	''' no longer playing.
	''' </summary>
	Private Sub PlayNextTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlayNextTimer.Tick
		LogThis("cMain.PlayNextTimer_Tick")

		If Me.IsPlaying = False Then
			Me.PlayNextTimer.Enabled = False
			Me.PlayNextTrack()
		End If
	End Sub

	Private Sub PlayList_Remove(ByVal MediaID As String) Handles PlayList.Remove
		RaiseEvent PlaylistRemove(CInt(MediaID))
	End Sub

	Private Sub PlayList_Add(ByVal MediaID As String, ByVal Title As String, ByVal Artist As String) Handles PlayList.Add
		RaiseEvent PlaylistAdd(CInt(MediaID), Title, Artist)
	End Sub

    Private Sub Player_TrackPaused() Handles Player.TrackPaused
        RaiseEvent Track_Paused()
    End Sub

    ''' <summary>
    ''' Raises the remaining seconds and then decrements. With a delay of 5, the ticks show 5, 4, 3,
    ''' 2, 1, 0, and the track starts on the tick that shows 0, about six seconds after the timer
    ''' was enabled.
    ''' </summary>
    Private Sub PlayCountdownTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlayCountdownTimer.Tick
        RaiseEvent CountDown(CountDownTime)
        If CountDownTime <= 0 Then
            ResetCountdown()

            Me.Play()
        Else
            CountDownTime -= 1
        End If
    End Sub

End Class

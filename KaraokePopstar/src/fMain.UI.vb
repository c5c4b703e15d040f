Option Explicit On

Imports AudioDjStudio
Imports System.Timers
Imports System.Web.HttpUtility
Imports System.Drawing.Text
Imports jango
Imports jango.ccrpTimers6Lib
Imports zenrerio
Imports jButton
Imports VistaDB
Imports VistaDB.Provider
Imports IxviRio
Imports jTextbox


Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region "UI"

#Region "Properties"

    ''' <summary>
    ''' Entering full screen hides every top menu and the track list, strips the border and
    ''' maximizes the window; leaving it restores a normal sizable window. The border is changed
    ''' before maximizing and after restoring, so the maximized window covers the screen without a
    ''' frame.
    ''' </summary>
    Private Property FullScreen() As Boolean
        Get
            Return m_FullScreen
        End Get
        Set(ByVal Value As Boolean)
            Me.mnuFile.Visible = Not Value
            Me.mnuView.Visible = Not Value
            Me.mnuPlayer.Visible = Not Value
            Me.mnuTracks.Visible = Not Value
            Me.mnuHelp.Visible = Not Value
            If Value Then
                Me.FormBorderStyle = FormBorderStyle.None
                Me.WindowState = FormWindowState.Maximized
            Else
                Me.WindowState = FormWindowState.Normal
                Me.FormBorderStyle = FormBorderStyle.Sizable
            End If

            Me.mnuViewFullScreen.Checked = Value
            m_FullScreen = Value

            ' The current track view and content view are passed back unchanged, so only the track
            ' list's visibility depends on full screen.
            Me.UI_ShowPanels(Not Value, Me.CurrentTrackView, Me.CurrentContentView)
        End Set
    End Property

    ''' <summary>
    ''' Turns the track-detail editors and the Update and Delete buttons on or off together, so no
    ''' edit or delete can start while no track is loaded into the data panel.
    ''' </summary>
    Private Property TrackInfoEnabled() As Boolean
        Get
            Return m_TrackInfoEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_TrackInfoEnabled = Value
            Me.tbTitle.Enabled = Value
            Me.tbArtist.Enabled = Value
            Me.tbAudioFile.Enabled = Value
            Me.tbVideoFile.Enabled = Value
            Me.JbtnUpdate.Enabled = Value
            Me.JbtnDelete.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' The content view is not stored in a field: it is read back from the View menu check marks,
    ''' which UI_ShowPanels sets.
    ''' </summary>
    Private ReadOnly Property CurrentContentView() As ContentViewOptions
        Get
            If mnuViewVideo.Checked Then
                Return ContentViewOptions.Video
            ElseIf mnuViewData.Checked Then
                Return ContentViewOptions.Data
            End If
        End Get
    End Property

    Private ReadOnly Property CurrentTrackView() As TrackViewOptions
        Get
            Return m_CurrentTrackView
        End Get
    End Property

#End Region


    ''' <summary>
    ''' ImageHeight is the vertical centre line of the page bar, half the taller of the button and
    ''' the label text plus 4. For example, with a 24-pixel button and 15-pixel text it is 16, the
    ''' panel is 32 tall, the button top is 4 and the 19-pixel label top is CInt(6.5), which VB
    ''' rounds to the even 6.
    ''' </summary>
    Private Sub Position_PageNavControls()
        Dim textSize As New SizeF
        Using g As Graphics = Me.CreateGraphics
            textSize = g.MeasureString(Me.lblPage.Text, Me.lblPage.Font)
        End Using

        Dim ImageHeight As Integer
        If Me.jbtnPrevPage.Height > textSize.Height Then
            ImageHeight = CInt(Me.jbtnPrevPage.Height / 2 + 4)
            Me.pnlPageNav.Height = Me.jbtnPrevPage.Height + 8
        Else
            ImageHeight = CInt(textSize.Height / 2 + 4)
            Me.pnlPageNav.Height = CInt(textSize.Height + 8)
        End If

        Me.jbtnPrevPage.Left = 4
        Me.jbtnPrevPage.Top = CInt(ImageHeight - Me.jbtnPrevPage.Height / 2)
        Me.lblPage.Left = Me.jbtnPrevPage.Left + Me.jbtnPrevPage.Width + 2
        Me.lblPage.Width = CInt(textSize.Width + 4)
        Me.lblPage.Height = CInt(textSize.Height + 4)
        Me.lblPage.Top = CInt(ImageHeight - Me.lblPage.Height / 2)
        Me.jbtnNextPage.Top = Me.jbtnPrevPage.Top
        Me.jbtnNextPage.Left = Me.lblPage.Left + Me.lblPage.Width + 2
    End Sub

    ''' <summary>
    ''' Picks the empty-list message from two cases, an empty database or a search with no hits, and
    ''' remembers which one is shown so UI_TrackListEmptyLinkClicked knows what its link should do.
    ''' </summary>
    Private Sub SetTrackListEmptyMessage()
        Dim tLink As LinkLabel
        Dim criteria As String
        If Me.tbFind.Text.Length = 0 Then
            If Me.JangoList1.MList.Count = 0 Then
                With Me.JangoList1.EmptyList
                    .Text = "The track list is empty. To add tracks, scan your computer."
                    ' The link covers characters 40 to 57, the words "scan your computer"; any
                    ' change to the message text must move these numbers.
                    .Links.Item(0).Start = 40
                    .Links.Item(0).Length = 18
                End With
                Me.JangoList1.ShowEmptyMessage = True
                Me.JangoList1.EmptyList.Visible = True
                Me.CurrentEmptyListMessageType = EmptyListMessageOptions.NoContent
            Else
                Me.JangoList1.ShowEmptyMessage = False
            End If
        Else
            If Me.JangoList1.MList.Count = 0 Then
                tLink = Me.JangoList1.EmptyList
                criteria = "There are no matching results for the search term '" & Me.tbFind.Text & "'"
                tLink.Text = criteria & ". " & "You can restore the list or enter another search term."
                ' The fixed prefix is 51 characters and the closing quote plus ". You can " adds
                ' 11, so the 16-character link lands on "restore the list". For the search term
                ' "abc" the link starts at 65.
                tLink.Links.Item(0).Start = 51 + Me.tbFind.Text.Length + 11
                tLink.Links.Item(0).Length = 16
                Me.JangoList1.ShowEmptyMessage = True
                Me.JangoList1.EmptyList.Visible = True
                Me.CurrentEmptyListMessageType = EmptyListMessageOptions.NoSearchresult
            Else
                Me.JangoList1.ShowEmptyMessage = False
            End If
        End If
    End Sub

    Private Function GetResourceImage(ByVal ImageName As String) As System.Drawing.Image
        Dim asm As System.Reflection.Assembly = Me.GetType.Assembly
        ' A new ResourceManager is built on every call, and images are looked up by name in the
        ' karaoke resource set of this assembly.
        Dim objResManager As System.Resources.ResourceManager = New System.Resources.ResourceManager("Karaoke_Popstar.karaoke", asm)
        Return CType(objResManager.GetObject(ImageName), System.Drawing.Image)
    End Function

    Private Sub UI_InitializeControls()
        Me.AxCDG1.Zimbar = "YOUR_LICENSE_KEY"
        Me.pnlFind.BackColor = Me.ColorBlue
        Me.pnlPageNav.BackColor = Me.ColorBlue
        Me.lblPage.BackColor = Me.ColorBlue
        Me.pnlBottom.BackColor = System.Drawing.Color.Black
        Me.StatusText.ForeColor = Me.ColorYellow
        Me.pnlAllTracksTab.BackColor = System.Drawing.Color.Black
        Me.pnlSelectedTab.BackColor = System.Drawing.Color.Black
        Me.Splitter1.BackColor = System.Drawing.Color.White
        Me.pnlBuffer.BackColor = Me.ColorBlue

        With Me.JangoList1
            .Zimbar = "YOUR_LICENSE_KEY"
            .TopLineMargin = 7
            .BottomLineMargin = 7
            .SelectedBackColor = Me.ColorYellow
            .DividerLineColor = Me.ColorYellow
            .ShowPlayButton = True
        End With

        With Me.JangoPlayList
            .Zimbar = "YOUR_LICENSE_KEY"
            .TopLineMargin = 7
            .BottomLineMargin = 7
            .SelectedBackColor = Me.ColorYellow
            .DividerLineColor = Me.ColorYellow
            .ShowPlayButton = True
        End With

        With Me.JangoPlayList.EmptyList
            .Text = "There are no selected tracks. You can select tracks from the All Tracks list."
            ' Characters 61 to 70 are "All Tracks", the part of the message that becomes the link.
            .Links().Item(0).Start = 61
            .Links().Item(0).Length = 10
        End With

        Me.Position_TrackDetails()


        ' The find timer is left disabled here with a one-second interval.
        Me.tmrFindText.Enabled = False
        Me.tmrFindText.Interval = 1000

        ' A separate ToolTip object is created for each button.
        Dim tTip As Object
        tTip = New ToolTip
        tTip.SetToolTip(Me.jbtnPlay, "Play")
        tTip = New ToolTip
        tTip.SetToolTip(Me.jbtnPause, "Pause")
        tTip = New ToolTip
        tTip.SetToolTip(Me.jbtnStop, "Stop")
        tTip = New ToolTip
        tTip.SetToolTip(Me.JbtnNext, "Next")
        tTip = New ToolTip
        tTip.SetToolTip(Me.jbtnNextPage, "Next Page")
        tTip = New ToolTip
        tTip.SetToolTip(Me.jbtnPrevPage, "Previous Page")

        ' These limits bound what can be typed into the search box and the track fields that
        ' UI_EditSelectedTrack sends to Core.EditRecord.
        Me.tbFind.MaxLength = 50
        Me.tbArtist.MaxLength = 200
        Me.tbTitle.MaxLength = 200
        Me.tbVideoFile.MaxLength = 1000
        Me.tbAudioFile.MaxLength = 1000
    End Sub

    ''' <summary>
    ''' A track that is still queued keeps its check mark. GetIndex returns -1 when the ID is not
    ''' among the loaded items, and then nothing is changed.
    ''' </summary>
    Private Sub UI_Uncheck(ByVal ID As Integer)
        If Core.IsInPlaylist(ID) Then
            Exit Sub
        End If

        Dim x As Integer = JangoList1.MList.GetIndex(ID)
        If Not x = -1 Then
            JangoList1.CheckItem(x, False)
        End If
    End Sub

    ''' <summary>
    ''' A negative InformationPanel_TrackID means no track is loaded into the data panel, so there
    ''' is nothing to save.
    ''' </summary>
    Private Sub UI_EditSelectedTrack()
        If InformationPanel_TrackID < 0 Then
            Exit Sub
        End If

        Dim updatedRecord As New cTrackList.TrackData
        With updatedRecord
            .mTitle = Me.tbTitle.Text
            .mArtist = Me.tbArtist.Text
            .mAudioFile = tbAudioFile.Text
            .mVideoFile = tbVideoFile.Text
        End With

        If MsgBox("Are you sure you want to update this track's information?", _
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                  "Update Track") = MsgBoxResult.Yes Then

            ' Both lists are updated only after the database edit succeeds, and the playlist row
            ' takes its checked state from JangoList1.
            If Core.EditRecord(Me.InformationPanel_TrackID, updatedRecord) Then
                Me.JangoList1.EditItem(Me.InformationPanel_TrackID, updatedRecord.mTitle, updatedRecord.mArtist, Me.JangoList1.MList.Item(Me.JangoList1.MList.GetIndex(Me.InformationPanel_TrackID)).Checked, True)
                Me.JangoPlayList.EditItem(Me.InformationPanel_TrackID, updatedRecord.mTitle, updatedRecord.mArtist, Me.JangoList1.MList.Item(Me.JangoList1.MList.GetIndex(Me.InformationPanel_TrackID)).Checked, True)
                MsgBox("The selected track information has been updated.", MsgBoxStyle.Information, "Update track information")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removing one track needs the All Tracks view and a selected row. Remove All depends only on
    ''' the view.
    ''' </summary>
    Private Sub UI_EnableDisable_TracksMenuItems()
        If Me.CurrentTrackView = TrackViewOptions.All Then
            Me.mnuTracksRemove.Enabled = (Me.JangoList1.SelectedIndex >= 0)
        Else
            Me.mnuTracksRemove.Enabled = False
        End If

        Me.mnuTracksRemoveAll.Enabled = (Me.CurrentTrackView = TrackViewOptions.All)

    End Sub

    Private Sub UI_DeleteSelectedTrack()
        If Me.InformationPanel_TrackID < 0 Then
            Exit Sub

        ElseIf MsgBox("Are you sure you want to remove this item from the track list?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Remove Track") = MsgBoxResult.Yes Then
            ' After a successful delete, the row is taken out of the list and passing -1 clears
            ' the data panel and disables its editors.
            If Core.DeleteRecord(Me.InformationPanel_TrackID) Then
                Me.JangoList1.Remove(Me.InformationPanel_TrackID)
                UI_UpdateSelectionData(-1)
            End If
        End If
    End Sub

    Private Sub UI_DeleteAllTracks()
        If MsgBox("This action will remove all items from the track list.  Are you sure you want to remove all tracks?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Remove Tracks") = MsgBoxResult.Yes Then
            If Core.DeleteAllRecords Then
                Me.SetTrackListEmptyMessage()
                ' Re-running the search resets to page 1 and reloads the now empty list.
                Me.UI_FindTextChanged()
                Me.UI_UpdateSelectionData(-1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Next needs at least two queued tracks. The button that was pressed sets the rest: Play is
    ''' enabled after Pause or Stop, Pause only after Play, and Stop after Play or Pause. With
    ''' ButtonOptions.None and a non-empty queue, the three buttons keep their current state.
    ''' </summary>
    Private Sub UI_EnableDisablePlayerButtons(ByVal ButtonPressed As ButtonOptions)
        Me.JbtnNext.Enabled = (Core.PlayListCount > 1)

        If Core.PlayListCount > 0 Then
            If ButtonPressed <> ButtonOptions.None Then
                Me.jbtnPlay.Enabled = ButtonPressed = ButtonOptions.PauseButton Or ButtonPressed = ButtonOptions.StopButton
                Me.jbtnPause.Enabled = ButtonPressed = ButtonOptions.PlayButton
                Me.jbtnStop.Enabled = ButtonPressed = ButtonOptions.PlayButton Or ButtonPressed = ButtonOptions.PauseButton
            End If
        Else
            Me.jbtnPlay.Enabled = False
            Me.jbtnPause.Enabled = False
            Me.jbtnStop.Enabled = False
        End If

        ' The Play menu item toggles through UI_PlayPause, so it is enabled when either Play or
        ' Pause is.
        Me.mnuPlayerPlay.Enabled = (Me.jbtnPlay.Enabled Or Me.jbtnPause.Enabled)
        Me.mnuPlayerStop.Enabled = Me.jbtnStop.Enabled
        Me.mnuPlayerNext.Enabled = Me.JbtnNext.Enabled
    End Sub

    ''' <summary>
    ''' Any ID of zero or less clears the panel and sets the -1 marker that the edit and delete
    ''' routines check. Otherwise the fields are loaded from Core.QueryTrackData, and the ID that
    ''' comes back is stored.
    ''' </summary>
    Private Function UI_UpdateSelectionData(ByVal TrackID As Integer)
        mGlobals.LogThis("UI_UpdateSelectionData: " & TrackID)
        If TrackID <= 0 Then
            Me.tbTitle.Text = ""
            Me.tbArtist.Text = ""
            Me.tbAudioFile.Text = ""
            Me.tbVideoFile.Text = ""
            Me.InformationPanel_TrackID = -1
            Me.TrackInfoEnabled = False
        Else
            Dim trackInfo As cTrackList.TrackData = Core.QueryTrackData(TrackID)
            Me.tbTitle.Text = trackInfo.mTitle
            Me.tbArtist.Text = trackInfo.mArtist
            Me.tbAudioFile.Text = trackInfo.mAudioFile
            Me.tbVideoFile.Text = trackInfo.mVideoFile
            Me.InformationPanel_TrackID = trackInfo.mID
            ' TrackInfoEnabled is written only when it is off, so the six controls are not set
            ' again on each selection.
            If Not TrackInfoEnabled Then TrackInfoEnabled = True
        End If
    End Function

    Private Sub UI_ShowPanels(ByVal ShowTrackList As Boolean, ByVal TrackView As TrackViewOptions, ByVal ContentView As ContentViewOptions)
        m_CurrentTrackView = TrackView
        ' pnlRight is hidden while the other panels change and shown again at the end.
        Me.pnlRight.Visible = False
        Me.PnlVideo.Visible = (ContentView = ContentViewOptions.Video)
        Me.pnlData.Visible = (ContentView = ContentViewOptions.Data)
        Me.pnlLeft.Visible = ShowTrackList
        Me.pnlAllTracks.Visible = ShowTrackList And TrackView = TrackViewOptions.All
        Me.pnlSelectedTracks.Visible = ShowTrackList And TrackView = TrackViewOptions.Selected
        Me.Splitter1.Visible = ShowTrackList
        Me.pnlRight.Visible = True

        Me.mnuViewTrackList.Checked = ShowTrackList
        Me.mnuViewVideo.Checked = (ContentView = ContentViewOptions.Video)
        Me.mnuViewData.Checked = (ContentView = ContentViewOptions.Data)

        ' In Data view, the All Tracks list fills the panel from its selected row. The Selected
        ' Tracks view always clears it, so edits only ever target tracks chosen in the All Tracks
        ' list.
        If ContentView = ContentViewOptions.Data Then
            If TrackView = TrackViewOptions.All Then
                If Me.JangoList1.SelectedIndex < 0 Then
                    UI_UpdateSelectionData(-1)
                Else
                    UI_UpdateSelectionData(JangoList1.MList.Item(Me.JangoList1.SelectedIndex).ID)
                End If

            ElseIf TrackView = TrackViewOptions.Selected Then
                UI_UpdateSelectionData(-1)
            End If
        End If
    End Sub

    Private Sub UI_ShowPlayer()
        ' The player shows by sending the cover panel behind it, and hides by bringing the cover
        ' in front.
        Me.pnlCover.SendToBack()
    End Sub

    Private Sub UI_HidePlayer()
        Me.pnlCover.BringToFront()
    End Sub

    Private Sub UI_SearchMethodChanged()
        Me.SetSearchMethod()
        If Core.DataConnected Then
            Me.UI_FindTextChanged()
        End If
    End Sub

    Private Sub UI_FindTextChanged()
        ' Every new search, sort or reload starts again at page 1, so a shorter result set is
        ' never opened on a page past its end.
        Core.CurrentPage = 1
        Me.SetSearchMethod()

        Core.RefreshSongList(Me.tbFind.Text)
        ' The empty-list message is worked out only after the refreshed list has loaded.
        Me.SetTrackListEmptyMessage()
    End Sub

    Private Sub UI_NextPage()
        ' The page stays between 1 and Core.PageCount. Only a first-page reload through
        ' UI_FindTextChanged decides the empty message again; paging just hides it.
        If (Core.CurrentPage < Core.PageCount) Then
            Core.CurrentPage = Core.CurrentPage + 1
            Me.JangoList1.ShowEmptyMessage = False
            Core.RefreshSongList(Me.tbFind.Text)
        End If
    End Sub

    Private Sub UI_PrevPage()
        If (Core.CurrentPage > 1) Then
            Core.CurrentPage = Core.CurrentPage - 1
            Me.JangoList1.ShowEmptyMessage = False
            Core.RefreshSongList(Me.tbFind.Text)
        End If
    End Sub

    Private Sub UI_JangoPlayListRemoveItem()
        UI_RemoveFromPlaylist()
        Me.JangoPlayList.Focus()
    End Sub

    Private Sub UI_JangoListSelectItem()
        Dim selectedID As Integer = Me.JangoList1.MList.Item(Me.JangoList1.SelectedIndex).ID

        Core.AddToPlayList(selectedID)

        ' Playback starts on its own only when nothing is playing and the track just added is the
        ' only one queued.
        If Not Core.IsPlaying And Core.PlayListCount = 1 Then
            Core.PlayNextTrack()
        End If
    End Sub

    Private Sub UI_RemoveFromPlaylist()
        ' Both checks are needed, because the selected index can stay at 0 or more after the list
        ' has been emptied.
        If Me.JangoPlayList.SelectedIndex >= 0 And Me.JangoPlayList.MList.Count > 0 Then
            Dim x As Integer = Me.JangoPlayList.MList.Item(Me.JangoPlayList.SelectedIndex).ID
            Core.RemoveFromPlayList(x)
        End If
    End Sub


    Private Sub UI_UpdateStatusText()
        With Core.CurrentTrack
            ' When either the artist or the title is empty, the two are joined with no separator,
            ' so an untitled artist shows " Artist" rather than " Artist - ".
            If .mArtist = "" Or .mTitle = "" Then
                Me.StatusText.Text = " " & Core.CurrentTrack.mArtist & Core.CurrentTrack.mTitle
            Else
                Me.StatusText.Text = " " & Core.CurrentTrack.mArtist & " - " & Core.CurrentTrack.mTitle
            End If
            Me.Position_StatusControls()
        End With
    End Sub

    Private Sub UI_EnableDisablePageButtons()
        ' Because the checks use <>, a single-page result disables both buttons.
        Me.jbtnNextPage.Enabled = Core.CurrentPage <> Core.PageCount
        Me.jbtnPrevPage.Enabled = Core.CurrentPage <> 1
    End Sub

    Private Sub UI_DrawLogo()
        '#### Get image of logo form embedded resource ####
        Dim LogoImage As Image = Me.GetResourceImage("karaokepopstar_logo")
        Dim xPos As Integer
        Dim yPos As Integer

        ' The logo is centred in the cover panel and pinned to the left or top edge when it is
        ' larger. For example, a 400-pixel logo in an 800-pixel panel starts at x = 200.
        If LogoImage.Size.Width < Me.pnlCover.Width Then
            xPos = CInt((Me.pnlCover.Width - LogoImage.Size.Width) / 2)
        Else
            xPos = 0
        End If

        If LogoImage.Size.Height < Me.pnlCover.Height Then
            yPos = CInt((Me.pnlCover.Height - LogoImage.Size.Height) / 2)
        Else
            yPos = 0
        End If

        ' The logo is drawn straight onto the panel surface, so it is lost on the next repaint
        ' unless this runs again.
        Using g As Graphics = Me.pnlCover.CreateGraphics()
            g.DrawImage(LogoImage, xPos, yPos)
        End Using
    End Sub

    ''' <summary>
    ''' The check marks work like radio buttons: exactly the item that matches Core.SortMethod is
    ''' checked.
    ''' </summary>
    Private Sub UI_MenuTracksSort()
        Me.mnuTracksSortArtist.Checked = (Core.SortMethod = cVDBFunctions.SortKeys.ByArtist)
        Me.mnuTracksSortTitle.Checked = (Core.SortMethod = cVDBFunctions.SortKeys.ByTitle)
        Me.mnuTracksSortDateAdded.Checked = (Core.SortMethod = cVDBFunctions.SortKeys.ByDateAdded)
        Me.mnuTracksSortPlayCount.Checked = (Core.SortMethod = cVDBFunctions.SortKeys.ByPlayCount)
    End Sub

    Private Sub UI_MenuTracksSortChanged(ByVal NewSortKey As cVDBFunctions.SortKeys)
        ' A new sort key reruns the current search from page 1.
        Core.SortMethod = NewSortKey
        Me.UI_FindTextChanged()
    End Sub

    Private Sub UI_Register()
        Dim fKey As fRegister = New fRegister
        fKey.ShowDialog(Me)

        ' Closing the dialog without an accepted key leaves, or puts, the program in the
        ' trial-locked state.
        If fKey.KeyAccepted Then
            Me.TrialLocked = False
        Else
            Me.TrialLocked = True
        End If

        fKey = Nothing
    End Sub

    Private Sub UI_OnlineHelp()
        If MsgBox("Help is available online and requires an Internet connection. Press OK to visit the help website now.", _
                  MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, _
                  "Karaoke Popstar Help") = MsgBoxResult.Ok Then

            Try
                ' DoEvents lets the window repaint after the message box closes, before the
                ' browser process starts.
                Application.DoEvents()
                Dim psi As New ProcessStartInfo("http://www.songhelp.example/help.asp")
                Process.Start(psi)
            Catch ex As Exception
                MsgBox("Unable to access the help documentation at this time.", MsgBoxStyle.Critical)
            End Try

        End If
    End Sub

    Private Sub UI_TrackListEmptyLinkClicked()
        mGlobals.LogThis("UI_TrackListEmptyLinkClicked")
        ' The link follows the message that is showing: an empty database opens the scan dialog,
        ' and a failed search clears the search box.
        Select Case Me.CurrentEmptyListMessageType
            Case EmptyListMessageOptions.NoContent
                UI_MenuFileScan()
            Case EmptyListMessageOptions.NoSearchresult
                Me.tbFind.Text = ""
        End Select
    End Sub

    Private Sub UI_HelpAbout()
        Dim fAbout As New fAbout
        fAbout.ShowDialog(Me)
        ' The about box can send the user straight on to registration.
        If fAbout.RegisterNow Then
            Me.UI_Register()
        End If
        fAbout = Nothing
    End Sub

    Private Sub UI_MenuFullScreen()
        mGlobals.LogThis("UI_MenuFullScreen")
        ' The property setter does all the layout work, so this only flips the flag.
        Me.FullScreen = Not Me.FullScreen
    End Sub

    Private Sub UI_PanelCoverResize()
        ' A black frame is drawn along the cover's edges, then Refresh invalidates the panel so it
        ' repaints at its new size.
        Using g As Graphics = Me.pnlCover.CreateGraphics()
            g.DrawRectangle(New Pen(Color.Black), 0, 0, Me.pnlCover.Width, Me.pnlCover.Height)
        End Using
        Me.pnlCover.Refresh()
    End Sub

    Private Sub UI_PanelCoverPaint()
        Me.UI_DrawLogo()
    End Sub

    Private Sub UI_PanelDataResize()
        '### Control resize event ####
        Me.pnlData.Refresh()
    End Sub

    ''' <summary>
    ''' The rounded corners drawn by CornerTextbox are painted on the panel surface, so the panel's
    ''' resize handler refreshes it to draw them again.
    ''' </summary>
    Private Sub UI_PanelDataPaint()
        '### Control Paint event ####
        Me.CornerTextbox(Me.tbTitle)
        Me.CornerTextbox(Me.tbArtist)
        Me.CornerTextbox(Me.tbVideoFile)
        Me.CornerTextbox(Me.tbAudioFile)
    End Sub

    Private Sub UI_PanelFindResize()
        '#### Control resize event ####
        Me.pnlFind.Refresh()
    End Sub

    Private Sub UI_PanelFindPaint()
        '### Control paint event ####
        Me.CornerTextbox(Me.tbFind)
    End Sub

    Private Sub UI_PanelPageNavPaint()
        Dim BottomOfPage As Image
        BottomOfPage = Me.GetResourceImage("art_image_bottom")
        ' The bottom artwork sits at a fixed x offset of 250 pixels, whatever the panel's width.
        Using g As Graphics = Me.pnlPageNav.CreateGraphics
            g.DrawImage(BottomOfPage, 250, 0)
        End Using
    End Sub

    Private Sub UI_PanelStatusPaint()
        Dim bannerWidth As Integer = 5
        ' The 5-pixel pen is centred on the top edge, so only its lower part falls inside the
        ' panel.
        Using g As Graphics = Me.pnlBottom.CreateGraphics()
            g.DrawLine(New Pen(Color.White, bannerWidth), 0, 0, Me.pnlBottom.Width, 0)
        End Using
    End Sub

    Private Sub UI_PanelTabPaint()
        ' Only the tab of the active track view is underlined.
        If CurrentTrackView = TrackViewOptions.All Then
            PaintLineBelowTab(Me.jbtnAllTracksTab)
        ElseIf CurrentTrackView = TrackViewOptions.Selected Then
            PaintLineBelowTab(Me.jbtnSelectedTab2)
        End If
    End Sub

    Private Sub UI_FileOpen()
        mGlobals.LogThis("UI_FileOpen")
        Dim fileGetter As New OpenFileDialog

        fileGetter.Filter = "cdg files (*.cdg)|*.cdg"

        Dim newTrackId As Integer

        ' A chosen file is added to the database and queued in one step, then the list is reloaded
        ' so the new track shows up. Playback starts on its own when it is the only queued track
        ' and nothing is playing.
        If fileGetter.ShowDialog = DialogResult.OK Then
            newTrackId = Core.AddFileToDatabase(fileGetter.FileName)
        End If
        ' AddFileToDatabase returns 0 when it added nothing, having said why, so nothing is queued.
        If newTrackId <> 0 Then
            Core.AddToPlayList(newTrackId)
            Me.UI_FindTextChanged()
            MsgBox("Your selection has been added to the Selected Tracks list", MsgBoxStyle.Information)
            If Not Core.IsPlaying And Core.PlayListCount = 1 Then
                Core.PlayNextTrack()
            End If
        End If

        fileGetter = Nothing
    End Sub

    Private Sub UI_JangoListAddCompleted()
        Me.JangoList1.Refresh()
    End Sub

    Private Sub UI_Play()
        Core.Play()
    End Sub

    Private Sub UI_PlayPause()
        mGlobals.LogThis("UI_PlayPause")
        ' Play takes priority: when both buttons are disabled, the call does nothing.
        If Me.jbtnPlay.Enabled Then
            UI_Play()
        ElseIf Me.jbtnPause.Enabled Then
            UI_Pause()
        End If
    End Sub

    Private Sub UI_Pause()
        Core.Pause()
    End Sub

    Private Sub UI_Stop()
        mGlobals.LogThis("UI_Stop")
        Core.StopPlaying()
    End Sub

    Private Sub UI_NextTrack()
        mGlobals.LogThis("UI_NextTrack")
        ' The ID is captured first, because PlayNextTrack replaces Core.CurrentTrack.
        Dim currentID As Integer = Core.CurrentTrack.mID
        Core.PlayNextTrack()
        UI_Uncheck(currentID)
    End Sub

    Private Sub UI_MenuFileScan()
        mGlobals.LogThis("UI_MenuFileScan")
        Core.OpenScanDialog(Me)
    End Sub

    Private Sub UI_MenuFileExit()
        mGlobals.LogThis("UI_MenuFileExit")
        Me.Close()
    End Sub

#End Region


#Region "Controls"

    Private Sub fMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The trial timer fires every 500 ms from the moment the form loads.
        Me.tmrTrial.Interval = 500
        Me.tmrTrial.Enabled = True
        mGlobals.InitLogs()
        ' File logging is switched on only when the window title contains "beta", in any letter
        ' case.
        If InStr(1, Me.Text, "beta", CompareMethod.Text) > 0 Then
            mGlobals.WriteToLogs = True
        End If
        mGlobals.LogThis("fMain_Load: Started")
        ' The database is connected before settings are loaded and before the first list query in
        ' UI_FindTextChanged.
        Core.ConnectToDatabase()

        Me.LoadSettings()
        Me.pnlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSelectedTracks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAllTracks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Left
        ' Windows Forms keeps a splitter's thickness when it is docked to a side, Mono keeps its old
        ' length, which would push the right panel out of the window.
        Me.Splitter1.Width = 4
        Me.pnlRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCover.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlVideo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlData.Dock = System.Windows.Forms.DockStyle.Fill

        ' WinForms lays out docked controls from the back of the z-order forward. The last control
        ' sent to the back, pnlBottom, claims its edge first, then pnlLeft and the splitter, and
        ' pnlRight fills what is left.
        Me.pnlRight.SendToBack()
        Me.Splitter1.SendToBack()
        Me.pnlLeft.SendToBack()
        Me.pnlBottom.SendToBack()

        ' The window opens on All Tracks with the video panel, and the cover stays in front until
        ' the player is shown.
        Me.UI_ShowPanels(True, TrackViewOptions.All, ContentViewOptions.Video)
        Me.UI_HidePlayer()

        ' Configure the media player
        Core.InitializePlayer(Me.AxCDG1, Me.AudioDjStudio1)

        ' Player set-up runs before the controls are styled, and both come before the first layout
        ' and search.
        Me.UI_InitializeControls()

        Me.Position_Controls(False)
        Me.UI_FindTextChanged()

        ' With ButtonOptions.None and no queued tracks, every transport button starts disabled.
        Me.UI_EnableDisablePlayerButtons(ButtonOptions.None)

        ' KeyPreview lets the form see key presses before the focused control does.
        Me.KeyPreview = True

        mGlobals.LogThis("fMain_Load: Finished")

    End Sub

    Private Sub btnPause_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UI_Pause()
    End Sub

#End Region


End Class

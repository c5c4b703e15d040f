Imports DJValrevia.Filesystem
Imports zenrerio
Imports System.Management
Imports System.Web

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region " Declarations "

    ''' <summary>
    ''' Third argument of UI_ShowPanels; the View menu picks Video or Data, while the other callers
    ''' pass CurrentContentView so the content pane stays as it is.
    ''' </summary>
    Private Enum ContentViewOptions As Integer
        Video
        Data
    End Enum

    Private Enum EmptyListMessageOptions As Integer
        NoContent
        NoSearchresult
    End Enum

    ''' <summary>
    ''' Second argument of UI_ShowPanels, choosing between the All tracks tab and the Selected
    ''' (queued) tab.
    ''' </summary>
    Private Enum TrackViewOptions As Integer
        All
        Selected
    End Enum

    ''' <summary>
    ''' Tells UI_EnableDisablePlayerButtons which player event just happened; None is used after
    ''' queue changes and after a track finishes, when no single button state applies.
    ''' </summary>
    Private Enum ButtonOptions As Integer
        None
        PlayButton
        PauseButton
        StopButton
        Unload
    End Enum

#End Region

#Region " Core event handlers "

    Private Sub bntPlay_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UI_Play()
    End Sub

    ''' <summary>
    ''' Raised after the last JangoList_Add of a batch, so work that needs the whole page can run
    ''' once instead of once per row.
    ''' </summary>
    Private Sub Core_JangoList_AddCompleted() Handles Core.JangoList_AddCompleted
        UI_JangoListAddCompleted()
    End Sub

    ''' <summary>
    ''' Buttons are refreshed first, then the label text is set, and only then are the navigation
    ''' controls positioned, so the layout works from the new text; for example page 2 of 5 shows
    ''' "Page 2 of 5".
    ''' </summary>
    Private Sub Core_JangoList_PageChange(ByVal CurrentPage As Integer, ByVal TotalPages As Integer) Handles Core.JangoList_PageChange
        UI_EnableDisablePageButtons()
        Me.lblPage.Text = "Page " & CurrentPage & " of " & TotalPages
        Position_PageNavControls()
    End Sub

    ''' <summary>
    ''' Core fills a page by raising Clear, then one Add per track, then AddCompleted; skipping the
    ''' clear here would append the new page under the old one.
    ''' </summary>
    Private Sub Core_JangoList_Clear() Handles Core.JangoList_Clear
        Me.JangoList1.Clear()
    End Sub

    ''' <summary>
    ''' The final False marks this as a row of the all-tracks list; the queue adds its rows with
    ''' True instead (see Core_PlaylistAdd).
    ''' </summary>
    Private Sub Core_JangoList_Add(ByVal ID As Integer, ByVal Title As String, ByVal Artist As String, ByVal Selected As Boolean) Handles Core.JangoList_Add
        Me.JangoList1.AddItem(ID, Title, Artist, Selected, False)
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        UI_MenuFileExit()
    End Sub

    Private Sub mnuFileScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileScan.Click
        UI_MenuFileScan()
    End Sub

    ''' <summary>
    ''' Docking follows the right panel: while it is visible the track list docks left with the
    ''' splitter between them, otherwise the list fills the form and the splitter is hidden.
    ''' </summary>
    Private Sub mnuViewVideo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.pnlRight.Visible Then
            Me.pnlAllTracks.Dock = DockStyle.Left
            Me.Splitter1.Visible = True
        Else
            Me.pnlAllTracks.Dock = DockStyle.Fill
            Me.Splitter1.Visible = False
        End If
    End Sub

    Private Sub btnNextPage_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        UI_NextPage()
    End Sub

    Private Sub btnPrevPage_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        UI_PrevPage()
    End Sub

    ''' <summary>
    ''' Buttons are set to the playing state before the player is shown.
    ''' </summary>
    Private Sub Core_Track_Playing() Handles Core.Track_Playing
        LogThis("Core_Track_Playing")
        UI_EnableDisablePlayerButtons(ButtonOptions.PlayButton)
        UI_ShowPlayer()
    End Sub

    ''' <summary>
    ''' Reads Core.CurrentTrack.mID, so it relies on Core still holding the finished track when this
    ''' event fires; the track's row is unchecked and the status text refreshed. It goes blank when
    ''' PlayNextTrack finds the queue empty; Track_Loaded shows the next track.
    ''' </summary>
    Private Sub Core_Track_Finished() Handles Core.Track_Finished
        LogThis("Core_Track_Finished")
        UI_HidePlayer()
        Me.UI_Uncheck(Core.CurrentTrack.mID)
        UI_EnableDisablePlayerButtons(ButtonOptions.None)
        UI_UpdateStatusText()
    End Sub

    ''' <summary>
    ''' The row is added as selected, with the last flag True that marks it as a queue row; buttons
    ''' are refreshed because what can be played depends on what is queued.
    ''' </summary>
    Private Sub Core_PlaylistAdd(ByVal ID As Integer, ByVal Title As String, ByVal Artist As String) Handles Core.PlaylistAdd
        LogThis("Core_PlaylistAdd")
        JangoPlayList.AddItem(ID, Title, Artist, True, True)
        UI_EnableDisablePlayerButtons(ButtonOptions.None)
    End Sub

    ''' <summary>
    ''' Removes by track ID and refreshes the buttons, since the queue may now be empty.
    ''' </summary>
    Private Sub Core_PlaylistRemove(ByVal ID As Integer) Handles Core.PlaylistRemove
        LogThis("Core_PlaylistRemove")
        JangoPlayList.Remove(ID)
        UI_EnableDisablePlayerButtons(ButtonOptions.None)
    End Sub

    ''' <summary>
    ''' Turning the timer off and back on restarts its interval, so each keystroke pushes the search
    ''' further back; tmrFindText_Tick does the actual search.
    ''' </summary>
    Private Sub tbFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbFind.TextChanged
        Me.tmrFindText.Enabled = False
        Me.tmrFindText.Enabled = True
    End Sub

    ''' <summary>
    ''' A radio switch raises CheckedChanged on both buttons, one unchecking and one checking, so
    ''' UI_SearchMethodChanged runs twice per switch.
    ''' </summary>
    Private Sub rbArtist_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbArtist.CheckedChanged
        UI_SearchMethodChanged()
    End Sub

    Private Sub rbTitle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbTitle.CheckedChanged
        UI_SearchMethodChanged()
    End Sub

    ''' <summary>
    ''' Keeps the track-list visibility and the current tab, and changes only the content pane.
    ''' </summary>
    Private Sub mnuViewVideo_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewVideo.Click
        UI_ShowPanels(Me.mnuViewTrackList.Checked, Me.CurrentTrackView, ContentViewOptions.Video)
    End Sub

    Private Sub mnuViewData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewData.Click
        UI_ShowPanels(Me.mnuViewTrackList.Checked, Me.CurrentTrackView, ContentViewOptions.Data)
    End Sub

    ''' <summary>
    ''' Selecting a row in either list loads that track's data by its ID; the queue uses the same
    ''' handler logic.
    ''' </summary>
    Private Sub JangoList1_Selected(ByVal Index As Integer, ByVal Item As zenrerio.MusicList.ListStructure) Handles JangoList1.Selected
        UI_UpdateSelectionData(Item.ID)
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UI_NextTrack()
    End Sub

    Private Sub bntPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UI_Play()
    End Sub

    Private Sub btnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UI_Pause()
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UI_Stop()
    End Sub

    Private Sub Core_Track_Loaded() Handles Core.Track_Loaded
        UI_UpdateStatusText()
    End Sub

    Private Sub JangoPlaylist_Selected(ByVal Index As Integer, ByVal Item As zenrerio.MusicList.ListStructure) Handles JangoPlayList.Selected
        UI_UpdateSelectionData(Item.ID)
    End Sub

    Private Sub Core_Track_Paused() Handles Core.Track_Paused
        UI_EnableDisablePlayerButtons(ButtonOptions.PauseButton)
    End Sub

    ''' <summary>
    ''' Unlike finish and skip, a stop hides the player but leaves the track's row checked.
    ''' </summary>
    Private Sub Core_Track_Stopped() Handles Core.Track_Stopped
        LogThis("Core_Track_Stopped")
        UI_HidePlayer()
        UI_EnableDisablePlayerButtons(ButtonOptions.StopButton)
    End Sub

    ''' <summary>
    ''' Re-runs the current search so newly scanned tracks appear, filtered by whatever is in the
    ''' find box.
    ''' </summary>
    Private Sub Core_Scanning_Completed() Handles Core.Scanning_Completed
        UI_FindTextChanged()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        UI_DeleteSelectedTrack()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        UI_EditSelectedTrack()
    End Sub

    Private Sub btnPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        UI_Play()
    End Sub

    Private Sub btnPause_Click_2(ByVal sender As Object, ByVal e As System.EventArgs)
        UI_Pause()
    End Sub

    Private Sub btnStop_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)
        UI_Stop()
    End Sub

    Private Sub btnNext_Click_1(ByVal sender As Object, ByVal e As System.EventArgs)
        UI_NextTrack()
    End Sub

    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        UI_FileOpen()
    End Sub

    Private Sub jbtnNextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jbtnNextPage.Click
        UI_NextPage()
    End Sub

    Private Sub jbtnPrevPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jbtnPrevPage.Click
        UI_PrevPage()
    End Sub

    ''' <summary>
    ''' A MenuItem does not toggle its own Checked state, so Not Checked is the state being asked
    ''' for, and Position_Controls is expected to apply it.
    ''' </summary>
    Private Sub mnuViewTV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewTV.Click
        Me.Position_Controls(Not Me.mnuViewTV.Checked)
    End Sub

    Private Sub jbtnAllTracks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UI_ShowPanels(Not Me.mnuViewTrackList.Checked, TrackViewOptions.All, Me.CurrentContentView)
    End Sub

    Private Sub jbtnSelectedTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UI_ShowPanels(Not Me.mnuViewTrackList.Checked, TrackViewOptions.Selected, Me.CurrentContentView)
    End Sub

    ''' <summary>
    ''' The tab buttons keep the current list visibility and content view, and change only which tab
    ''' is shown.
    ''' </summary>
    Private Sub jbtnAllTracks2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jbtnAllTracksTab2.Click
        UI_ShowPanels(Me.mnuViewTrackList.Checked, TrackViewOptions.All, Me.CurrentContentView)
    End Sub

    Private Sub jbtnSelectedTab2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jbtnSelectedTab2.Click
        UI_ShowPanels(Me.mnuViewTrackList.Checked, TrackViewOptions.Selected, Me.CurrentContentView)
    End Sub

    Private Sub jbtnAllTracksTab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jbtnAllTracksTab.Click
        UI_ShowPanels(Me.mnuViewTrackList.Checked, TrackViewOptions.All, Me.CurrentContentView)
    End Sub

    Private Sub jbtnSelectedTab_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jbtnSelectedTab.Click
        UI_ShowPanels(Me.mnuViewTrackList.Checked, TrackViewOptions.Selected, Me.CurrentContentView)
    End Sub

    ''' <summary>
    ''' Same Not Checked pattern as the TV view: the menu state is flipped by passing its opposite
    ''' to UI_ShowPanels.
    ''' </summary>
    Private Sub mnuViewTracks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewTrackList.Click
        UI_ShowPanels(Not Me.mnuViewTrackList.Checked, Me.CurrentTrackView, Me.CurrentContentView)
    End Sub

    Private Sub mnuViewFullScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewFullScreen.Click
        UI_MenuFullScreen()
    End Sub

    Private Sub pnlAllTracksTab_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlAllTracksTab.Paint
        UI_PanelTabPaint()
    End Sub

    Private Sub pnlSelectedTab_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlSelectedTab.Paint
        UI_PanelTabPaint()
    End Sub

    ''' <summary>
    ''' Focus is put back on the list after the delete, so the user can keep deleting or moving with
    ''' the keyboard.
    ''' </summary>
    Private Sub JangoList1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles JangoList1.KeyDown
        If e.KeyCode = Keys.Delete Then
            UI_DeleteSelectedTrack()
            Me.JangoList1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Delete in the queue only removes the entry from the queue; it does not delete the track
    ''' itself.
    ''' </summary>
    Private Sub JangoPlayList_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles JangoPlayList.KeyDown
        If e.KeyCode = Keys.Delete Then
            UI_JangoPlayListRemoveItem()
        End If
    End Sub

    ''' <summary>
    ''' The row button means different things per list: here it selects, or queues, the track, while
    ''' on JangoPlayList the same button removes it from the queue.
    ''' </summary>
    Private Sub JangoList1_PlayButtonClicked(ByVal Index As Integer, ByVal Item As zenrerio.MusicList.ListStructure) Handles JangoList1.PlayButtonClicked
        UI_JangoListSelectItem()
    End Sub

    Private Sub pnlFind_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlFind.Paint
        UI_PanelFindPaint()
    End Sub

    Private Sub pnlFind_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlFind.Resize
        UI_PanelFindResize()
    End Sub

    Private Sub jbtnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jbtnPlay.Click
        UI_Play()
    End Sub

    Private Sub jbtnPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jbtnPause.Click
        UI_Pause()
    End Sub

    Private Sub jbtnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles jbtnStop.Click
        UI_Stop()
    End Sub

    Private Sub JbtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JbtnNext.Click
        UI_NextTrack()
    End Sub

    Private Sub pnlBottom_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlBottom.Paint
        UI_PanelStatusPaint()
    End Sub

    Private Sub pnlPageNav_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlPageNav.Paint
        UI_PanelPageNavPaint()
    End Sub

    Private Sub pnlCover_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlCover.Paint
        UI_PanelCoverPaint()
    End Sub

    Private Sub pnlCover_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlCover.Resize
        UI_PanelCoverResize()
    End Sub

    Private Sub JbtnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JbtnUpdate.Click
        UI_EditSelectedTrack()
    End Sub

    Private Sub JbtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JbtnDelete.Click
        UI_DeleteSelectedTrack()
    End Sub

    Private Sub pnlData_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlData.Paint
        UI_PanelDataPaint()
    End Sub

    Private Sub pnlData_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlData.Resize
        UI_PanelDataResize()
    End Sub

    Private Sub JangoPlayList_PlayButtonClicked(ByVal Index As Integer, ByVal Item As zenrerio.MusicList.ListStructure) Handles JangoPlayList.PlayButtonClicked
        UI_JangoPlayListRemoveItem()
    End Sub

    ''' <summary>
    ''' One menu item toggles between play and pause through UI_PlayPause, unlike the separate Play
    ''' and Pause buttons.
    ''' </summary>
    Private Sub mnuPlayerPlay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayerPlay.Click
        UI_PlayPause()
    End Sub

    Private Sub mnuPlayerStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayerStop.Click
        UI_Stop()
    End Sub

    Private Sub mnuPlayerNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPlayerNext.Click
        UI_NextTrack()
    End Sub

    Private Sub Core_Track_FileMissing() Handles Core.Track_FileMissing
        UI_UpdateStatusText()
    End Sub

    ''' <summary>
    ''' The label shows the whole seconds left and is hidden once the count reaches zero or below;
    ''' for example 3 shows "3", and 0 hides the label.
    ''' </summary>
    Private Sub Core_CountDown(ByVal RemainingSeconds As Integer) Handles Core.CountDown
        Me.lblCountDown.Text = RemainingSeconds
        If RemainingSeconds > 0 Then
            Me.lblCountDown.Visible = True
        Else
            Me.lblCountDown.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The row is unchecked and the player hidden, but the buttons are not reset here.
    ''' </summary>
    Private Sub Core_Track_Skipped() Handles Core.Track_Skipped
        UI_HidePlayer()
        Me.UI_Uncheck(Core.CurrentTrack.mID)
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        UI_HelpAbout()
    End Sub

    Private Sub fMain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    End Sub

    ''' <summary>
    ''' Runs the search once and then stops the timer, so it does not repeat until the next
    ''' keystroke restarts it.
    ''' </summary>
    Private Sub tmrFindText_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFindText.Tick
        UI_FindTextChanged()
        Me.tmrFindText.Enabled = False
    End Sub

    Private Sub mnuTracksRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTracksRemoveAll.Click
        UI_DeleteAllTracks()
    End Sub

    Private Sub mnuTracks_Select(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTracks.Select
        UI_EnableDisable_TracksMenuItems()
    End Sub

    Private Sub mnuTracksRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTracksRemove.Click
        UI_DeleteSelectedTrack()
    End Sub

    Private Sub JangoPlayList_EmptyLinkClicked() Handles JangoPlayList.EmptyLinkClicked
        UI_ShowPanels(Me.mnuViewTrackList.Checked, TrackViewOptions.All, Me.CurrentContentView)
    End Sub

    Private Sub JangoList1_EmptyLinkClicked() Handles JangoList1.EmptyLinkClicked
        UI_TrackListEmptyLinkClicked()
    End Sub

    Private Sub mnuHelpOnlineHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpOnlineHelp.Click
        UI_OnlineHelp()
    End Sub

    ''' <summary>
    ''' Overridden so that Escape is seen before the focused control handles it, which lets full
    ''' screen be left even while a list has focus.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' &H100 is the Windows key-down message (WM_KEYDOWN), so Escape acts once per press; it
        ' has an effect only while in full screen.
        If msg.Msg = &H100 AndAlso keyData = Keys.Escape AndAlso Me.FullScreen Then
            Me.FullScreen = False
        End If

        ' The key is always passed on to the base handling, so Escape still reaches other handlers
        ' after leaving full screen.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' Runs as the sort submenu opens, so its check marks reflect the current sort order before the
    ''' user sees them.
    ''' </summary>
    Private Sub mnuTracksSort_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTracksSort.Popup
        UI_MenuTracksSort()
    End Sub

    ''' <summary>
    ''' Each sort item passes its key to UI_MenuTracksSortChanged, which applies the new order to
    ''' the track list.
    ''' </summary>
    Private Sub mnuTracksSortTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTracksSortTitle.Click
        UI_MenuTracksSortChanged(cVDBFunctions.SortKeys.ByTitle)
    End Sub

    Private Sub mnuTracksSortArtist_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTracksSortArtist.Click
        UI_MenuTracksSortChanged(cVDBFunctions.SortKeys.ByArtist)
    End Sub

    Private Sub mnuTracksSortDateAdded_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTracksSortDateAdded.Click
        UI_MenuTracksSortChanged(cVDBFunctions.SortKeys.ByDateAdded)
    End Sub

    Private Sub mnuTracksSortPlayCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTracksSortPlayCount.Click
        UI_MenuTracksSortChanged(cVDBFunctions.SortKeys.ByPlayCount)
    End Sub

    ''' <summary>
    ''' Settings are saved on every close attempt, before anything could cancel the close.
    ''' </summary>
    Private Sub fMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        SaveSettings()
    End Sub

    Private Sub mnuHelpPurchase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpPurchase.Click
        UI_Register()
    End Sub

    ''' <summary>
    ''' Double-clicking the lyrics graphics, the data panel or the cover only leaves full screen;
    ''' none of them enter it.
    ''' </summary>
    Private Sub AxCDG1_DoubleClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxCDG1.DoubleClickEvent
        If Me.FullScreen Then
            Me.FullScreen = False
        End If
    End Sub

    Private Sub pnlData_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlData.DoubleClick
        If Me.FullScreen Then
            Me.FullScreen = False
        End If
    End Sub

    Private Sub pnlCover_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlCover.DoubleClick
        If Me.FullScreen Then
            Me.FullScreen = False
        End If
    End Sub

    ''' <summary>
    ''' The timer is stopped first so that the check and any prompt run only once.
    ''' </summary>
    Private Sub tmrTrial_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTrial.Tick
        Dim Registration As Mimbari = New Mimbari
        Me.tmrTrial.Enabled = False
        ' A stored key that verifies unlocks the program and no prompt is shown.
        If Registration.VerifyKeyMatch(CStr(Registration.RetrieveKey)) Then
            Me.TrialLocked = False
        Else
            ' Locked whenever the key does not verify; the registration prompt appears only if the
            ' trial has also expired, and answering Yes opens the same registration as the Help
            ' menu.
            Me.TrialLocked = True
            If Registration.TrialExpired Then
                If MsgBox("Your trial evaluation period has expired.  Would you like to register now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Karaoke Popstar Trial Has Expired!") = MsgBoxResult.Yes Then
                    UI_Register()
                End If
            End If
        End If
        ' Drops the form's reference to the registration object once the check is done.
        Registration = Nothing
    End Sub

#End Region

End Class

' Drives the main window through its real menus, buttons, keys and dialogs, then checks what each
' job leaves behind in the tracks table, the play queue, the settings file, the window's controls
' and the messages shown. The fixture owns the window and the folder the test tracks are made in,
' and xUnit builds a new JobTests per test, so Dispose tears each test's fixture down. Open must
' run before any use of Window; it also hooks the core's list events so Listed mirrors the titles
' the track list receives. A dialog is answered by a handler stored in Ui.OnDialog under its name
' before the click that opens it, and Ui.Messages collects the message texts in the order they
' appear.
Imports Karaoke_Popstar
Imports Fixture = Karaoke_Popstar.Tests.MainWindowFixture

''' <summary>
''' Each job of the main window, started from its menus, buttons and keys. The track lists show rows
''' only for their own licence key, so a job that needs a row fills the list's MList directly.
''' </summary>
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' One fixture per test instance.
    ''' </summary>
    Private ReadOnly Ui As New Fixture
    Private Window As fMain
    ''' <summary>
    ''' Titles in the order the core lists them; JangoList_Clear empties it, so after a refresh or
    ''' page change it holds only the rows of that listing.
    ''' </summary>
    Private ReadOnly Listed As New List(Of String)

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Dispose()
    End Sub

    ''' <summary>
    ''' Only rows listed after Ui.Open returns are recorded, so a test that reopens the window must
    ''' refresh the list to see its rows again.
    ''' </summary>
    Private Sub Open()
        Window = Ui.Open()
        AddHandler Ui.Core.JangoList_Add, Sub(ID As Integer, Title As String, Artist As String, Selected As Boolean) Listed.Add(Title)
        AddHandler Ui.Core.JangoList_Clear, Sub() Listed.Clear()
    End Sub

    ''' <summary>
    ''' Reads the named column of row 1 of the result, the only row a match on ID can give, as a
    ''' string, so numbers compare as text, such as PlayCount "1".
    ''' </summary>
    Private Function Column(ByVal TrackID As Integer, ByVal Name As String) As String
        Return Ui.Core.DBR.GetRecords("tracks", "ID = " & TrackID)(1, Name)
    End Function

    ''' <summary>
    ''' Puts a track's row in a list and selects it, as a click on that row would.
    ''' </summary>
    Private Sub ShowRow(ByVal List As zenrerio.JangoList, ByVal TrackID As Integer)
        ' Each call adds the row at the end and selects it, so after two calls the second track is
        ' the one selected.
        Dim Track As cTrackList.TrackData = Ui.Core.QueryTrackData(TrackID)
        List.MList.Add(TrackID, Track.mTitle, Track.mArtist)
        List.SetSelection(List.MList.Count - 1)
    End Sub

    Private Function PlayerShown() As Boolean
        ' Child index 0 is the front of the panel's z-order, so the cover sits at 0 while the
        ' player is hidden and any higher index means the video is in front of it.
        Return Window.PnlVideo.Controls.GetChildIndex(Window.pnlCover) > 0
    End Function

    <Fact>
    Public Sub FileOpenAddsQueuesCountsDownAndPlaysTheTrack()
        Dim CDGFile As String = Ui.MakeTrack("Cher - Believe", 3000)
        Open()
        Dim Countdown As New List(Of String)
        ' Each countdown tick is recorded with whether playback had already begun; the expected 5
        ' to 0 with no " playing" shows the track starts only after the count reaches 0.
        AddHandler Ui.Core.CountDown, Sub(Remaining As Integer) Countdown.Add(Remaining & If(Ui.Core.IsPlaying, " playing", ""))
        ' Registered before the click, because the dialog opens during PerformClick and is
        ' answered from this handler.
        Ui.OnDialog("DialogForm") = Sub(Dialog) Fixture.ChooseFile(Dialog, CDGFile)

        Window.mnuFileOpen.PerformClick()

        Assert.Equal(" Cher - Believe", Window.StatusText.Text)
        Assert.True(Fixture.WaitFor(Function() Ui.Core.IsPlaying, 8000))
        Assert.Equal({"5", "4", "3", "2", "1", "0"}, Countdown)
        Dim TrackID As Integer = Ui.Core.CurrentTrack.mID
        ' Title and artist come from splitting "Cher - Believe" at " - ", and PlayCount is already
        ' 1 once the first play has begun.
        Assert.Equal({"Believe", "Cher", CDGFile, "1"}, {Column(TrackID, "Title"), Column(TrackID, "Artist"), Column(TrackID, "VideoFile"), Column(TrackID, "PlayCount")})
        ' DateAdded is stored with the date first, in month/day/year form.
        Assert.StartsWith(Format(Now, "MM/dd/yyyy"), Column(TrackID, "DateAdded"))
        Assert.True(PlayerShown())
    End Sub

    <Fact>
    Public Sub FileOpenWithoutTheMP3SaysSoAndAddsNothing()
        ' False makes the .cdg with no .mp3 beside it, so the open is refused with one message and
        ' neither the tracks table nor the queue gains anything.
        Dim CDGFile As String = Ui.MakeTrack("Lonely", 30, False)
        Open()
        Ui.OnDialog("DialogForm") = Sub(Dialog) Fixture.ChooseFile(Dialog, CDGFile)

        Window.mnuFileOpen.PerformClick()

        Assert.Equal({"Unable to open this file. The corresponding MP3 audio file is not available in this location."}, Ui.Messages)
        Assert.Equal(0, Ui.Core.DBR.FindRecordCount("tracks", ""))
        Assert.Equal(0, Ui.Core.PlayListCount)
    End Sub

    <Fact>
    Public Sub ScanAddsNewTracksFromTheSavedFoldersAndSaysHowMany()
        ' The fourth argument puts Mandy in a subfolder, so the scan has to reach below the saved
        ' folder; Lonely has no .mp3, which is why only 2 new tracks are counted.
        Ui.MakeTrack("Cher - Believe", 30)
        Ui.MakeTrack("Barry Manilow - Mandy", 30, True, "Barry")
        Ui.MakeTrack("Lonely", 30, False)
        Dim Ini As New cIniFile
        Ini.WriteINI(Fixture.SettingsFile, "FolderCount", "1")
        Ini.WriteINI(Fixture.SettingsFile, "Folder0", Ui.Folder)
        Ini.WriteINI(Fixture.SettingsFile, "Folder0Checked", "True")
        Open()
        ' The folder browser that btnAdd opens is cancelled, so the saved folder list stays at the
        ' one folder written above, as the last assertion checks.
        Ui.OnDialog("DialogForm") = Sub(Browser) Browser.DialogResult = DialogResult.Cancel
        Ui.OnDialog("fScanDlg") = Sub(Dialog)
                                      Dim Scan As fScanDlg = CType(Dialog, fScanDlg)
                                      Scan.FolderBrowserDialog1.SelectedPath = Ui.Folder
                                      Scan.btnAdd.PerformClick()
                                      Scan.btnScan.PerformClick()
                                  End Sub

        Window.mnuFileScan.PerformClick()
        ' Cleared so the second scan only presses Scan on the saved folders; finding the same
        ' files again adds nothing and gives the second message.
        Ui.OnDialog.Clear()
        Ui.OnDialog("fScanDlg") = Sub(Dialog) CType(Dialog, fScanDlg).btnScan.PerformClick()
        Window.mnuFileScan.PerformClick()

        Assert.Equal({"Found 2 new tracks.", "No new tracks found."}, Ui.Messages)
        ' Sorted before comparing because the order the scan finds files in is not fixed.
        Assert.Equal({"Believe", "Mandy"}, Listed.OrderBy(Function(Title) Title))
        Assert.Equal({"1", Ui.Folder, "True"}, {Ini.ReadINI(Fixture.SettingsFile, "FolderCount"), Ini.ReadINI(Fixture.SettingsFile, "Folder0"), Ini.ReadINI(Fixture.SettingsFile, "Folder0Checked")})
    End Sub

    <Fact>
    Public Sub FindSearchesByTitleOrArtistPrefixAHundredToAPage()
        Open()
        ' Rows 1 to 120 get artist Abba and 121 to 250 Cher; the "000" format keeps text order
        ' equal to number order, so "Song 001" sorts before "Song 010".
        For i As Integer = 1 To 250
            Ui.Core.AddMedia(IO.Path.Combine(Ui.Folder, i & ".cdg"), IO.Path.Combine(Ui.Folder, i & ".mp3"), "Song " & Format(i, "000"), If(i <= 120, "Abba", "Cher"))
        Next

        ' Sorting by title first makes each page start at a known song.
        Window.mnuTracksSortTitle.PerformClick()
        Window.tbFind.Text = "Song"
        ' Typing starts the search; its rows are waited for rather than expected at once.
        Assert.True(Fixture.WaitFor(Function() Listed.Count > 0, 3000))
        ' 250 matches at 100 a page gives 3 pages, and page 3 holds the remaining 50, Song 201 to
        ' Song 250.
        Assert.Equal("Page 1 of 3", Window.lblPage.Text)
        Assert.Equal("Song 001", Listed(0))
        Assert.Equal(100, Listed.Count)
        Assert.False(Window.jbtnPrevPage.Enabled)
        Fixture.Click(Window.jbtnNextPage)
        Fixture.Click(Window.jbtnNextPage)
        Assert.Equal("Page 3 of 3", Window.lblPage.Text)
        Assert.Equal({"Song 201", "Song 250"}, {Listed.First(), Listed.Last()})
        Assert.False(Window.jbtnNextPage.Enabled)
        Fixture.Click(Window.jbtnPrevPage)
        Assert.Equal("Page 2 of 3", Window.lblPage.Text)
        Assert.Equal("Song 101", Listed(0))

        Window.rbArtist.Checked = True
        ' The prefix "Ch" matches the 130 Cher rows: page 1 holds 100 starting at Song 121, page 2
        ' the other 30.
        Window.tbFind.Text = "Ch"
        Assert.True(Fixture.WaitFor(Function() Window.lblPage.Text = "Page 1 of 2", 3000))
        Assert.Equal("Song 121", Listed(0))
        Fixture.Click(Window.jbtnNextPage)
        Assert.Equal(30, Listed.Count)
    End Sub

    <Fact>
    Public Sub SortByReordersTheListAndExitSavesItForTheNextStart()
        Open()
        Dim Believe As Integer = Ui.AddTrack("Cher - Believe", 30)
        Dim Mandy As Integer = Ui.AddTrack("Barry Manilow - Mandy", 30)
        Dim Angie As Integer = Ui.AddTrack("Rolling Stones - Angie", 30)
        ' Dates are month/day/year, so newest first gives Believe, then Angie, then Mandy.
        For Each Added As KeyValuePair(Of Integer, String) In New Dictionary(Of Integer, String) From {{Believe, "01/02/2027 10:00:00"}, {Mandy, "12/01/2026 10:00:00"}, {Angie, "12/31/2026 10:00:00"}}
            ' The new value is staged first and then written by EditRecord to the record the
            ' filter selects, so the two calls must come in this order.
            Ui.Core.DBR.SubmitDataChange("DateAdded", Added.Value)
            Ui.Core.DBR.EditRecord("tracks", "ID = " & Added.Key)
        Next
        ' Mandy ends with 2 plays, Angie 1 and Believe 0, which fixes the play-count order checked
        ' below.
        Ui.Core.IncrementPlayCount(Mandy)
        Ui.Core.IncrementPlayCount(Mandy)
        Ui.Core.IncrementPlayCount(Angie)

        Window.mnuTracksSortArtist.PerformClick()
        ' Artist order is ascending: Barry Manilow, Cher, Rolling Stones.
        Assert.Equal({"Mandy", "Believe", "Angie"}, Listed)
        Window.mnuTracksSortTitle.PerformClick()
        Assert.Equal({"Angie", "Believe", "Mandy"}, Listed)
        Window.mnuTracksSortDateAdded.PerformClick()
        Assert.Equal({"Believe", "Angie", "Mandy"}, Listed)
        Window.mnuTracksSortPlayCount.PerformClick()
        Assert.Equal({"Mandy", "Angie", "Believe"}, Listed)

        Window.mnuFileExit.PerformClick()
        Assert.True(Window.IsDisposed)
        ' Exit writes the chosen sort to the settings file as "3", which the restarted window
        ' reads back as ByPlayCount.
        Assert.Equal("3", New cIniFile().ReadINI(Fixture.SettingsFile, "SortKey"))
        Open()
        Assert.Equal(cVDBFunctions.SortKeys.ByPlayCount, Ui.Core.SortMethod)
        ' Reopening attaches the list handlers afresh, so the list is refreshed to record its rows
        ' again.
        Ui.Core.RefreshSongList("")
        Assert.Equal({"Mandy", "Angie", "Believe"}, Listed)
    End Sub

    <Fact>
    Public Sub ChosenTracksAreQueuedAndStartAndDeleteRemovesThemFromTheQueue()
        Open()
        ' No countdown wait, so a started track is playing as soon as the click returns.
        Ui.Core.CountDownDelay = 0
        Dim First As Integer = Ui.AddTrack("Cher - Believe")
        Dim Second As Integer = Ui.AddTrack("Barry Manilow - Mandy")

        ShowRow(Window.JangoList1, First)
        ' With nothing playing, choosing a row queues the track and starts it at once, and its row
        ' becomes checked.
        Fixture.Click(Window.JangoList1.SelectButton)
        Assert.True(Ui.Core.IsPlaying)
        Assert.Equal(First, Ui.Core.CurrentTrack.mID)
        Assert.True(Window.JangoList1.MList(0))
        ShowRow(Window.JangoList1, Second)
        Fixture.PressKey(Window.JangoList1, Keys.Enter)
        ' The queue count includes the playing track, so Enter on the second row makes it 2 while
        ' the first keeps playing.
        Assert.Equal(2, Ui.Core.PlayListCount)
        Assert.Equal(First, Ui.Core.CurrentTrack.mID)

        ShowRow(Window.JangoPlayList, First)
        ShowRow(Window.JangoPlayList, Second)
        ' Delete removes the selected row, the second track, from both the queue and the list, and
        ' the first plays on.
        Fixture.PressKey(Window.JangoPlayList, Keys.Delete)
        Assert.Equal(1, Ui.Core.PlayListCount)
        Assert.Equal(1, Window.JangoPlayList.MList.Count)
        Assert.True(Ui.Core.IsPlaying)
        Window.JangoPlayList.SetSelection(0)
        ' Choosing the playing track's row in the play list takes it out of the queue and stops
        ' playback, which also hides the player.
        Fixture.Click(Window.JangoPlayList.SelectButton)
        Assert.Equal(0, Ui.Core.PlayListCount)
        Assert.False(Ui.Core.IsPlaying)
        Assert.False(PlayerShown())
    End Sub

    <Fact>
    Public Sub AFinishedTrackIsUncheckedAndTheNextStaysChecked()
        Open()
        Ui.Core.CountDownDelay = 0
        For Each Track As Integer In {Ui.AddTrack("Cher - Believe", 60), Ui.AddTrack("Barry Manilow - Mandy")}
            ShowRow(Window.JangoList1, Track)
            Fixture.Click(Window.JangoList1.SelectButton)
        Next

        ' The queue drops from 2 to 1 when the first track finishes.
        Assert.True(Fixture.WaitFor(Function() Ui.Core.PlayListCount = 1, 3000))
        ' The finished track's row loses its check while the next one, now playing, keeps it.
        Assert.Equal({False, True}, {Window.JangoList1.MList(0), Window.JangoList1.MList(1)})
    End Sub

    <Fact>
    Public Sub PlayerButtonsPlayPauseStopSkipAndFollowTheQueueToItsEnd()
        Open()
        Ui.Core.CountDownDelay = 0
        For Each Track As Integer In {Ui.AddTrack("Cher - Believe"), Ui.AddTrack("Barry Manilow - Mandy", 60), Ui.AddTrack("Rolling Stones - Angie", 60)}
            Ui.Core.AddToPlayList(Track)
        Next
        ' Starts the first of the three queued tracks.
        Ui.Core.PlayNextTrack()
        ' Enabled state as "1" or "0" for Play, Pause, Stop and Next, then for the Play, Stop and
        ' Next menu items.
        Dim Buttons As Func(Of String) = Function() String.Join(" ", {Window.jbtnPlay, Window.jbtnPause, Window.jbtnStop, Window.JbtnNext}.Select(Function(Button) If(Button.Enabled, "1", "0"))) &
                                                    " menu " & String.Join(" ", {Window.mnuPlayerPlay, Window.mnuPlayerStop, Window.mnuPlayerNext}.Select(Function(Item) If(Item.Enabled, "1", "0")))

        Assert.Equal("0 1 1 1 menu 1 1 1", Buttons())
        Assert.True(PlayerShown())
        Fixture.Click(Window.jbtnPause)
        ' While paused only Play and Pause swap; Stop and Next stay enabled.
        Assert.Equal("1 0 1 1 menu 1 1 1", Buttons())
        Fixture.Click(Window.jbtnPlay)
        Assert.Equal("0 1 1 1 menu 1 1 1", Buttons())
        Fixture.Click(Window.jbtnStop)
        ' Stopping disables Pause and Stop, and the Stop menu item with them, but Next stays
        ' enabled.
        Assert.Equal("1 0 0 1 menu 1 0 1", Buttons())
        Assert.False(PlayerShown())
        Window.mnuPlayerPlay.PerformClick()
        Assert.True(Ui.Core.IsPlaying)

        Fixture.Click(Window.JbtnNext)
        ' Skipping from Believe lands on Angie after Mandy has played, so Angie is the last in the
        ' queue.
        Assert.True(Fixture.WaitFor(Function() Ui.Core.CurrentTrack.mTitle = "Angie" AndAlso Ui.Core.IsPlaying, 5000))
        ' With no track left behind the playing one, Next and its menu item are disabled.
        Assert.Equal("0 1 1 0 menu 1 1 0", Buttons())
        Assert.True(Fixture.WaitFor(Function() Ui.Core.PlayListCount = 0, 3000))
        Assert.False(PlayerShown())
        ' Once the queue is empty every button and menu item is disabled.
        Assert.Equal("0 0 0 0 menu 0 0 0", Buttons())
    End Sub

    <Fact>
    Public Sub TrackInformationUpdatesAndDeletesTheSelectedTrack()
        Open()
        Ui.AddTrack("Barry Manilow - Mandy", 30)
        Dim TrackID As Integer = Ui.AddTrack("Cher - Believe", 30)
        ShowRow(Window.JangoList1, TrackID)
        ' Checks the row through MList; the data panel then shows the checked track's fields.
        Window.JangoList1.MList(0) = True
        Window.mnuViewData.PerformClick()
        Assert.True(Window.pnlData.Visible)
        Assert.Equal({"Believe", "Cher", Column(TrackID, "VideoFile"), Column(TrackID, "AudioFile")}, {Window.tbTitle.Text, Window.tbArtist.Text, Window.tbVideoFile.Text, Window.tbAudioFile.Text})

        Window.tbTitle.Text = "Believe (Remix)"
        Fixture.Click(Window.JbtnUpdate)
        Assert.Equal("Believe (Remix)", Column(TrackID, "Title"))
        Assert.Equal("Believe (Remix)", Window.JangoList1.MList.Item(0).Title)
        ' The update keeps the row checked as well as renaming it in the list and the table.
        Assert.True(Window.JangoList1.MList(0))
        Assert.Equal("The selected track information has been updated.", Ui.Messages.Last())

        Fixture.Click(Window.JbtnDelete)
        Assert.Equal(0, Ui.Core.DBR.FindRecordCount("tracks", "ID = " & TrackID))
        Assert.Equal(0, Window.JangoList1.MList.Count)
        Assert.Equal("", Window.tbTitle.Text)
        ' After the delete the fields are cleared and Delete is disabled, as there is no track
        ' left to act on.
        Assert.False(Window.JbtnDelete.Enabled)
    End Sub

    <Fact>
    Public Sub TracksRemoveAndRemoveAllTakeTracksOutOfTheDatabase()
        Open()
        Ui.AddTrack("Barry Manilow - Mandy", 30)
        Ui.AddTrack("Rolling Stones - Angie", 30)
        ' Only Believe is shown and selected, so Remove takes out that one track and leaves the
        ' other 2.
        ShowRow(Window.JangoList1, Ui.AddTrack("Cher - Believe", 30))

        Window.mnuTracksRemove.PerformClick()
        Assert.Equal(2, Ui.Core.DBR.FindRecordCount("tracks", ""))
        Window.mnuTracksRemoveAll.PerformClick()
        Assert.Equal(0, Ui.Core.DBR.FindRecordCount("tracks", ""))
        Assert.Equal("The track list is empty. To add tracks, scan your computer.", Window.JangoList1.EmptyList.Text)
    End Sub

    <Fact>
    Public Sub ViewMenuSwitchesPanelsTvModeAndFullScreen()
        Open()
        Window.mnuViewTrackList.PerformClick()
        Assert.False(Window.pnlLeft.Visible)
        Window.mnuViewTrackList.PerformClick()
        Assert.True(Window.pnlLeft.Visible)
        Window.mnuViewData.PerformClick()
        Assert.Equal({False, True}, {Window.PnlVideo.Visible, Window.pnlData.Visible})
        Window.mnuViewVideo.PerformClick()
        Assert.Equal({True, False}, {Window.PnlVideo.Visible, Window.pnlData.Visible})
        Window.mnuViewTV.PerformClick()
        ' TV mode enlarges the find label's font to 22 points.
        Assert.Equal({True, 22.0F}, {CObj(Window.mnuViewTV.Checked), CObj(Window.lblFind.Font.Size)})
        Window.mnuViewTV.PerformClick()
        Assert.False(Window.mnuViewTV.Checked)

        Window.mnuViewFullScreen.PerformClick()
        Assert.Equal({FormBorderStyle.None, False, False}, {CObj(Window.FormBorderStyle), CObj(Window.mnuFile.Visible), CObj(Window.pnlLeft.Visible)})
        ' 0x100 is the Windows key-down message; ProcessCmdKey is protected, so it is called
        ' through reflection to press Escape.
        Dim EscapeKey As Message = Message.Create(Window.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero)
        GetType(fMain).GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Window, {EscapeKey, Keys.Escape})
        Assert.Equal({FormBorderStyle.Sizable, True, True}, {CObj(Window.FormBorderStyle), CObj(Window.mnuFile.Visible), CObj(Window.pnlLeft.Visible)})
        Window.mnuViewFullScreen.PerformClick()
        ' Double-clicking the cover also leaves full screen, restoring the sizable border.
        Fixture.Raise(Window.pnlCover, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal(FormBorderStyle.Sizable, Window.FormBorderStyle)
    End Sub

    <Fact>
    Public Sub HelpHandsItsAddressToTheBrowserOrSaysItCannot()
        ' The file at this path exists only once an address has been handed to the browser, so
        ' either that or the failure message passes.
        Dim HandOvers As String = Ui.RecordHandOvers()
        Open()

        Window.mnuHelpOnlineHelp.PerformClick()

        Assert.StartsWith("Help is available online", Ui.Messages(0))
        Assert.True(IO.File.Exists(HandOvers) OrElse Ui.Messages.Contains("Unable to access the help documentation at this time."))
    End Sub

    <Fact>
    Public Sub AboutShowsTheProductIdAndTrialDaysLeft()
        Open()
        Dim Shown As String() = Nothing
        Ui.OnDialog("fAbout") = Sub(Dialog)
                                    Dim About As fAbout = CType(Dialog, fAbout)
                                    ' "Product ID: " is 12 characters, so the label is waited on
                                    ' until an ID has been filled in after it.
                                    Fixture.WaitFor(Function() About.lblProductID.Text.Length > 12, 3000)
                                    Shown = {About.lblProductID.Text, About.lblTrialWarning.Text, About.Label1.Text.Substring(0, 8)}
                                    ' Closing the dialog here lets the menu click return so the
                                    ' values read above can be checked.
                                    About.Button1.PerformClick()
                                End Sub

        Window.mnuHelpAbout.PerformClick()

        Assert.Equal({"Product ID: " & New Mimbari().GenerateMachineID(), "Remaining Trial Period: 30 days", "Version "}, Shown)
    End Sub

    <Fact>
    Public Sub ExpiredTrialCaptionPromptAndAboutLinkLeadToRegister()
        ' A start 31 days back is one day past the 30-day trial shown for a fresh install.
        Fixture.SetTrialStart(Now.AddDays(-31))
        ' The register prompt is declined, so the window still opens with the expired caption.
        Ui.AnswerYes = False
        Open()
        Assert.Equal("Karaoke Popstar - Trial Has Expired, Please Register!", Window.Text)
        Assert.Equal({"Your trial evaluation period has expired.  Would you like to register now?"}, Ui.Messages)

        Dim RegisterOpened As Boolean = False
        Ui.OnDialog("fAbout") = Sub(Dialog)
                                    Dim About As fAbout = CType(Dialog, fAbout)
                                    Fixture.WaitFor(Function() About.llblWarning.Visible, 3000)
                                    ' The warning link is waited for because it becomes visible
                                    ' only after the dialog has checked the trial.
                                    Fixture.Raise(About.llblWarning, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(About.llblWarning.Links(0)))
                                End Sub
        Ui.OnDialog("fRegister") = Sub(Dialog)
                                       RegisterOpened = True
                                       Dialog.Close()
                                   End Sub
        Window.mnuHelpAbout.PerformClick()
        Assert.True(RegisterOpened)
    End Sub

    <Fact>
    Public Sub RegisterRequestsACodeAndRefusesAKeyThatDoesNotMatch()
        Dim HandOvers As String = Ui.RecordHandOvers()
        Open()
        Dim Body As String = Nothing
        Dim Copied As String = Nothing
        Ui.OnDialog("fRequestCodeViaEmail") = Sub(Dialog)
                                                  Dim Request As fRequestCodeViaEmail = CType(Dialog, fRequestCodeViaEmail)
                                                  Body = Request.tbMessageBody.Text
                                                  Request.btnCopy.PerformClick()
                                                  Copied = Clipboard.GetText()
                                                  Fixture.Raise(Request.llblEmail, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Request.llblEmail.Links(0)))
                                                  Request.Close()
                                              End Sub
        Ui.OnDialog("fRegister") = Sub(Dialog)
                                       Dim Register As fRegister = CType(Dialog, fRegister)
                                       Fixture.Raise(Register.LinkLabel2, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Register.LinkLabel2.Links(0)))
                                       Register.TabControl1.SelectedIndex = 1
                                       Register.tbRName.Text = "Ann Smith"
                                       Register.tbPName.Text = "Smith & Sons"
                                       Register.tbEmail.Text = "ann@example.test"
                                       Register.tbRequestCode.PerformClick()
                                       Register.tbRequestCodeEmail.PerformClick()
                                       Fixture.Raise(Register.LinkLabel1, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Register.LinkLabel1.Links(0)))
                                       Register.TabControl1.SelectedIndex = 2
                                       Register.tbRegCode.Text = "ABCDEFGHIJKL"
                                       Register.btnRegister.PerformClick()
                                       Register.Close()
                                   End Sub

        Window.mnuHelpPurchase.PerformClick()

        Dim ProductID As String = New Mimbari().GenerateMachineID()
        Assert.Equal("Registered Name: Ann Smith" & vbCrLf & "Purchase Name: Smith & Sons" & vbCrLf & "E-Mail: ann@example.test" & vbCrLf & "Product ID: " & ProductID, Body)
        Assert.Equal(Body, Copied)
        Dim Expected As New List(Of String) From {"Press OK to visit the Karaoke Popstar purchase page. This action requires an Internet connection."}
        ' Without a hand-over the purchase page cannot be opened, and one more message follows the
        ' prompt.
        If Not IO.File.Exists(HandOvers) Then Expected.Add("Unable to access the online purchase page.  Please visit www.songvendor.example for purchasing information.")
        Expected.Add("Press OK to submit this information to Karaoke Popstar's registration team. This action requires an Internet connection.")
        ' A failed submission adds three more messages, two of them the same.
        If Not IO.File.Exists(HandOvers) Then Expected.AddRange({"Unable to access the online registration site. Please verify your Internet connection and try again.",
                                                                   "An error has occured.  Please e-mail support@songvendor.example.",
                                                                   "An error has occured.  Please e-mail support@songvendor.example."})
        Expected.Add("This registration key is not valid. Please verify the key and try again.")
        Assert.Equal(Expected, Ui.Messages)
        ' A refused key leaves nothing stored in the trial file, and the caption still shows a
        ' trial of 30 days.
        Assert.Null(New cIniFile().ReadINI(Fixture.TrialFile, "PKey"))
        Assert.Equal("Karaoke Popstar - Trial (30 Days Remaining)", Window.Text)
    End Sub
End Class

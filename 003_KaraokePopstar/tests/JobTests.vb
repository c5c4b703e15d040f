Imports Karaoke_Popstar
Imports Fixture = Karaoke_Popstar.Tests.MainWindowFixture

''' <summary>
''' Each job of the main window, started from its menus, buttons and keys. The track lists show rows
''' only for their own licence key, so a job that needs a row fills the list's MList directly.
''' </summary>
Public Class JobTests
    Implements IDisposable

    Private ReadOnly Ui As New Fixture
    Private Window As fMain
    Private ReadOnly Listed As New List(Of String)

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Dispose()
    End Sub

    Private Sub Open()
        Window = Ui.Open()
        AddHandler Ui.Core.JangoList_Add, Sub(ID As Integer, Title As String, Artist As String, Selected As Boolean) Listed.Add(Title)
        AddHandler Ui.Core.JangoList_Clear, Sub() Listed.Clear()
    End Sub

    ''' <summary>
    ''' Adds a track to the database the way a scan does, and returns its ID.
    ''' </summary>
    Private Function AddTrack(ByVal Name As String, Optional ByVal Packets As Integer = 3000) As Integer
        Return Ui.Core.AddFileToDatabase(Ui.MakeTrack(Name, Packets))
    End Function

    Private Function Column(ByVal TrackID As Integer, ByVal Name As String) As String
        Return Ui.Core.DBR.GetRecords("tracks", "ID = " & TrackID)(1, Name)
    End Function

    ''' <summary>
    ''' Puts a track's row in a list and selects it, as a click on that row would.
    ''' </summary>
    Private Sub ShowRow(ByVal List As zenrerio.JangoList, ByVal TrackID As Integer)
        Dim Track As cTrackList.TrackData = Ui.Core.QueryTrackData(TrackID)
        List.MList.Add(TrackID, Track.mTitle, Track.mArtist)
        List.SetSelection(List.MList.Count - 1)
    End Sub

    Private Function PlayerShown() As Boolean
        Return Window.PnlVideo.Controls.GetChildIndex(Window.pnlCover) > 0
    End Function

    <Fact>
    Public Sub FileOpenAddsQueuesCountsDownAndPlaysTheTrack()
        Dim CDGFile As String = Ui.MakeTrack("Cher - Believe", 3000)
        Open()
        Dim Countdown As New List(Of String)
        AddHandler Ui.Core.CountDown, Sub(Remaining As Integer) Countdown.Add(Remaining & If(Ui.Core.IsPlaying, " playing", ""))
        Ui.OnDialog("DialogForm") = Sub(Dialog) Fixture.ChooseFile(Dialog, CDGFile)

        Window.mnuFileOpen.PerformClick()

        Assert.Equal(" Cher - Believe", Window.StatusText.Text)
        Assert.True(Fixture.WaitFor(Function() Ui.Core.IsPlaying, 8000))
        Assert.Equal({"5", "4", "3", "2", "1", "0"}, Countdown)
        Dim TrackID As Integer = Ui.Core.CurrentTrack.mID
        Assert.Equal({"Believe", "Cher", CDGFile, "1"}, {Column(TrackID, "Title"), Column(TrackID, "Artist"), Column(TrackID, "VideoFile"), Column(TrackID, "PlayCount")})
        Assert.StartsWith(Format(Now, "MM/dd/yyyy"), Column(TrackID, "DateAdded"))
        Assert.True(PlayerShown())
    End Sub

    <Fact>
    Public Sub FileOpenWithoutTheMP3SaysSoAndAddsNothing()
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
        Ui.MakeTrack("Cher - Believe", 30)
        Ui.MakeTrack("Barry Manilow - Mandy", 30, True, "Barry")
        Ui.MakeTrack("Lonely", 30, False)
        Dim Ini As New cIniFile
        Ini.WriteINI(Fixture.SettingsFile, "FolderCount", "1")
        Ini.WriteINI(Fixture.SettingsFile, "Folder0", Ui.Folder)
        Ini.WriteINI(Fixture.SettingsFile, "Folder0Checked", "True")
        Open()
        Ui.OnDialog("fScanDlg") = Sub(Dialog) CType(Dialog, fScanDlg).btnScan.PerformClick()

        Window.mnuFileScan.PerformClick()
        Ui.OnDialog.Clear()
        Ui.OnDialog("fScanDlg") = Sub(Dialog) CType(Dialog, fScanDlg).btnScan.PerformClick()
        Window.mnuFileScan.PerformClick()

        Assert.Equal({"Found 2 new tracks.", "No new tracks found."}, Ui.Messages)
        Assert.Equal({"Believe", "Mandy"}, Listed.OrderBy(Function(Title) Title))
        Assert.Equal({"1", Ui.Folder, "True"}, {Ini.ReadINI(Fixture.SettingsFile, "FolderCount"), Ini.ReadINI(Fixture.SettingsFile, "Folder0"), Ini.ReadINI(Fixture.SettingsFile, "Folder0Checked")})
    End Sub

    <Fact>
    Public Sub FindSearchesByTitleOrArtistPrefixAHundredToAPage()
        Open()
        For i As Integer = 1 To 250
            Ui.Core.AddMedia(IO.Path.Combine(Ui.Folder, i & ".cdg"), IO.Path.Combine(Ui.Folder, i & ".mp3"), "Song " & Format(i, "000"), If(i <= 120, "Abba", "Cher"))
        Next

        Window.mnuTracksSortTitle.PerformClick()
        Window.tbFind.Text = "Song"
        Assert.True(Fixture.WaitFor(Function() Listed.Count > 0, 3000))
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
        Window.tbFind.Text = "Ch"
        Assert.True(Fixture.WaitFor(Function() Window.lblPage.Text = "Page 1 of 2", 3000))
        Assert.Equal("Song 121", Listed(0))
        Fixture.Click(Window.jbtnNextPage)
        Assert.Equal(30, Listed.Count)
    End Sub
End Class

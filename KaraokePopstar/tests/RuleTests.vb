' Drives cMain's queue through the real main window and checks the order of its Finished, Skipped,
' FileMissing and Playing events, along with paging, play counts and the trial's day count and key
' check. Core() opens the window, sets CountDownDelay to zero and attaches handlers that append
' each event to Events. Queue() then puts tracks into the database and into the play list in the
' order given. Where the next track's Playing event can come after the call returns, a test pumps
' messages with WaitFor until the expected number of events has been recorded.
Imports Karaoke_Popstar
Imports Fixture = Karaoke_Popstar.Tests.MainWindowFixture

''' <summary>
''' The rules the jobs rest on: paging, the queue's moves, play counts and the trial.
''' </summary>
Public Class RuleTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own fixture, which resets
    ''' the database, the settings and the trial file.
    ''' </summary>
    Private ReadOnly Ui As New Fixture
    Private ReadOnly Events As New List(Of String)

    ''' <summary>
    ''' Runs after each test: the fixture stops the queue timers, disposes the window, puts back the
    ''' saved trial file and deletes the temp folder.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the main window with no countdown and records what the queue reports.
    ''' </summary>
    Private Function Core() As cMain
        Ui.Open()
        Ui.Core.CountDownDelay = 0
        ' The handlers are attached after Open returns, so nothing raised while the window loads
        ' is recorded.
        AddHandler Ui.Core.Track_Finished, Sub() Events.Add("Finished")
        AddHandler Ui.Core.Track_Skipped, Sub() Events.Add("Skipped")
        AddHandler Ui.Core.Track_FileMissing, Sub() Events.Add("FileMissing")
        ' The title is read when the event fires, so "Playing Mandy" proves CurrentTrack already
        ' holds that track; "Barry Manilow - Mandy" is stored with the title Mandy.
        AddHandler Ui.Core.Track_Playing, Sub() Events.Add("Playing " & Ui.Core.CurrentTrack.mTitle)
        Return Ui.Core
    End Function

    ''' <summary>
    ''' The IDs come back in name order and are queued in that order, so the first name plays first.
    ''' </summary>
    Private Function Queue(ByVal Core As cMain, ByVal ParamArray Names As String()) As Integer()
        Dim IDs As Integer() = Names.Select(Function(Name) Ui.AddTrack(Name)).ToArray()
        For Each ID As Integer In IDs
            Core.AddToPlayList(ID)
        Next
        Return IDs
    End Function

    <Fact>
    Public Sub PageCountRoundsUpAndIsNeverBelowOne()
        Dim Core As cMain = Me.Core()
        Dim Add As Action(Of Integer, Integer) = Sub(First As Integer, Last As Integer)
                                                     For i As Integer = First To Last
                                                         ' Rows are added without files on disk because
                                                         ' paging needs only the rows.
                                                         Core.AddMedia(i & ".cdg", i & ".mp3", "Song " & i, "Artist")
                                                     Next
                                                 End Sub
        Add(1, 100)
        Core.RefreshSongList("")
        Assert.Equal(1, Core.PageCount)
        Add(101, 250)
        Core.RefreshSongList("")
        ' 100 rows fit on one page, while 250 need three, so a part page counts as a whole page.
        Assert.Equal(3, Core.PageCount)
        Core.RefreshSongList("Nothing like this")
        ' A filter that matches nothing still reports one page.
        Assert.Equal(1, Core.PageCount)
    End Sub

    <Fact>
    Public Sub PlayNextTrackWithAnEmptyQueueFinishes()
        Dim Core As cMain = Me.Core()
        Core.PlayNextTrack()
        Assert.Equal({"Finished"}, Events)
        ' An ID of 0 means no current track.
        Assert.Equal(0, Core.CurrentTrack.mID)
    End Sub

    <Fact>
    Public Sub PlayNextTrackDropsATrackWhoseFilesAreGoneAndTriesTheNext()
        Dim Core As cMain = Me.Core()
        Queue(Core, "Cher - Believe", "Barry Manilow - Mandy")
        ' The track's ID is looked up by its .cdg path, and that record's mVideoFile is the file
        ' that gets deleted.
        Dim Gone As String = Core.QueryTrackData(Core.GetTrackID(IO.Path.Combine(Ui.Folder, "Cher - Believe.cdg")).mID).mVideoFile
        IO.File.Delete(Gone)

        Core.PlayNextTrack()

        ' The box is shown inside PlayNextTrack, and the fixture's timer answers it in its modal
        ' loop, so the text is recorded before the call returns.
        Assert.Equal({"Unable to access the file: " & Gone}, Ui.Messages)
        Assert.Equal({"FileMissing", "Playing Mandy"}, Events)
        ' The track that is playing stays counted in the play list: Believe is dropped, and Mandy
        ' remains while it plays.
        Assert.Equal(1, Core.PlayListCount)
    End Sub

    <Fact>
    Public Sub PlayNextTrackWhilePlayingSkipsToTheNext()
        Dim Core As cMain = Me.Core()
        Queue(Core, "Cher - Believe", "Barry Manilow - Mandy")
        Core.PlayNextTrack()

        Core.PlayNextTrack()

        ' The skip is reported at once, but Mandy's Playing event may only come once messages are
        ' pumped.
        Assert.True(Fixture.WaitFor(Function() Events.Count = 3, 3000))
        Assert.Equal({"Playing Believe", "Skipped", "Playing Mandy"}, Events)
        Assert.Equal(1, Core.PlayListCount)
    End Sub

    <Fact>
    Public Sub RemovingTheCurrentTrackAloneStopsIt()
        Dim Core As cMain = Me.Core()
        Dim IDs As Integer() = Queue(Core, "Cher - Believe")
        Core.PlayNextTrack()

        Core.RemoveFromPlayList(CStr(IDs(0)))

        ' With no other track queued, removing the current one ends play with Finished rather than
        ' Skipped.
        Assert.Equal({"Playing Believe", "Finished"}, Events)
        Assert.False(Core.IsPlaying)
        Assert.Equal(0, Core.PlayListCount)
        Assert.Equal(0, Core.CurrentTrack.mID)
    End Sub

    <Fact>
    Public Sub RemovingTheCurrentTrackAmongOthersSkipsIt()
        Dim Core As cMain = Me.Core()
        Dim IDs As Integer() = Queue(Core, "Cher - Believe", "Barry Manilow - Mandy")
        Core.PlayNextTrack()

        Core.RemoveFromPlayList(CStr(IDs(0)))

        Assert.True(Fixture.WaitFor(Function() Events.Count = 3, 3000))
        Assert.Equal({"Playing Believe", "Skipped", "Playing Mandy"}, Events)
    End Sub

    <Fact>
    Public Sub RemovingAnotherTrackLeavesTheCurrentOnePlaying()
        Dim Core As cMain = Me.Core()
        Dim IDs As Integer() = Queue(Core, "Cher - Believe", "Barry Manilow - Mandy")
        Core.PlayNextTrack()

        Core.RemoveFromPlayList(CStr(IDs(1)))

        ' Removing a track that is not playing raises no event at all.
        Assert.Equal({"Playing Believe"}, Events)
        Assert.True(Core.IsPlaying)
        Assert.Equal(1, Core.PlayListCount)
        Assert.False(Core.IsInPlaylist(IDs(1)))
    End Sub

    <Fact>
    Public Sub PlayCountStartsFromAnEmptyCount()
        Dim Core As cMain = Me.Core()
        ' 30 packets play for 0.1 s at 300 a second.
        Dim TrackID As Integer = Ui.AddTrack("Cher - Believe", 30)
        ' Reads the PlayCount column from row 1 of the query result.
        Dim PlayCount As Func(Of String) = Function() Core.DBR.GetRecords("tracks", "ID = " & TrackID)(1, "PlayCount")

        ' A new track's count is an empty string, not "0", and the first increment turns it into
        ' "1".
        Assert.Equal("", PlayCount())
        Assert.True(Core.IncrementPlayCount(TrackID))
        Assert.Equal("1", PlayCount())
        Core.IncrementPlayCount(TrackID)
        Assert.Equal("2", PlayCount())
    End Sub

    <Fact>
    Public Sub PlayingATrackByIDCountsOnePlayAndLeavesTheQueueAsItWas()
        Dim Core As cMain = Me.Core()
        Dim Queued As Integer() = Queue(Core, "Cher - Believe")
        Dim Direct As Integer = Ui.AddTrack("Barry Manilow - Mandy", 30)

        Core.Play(Direct)

        ' The count is already 1 when Play returns.
        Assert.Equal("1", Core.DBR.GetRecords("tracks", "ID = " & Direct)(1, "PlayCount"))
        Assert.True(Fixture.WaitFor(Function() Events.Contains("Finished"), 3000))
        ' Playing by ID leaves the queued track in the play list.
        Assert.True(Core.IsInPlaylist(Queued(0)))
    End Sub

    <Fact>
    Public Sub TrialDaysRemainingForAFreshAnOldAndAFutureStart()
        ' The fixture deleted the trial file, so a new trial starts with the full 30 days.
        Assert.Equal(30, New Mimbari().DaysRemaining())
        Assert.False(New Mimbari().TrialExpired())
        Fixture.SetTrialStart(Now.AddDays(-10))
        Assert.Equal(20, New Mimbari().DaysRemaining())
        Fixture.SetTrialStart(Now.AddDays(-45))
        Assert.True(New Mimbari().TrialExpired())
        Fixture.SetTrialStart(Now.AddDays(5))
        ' A start date in the future gives 0 days, not 35.
        Assert.Equal(0, New Mimbari().DaysRemaining())
    End Sub

    <Fact>
    Public Sub AKeyThatDoesNotMatchThisMachineIsRefused()
        Dim Trial As New Mimbari
        Assert.False(Trial.VerifyKeyMatch("ABCDEFGHIJKL"))
        Assert.False(Trial.VerifyKeyMatch(Nothing))
        ' Even the value that RetrieveKey returns is not accepted as a key.
        Assert.False(Trial.VerifyKeyMatch(CStr(Trial.RetrieveKey())))
    End Sub
End Class

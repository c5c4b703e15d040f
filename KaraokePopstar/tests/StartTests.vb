' Checks that the main window starts against the fixture's empty database with the full trial
' caption and its layout, and tests the helpers the program uses to read track files. These
' helpers find the .mp3 next to a .cdg, take the name out of a path, split a name into artist and
' title, keep settings in an INI file and scan folders through the progress dialog. Each test gets
' its own fixture, so the database, the settings and the trial file are reset every time.
Imports Karaoke_Popstar

Public Class StartTests
    Implements IDisposable

    Private ReadOnly Fixture As New MainWindowFixture

    Public Sub Dispose() Implements IDisposable.Dispose
        Fixture.Dispose()
    End Sub

    <Fact>
    Public Sub MainWindowStartsWithItsDatabaseAndTrialCaption()
        Dim Window As fMain = Fixture.Open()

        Assert.True(Fixture.Core.DataConnected)
        ' The fixture removed the trial file, so the caption shows the full 30 days.
        Assert.Equal("Karaoke Popstar - Trial (30 Days Remaining)", Window.Text)
        Assert.True(Window.mnuHelpPurchase.Visible)
        ' The failure message shows the panel's bounds.
        Assert.True(Window.pnlRight.Right <= Window.ClientSize.Width AndAlso Window.pnlRight.Width > Window.pnlLeft.Width, Window.pnlRight.Bounds.ToString())
        ' An empty database still shows one page.
        Assert.Equal("Page 1 of 1", Window.lblPage.Text)
        Assert.True(Window.JangoList1.EmptyList.Visible)
        ' No message box was shown during startup.
        Assert.Empty(Fixture.Messages)
    End Sub

    <Fact>
    Public Sub FileHelpersFindTheMP3AndTheTrackName()
        Dim WithMP3 As String = Fixture.MakeTrack("Cher - Believe", 10)
        Dim WithoutMP3 As String = Fixture.MakeTrack("Lonely", 10, False)

        Assert.Equal(IO.Path.ChangeExtension(WithMP3, ".mp3"), GetMP3File(WithMP3))
        ' With no .mp3 beside the file, the result is an empty string.
        Assert.Equal("", GetMP3File(WithoutMP3))
        Assert.Equal("Cher - Believe", ExtractFileName(WithMP3))
        Assert.Equal("Cher - Believe", ExtractFileName("C:\Music\Karaoke\Cher - Believe.cdg"))
        ' Both kinds of slash count as folder separators, and only the last extension is removed,
        ' so the dot in "Mr." is kept.
        Assert.Equal("Mr. Brightside", ExtractFileName("/music\Mr. Brightside.cdg"))
        ' The extension comes back with its leading dot.
        Assert.Equal(".cdg", GetFileExtension(WithMP3))
    End Sub

    <Fact>
    Public Sub FileNameAnalysisSplitsArtistAndTitle()
        Dim Analysis As New cFileNameAnalysis
        Dim Track As cFileNameAnalysis.FileDataStructure = Analysis.Analyze("Cher - Believe", "-")
        Assert.Equal("Cher", Track.Artist)
        Assert.Equal("Believe", Track.Title)

        ' With an empty separator, "Believe - Cher" still gives Cher as the artist, so the order
        ' of the parts is not fixed by their position here.
        Track = Analysis.Analyze("Believe - Cher", "")
        Assert.Equal("Cher", Track.Artist)
        Assert.Equal("Believe", Track.Title)

        ' Underscores around the separator are dropped, just as spaces are.
        Track = Analysis.Analyze("Cher_-_Believe", "-")
        Assert.Equal("Cher", Track.Artist)
        Assert.Equal("Believe", Track.Title)

        ' A hyphen inside a word does not split it, so "Sing-Along" stays whole.
        Track = Analysis.Analyze("Sing-Along - Jingle Bells", "-")
        Assert.Equal("Sing-Along", Track.Artist)

        Track = Analysis.Analyze("Ben & Jerry - Hi", "-")
        Assert.Equal({"Ben & Jerry", "Hi"}, {Track.Artist, Track.Title})

        ' A name with no separator fills both fields with the whole name.
        Track = Analysis.Analyze("Believe", "-")
        Assert.Equal("Believe", Track.Artist)
        Assert.Equal("Believe", Track.Title)
    End Sub

    <Fact>
    Public Sub IniFileWritesThenReadsBack()
        Dim Ini As New cIniFile
        Dim File As String = IO.Path.Combine(Fixture.Folder, "settings.ini")

        ' When the file or key is missing, ReadINI returns Nothing.
        Assert.Null(Ini.ReadINI(File, "SortKey"))
        Ini.WriteINI(File, "SortKey", "2")
        Ini.WriteINI(File, "Folder0", "/music/Rock, Pop")
        Ini.WriteINI(File, "SortKey", "3")

        Assert.Equal("3", Ini.ReadINI(File, "SortKey"))
        ' The key is found whatever its case, and a comma in the value is kept as it is.
        Assert.Equal("/music/Rock, Pop", Ini.ReadINI(File, "folder0"))
        ' Writing SortKey again replaces its line in place, and the file holds plain key=value
        ' lines with no section header.
        Assert.Equal({"SortKey=3", "Folder0=/music/Rock, Pop"}, IO.File.ReadAllLines(File))
    End Sub

    <Fact>
    Public Sub ScanProgressDialogReportsEveryFileAndStopsOnStopScan()
        Fixture.MakeTrack("One", 1)
        Fixture.MakeTrack("Two", 1, False, "Sub")
        Fixture.MakeTrack("Three", 1, True, IO.Path.Combine("Sub", "Deeper"))
        ' The list box is there only to provide a CheckedItems collection for SelectedFolders.
        Dim Folders As New CheckedListBox
        Folders.Items.Add(Fixture.Folder, True)

        Dim Found As New List(Of String)
        Dim Dialog As New fScanProgressDlg With {.SelectedFolders = Folders.CheckedItems}
        AddHandler Dialog.Found, Sub(FilePath As String) Found.Add(ExtractFileName(FilePath) & GetFileExtension(FilePath))
        ' ShowDialog returns only when the dialog closes itself after the scan.
        Dialog.ShowDialog()
        ' Files in nested folders at any depth are reported, and the list is sorted because the
        ' order in which they are found is not fixed.
        Assert.Equal({"One.cdg", "One.mp3", "Three.cdg", "Three.mp3", "Two.cdg"}, Found.OrderBy(Function(Name) Name))

        Found.Clear()
        Fixture.MakeTrack("Four", 1, True, "Second")
        Fixture.MakeTrack("Five", 1, True, "Second")
        Folders.Items.Clear()
        Folders.Items.Add(Fixture.Folder, True)
        Folders.Items.Add(IO.Path.Combine(Fixture.Folder, "Second"), True)
        Dim Stopping As New fScanProgressDlg With {.SelectedFolders = Folders.CheckedItems}
        AddHandler Stopping.Found, Sub(FilePath As String)
                                       Found.Add(FilePath)
                                       ' Calling StopScan from the first Found event ends the
                                       ' scan, so only one file is reported even though two
                                       ' folders are checked.
                                       Stopping.StopScan()
                                   End Sub
        Stopping.ShowDialog()
        Assert.Single(Found)
        Assert.False(Stopping.Visible)
    End Sub
End Class

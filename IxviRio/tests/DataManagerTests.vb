' Runs xUnit facts against DataManager, DataMatrix and StringStack on a throwaway database. xUnit
' makes a new instance per fact, so the constructor creates a uniquely named file with a tracks
' table, and Dispose deletes it. Message boxes are off, so failures only land in LastErrorMessage.
Imports IxviRio

Public Class DataManagerTests
    Implements IDisposable

    Private ReadOnly DatabaseFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "ixvirio-" & Guid.NewGuid().ToString("N") & ".vdb")
    Private ReadOnly DBR As New DataManager

    Public Sub New()
        Dim Connection As New VistaDB.VistaDBConnection("DataSource=" & DatabaseFile)
        Connection.Open()
        Call New VistaDB.VistaDBCommand("CREATE TABLE tracks (ID INTEGER PRIMARY KEY AUTOINCREMENT, Title TEXT, Artist TEXT, PlayCount INTEGER)", Connection).ExecuteNonQuery()
        Connection.Close()
        DBR.DataLink.DataSource = DatabaseFile
        DBR.ShowErrorMessages = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.Delete(DatabaseFile)
    End Sub

    ''' <summary>
    ''' Passes LastErrorMessage as the assert text, so a failed insert shows the database's reason.
    ''' </summary>
    Private Sub AddTrack(ByVal Title As String, ByVal Artist As String)
        DBR.SubmitDataChange("Title", Title)
        DBR.SubmitDataChange("Artist", Artist)
        Assert.True(DBR.AddRecord("tracks"), DBR.LastErrorMessage)
    End Sub

    <Fact>
    Public Sub AddedRecordsComeBackWithSelectedColumnsInSortOrder()
        AddTrack("Believe", "Cher")
        AddTrack("Angie", "Rolling Stones")
        AddTrack("Angie", "Another")
        ' With only Title and Artist selected, ID is absent, and the matrix indexer returns an
        ' empty string for it.
        DBR.SelectColumn("Title")
        DBR.SelectColumn("Artist")
        DBR.SubmitSortKey("Title")
        ' Title ascending, then Artist descending, puts Angie/Rolling Stones before Angie/Another,
        ' since R sorts after A.
        DBR.SubmitSortKey("Artist", Structures.SortMethodOptions.Descending)

        Dim Matrix As DataMatrix = DBR.GetRecords("tracks", "", 1, 10)

        Assert.Equal(3, Matrix.RecordCount)
        Assert.Equal(2, Matrix.ColumnCount)
        Assert.Equal("", Matrix(1, "ID"))
        Assert.Equal({"Angie/Rolling Stones", "Angie/Another", "Believe/Cher"},
                     {Matrix(1, "Title") & "/" & Matrix(1, "Artist"), Matrix(2, "Title") & "/" & Matrix(2, "Artist"), Matrix.Value(3, "Title") & "/" & Matrix.Value(3, "Artist")})
    End Sub

    <Fact>
    Public Sub SecondPageOfHundredHoldsRecords101To200()
        For i As Integer = 1 To 250
            ' Zero padding keeps text order equal to number order; unpadded, "2" would sort after
            ' "100".
            DBR.SubmitDataChange("Title", Format(i, "000"))
            DBR.AddRecord("tracks")
        Next
        DBR.SubmitSortKey("Title")

        ' Page 2 of 100 gives start record (2-1)*100+1 = 101, which is passed as fill offset 100,
        ' so the rows returned are 101 through 200.
        Dim Page As DataMatrix = DBR.GetRecordBlocks("tracks", "", 2, 100)

        Assert.Equal(100, Page.RecordCount)
        Assert.Equal("101", Page(1, "Title"))
        Assert.Equal("200", Page(100, "Title"))
    End Sub

    <Fact>
    Public Sub FindRecordCountMatchesALikePrefix()
        AddTrack("Abba Gold", "Abba")
        AddTrack("Dabbling", "Someone")
        AddTrack("Abbey Road", "Beatles")

        ' The encoder wraps the pattern as 'Abb%'; the prefix matches Abba Gold and Abbey Road but
        ' not Dabbling.
        Assert.Equal(2, DBR.FindRecordCount("tracks", "Title LIKE " & DBR.VBtoSQLStringEncode("Abb%")))
        Assert.Equal(3, DBR.FindRecordCount("tracks", ""))
    End Sub

    <Fact>
    Public Sub EditRecordReturnsTheRowsChanged()
        AddTrack("Believe", "Cher")

        DBR.SubmitDataChange("Artist", "Cher Bono")
        ' EditRecord returns the affected row count and clears the pending changes, so Artist can
        ' be submitted again; no match gives 0.
        Assert.Equal(1, DBR.EditRecord("tracks", "Title = 'Believe'"))
        DBR.SubmitDataChange("Artist", "Nobody")
        Assert.Equal(0, DBR.EditRecord("tracks", "Title = 'Missing'"))
        Assert.Equal(1, DBR.FindRecordCount("tracks", "Artist = 'Cher Bono'"))
    End Sub

    <Fact>
    Public Sub DeleteRecordReturnsTheCount()
        AddTrack("One", "A")
        AddTrack("Two", "A")
        AddTrack("Three", "B")

        Assert.Equal(2, DBR.DeleteRecord("tracks", "Artist = 'A'"))
        Assert.Equal(0, DBR.DeleteRecord("tracks", "Artist = 'A'"))
        Assert.Equal(1, DBR.FindRecordCount("tracks", ""))
    End Sub

    <Fact>
    Public Sub ValueWithAnApostropheRoundTrips()
        AddTrack("Don't Stop", "Fleetwood Mac")

        ' The encoder doubles the apostrophe inside the quotes; GetRecords falls back to start
        ' record 1 and at most 20 rows.
        Dim Matrix As DataMatrix = DBR.GetRecords("tracks", "Title = " & DBR.VBtoSQLStringEncode("Don't Stop"))

        Assert.Equal("Don't Stop", Matrix(1, "Title"))
    End Sub

    <Fact>
    Public Sub BadSqlSetsLastErrorMessage()
        ' The failed scalar raises the error event and leaves the default 0; the failed fill
        ' returns no DataSet, so GetRecords gives Nothing.
        Assert.Equal(0, DBR.FindRecordCount("no_such_table", ""))
        Assert.Contains("no_such_table", DBR.LastErrorMessage)
        Assert.Null(DBR.GetRecords("no_such_table", ""))

        Dim Unopenable As New DataManager With {.ShowErrorMessages = False}
        Unopenable.DataLink.DataSource = IO.Path.Combine(DatabaseFile, "none.vdb")
        ' The timer closes the first open form every 200 ms, so a window shown during the call
        ' cannot hold up the test.
        Dim BoxCloser As New Windows.Forms.Timer With {.Interval = 200, .Enabled = True}
        AddHandler BoxCloser.Tick, Sub() If Windows.Forms.Application.OpenForms.Count > 0 Then Windows.Forms.Application.OpenForms(0).Close()
        Assert.Equal(0, Unopenable.FindRecordCount("tracks", ""))
        BoxCloser.Dispose()
        Assert.False(String.IsNullOrEmpty(Unopenable.LastErrorMessage))
    End Sub

    <Fact>
    Public Sub StringStackPushPopAndPushUnique()
        Dim Stack As New StringStack
        Stack.Push("a")
        Stack.Push("b")
        Stack.Push("")
        ' Push skips the empty string and prepends, and PushUnique scans by popping, then restores
        ' the list and count, so a is not added twice: count 3, popped as c, b, a.
        Stack.PushUnique("a")
        Stack.PushUnique("c")

        Assert.Equal(3, Stack.Count)
        Assert.Equal("c", Stack.Pop())
        Assert.Equal("b", Stack.Pop())
        Assert.Equal("a", Stack.Pop())
        Assert.Equal(0, Stack.Count)
    End Sub
End Class

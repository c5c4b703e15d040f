' Makes a database file with a tracks table, adds, pages, counts, edits and deletes records through
' IxviRio's DataManager, and prints what comes back.
Imports IxviRio

''' <summary>
''' Deleting any earlier file lets CREATE TABLE run on a fresh database each time; File.Delete does
''' nothing when the file is absent.
''' </summary>
Module Program
    Sub Main()
        Dim DatabaseFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "ixvirio-example.vdb")
        IO.File.Delete(DatabaseFile)
        Dim Connection As New VistaDB.VistaDBConnection("DataSource=" & DatabaseFile)
        Connection.Open()
        Call New VistaDB.VistaDBCommand("CREATE TABLE tracks (ID INTEGER PRIMARY KEY AUTOINCREMENT, Title TEXT, Artist TEXT)", Connection).ExecuteNonQuery()
        Connection.Close()

        Dim DBR As New DataManager
        ' Set the path before the first query, because ConnectionManager builds its connection
        ' once, on first use, and keeps it.
        DBR.DataLink.DataSource = DatabaseFile
        For Each Track As String() In {New String() {"Believe", "Cher"}, New String() {"Don't Stop", "Fleetwood Mac"}, New String() {"Dreams", "Fleetwood Mac"}}
            ' AddRecord clears the pending changes, so the same column keys can be submitted again
            ' on each pass; the value is quoted and its apostrophes doubled.
            DBR.SubmitDataChange("Title", Track(0))
            DBR.SubmitDataChange("Artist", Track(1))
            Console.WriteLine("AddRecord " & Track(0) & ": " & DBR.AddRecord("tracks"))
        Next

        DBR.SelectColumn("ID")
        DBR.SelectColumn("Title")
        DBR.SelectColumn("Artist")
        DBR.SubmitSortKey("Artist")
        ' The order is Artist ascending, then Title descending, and these keys and column picks
        ' stay for every later GetRecords call.
        DBR.SubmitSortKey("Title", Structures.SortMethodOptions.Descending)
        ' Page 1 of 10 starts at record 1, which becomes fill offset 0.
        Dim Page As DataMatrix = DBR.GetRecordBlocks("tracks", "", 1, 10)
        For Row As Integer = 1 To Page.RecordCount
            Console.WriteLine("Page 1, row " & Row & ": " & Page(Row, "ID") & " " & Page(Row, "Artist") & " - " & Page(Row, "Title"))
        Next

        Console.WriteLine("Fleetwood tracks: " & DBR.FindRecordCount("tracks", "Artist LIKE 'Fleetwood%'"))
        DBR.SubmitDataChange("Artist", "Cher Bono")
        Console.WriteLine("Rows edited: " & DBR.EditRecord("tracks", "Title = 'Believe'"))
        ' Returns the number of rows deleted, here the two matching rows, which leaves one track.
        Console.WriteLine("Rows deleted: " & DBR.DeleteRecord("tracks", "Artist = 'Fleetwood Mac'"))
        Console.WriteLine("Tracks left: " & DBR.FindRecordCount("tracks", ""))
    End Sub
End Module

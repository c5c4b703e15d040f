Option Explicit On

Public Class cVDBFunctions
    Inherits cVDBSetup

#Region "Query Methods"
    Friend Enum SearchKeys
        ByTitle
        ByArtist
    End Enum
    Friend Enum SortKeys
        ByDateAdded
        ByTitle
        ByArtist
        ByPlayCount
    End Enum

    Friend Property SortMethod() As SortKeys = SortKeys.ByDateAdded

    ''' <summary>
    ''' Fetches the single row whose ID matches exactly and copies five columns into a new
    ''' TrackData. When no row comes back, the returned TrackData is left as freshly constructed, so
    ''' a miss shows only as unset fields.
    ''' </summary>
    Friend Function QueryTrackData(ByVal TrackID As Int32) As cTrackList.TrackData
        LogThis("cVDBFunctions.QueryTrackData")

        Dim DM As New IxviRio.DataMatrix
        Dim D As New cTrackList.TrackData
        With DBR
            'if you have a virtually infinite amount of indexes, you can do a large select query
            'the more indexes, the larger the drop in speed unfortunatly
            .SelectColumn("ID")
            .SelectColumn("Title")
            .SelectColumn("Artist")
            .SelectColumn("VideoFile")
            .SelectColumn("AudioFile")
            ' Query errors are kept from the user here, unlike GetTrackID, which turns them on.
            .ShowErrorMessages = False

            'this is the index we submit the query on. YOU MUST MAKE SURE IT EXISTS ELSE THERE WILL BE AN ERROR
            'handle this error here and not in queries to simplify all methods
            .SubmitSortKey("Artist")

            'perform the search, when we are searching for one specific record, we use its PID which in this specific example
            'is the ID. When want to query for it directly instead of at a point relative to other data we use the search key
            'values. From this result, we can extract all other relavent columns that we did earlier
            DM = .GetRecords(DB_Table, "ID = " & TrackID, 1, 1)
            ' DBR is the one DataManager shared by every method of this class, so its column
            ' selections are cleared right after the fetch and the next query starts from an empty
            ' selection.
            .ClearColumnSelections()

            If Not DM Is Nothing Then
                'this saves the VBScript OOP overhead of constantly checking for exceptions thrown by a failed system call
                On Error Resume Next
                ' DataMatrix rows are indexed from 1, and the limit of 1 means only row 1 is read.
                ' Under On Error Resume Next, a failed read or conversion leaves that field at its
                ' default and moves on to the next assignment.
                D.mID = CInt(DM(1, "ID"))
                D.mArtist = DM(1, "Artist")
                D.mTitle = DM(1, "Title")
                D.mVideoFile = DM(1, "VideoFile")
                D.mAudioFile = DM(1, "AudioFile")
            End If
        End With

        DM = Nothing
        Return D

    End Function
    ''' <summary>
    ''' Finds the row whose VideoFile equals the given path exactly, encoded as an SQL string
    ''' literal. This is how a caller holding only a file path learns the track's ID. On a miss it
    ''' returns the same unset TrackData as QueryTrackData.
    ''' </summary>
    Friend Function GetTrackID(ByVal VideoFile As String) As cTrackList.TrackData
        LogThis("cVDBFunctions.GetTrackID")

        Dim DM As New IxviRio.DataMatrix
        Dim D As New cTrackList.TrackData
        With DBR
            'if you have a virtually infinite amount of indexes, you can do a large select query
            'this is a select query, but it selects the specified file containing full information
            'the more indexes, the larger the drop in speed unfortunatly
            .SelectColumn("ID")
            .SelectColumn("Title")
            .SelectColumn("Artist")
            .SelectColumn("VideoFile")
            .SelectColumn("AudioFile")
            ' Query errors are shown to the user here.
            .ShowErrorMessages = True

            'this is the index we submit the query on. YOU MUST MAKE SURE IT EXISTS ELSE THERE WILL BE AN ERROR
            'handle this error here and not in queries to simplify all methods
            .SubmitSortKey("Artist")

            'perform the search, when we are searching for one specific record, we use its PID which in this specific example
            'is the ID. When want to query for it directly instead of at a point relative to other data we use the search key
            'values. From this result, we can extract all other relavent columns that we did earlier
            DM = .GetRecords(DB_Table, "VideoFile = " & .VBtoSQLStringEncode(VideoFile), 1, 1)
            .ClearColumnSelections()

            If Not DM Is Nothing Then
                ' No error handler wraps these reads, so a non-numeric ID or a failed column read
                ' raises an exception to the caller.
                D.mID = CInt(DM(1, "ID"))
                D.mArtist = DM(1, "Artist")
                D.mTitle = DM(1, "Title")
                D.mVideoFile = DM(1, "VideoFile")
                D.mAudioFile = DM(1, "AudioFile")
            End If
        End With

        DM = Nothing
        Return D

    End Function
#End Region

#Region "Add / Edit / Remove Methods"
    ''' <summary>
    ''' Returns True when at least one row matching the ID was deleted, and False when none matched,
    ''' for example an ID already removed.
    ''' </summary>
    Friend Function DeleteRecord(ByVal TrackID As Int32) As Boolean
        LogThis("cVDBFunctions.DeleteRecord")

        Dim DeleteCount As Int32 = DBR.DeleteRecord(DB_Table, "ID = " & TrackID)
        Return (DeleteCount > 0)

    End Function
    Friend Function DeleteAllRecords() As Boolean
        LogThis("cVDBFunctions.DeleteAllRecords")

        ' The condition ID > -1 matches every row with a non-negative ID, which clears the table
        ' in one call.
        Dim DeleteCount As Int32 = DBR.DeleteRecord(DB_Table, "ID > -1")

        'if too many records are deleted, you may want to pack the database
        Call PackDatabase()
        ' The pack above runs even when nothing was deleted. The result depends only on the delete
        ' count.
        Return (DeleteCount > 0)

    End Function

    ''' <summary>
    ''' Overwrites all four text columns of the row with NewTrackData, empty values included, so the
    ''' caller must pass the full record and not only the changed fields. PlayCount and DateAdded
    ''' are not submitted and keep their values.
    ''' </summary>
    Friend Function EditRecord(TrackID As Int32, ByVal NewTrackData As cTrackList.TrackData) As Boolean
        LogThis("cVDBFunctions.EditRecord")

        DBR.SubmitDataChange("Artist", NewTrackData.mArtist)
        DBR.SubmitDataChange("Title", NewTrackData.mTitle)
        DBR.SubmitDataChange("VideoFile", NewTrackData.mVideoFile)
        DBR.SubmitDataChange("AudioFile", NewTrackData.mAudioFile)
        ' Success needs exactly one edited row; zero matches or any other count gives False.
        If DBR.EditRecord(DB_Table, "ID = " & TrackID) = 1 Then
            'edit successful
            Return True
        Else
            'edit failed
            Return False
        End If

    End Function
    ''' <summary>
    ''' Reads the current PlayCount of one track, adds one and writes it back, as two separate calls
    ''' on the shared DBR.
    ''' </summary>
    Friend Function IncrementPlayCount(ByVal TrackID As Int32)
        LogThis("cVDBFunctions.IncrementPlayCount")

        Dim DM As New IxviRio.DataMatrix

        DBR.SelectColumn("ID")
        DBR.SelectColumn("PlayCount")
        DBR.ShowErrorMessages = False
        DBR.SubmitSortKey("Artist")
        DM = DBR.GetRecords(DB_Table, "ID = " & TrackID, 1, 1)
        DBR.ClearColumnSelections()

        Dim PlayCount As Int32
        Try
            ' If no row came back (DM is Nothing) or PlayCount is empty or not numeric, the
            ' exception is caught and counting restarts from 0, so the write stores 1. A stored 4
            ' becomes 5.
            PlayCount = CInt(DM(1, "PlayCount"))
        Catch ex As Exception
            PlayCount = 0
        End Try
        PlayCount = PlayCount + 1

        DBR.SubmitDataChange("PlayCount", PlayCount, False)
        ' True only when exactly one row was updated.
        If DBR.EditRecord(DB_Table, "ID = " & TrackID) = 1 Then
            'edit successful
            Return True
        Else
            'edit failed
            Return False
        End If

    End Function

#End Region

#Region "Query Method"
    ''' <summary>
    ''' Pages through tracks whose Artist or Title starts with SearchValue. It returns one page of
    ''' rows in T, with the total count, page count and current page in QueryInfo.
    ''' </summary>
    Friend Function QueryTracks_Unused(ByVal SearchValue As String, ByVal SearchKey As SearchKeys, _
                                       ByVal Page As Int32, ByVal ItemsPerPage As Int32) As cTrackList
        LogThis("cVDBFunctions.QueryTracks")


        Dim DM As New IxviRio.DataMatrix
        Dim T As New cTrackList

        With DBR
            'if you have a virtually infinite amount of indexes, you can do a large select query
            'the more indexes, the larger the drop in speed unfortunatly
            .SelectColumn("ID")
            .SelectColumn("Title")
            .SelectColumn("Artist")
            .SelectColumn("VideoFile")
            .SelectColumn("AudioFile")
            .ShowErrorMessages = False

            'set the search string for all queries going forward. ie: starts with search string
            SearchValue = .VBtoSQLStringEncode(SearchValue & "%")

            'this is the index we submit the query on. YOU MUST MAKE SURE IT EXISTS ELSE THERE WILL BE AN ERROR
            'handle this error here and not in queries to simplify all methods
            Dim RecordCount As Int32
            ' The % is appended before encoding so it lands inside the quoted literal as a LIKE
            ' wildcard: "Ab" matches "Abba" but not "The Ab". The matched column is also the sort
            ' key. GetRecordBlocks returns only the requested page, while FindRecordCount counts
            ' every match under the same condition.
            Select Case SearchKey
                Case SearchKeys.ByArtist
                    .SubmitSortKey("Artist")
                    DM = .GetRecordBlocks(DB_Table, "Artist LIKE " & SearchValue, Page, ItemsPerPage)
                    RecordCount = .FindRecordCount(DB_Table, "Artist LIKE " & SearchValue)
                Case SearchKeys.ByTitle
                    .SubmitSortKey("Title")
                    DM = .GetRecordBlocks(DB_Table, "Title LIKE " & SearchValue, Page, ItemsPerPage)
                    RecordCount = .FindRecordCount(DB_Table, "Title LIKE " & SearchValue)
            End Select

            .ClearColumnSelections()

            ' The paging fields are filled only when a result came back; otherwise T is returned
            ' empty.
            If Not DM Is Nothing Then
                'only one page can exist in this case
                If ItemsPerPage > RecordCount Then
                    T.QueryInfo.PageCount = 1
                Else
                    ' CInt rounds halves to even. For 25 records at 10 per page, 2.5 becomes 2,
                    ' and since 2.5 > 2 the next line raises it to 3. For 27 records, 2.7 becomes
                    ' 3 and stays. For 20 records the result is exactly 2.
                    T.QueryInfo.PageCount = CInt(RecordCount / ItemsPerPage)

                    'CInt rounds to the nearest whole number... if it rounded down, add one to the recordblock
                    If RecordCount / ItemsPerPage > T.QueryInfo.PageCount Then T.QueryInfo.PageCount = T.QueryInfo.PageCount + 1
                End If

                T.QueryInfo.RecordCount = RecordCount
                T.QueryInfo.CurrentPage = Page

                'remember that file data starts at 1 not 0
                For i As Int32 = 1 To DM.RecordCount
                    ' Push takes the columns in the order ID, AudioFile, VideoFile, Title, Artist,
                    ' which differs from the selection order above.
                    T.Push(DM(i, "ID"), DM(i, "AudioFile"), DM(i, "VideoFile"), DM(i, "Title"), DM(i, "Artist"))
                Next
            End If
        End With

        DM = Nothing
        Return T

    End Function
#End Region

#Region "Add Media Methods"

    ''' <summary>
    ''' Returns True only for a non-empty path that no existing row has as its VideoFile; an empty
    ''' path gives False. The check looks only at the database, not at the disk.
    ''' </summary>
    Private Function IsNewVideoFile(ByVal VideoFilePath As String) As Boolean
        'VALIDATE POTENTIAL DATA
        'NOTE: in this project, the populated data fields are sent to this function

        'simply stated, two conditions:

        '1) link validation. is there a video file at this location or not
        '2) is the video file in the database
        'otherwise return false
        If VideoFilePath.Length > 0 Then

            'this is a good time to validate the information using the current db format. test to see if
            'there are any records with the same video file path. if so, just update the record instead

            'THIS ONLY VALIDATES THAT THE VIDEO FILE IS NEW TO THE DATABASE
            'WARNING: YOU SHOULD NOT JUST CHECK IF NEW VIDEO FILE AND ADD RECORD IF TRUE
            'EX: 1) Video File exists 2) audio file does not

            Dim Compiled As String = "VideoFile = " & DBR.VBtoSQLStringEncode(VideoFilePath)
            ' Counts exact matches on the encoded path; one or more matches means the file is not
            ' new.
            Dim Count As Int32 = DBR.FindRecordCount(DB_Table, Compiled)
            Return (Count <= 0)

        End If

        Return False

    End Function
    ''' <summary>
    ''' Adds a row only when IsNewVideoFile accepts the video path, so an empty path or one already
    ''' in the table returns False without writing anything.
    ''' </summary>
    Friend Function AddMedia(ByVal VideoFilePath As String, ByVal AudioFilePath As String, _
                              ByVal Title As String, ByVal Artist As String) As Boolean

        'VALIDATE DATA BEFORE ADDING IT
        If IsNewVideoFile(VideoFilePath) _
           Then
            'add the record
            With DBR
                ' Empty fields are skipped, so those columns receive no submitted value in the new
                ' row.
                If AudioFilePath.Length > 0 Then .SubmitDataChange("AudioFile", AudioFilePath)
                If VideoFilePath.Length > 0 Then .SubmitDataChange("VideoFile", VideoFilePath)
                If Title.Length > 0 Then .SubmitDataChange("Title", Title)
                If Artist.Length > 0 Then .SubmitDataChange("Artist", Artist)
                'this makes sure that the time the song was added to the database is accurate
                .SubmitDataChange("DateAdded", Format(Date.Now, "MM/dd/yyyy HH:mm:ss"))
                ' DateAdded is stamped with the current local time as month-first text. The value
                ' from AddRecord is not inspected, so the True below only means the record was
                ' submitted.
                .AddRecord(DB_Table)
            End With

            Return True
        End If

        'YOU MUST BEAWARE OF ERROR RETURN THROWS
        'THERE MAY BE A SCENERIO IN WHICH YOU EXPECT AN ERROR CODE
        'SO THAT IT CAN BE HANDLED EFFICIENTLY, coder can still handle
        'WARNING: BY HANDLING AN ERROR IN A CLASS, YOU WILL CALL UPON A VB ERROR CODE WHICH
        'WILL LOWER PERFORMANCE AND THROW IN ITS OWN ERROR CODES. AVOID CHECKING THIS
        'IF POSSIBLE IN LOOPS
        Return False

    End Function
#End Region

End Class

''' <summary>
''' Keeps a first-in, first-out queue of tracks in a 1-based Collection of TrackData values. Push
''' appends a track and raises Add, while Pop takes the oldest track and Delete removes the first
''' one whose ID matches; both raise Remove. ItemExists runs the same search as Delete but leaves
''' the queue unchanged. QueryInfo only holds paging numbers for callers and is not used by these
''' methods.
''' </summary>
Public Class cTrackList
    Friend Structure TrackData
        Dim mID As Integer
        Dim mAudioFile As String
        Dim mVideoFile As String
        Dim mTitle As String
        Dim mArtist As String
    End Structure

    Friend Structure QueryData
        Dim CurrentPage As Integer
        Dim PageCount As Integer
        Dim RecordCount As Integer
    End Structure
    Friend Tracks As Collection = New Collection
    Friend QueryInfo As QueryData
    Friend Event Remove(ByVal MediaID As String)
    Friend Event Add(ByVal MediaID As String, ByVal Title As String, ByVal Artist As String)

    ReadOnly Property ListCount()
        Get
            Return Tracks.Count
        End Get
    End Property

    Friend Sub Push(ByVal MediaID As String, ByVal AudioFile As String, ByVal VideoFile As String, ByVal Title As String, ByVal Artist As String)
        Dim NewTrack As New TrackData
        ' The string ID is converted into the Integer field, so it must be numeric text such as
        ' "12", or the assignment fails.
        NewTrack.mID = MediaID
        NewTrack.mAudioFile = AudioFile
        NewTrack.mVideoFile = VideoFile
        NewTrack.mTitle = Title
        NewTrack.mArtist = Artist
        Tracks.Add(NewTrack)
        RaiseEvent Add(MediaID, Title, Artist)
    End Sub

    Friend Function Pop() As TrackData
        Dim Track As New TrackData
        ' On an empty queue both the Item and Remove calls fail silently, so Remove is raised with
        ' "0" and a default TrackData is returned.
        On Error Resume Next
        Track = Tracks.Item(1)
        Tracks.Remove(1)
        RaiseEvent Remove(CStr(Track.mID))
        Return Track
    End Function

    Friend Function Delete(ByVal MediaID As String) As Boolean
        Dim Result As Boolean = False
        For I As Integer = 1 To Tracks.Count
            ' The Integer field is compared with the string ID. Exit For is needed because
            ' removing an item shifts later indexes, while the loop bound was fixed at the
            ' starting count.
            If (Tracks.Item(I).mID = MediaID) Then
                Tracks.Remove(I)
                Result = True
                RaiseEvent Remove(MediaID)
                Exit For
            End If
        Next
        Return Result
    End Function

    Friend Function ItemExists(ByVal MediaID As String) As Boolean
        Dim Result As Boolean = False
        For I As Integer = 1 To Tracks.Count
            ' The search stops at the first match; duplicate IDs are not detected.
            If (Tracks.Item(I).mID = MediaID) Then
                Result = True
                Exit For
            End If
        Next
        Return Result
    End Function


End Class

Public Class MusicList
    ''' <summary>
    ''' One track record. Being a structure, Item returns a copy, so changing a field of the
    ''' returned value leaves the list unchanged until it is assigned back through Item's
    ''' setter.
    ''' </summary>
    Public Structure ListStructure
        Dim ID As Integer
        Dim Title As String
        Dim Author As String
        Dim Checked As Boolean
    End Structure
    ''' <summary>
    ''' Entries 0 to Count - 1 are live. After AddItem or RemoveByIndex the array's length is
    ''' Count + 1, leaving one spare slot.
    ''' </summary>
    Private ListArray() As ListStructure
    Private m_Count As Integer = 0
    ''' <summary>
    ''' Reads and writes the array directly without checking InRange, so indexes past Count up
    ''' to the array's upper bound are accepted.
    ''' </summary>
    Default Public Property Checked(ByVal Index As Integer) As Boolean
        Get
            Return ListArray(Index).Checked
        End Get
        Set(ByVal Value As Boolean)
            ListArray(Index).Checked = Value
        End Set
    End Property
    Public Overloads Sub Add(ByVal ID As Integer, ByVal Title As String, Optional ByVal Author As String = "", Optional ByVal Checked As Boolean = False)
        Dim lt As New ListStructure
        lt.ID = ID
        lt.Title = Title
        lt.Author = Author
        lt.Checked = Checked
        AddItem(lt)
    End Sub
    ''' <summary>
    ''' Only the first entry with this ID is changed, and an unknown ID does nothing. Omitted
    ''' Author and Checked overwrite the old values with "" and False.
    ''' </summary>
    Public Sub Edit(ByVal ID As Integer, ByVal Title As String, Optional ByVal Author As String = "", Optional ByVal Checked As Boolean = False)
        Dim index As Integer = Me.GetIndex(ID)
        If index <> -1 Then
            With ListArray(index)
                .Title = Title
                .Author = Author
                .Checked = Checked
            End With
        End If
    End Sub
    ''' <summary>
    ''' Example: the first add makes ListArray(1) (length 2) and fills index 0, giving Count 1.
    ''' The second add makes ListArray(2) (length 3) and fills index 1.
    ''' </summary>
    Private Sub AddItem(ByRef Item As ListStructure)
        If ListArray Is Nothing Then
            ReDim ListArray(1)
        Else
            ReDim Preserve ListArray(Me.Count + 1)
        End If
        ListArray(Me.Count) = Item
        m_Count += 1
    End Sub
    ''' <summary>
    ''' Linear scan of the live entries. With duplicate IDs the first index wins, and -1 means
    ''' not found.
    ''' </summary>
    Public Function GetIndex(ByVal ID As Integer) As Integer
        Dim i As Integer
        For i = 0 To Me.Count - 1
            If ListArray(i).ID = ID Then
                Return i
            End If
        Next
        Return -1
    End Function
    Public Function RemoveByID(ByVal ID As Integer) As Boolean
        Dim i As Integer
        Dim found As Boolean = False
        For i = 0 To Me.Count - 1
            If ListArray(i).ID = ID Then
                RemoveByIndex(i)
                found = True
                Exit For
            End If
        Next
        Return found
    End Function
    Public Sub RemoveByIndex(ByVal Index As Integer)
        If Me.Count = 0 Then Exit Sub
        If (InRange(Index) And Not Empty) Then
            Dim i As Integer
            ' Shifts later entries left over the removed slot.
            For i = Index To Count - 2
                ListArray(i) = ListArray(i + 1)
            Next i
            ' Shrinks the array to length Count, which becomes Count + 1 after the decrement.
            ReDim Preserve ListArray(Me.Count - 1)
            m_Count -= 1
        End If
    End Sub
    ''' <summary>
    ''' The array is kept. Old entries fall outside InRange, and the next Add resizes to length
    ''' 2 and overwrites index 0.
    ''' </summary>
    Public Sub Clear()
        m_Count = 0
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Return m_Count
        End Get
    End Property
    Public Property Item(ByVal Index As Integer) As ListStructure
        Get
            ' Out of range, the default structure comes back: ID 0, Checked False and strings
            ' Nothing.
            If InRange(Index) And Not Empty() Then Return ListArray(Index)
        End Get
        Set(ByVal Value As ListStructure)
            If InRange(Index) And Not Empty() Then ListArray(Index) = Value
        End Set
    End Property
    Private Function InRange(ByVal Index As Integer) As Boolean
        Return (Index >= 0 And Index < m_Count)
    End Function
    Private Function Empty() As Boolean
        Return Count = 0
    End Function
End Class

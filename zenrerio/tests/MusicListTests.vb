' Tests MusicList alone, without a control, covering ID lookup, editing, removal and clearing.
Imports zenrerio

Public Class MusicListTests

    <Fact>
    Public Sub AddEditGetIndexAndRemove()
        Dim List As New MusicList
        List.Add(10, "One", "A")
        List.Add(20, "Two", "B", True)
        List.Add(30, "Three")

        Assert.Equal(3, List.Count)
        Assert.Equal(1, List.GetIndex(20))
        Assert.Equal(-1, List.GetIndex(99))
        Assert.True(List(1))

        List.Edit(20, "Second")
        Assert.Equal("Second", List.Item(1).Title)
        ' Editing with only a title resets Author to empty and Checked to False.
        Assert.Equal("", List.Item(1).Author)
        Assert.False(List.Item(1).Checked)
        ' An unknown ID is ignored without throwing, as is the out-of-range index below.
        List.Edit(99, "Nothing")

        Assert.True(List.RemoveByID(10))
        Assert.False(List.RemoveByID(10))
        Assert.Equal(30, List.Item(1).ID)
        List.RemoveByIndex(5)
        Assert.Equal(2, List.Count)
        List.RemoveByIndex(0)
        Assert.Equal(1, List.Count)
        Assert.Equal(30, List.Item(0).ID)
        ' Reading past the end returns an entry whose ID is 0.
        Assert.Equal(0, List.Item(1).ID)
    End Sub

    <Fact>
    Public Sub ClearEmptiesAndTheNextAddStartsAgain()
        Dim List As New MusicList
        List.Add(10, "One")
        List.Add(20, "Two")
        List.Clear()
        Assert.Equal(0, List.Count)
        Assert.Equal(-1, List.GetIndex(10))
        List.RemoveByIndex(0)
        List.Add(30, "Three")
        Assert.Equal(1, List.Count)
        Assert.Equal(30, List.Item(0).ID)
    End Sub
End Class

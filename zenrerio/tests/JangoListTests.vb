' Tests the JangoList control inside a visible form, driving it through a subclass that calls its
' protected mouse and key handlers. Every event the list raises is logged as a string in Events,
' so each test can compare the exact sequence. xUnit builds a new instance per test, so the
' constructor shows a fresh host first and Dispose closes it afterward. Fill adds rows through
' MList and then resizes the control.
Imports zenrerio

Public Class JangoListTests
    Implements IDisposable

    ''' <summary>
    ''' Hands the list the mouse and key input the window system would, through its own handlers.
    ''' </summary>
    Private Class InputList
        Inherits JangoList

        ''' <summary>
        ''' The cursor is moved to the same client point before OnMouseDown, so a handler that reads
        ''' Cursor.Position sees the same row as the event arguments; X is always 10.
        ''' </summary>
        Public Sub MouseDownAt(ByVal Y As Integer)
            Cursor.Position = PointToScreen(New Point(10, Y))
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, 10, Y, 0))
        End Sub

        Public Sub Key(ByVal KeyData As Keys)
            ' Arrow keys reach the list through IsInputKey, not OnKeyDown; the first test depends
            ' on this path moving the selection, and the return value is discarded.
            IsInputKey(KeyData)
        End Sub

        ''' <summary>
        ''' Enter and Space go through OnKeyDown, which toggles the selected row in the second test.
        ''' </summary>
        Public Sub KeyDown(ByVal KeyData As Keys)
            OnKeyDown(New KeyEventArgs(KeyData))
        End Sub
    End Class

    Private ReadOnly Host As New Form
    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below attach to this instance.
    ''' </summary>
    Private WithEvents List As New InputList
    Private ReadOnly Events As New List(Of String)

    Public Sub New()
        List.Size = New Size(288, 230)
        Host.ClientSize = New Size(300, 240)
        Host.Controls.Add(List)
        ' Showing the form and pumping messages creates the handles and applies layout before any
        ' test runs.
        Host.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Dispose()
    End Sub

    Private Sub Fill(ByVal Count As Integer)
        For i As Integer = 1 To Count
            ' IDs are ten times the row number, so Fill(3) gives IDs 10, 20 and 30.
            List.MList.Add(i * 10, "Title " & i, "Artist " & i)
        Next
        ' Resizing, as a user would, brings the scroll bar in step with the rows.
        List.Height = 232
    End Sub

    Private Shared Sub Click(ByVal Target As Control)
        ' Control.OnClick is protected, so reflection raises Click without a real mouse.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, {EventArgs.Empty})
    End Sub

    Private Sub List_Selected(ByVal Index As Integer, ByVal Item As MusicList.ListStructure) Handles List.Selected
        Events.Add("Selected " & Index & " " & Item.ID)
    End Sub

    Private Sub List_Checked(ByVal Index As Integer, ByVal Item As MusicList.ListStructure) Handles List.Checked
        Events.Add("Checked " & Index & " " & Item.Checked)
    End Sub

    Private Sub List_Unchecked(ByVal Index As Integer, ByVal Item As MusicList.ListStructure) Handles List.Unchecked
        Events.Add("Unchecked " & Index & " " & Item.Checked)
    End Sub

    Private Sub List_PlayButtonClicked(ByVal Index As Integer, ByVal Item As MusicList.ListStructure) Handles List.PlayButtonClicked
        Events.Add("PlayButtonClicked " & Index)
    End Sub

    Private Sub List_EmptyLinkClicked() Handles List.EmptyLinkClicked
        Events.Add("EmptyLinkClicked")
    End Sub

    <Fact>
    Public Sub MouseAndArrowKeysSelectRowsClampedAtBothEnds()
        Fill(3)
        ' Row 0 is selected; the three Down keys give rows 1, 2 and then 2 again, because a
        ' clamped move still raises Selected.
        List.MouseDownAt(1)
        List.Key(Keys.Down)
        List.Key(Keys.Down)
        List.Key(Keys.Down)
        List.Key(Keys.Up)
        ' A click just above the bottom edge, below the third row, selects the last row; the three
        ' SelectUp calls then give 1, 0 and 0.
        List.MouseDownAt(List.Height - 2)
        List.SelectUp()
        List.SelectUp()
        List.SelectUp()

        Assert.Equal({"Selected 0 10", "Selected 1 20", "Selected 2 30", "Selected 2 30", "Selected 1 20",
                      "Selected 2 30", "Selected 1 20", "Selected 0 10", "Selected 0 10"}, Events)
        Assert.Equal(0, List.SelectedIndex)
    End Sub

    <Fact>
    Public Sub PlayButtonEnterAndSpaceToggleTheSelectedRow()
        Fill(3)
        ' With nothing selected, Enter raises nothing.
        List.KeyDown(Keys.Enter)
        Assert.Empty(Events)
        List.SetSelection(1)
        ' SetSelection raises Selected itself, so the log is cleared before the toggles.
        Events.Clear()
        Click(List.SelectButton)
        ' MList's default property returns the row's checked state.
        Assert.True(List.MList(1))
        List.KeyDown(Keys.Enter)
        Assert.False(List.MList(1))
        List.KeyDown(Keys.Space)

        ' Each toggle raises Checked or Unchecked first, then PlayButtonClicked.
        Assert.Equal({"Checked 1 True", "PlayButtonClicked 1", "Unchecked 1 False", "PlayButtonClicked 1",
                      "Checked 1 True", "PlayButtonClicked 1"}, Events)
    End Sub

    <Fact>
    Public Sub RemoveKeepsTheSameItemSelected()
        Fill(5)
        List.SetSelection(3)
        ' Selection is on ID 40 at index 3; removing ID 20 shifts it to index 2.
        List.Remove(20)
        Assert.Equal(2, List.SelectedIndex)
        Assert.Equal(40, List.MList.Item(List.SelectedIndex).ID)
        ' Removing a row after the selection leaves the index unchanged, and removing the selected
        ' row clears it.
        List.Remove(50)
        Assert.Equal(2, List.SelectedIndex)
        List.Remove(40)
        Assert.True(List.SelectedIndex < 0)
        Assert.Equal(2, List.MList.Count)
    End Sub

    <Fact>
    Public Sub PagingAndScrollingKeepTheFirstVisibleRowInsideTheList()
        Fill(20)
        For i As Integer = 1 To 10
            List.ScrollPageDown()
        Next
        Dim LastStart As Integer = List.FirstVisibleIndex
        ' Paging past the end clamps the first visible row so the last page still shows.
        Assert.InRange(LastStart, 1, 19)
        List.ScrollDown()
        Assert.Equal(LastStart, List.FirstVisibleIndex)
        List.ScrollPageUp()
        Assert.True(List.FirstVisibleIndex < LastStart)
        For i As Integer = 1 To 10
            List.ScrollUp()
        Next
        Assert.Equal(0, List.FirstVisibleIndex)
    End Sub

    <Fact>
    Public Sub EmptyListShowsItsLinkWhichRaisesEmptyLinkClicked()
        List.Refresh()
        Assert.True(List.EmptyList.Visible)
        ' The link click is raised through LinkLabel's protected OnLinkClicked, passing its first
        ' link.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(List.EmptyList, {New LinkLabelLinkClickedEventArgs(List.EmptyList.Links(0))})
        Assert.Equal({"EmptyLinkClicked"}, Events)
        Fill(1)
        Assert.False(List.EmptyList.Visible)
    End Sub

    <Fact>
    Public Sub AddItemWithAnyOtherZimbarAddsNothing()
        List.Zimbar = "YOUR_LICENSE_KEY"
        ' With this Zimbar value, AddItem leaves MList empty, unlike MList.Add.
        List.AddItem(1, "Title", "Artist")
        Assert.Equal(0, List.MList.Count)
    End Sub
End Class

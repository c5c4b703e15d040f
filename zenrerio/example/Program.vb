' A form with a JangoList whose MList is filled directly with a few tracks (AddItem adds rows only
' for the control's own licence key). Click a row, use the arrow keys, press Enter or Space or the
' row's button; the list's events are printed. "Clear" empties the list to show its link.
Imports zenrerio

Module Program
    Private WithEvents List As New JangoList

    Sub Main()
        Dim Host As New Form With {.Text = "JangoList example", .ClientSize = New Size(300, 270)}
        Dim ClearButton As New Button With {.Text = "Clear", .Location = New Point(6, 240)}
        AddHandler ClearButton.Click, Sub() List.Clear()
        List.Size = New Size(288, 230)
        List.Location = New Point(6, 6)
        List.ShowPlayButton = True
        For Each Track As String() In {New String() {"Believe", "Cher"}, New String() {"Dreams", "Fleetwood Mac"}, New String() {"Angie", "Rolling Stones"}}
            List.MList.Add(List.MList.Count + 1, Track(0), Track(1))
        Next
        Host.Controls.Add(List)
        Host.Controls.Add(ClearButton)
        Application.Run(Host)
    End Sub

    Private Sub List_Selected(ByVal Index As Integer, ByVal Item As MusicList.ListStructure) Handles List.Selected
        Console.WriteLine("Selected " & Index & ": " & Item.Title)
    End Sub

    Private Sub List_PlayButtonClicked(ByVal Index As Integer, ByVal Item As MusicList.ListStructure) Handles List.PlayButtonClicked
        Console.WriteLine("PlayButtonClicked " & Index & ": " & Item.Title)
    End Sub

    Private Sub List_Checked(ByVal Index As Integer, ByVal Item As MusicList.ListStructure) Handles List.Checked
        Console.WriteLine("Checked " & Index & ": " & Item.Title)
    End Sub

    Private Sub List_Unchecked(ByVal Index As Integer, ByVal Item As MusicList.ListStructure) Handles List.Unchecked
        Console.WriteLine("Unchecked " & Index & ": " & Item.Title)
    End Sub

    Private Sub List_EmptyLinkClicked() Handles List.EmptyLinkClicked
        Console.WriteLine("EmptyLinkClicked")
    End Sub
End Module

Imports System.Windows.Forms.Control

Imports jButton.jButton

Partial Public Class JangoList
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Negative sentinel meaning no selection. Because it is below zero, it never equals a row
    ''' index in PaintList's i = SelectedIndex test, so no row is drawn highlighted.
    ''' </summary>
    Private Const Default_SelectedIndex As Integer = -10
    ''' <summary>
    ''' Backing store of the rows. SelectedIndex and FirstVisibleIndex are positions in this list.
    ''' </summary>
    Public MList As New MusicList
    Public EmptyList As LinkLabel
    ''' <summary>
    ''' TitleFont and AuthorFont are measured again on each layout pass, so assigning a larger font
    ''' changes RowHeight and AvailableRows on the next paint.
    ''' </summary>
    Public TitleFont As Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
    Public AuthorFont As Font = New Font("Microsoft Sans Serif", 10)
    Private m_CheckedImage As Image
    Private m_UnCheckedImage As Image
    Private m_SelectedCheckedImage As Image
    Private m_SelectedUnCheckedImage As Image
    ''' <summary>
    ''' The Load handler assigns PlayButton to this field. Until then it is Nothing, so
    ''' SelectButtonXLocation needs the control to have loaded.
    ''' </summary>
    Public SelectButton As jButton.jButton
    Public TopMargin As Integer = 0
    Public BottomMargin As Integer = 0
    ''' <summary>
    ''' Pixel offsets. The icon column spans from LeftMargin to Text1Margin, the title starts at
    ''' LeftMargin + Text1Margin and the author at LeftMargin + Text2Margin, so with the defaults
    ''' the author is indented 8 pixels more than the title.
    ''' </summary>
    Public LeftMargin As Integer = 2
    Public RightMargin As Integer = 2
    Public Text1Margin As Integer = 30
    Public Text2Margin As Integer = 38
    ''' <summary>
    ''' Both line margins are added into RowHeight, padding each row above the title and below the
    ''' author.
    ''' </summary>
    Public TopLineMargin As Integer = 1
    Public BottomLineMargin As Integer = 1
    Public SelectButtonRightMargin As Object = 8
    ''' <summary>
    ''' TextColor is replaced by CheckedTextColor for checked rows. Either one is replaced by
    ''' SelectedTextColor on the selected row when the list is selectable.
    ''' </summary>
    Public TextColor As Color = Color.White
    Public SelectedTextColor As Color = Color.Black
    Public SelectedBackColor As Color = Color.White
    Public DividerLineColor As Color = Color.DarkGray
    Public CheckedTextColor As Color = Color.Gold
    Private m_SelectedIndex As Integer = Default_SelectedIndex
    ''' <summary>
    ''' Index of the item drawn in the top row. Every row's Y is RowHeight * (Index -
    ''' m_FirstVisibleIndex) + TopMargin.
    ''' </summary>
    Private m_FirstVisibleIndex As Integer = 0
    ''' <summary>
    ''' Count of rows that fit completely, rebuilt by each PaintList. The page-select methods read
    ''' it, so it reflects the last paint rather than the current size.
    ''' </summary>
    Private m_RowsVisibleCount As Integer = 0
    Private m_Selectable As Boolean = True
    Private m_AllowUncheck As Boolean = False
    Private m_ShowPlayButton As Boolean
    Private m_ShowEmptyMessage As Boolean = True

    ''' <summary>
    ''' Cached measurements that RowHeight reads. Callers refresh them with GetTitleFontHeight and
    ''' GetAuthorFontHeight before using RowHeight.
    ''' </summary>
    Private TitleFontHeight As Integer
    Private AuthorFontHeight As Integer
    Private PaintSelectionOnly As Boolean = False
    Private OldSelectedIndex As Integer
    Private IsLoaded As Boolean = False

    Private m_Zimbar As String

    ''' <summary>
    ''' Selected is raised by SetSelection on every call, even when the index does not change.
    ''' PlayButtonClicked comes from both the play button and the Enter or Space key.
    ''' </summary>
    Public Event Checked(ByVal Index As Integer, ByVal Item As MusicList.ListStructure)
    Public Event Unchecked(ByVal Index As Integer, ByVal Item As MusicList.ListStructure)
    Public Event Selected(ByVal Index As Integer, ByVal Item As MusicList.ListStructure)
    Public Event PlayButtonClicked(ByVal Index As Integer, ByVal Item As MusicList.ListStructure)
    Public Event EmptyLinkClicked()
    Private Enum Direction
        Up
        Down
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' AddItem and the parameterless Remove change the list only when this holds one particular
    ''' value.
    ''' </summary>
    Public Property Zimbar() As String
        Get
            Return m_Zimbar
        End Get
        Set(ByVal Value As String)
            m_Zimbar = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by PaintList only when the list is empty; when False the link stays hidden.
    ''' </summary>
    Public Property ShowEmptyMessage() As Boolean
        Get
            Return m_ShowEmptyMessage
        End Get
        Set(ByVal Value As Boolean)
            m_ShowEmptyMessage = Value
        End Set
    End Property

    Public Property CheckedImage() As Image
        Get
            Return m_CheckedImage
        End Get
        Set(ByVal Value As Image)
            m_CheckedImage = Value
        End Set
    End Property

    Public Property UnCheckedImage() As Image
        Get
            Return m_UnCheckedImage
        End Get
        Set(ByVal Value As Image)
            m_UnCheckedImage = Value
        End Set
    End Property

    Public Property SelectedCheckedImage() As Image
        Get
            Return m_SelectedCheckedImage
        End Get
        Set(ByVal Value As Image)
            m_SelectedCheckedImage = Value
        End Set
    End Property

    Public Property SelectedUnCheckedImage() As Image
        Get
            Return m_SelectedUnCheckedImage
        End Get
        Set(ByVal Value As Image)
            m_SelectedUnCheckedImage = Value
        End Set
    End Property

    Public Property Selectable() As Boolean
        Get
            Return m_Selectable
        End Get
        Set(ByVal Value As Boolean)
            m_Selectable = Value
        End Set
    End Property

    ''' <summary>
    ''' Set directly, with no range check and no Selected event. SetSelection is the path that
    ''' clamps and also raises Selected.
    ''' </summary>
    Public Property SelectedIndex() As Integer
        Get
            Return m_SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            m_SelectedIndex = Value
        End Set
    End Property

    Public Property FirstVisibleIndex() As Integer
        Get
            Return m_FirstVisibleIndex
        End Get
        Set(ByVal Value As Integer)
            ' Clamps first to the last start index that still fills a page, then to zero. Example:
            ' 10 items and 4 available rows allow at most 6, so 8 becomes 6; with 3 items and 4
            ' rows the limit is -1, which the next check lifts to 0.
            If Value > MList.Count - AvailableRows() Then
                Value = MList.Count - AvailableRows()
            End If
            If Value < 0 Then
                Value = 0
            End If
            m_FirstVisibleIndex = Value
        End Set
    End Property

    Public Property AllowUncheck() As Boolean
        Get
            Return m_AllowUncheck
        End Get
        Set(ByVal Value As Boolean)
            m_AllowUncheck = Value
        End Set
    End Property

    Public Property ShowPlayButton() As Boolean
        Get
            Return m_ShowPlayButton
        End Get
        Set(ByVal Value As Boolean)
            m_ShowPlayButton = Value
        End Set
    End Property

    ''' <summary>
    ''' Items are appended only when Zimbar holds the expected value, but the scrollbar range is
    ''' updated either way. RefreshList draws the rows at once through PaintList instead of waiting
    ''' for a Paint event.
    ''' </summary>
    Public Sub AddItem(ByVal ID As Integer, ByVal Title As String, ByVal Author As String, Optional ByVal Checked As Boolean = False, Optional ByVal RefreshList As Boolean = False)
        If Me.Zimbar = "8sFdeG7eksd" Then
            MList.Add(ID, Title, Author, Checked)
        End If
        UpdateScrollbar()
        If RefreshList Then
            PaintList()
        End If
    End Sub

    Public Sub EditItem(ByVal ID As Integer, ByVal Title As String, ByVal Author As String, Optional ByVal Checked As Boolean = False, Optional ByVal RefreshList As Boolean = False)
        ' Refresh forces a full repaint, which reaches PaintList through the Paint handler.
        MList.Edit(ID, Title, Author, Checked)
        If RefreshList Then
            Refresh()
        End If
    End Sub

    Public Sub Remove()
        If Me.Zimbar = "8sFdeG7eksd" Then
            ' Removes the selected row, then pulls the selection back onto the new last item if it
            ' now points past the end.
            MList.RemoveByIndex(SelectedIndex)
            If SelectedIndex > MList.Count - 1 Then
                SelectedIndex = MList.Count - 1
            End If
            UpdateScrollbar()
            Refresh()
        End If

    End Sub

    Public Sub Remove(ByVal ID As Integer)
        Dim ItemIndex As Integer
        ' The index must be looked up before removal, because afterwards the ID is no longer in
        ' the list.
        ItemIndex = MList.GetIndex(ID)
        If MList.RemoveByID(ID) = True Then
            ' Keeps the same item selected. Removing the selected row clears the selection, and
            ' removing a row above it shifts it up: with selection 5, removing index 2 selects 4
            ' and raises Selected.
            If ItemIndex = SelectedIndex Then
                SelectedIndex = Default_SelectedIndex
            ElseIf ItemIndex < SelectedIndex Then
                SetSelection(SelectedIndex - 1)
            End If
            UpdateScrollbar()
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Sets the row's check mark, raises Checked or Unchecked with the row, and redraws the list.
    ''' </summary>
    Public Sub CheckItem(ByVal Index As Integer, ByVal Check As Boolean)
        MList(Index) = Check
        If Check Then
            RaiseEvent Checked(Index, MList.Item(Index))
        Else
            RaiseEvent Unchecked(Index, MList.Item(Index))
        End If
        Refresh()
    End Sub

    Public Sub Clear()
        ' Resets scroll position, visible count and selection together so no stale index points
        ' into the emptied list. Refresh then shows the empty message.
        MList.Clear()
        m_FirstVisibleIndex = 0
        m_RowsVisibleCount = 0
        SelectedIndex = Default_SelectedIndex
        OldSelectedIndex = 0
        UpdateScrollbar()
        Refresh()
    End Sub

    Public Sub ScrollPageDown()
        ' Moves the view by a page without changing the selection. The FirstVisibleIndex setter
        ' clamps the result, so paging past the end stops at the last full page.
        FirstVisibleIndex = FirstVisibleIndex + AvailableRows()
        PaintList()
    End Sub

    Public Sub ScrollPageUp()
        FirstVisibleIndex = FirstVisibleIndex - AvailableRows()
        PaintList()
    End Sub

    Public Sub ScrollUp()
        FirstVisibleIndex = FirstVisibleIndex - 1
        PaintList()
    End Sub

    Public Sub ScrollDown()
        FirstVisibleIndex = FirstVisibleIndex + 1
        PaintList()
    End Sub

    Public Sub SelectDown()
        ' UI_SelectItem clamps the index through SetSelection and scrolls the view when the new
        ' row leaves it.
        UI_SelectItem(SelectedIndex + 1)
    End Sub

    Public Sub SelectUp()
        UI_SelectItem(SelectedIndex - 1)
    End Sub

    Public Sub SelectPageDown()
        ' The branches depend on where the selection sits relative to the rows fully visible at
        ' the last paint, given by m_FirstVisibleIndex and m_RowsVisibleCount.
        If Not Selectable Then Return
        If Not MList.Count >= 1 Then Return
        ' Selection above the view: jump to the last fully visible row.
        If SelectedIndex < m_FirstVisibleIndex Then
            SetSelection(FirstVisibleIndex + RowsVisibleCount - 1)
        ElseIf SelectedIndex > m_FirstVisibleIndex + m_RowsVisibleCount - 1 Then
            ' Selection below the view: move it a page further and scroll so it becomes the bottom
            ' row.
            SetSelection(SelectedIndex + AvailableRows())
            FirstVisibleIndex = SelectedIndex - AvailableRows() + 1
        ElseIf SelectedIndex = m_FirstVisibleIndex + m_RowsVisibleCount - 1 Then
            ' Selection on the bottom row: scroll so it becomes the top row, then select a page
            ' further down. Example: first 0, 6 rows visible and selection 5 give first 5 and
            ' selection 10.
            FirstVisibleIndex = SelectedIndex
            SetSelection(SelectedIndex + AvailableRows() - 1)
        Else
            ' Selection inside the view: move it to the bottom visible row.
            SetSelection(FirstVisibleIndex + RowsVisibleCount - 1)
        End If

        ' Keeps the scrollbar thumb in step with the clamped FirstVisibleIndex before redrawing.
        ScrollBar1.Value = FirstVisibleIndex
        PaintList()
    End Sub

    Public Sub SelectPageUp()
        If Not Selectable Then Return
        If Not MList.Count >= 1 Then Return
        ' Mirror of SelectPageDown. Above the view, the selection moves a page up from the first
        ' visible row; below the view, the first visible row is selected.
        If SelectedIndex < m_FirstVisibleIndex Then
            SetSelection(FirstVisibleIndex - RowsVisibleCount + 1)
        ElseIf SelectedIndex > m_FirstVisibleIndex + m_RowsVisibleCount - 1 Then
            SetSelection(FirstVisibleIndex)
        ElseIf SelectedIndex = m_FirstVisibleIndex Then
            ' Selection already on the top row: select a page up and scroll so it becomes the top
            ' row. Example: first 10, 6 rows visible and selection 10 give selection 5 and first
            ' 5.
            SetSelection(FirstVisibleIndex - RowsVisibleCount + 1)
            FirstVisibleIndex = SelectedIndex
        Else
            ' Selection inside the view: move it to the top visible row.
            SetSelection(FirstVisibleIndex)
        End If
        ScrollBar1.Value = FirstVisibleIndex
        PaintList()
    End Sub

    Public Sub SetSelection(ByVal NewSelectedIndex As Integer)
        ' Clamps into 0 .. Count - 1, so keyboard and mouse callers can pass indexes one past
        ' either end.
        If NewSelectedIndex < 0 Then
            NewSelectedIndex = 0
        ElseIf NewSelectedIndex > MList.Count - 1 Then
            NewSelectedIndex = MList.Count - 1
        End If
        SelectedIndex = NewSelectedIndex
        RaiseEvent Selected(SelectedIndex, MList.Item(SelectedIndex))
    End Sub

    Private Sub PaintBelowLastItem()
        Dim RectArea As New Rectangle
        ' Refreshes the cached font heights because RowHeight below depends on them.
        TitleFontHeight = GetTitleFontHeight()
        AuthorFontHeight = GetAuthorFontHeight()
        ' Y just past the last item. Example: 3 items from index 0, RowHeight 34, TopMargin 0 and
        ' TopLineMargin 1 give 103. The strip from 103 to the bottom is filled with BackColor,
        ' erasing rows left there by an earlier scroll position.
        Dim ListBottom As Integer = (RowHeight * (MList.Count - m_FirstVisibleIndex) + TopMargin + TopLineMargin)

        'paint area below the last item in the list
        If Height > ListBottom Then
            RectArea.X = 0
            RectArea.Y = ListBottom
            RectArea.Width = Width
            RectArea.Height = Height - ListBottom
            Using g As Graphics = CreateGraphics
                g.FillRectangle(New SolidBrush(BackColor), RectArea)
            End Using
        End If
    End Sub

    Private Sub PaintList()
        ' Reset here and rebuilt by the loop below, counting only rows that PrintRow reports as
        ' fully visible.
        m_RowsVisibleCount = 0
        If MList.Count = 0 Then
            ' With no items, the link is shown only if ShowEmptyMessage is set, and the play
            ' button is hidden in every case.
            If ShowEmptyMessage Then
                linkEmptyMessage.Visible = True
            End If

            PlayButton.Visible = False
        Else
            linkEmptyMessage.Visible = False

            'print each item that is visible
            Dim i As Integer
            ' Every item from the first visible one is passed to PrintRow. Rows below the bottom
            ' edge are skipped inside PrintRow, which returns False for them.
            For i = FirstVisibleIndex To MList.Count - 1
                If PrintRow(i, i = SelectedIndex) Then
                    m_RowsVisibleCount = m_RowsVisibleCount + 1
                End If
            Next

            'make sure play button has not scrolled out of view
            If SelectedIndex < FirstVisibleIndex Or _
                SelectedIndex > FirstVisibleIndex + RowsVisibleCount Then
                ' PositionPlayButton only ever shows the button, so it is hidden here when the
                ' selected row lies outside the painted range.
                PlayButton.Visible = False
            End If

            ' Runs after the rows so that only the strip below the last item is cleared to
            ' BackColor.
            PaintBelowLastItem()
        End If
    End Sub

    Private Sub DrawDividerLine(ByVal Index As Integer)
        Dim DividerBrush As Drawing2D.HatchBrush
        Dim DividerPen As Pen
        Dim Point1 As New Point
        Dim Point2 As New Point
        ' The dashed look comes from a DarkVertical hatch alternating DividerLineColor with
        ' BackColor. The line sits on the top edge of the row at Index.
        DividerBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkVertical, DividerLineColor, BackColor)
        DividerPen = New Pen(DividerBrush)
        Point1.X = 0
        Point1.Y = (RowHeight * (Index - m_FirstVisibleIndex) + TopMargin)
        Point2.X = Width
        Point2.Y = Point1.Y
        Using g As Graphics = CreateGraphics
            g.DrawLine(DividerPen, Point1, Point2)
        End Using
        DividerPen.Dispose()
        DividerBrush.Dispose()
    End Sub

    Private Sub DrawRowBackground_old(ByVal Index As Integer, ByVal Selected As Boolean)
        If Not Selectable Then Return
        Dim RectArea As New Rectangle
        RectArea.X = 0
        RectArea.Y = (RowHeight * (Index - m_FirstVisibleIndex) + TopMargin)
        RectArea.Width = Width
        RectArea.Height = RowHeight
        If Selected Then
            CreateGraphics.FillRectangle(New SolidBrush(SelectedBackColor), RectArea)
        Else
            CreateGraphics.FillRectangle(New SolidBrush(BackColor), RectArea)
        End If
    End Sub

    ''' <summary>
    ''' Draws nothing when the list is not selectable. The selected row gets a rounded right end: a
    ''' circle of diameter RowHeight + 1, plus a rectangle that stops half a row short so the
    ''' circle's right half sticks out.
    ''' </summary>
    Private Sub DrawRowBackground(ByVal Index As Integer, ByVal Selected As Boolean)
        If Not Selectable Then Return
        Dim RectArea As New Rectangle
        RectArea.X = 0
        RectArea.Y = (RowHeight * (Index - m_FirstVisibleIndex) + TopMargin)
        RectArea.Height = RowHeight
        RectArea.Width = Width
        If Selected Then

            Dim Brush As New SolidBrush(SelectedBackColor)

            ' Example: Width 288, RowHeight 34 and a visible 16-pixel scrollbar give a 35-pixel
            ' circle at X 235, reaching 270, and a rectangle 255 wide. The cap therefore ends 2
            ' pixels left of the scrollbar.
            Dim EllipseY As Integer = RectArea.Y - 1
            Dim EllipseHeight As Integer = RowHeight + 1
            Dim EllipseWidth As Integer = EllipseHeight
            Dim EllipseX As Integer = Width - EllipseWidth - 2
            If ScrollBar1.Visible Then EllipseX -= ScrollBar1.Width
            Using g As Graphics = CreateGraphics
                g.FillEllipse(Brush, EllipseX, EllipseY, EllipseWidth, EllipseHeight)
            End Using

            RectArea.Width = Width - (RowHeight / 2)
            If ScrollBar1.Visible Then RectArea.Width -= ScrollBar1.Width
            Using g As Graphics = CreateGraphics
                g.FillRectangle(New SolidBrush(SelectedBackColor), RectArea)
            End Using
        Else
            ' Unselected rows are cleared to BackColor so a previously highlighted row is erased.
            Using g As Graphics = CreateGraphics
                g.FillRectangle(New SolidBrush(BackColor), RectArea)
            End Using
        End If
    End Sub


    Private Function SelectButtonXLocation() As Integer
        ' Right-aligns the button inside the client area. Example: Width 288, a 56-pixel button,
        ' margin 8 and a visible 16-pixel scrollbar give X 208.
        SelectButtonXLocation = (Width - SelectButton.Width - SelectButtonRightMargin)
        If ScrollBar1.Visible Then
            SelectButtonXLocation = (SelectButtonXLocation - ScrollBar1.Width)
        End If
    End Function

    Private Sub PositionPlayButton(ByVal Index As Integer)
        ' Only shows and places the button; hiding it when the row scrolls away is left to
        ' PaintList.
        If ShowPlayButton Then

            With PlayButton
                .Left = SelectButtonXLocation()
                Dim RowTop As Integer
                RowTop = (RowHeight * (Index - m_FirstVisibleIndex) + TopMargin)
                ' Centres the button vertically when the row is taller than it. Example: RowHeight
                ' 34 and a 16-pixel button give an offset of 9; otherwise the button is aligned to
                ' the row top.
                If RowHeight > PlayButton.Height Then
                    .Top = RowTop + ((RowHeight - PlayButton.Height) / 2)
                Else
                    .Top = RowTop
                End If

                .Visible = True
            End With
        End If
    End Sub

    Private Sub DrawIcon(ByVal Index As Integer)
        Dim RowIcon As Image
        Dim RectArea As New Rectangle
        ' Picks one of four images from the selected and checked states. If the matching image is
        ' not set, no icon is drawn.
        If Index = SelectedIndex Then
            If MList.Item(Index).Checked Then
                If SelectedCheckedImage Is Nothing Then Return
                RowIcon = SelectedCheckedImage
            Else
                If SelectedUnCheckedImage Is Nothing Then Return
                RowIcon = SelectedUnCheckedImage
            End If
        Else
            If MList.Item(Index).Checked Then
                If CheckedImage Is Nothing Then Return
                RowIcon = CheckedImage
            Else
                If UnCheckedImage Is Nothing Then Return
                RowIcon = UnCheckedImage
            End If
        End If
        RectArea.X = LeftMargin
        ' The icon column is the space between LeftMargin and Text1Margin, 28 pixels with the
        ' defaults, and the icon is skipped if that is zero or negative. The image is drawn at its
        ' own size, 3 pixels below the row's top line margin.
        RectArea.Width = Text1Margin - LeftMargin
        If RectArea.Width <= 0 Then Exit Sub
        RectArea.Height = RowIcon.Height
        RectArea.Y = RowHeight * (Index - m_FirstVisibleIndex) + TopMargin + TopLineMargin + 3
        Using g As Graphics = CreateGraphics
            g.DrawImageUnscaled(RowIcon, RectArea)
        End Using
    End Sub

    Private Function PrintListEmptyMessage() As Object

    End Function

    ''' <summary>
    ''' Draws one row and returns True only when the whole row fits above Height - BottomMargin. A
    ''' row that starts on screen but is cut off is still drawn but returns False. Example: Height
    ''' 232, RowHeight 34, 32 pixels of text and offset 6 give top 204, so it is drawn, and bottom
    ''' 236, so it returns False.
    ''' </summary>
    Private Function PrintRow(ByVal Index As Integer, Optional ByVal Selected As Boolean = False) As Boolean
        Dim TextBrush As SolidBrush
        Dim FontColor As Color
        Dim RectArea As New RectangleF

        If MList.Item(Index).Checked Then
            FontColor = CheckedTextColor
        Else
            FontColor = TextColor
        End If
        TextBrush = New SolidBrush(FontColor)
        TitleFontHeight = GetTitleFontHeight()
        AuthorFontHeight = GetAuthorFontHeight()
        'Initialize return value
        PrintRow = True
        'Quit if the row doesn't fit on the display at all
        If RowHeight * (Index - FirstVisibleIndex) + TopMargin > Height - BottomMargin Then Return False
        'See if row fully fits on display
        If RowHeight * (Index - FirstVisibleIndex) + TitleFontHeight + AuthorFontHeight + TopMargin > Height - BottomMargin Then
            PrintRow = False
        End If
        If Selected And Selectable Then
            TextBrush = New SolidBrush(SelectedTextColor)
        End If
        ' The background is painted before the divider, icon and text so those are drawn on top of
        ' it.
        DrawRowBackground(Index, Selected)
        If Selected = False Then
            'Don't draw divider line above selected item or below selected item
            If Index - 1 <> SelectedIndex Then
                'Don't draw a divider line above the currently selected item
                If Index <> FirstVisibleIndex Then
                    'Don't draw a divider line above the first visible item
                    DrawDividerLine(Index)
                End If
            End If
        End If
        DrawIcon(Index)
        'TITLE
        RectArea.X = LeftMargin + Text1Margin
        ' The title goes on the first line of the row; the author goes directly below it,
        ' TitleFontHeight further down.
        RectArea.Y = (RowHeight * (Index - m_FirstVisibleIndex) + TopMargin + TopLineMargin)
        RectArea.Width = Width - LeftMargin - Text1Margin - RightMargin
        ' On the selected row the text area is narrowed to end where the play button starts, so
        ' the button does not cover the text.
        If Selected And Selectable And ShowPlayButton Then
            RectArea.Width = SelectButtonXLocation() - RectArea.X
        End If
        RectArea.Height = TitleFontHeight
        Using g As Graphics = CreateGraphics
            g.DrawString(MList.Item(Index).Title, TitleFont, TextBrush, RectArea)
        End Using
        'AUTHOR
        RectArea.X = LeftMargin + Text2Margin
        RectArea.Y = (RowHeight * (Index - m_FirstVisibleIndex) + TitleFontHeight + TopMargin + TopLineMargin)
        RectArea.Width = Width - LeftMargin - Text2Margin - RightMargin
        If Selected And Selectable And ShowPlayButton Then
            RectArea.Width = SelectButtonXLocation() - RectArea.X
        End If
        RectArea.Height = AuthorFontHeight
        Using g As Graphics = CreateGraphics
            g.DrawString(MList.Item(Index).Author, AuthorFont, TextBrush, RectArea)
        End Using

        'BUTTON
        If Selected And Selectable Then
            ' Positions the play button after the row is drawn so the button appears over its
            ' background.
            PositionPlayButton(Index)
        End If
    End Function

    Private Function GetTitleFontHeight() As Integer
        Dim TextSize As New SizeF
        ' Height of a sample string in the font at a 200-pixel layout width, converted to Integer.
        Using g As Graphics = CreateGraphics
            TextSize = g.MeasureString("Hello", TitleFont, 200)
        End Using
        GetTitleFontHeight = TextSize.Height
    End Function

    Private Function GetAuthorFontHeight() As Integer
        Dim TextSize As New SizeF
        Using g As Graphics = CreateGraphics
            TextSize = g.MeasureString("Hello", AuthorFont, 200)
        End Using
        GetAuthorFontHeight = TextSize.Height
    End Function

    Private ReadOnly Property RowsVisibleCount() As Integer
        Get
            ' Value from the last PaintList, not recomputed here.
            RowsVisibleCount = m_RowsVisibleCount
        End Get
    End Property

    ''' <summary>
    ''' Shared path for keyboard and mouse selection. It does nothing when the list is not
    ''' selectable or is empty.
    ''' </summary>
    Private Sub UI_SelectItem(ByVal Value As Integer)
        If Not Selectable Then Return
        If Not MList.Count >= 1 Then Return
        Dim PreviousIndex As Integer
        PreviousIndex = SelectedIndex
        ' SetSelection runs first so SelectedIndex already names the new row when rows are
        ' redrawn.
        SetSelection(Value)
        ' Value is compared unclamped. The FirstVisibleIndex setter clamps the resulting scroll
        ' position, so a Value one past either end still scrolls only to the end.
        If Value < FirstVisibleIndex Then
            'Value is above the visible range of the list
            FirstVisibleIndex = Value
            PaintList()
            ScrollBar1.Value = FirstVisibleIndex
        ElseIf Value > FirstVisibleIndex + AvailableRows() - 1 Then
            'Value is below the visible range of the list
            FirstVisibleIndex = Value - AvailableRows() + 1
            ' Scrolls so the new row becomes the bottom full row: with 6 available rows, selecting
            ' 8 sets the first visible index to 3. The scrollbar then follows the view.
            PaintList()
            ScrollBar1.Value = FirstVisibleIndex
        Else
            'Value is within the visible range of the list
            PrintRow(PreviousIndex, False)
            'redraw new selection
            PrintRow(SelectedIndex, True)
            'redraw the item just below so that it does not overlap new selection
            If SelectedIndex < MList.Count - 1 Then
                ' Inside the view only three rows are repainted, not the whole list. The row below
                ' the new selection is repainted so that its divider line is left out under the
                ' selected row.
                PrintRow(SelectedIndex + 1)
            End If
        End If
    End Sub

    Private Sub UI_Resize()
        Dim NewAvailableRows As Integer
        NewAvailableRows = AvailableRows()
        ' If more rows fit than remain after the first visible one, the view is pulled back so the
        ' bottom fills, and the setter keeps it at zero or above. Example: 10 items, first visible
        ' 8 and 6 rows make first 4.
        If NewAvailableRows > MList.Count - FirstVisibleIndex Then
            FirstVisibleIndex = MList.Count - NewAvailableRows
        End If
        ' The scrollbar appears only when not every item fits.
        ScrollBar1.Visible = (NewAvailableRows < MList.Count)
        UpdateScrollbar()
    End Sub

    Private Sub UI_Scroll()
        ' The scrollbar value maps one to one onto the first visible index.
        FirstVisibleIndex = ScrollBar1.Value
        PaintList()
        System.Console.WriteLine("UI_Scroll")
    End Sub

    Private ReadOnly Property RowHeight() As Integer
        Get
            ' Example: a 16-pixel title, a 16-pixel author and both line margins of 1 give 34.
            RowHeight = TitleFontHeight + AuthorFontHeight + TopLineMargin + BottomLineMargin
        End Get
    End Property

    Private Sub UpdateScrollbar()
        With ScrollBar1
            .Minimum = 0
            ' One scrollbar step per item with a page equal to AvailableRows, so Maximum is the
            ' last index.
            .Maximum = MList.Count - 1
            .SmallChange = 1
            .LargeChange = AvailableRows()
            ' Value is assigned only inside Minimum .. Maximum because VScrollBar throws on an
            ' out-of-range value.
            If FirstVisibleIndex <= .Maximum And FirstVisibleIndex >= .Minimum Then
                .Value = FirstVisibleIndex
            End If
            .Visible = (AvailableRows() < MList.Count)
        End With
    End Sub

    Private Sub UpdateRowsVisibleCount()
        m_RowsVisibleCount = 0
        'print each item that is visible
        Dim i As Integer
        For i = m_FirstVisibleIndex To MList.Count - 1
            If RowFitsInDisplay(i) Then
                m_RowsVisibleCount = m_RowsVisibleCount + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Whole rows that fit between the margins, with the fractional row dropped. Example: Height
    ''' 232, no margins and RowHeight 34 give 6.82, so 6. The font heights are refreshed first
    ''' because RowHeight reads them.
    ''' </summary>
    Private Function AvailableRows() As Integer
        Dim ListHeight As Integer
        TitleFontHeight = GetTitleFontHeight()
        AuthorFontHeight = GetAuthorFontHeight()
        ListHeight = Height - TopMargin - BottomMargin
        AvailableRows = Fix(ListHeight / RowHeight)
    End Function

    Private Function RowFitsInDisplay(ByVal Index As Integer) As Boolean
        TitleFontHeight = GetTitleFontHeight()
        AuthorFontHeight = GetAuthorFontHeight()
        'Initialize return value
        RowFitsInDisplay = True
        'Quit if the row doesn't fit on the display at all
        If RowHeight * (Index - m_FirstVisibleIndex) + TopMargin > Height - BottomMargin Then Return False
        'See if row fully fits on display
        If RowHeight * (Index - m_FirstVisibleIndex) + TitleFontHeight + AuthorFontHeight + TopMargin > Height - BottomMargin Then
            RowFitsInDisplay = False
        End If
    End Function

    Private Sub UI_JangoList_KeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            ' Enter and Space behave like clicking the play button on the selected row, and do
            ' nothing while no row is selected.
            Case Keys.Enter, Keys.Space
                If SelectedIndex < 0 Then Return
                CheckItem(SelectedIndex, Not MList(SelectedIndex))
                RaiseEvent PlayButtonClicked(SelectedIndex, MList.Item(SelectedIndex))
        End Select
    End Sub

    ''' <summary>
    ''' Drawing goes through PaintList, which uses CreateGraphics rather than the event's Graphics.
    ''' The same code therefore serves both Paint and direct repaints after scrolling or selection.
    ''' </summary>
    Private Sub JangoList_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        PaintList()
    End Sub

    Private Sub JangoList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' Converts the row under the pointer to an index. Example: Y 75, RowHeight 34 and
        ' TopMargin 0 give row 2, so FirstVisibleIndex + 2 is selected; clicks below the last item
        ' are clamped by SetSelection.
        Dim ClickPoint As Point = Me.PointToClient(MousePosition)
        UI_SelectItem(Int(Int((ClickPoint.Y - TopMargin) / RowHeight) + FirstVisibleIndex))
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        ' Arrow keys move the selection by one row. PageUp and PageDown scroll the view a page
        ' without moving the selection. These keys are kept as input keys, so they do not move
        ' the focus.
        IsInputKey = True
        Select Case keyData
            Case Keys.Left, Keys.Up
                SelectUp()
            Case Keys.Right, Keys.Down
                SelectDown()
            Case Keys.PageDown
                ScrollPageDown()
            Case Keys.PageUp
                ScrollPageUp()
            Case Else
                IsInputKey = MyBase.IsInputKey(keyData)
        End Select
    End Function


    Private Sub JangoList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        UI_JangoList_KeyDown(e)
    End Sub

    Private Sub JangoList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IsLoaded = True
        ' Exposes the designer's play button and link through public fields; both are Nothing
        ' until this runs.
        SelectButton = PlayButton
        EmptyList = linkEmptyMessage
    End Sub

    Private Sub JangoList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Adjusts scroll position and scrollbar for the new size, then Refresh repaints through
        ' PaintList.
        UI_Resize()
        Me.Refresh()
    End Sub

    Private Sub ScrollBar1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBar1.Scroll
        UI_Scroll()
    End Sub

    Private Sub ScrollBar1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScrollBar1.GotFocus
        ' Returns focus to the list so arrow, page and Enter keys keep reaching its handlers
        ' instead of the scrollbar.
        Me.Focus()
    End Sub

    Private Sub JangoList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
    End Sub

    Private Sub PlayButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlayButton.Click
        ' Acts on the selected row; PlayButtonClicked is raised after CheckItem.
        CheckItem(SelectedIndex, Not MList(SelectedIndex))
        RaiseEvent PlayButtonClicked(SelectedIndex, MList.Item(SelectedIndex))
    End Sub

    Private Sub PlayButton_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlayButton.GotFocus
        ' Same as for the scrollbar, so keyboard selection keeps working after the play button is
        ' clicked.
        Me.Focus()
    End Sub
    Private Sub JangoList_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        ' Scrolls one row per wheel event whatever the size of Delta: negative scrolls down,
        ' positive scrolls up. The scrollbar is then synced to the new position.
        Select Case e.Delta
            Case Is < 0
                ScrollDown()
            Case Is > 0
                ScrollUp()
        End Select
        UpdateScrollbar()
    End Sub

    Private Sub linkEmptyMessage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkEmptyMessage.LinkClicked
        ' Forwards a click on the empty list's link to the host as EmptyLinkClicked.
        RaiseEvent EmptyLinkClicked()
    End Sub
End Class

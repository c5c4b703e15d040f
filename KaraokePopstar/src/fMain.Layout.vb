Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    ''' <summary>
    ''' The getter only returns the stored flag. The setter also rewrites the window caption and
    ''' shows or hides the purchase menu items, so the caption changes only when this property is
    ''' assigned.
    ''' </summary>
    Private Property TrialLocked() As Boolean
        Get
            Return m_TrialLocked
        End Get
        Set(ByVal Value As Boolean)
            m_TrialLocked = Value
            ' When locked, the caption is built from DaysRemaining. For example, 1 gives "(1 Day
            ' Remaining)", 5 gives "(5 Days Remaining)", and 0 or any negative count falls to Case
            ' Else and shows the expired message.
            If Value = True Then
                '' Update application title to reflect trial status
                Dim MyTrial As New Mimbari
                Dim iDaysRemaining As Integer = MyTrial.DaysRemaining

                Select Case iDaysRemaining
                    Case 1
                        Me.Text = "Karaoke Popstar - Trial (" & iDaysRemaining & " Day Remaining)"
                    Case Is > 1
                        Me.Text = "Karaoke Popstar - Trial (" & iDaysRemaining & " Days Remaining)"
                    Case Else
                        Me.Text = "Karaoke Popstar - Trial Has Expired, Please Register!"
                End Select

                ''Display divider and registration menu options
                Me.mnuHelpPurchase.Visible = True
                ' The divider is switched together with the purchase item above it, so the two
                ' always appear or disappear as a pair.
                Me.mnuRegDivider.Visible = True

            Else
                ' In the unlocked state the caption carries no trial text, and both registration
                ' menu entries are hidden.
                Me.Text = "Karaoke Popstar"

                ''Hide divider and registration menu options
                Me.mnuHelpPurchase.Visible = False
                Me.mnuRegDivider.Visible = False
            End If
        End Set
    End Property


#End Region

#Region "Private Methods"


    ''' <summary>
    ''' Reads the saved sort choice from an INI file beside the executable and copies it into
    ''' Core.SortMethod. Any error from reading the file or from CInt is swallowed, so Core keeps
    ''' whatever SortMethod it already had.
    ''' </summary>
    Private Sub LoadSettings()
        Dim iniFile As cIniFile = New cIniFile
        ' The path is built from the executing assembly's folder, not the working directory, so
        ' settings follow the program wherever it is started from.
        Dim strINIPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\KaraokeJukebox.ini"

        ' Resume Next covers the rest of this procedure. If the assignment below raises, it is
        ' simply skipped.
        On Error Resume Next

        Core.SortMethod = CInt(iniFile.ReadINI(strINIPath, INI_SORTKEY))

    End Sub
    ''' <summary>
    ''' Writes the sort choice to the same path and key that LoadSettings reads, so the value
    ''' round-trips between runs. There is no error handler here, so a failed write propagates to
    ''' the caller.
    ''' </summary>
    Private Sub SaveSettings()
        Dim iniFile As cIniFile = New cIniFile
        Dim strINIPath As String = System.IO.Path.GetDirectoryName( _
            System.Reflection.Assembly.GetExecutingAssembly.Location) & "\KaraokeJukebox.ini"

        ' The integer is stored as text with CStr, and LoadSettings turns it back into a number
        ' with CInt.
        iniFile.WriteINI(strINIPath, INI_SORTKEY, CStr(Core.SortMethod))

    End Sub
    ''' <summary>
    ''' Maps the radio buttons onto Core.SearchMethod. Any state other than rbTitle being checked,
    ''' including neither button checked, results in ByArtist.
    ''' </summary>
    Private Sub SetSearchMethod()
        If rbTitle.Checked Then
            Core.SearchMethod = cMain.SearchOptions.ByTitle
        Else
            Core.SearchMethod = cMain.SearchOptions.ByArtist
        End If

    End Sub

#Region "Control Positioning"
    ''' <summary>
    ''' Draws straight onto the parent's surface through CreateGraphics. These lines are not part of
    ''' the parent's own painting, so a repaint of the parent wipes them unless this runs again.
    ''' </summary>
    Private Sub PaintLineBelowTab(ByRef Ctl As System.Windows.Forms.Control)
        ' The blue underline is inset by iOffset at both ends. For example, with Left 10 and Width
        ' 100 it runs from 13 to 107, while the white line drawn first spans the whole parent and
        ' clears any earlier underline.
        Dim iOffset As Integer = 3
        ' The lines sit one pixel below the control's bottom edge. For example, Top 4 and Height
        ' 30 put them at y = 35.
        Dim iTop As Integer = Ctl.Top + Ctl.Height + 1

        Using g As Graphics = Ctl.Parent.CreateGraphics
            '' Paint a white line behind the tab
            g.DrawLine(New System.Drawing.Pen(Color.White, 2), _
                0, iTop, Ctl.Parent.Width, iTop)

            '' Paint a blue line under the selected tab
            g.DrawLine(New System.Drawing.Pen(ColorBlue, 2), _
                Ctl.Left + iOffset, iTop, Ctl.Left + Ctl.Width - iOffset, iTop)
        End Using

    End Sub
    ''' <summary>
    ''' Gives a text box rounded ends by painting on its parent in the box's own back color. It
    ''' fills an ellipse at each end, then a rectangle across the width, then draws two
    ''' parent-colored lines along the rectangle's top and bottom rows to trim them.
    ''' </summary>
    Private Sub CornerTextbox(ByVal TB As System.Windows.Forms.Control)
        Dim g As System.Drawing.Graphics

        '' Cornder controls of a text box control

        '' Paint the circle such that its diameter equals 80% of the
        '' height of the text box, remember, the height is acually the
        '' circles diameter

        '' Create solid brush of the form's background..
        Dim MySolidBrush As SolidBrush
        MySolidBrush = New System.Drawing.SolidBrush(TB.BackColor)

        '' &*^ VB.NET - draws ellipses using cartesian coordinates, not polar
        '' Because circles and ellipses are all equal when your diameter equals the squares width
        '' I've to offset the X coordinates by H/2 (width = height because we're drawing a cirlce) to center the ellipse.
        '' Simple!

        Dim iHeight As Integer = TB.Height + 2 + 1
        ' All of these are Integers, so every "/" or "*" result below, which is a Double, is
        ' rounded (to even on .5) when assigned.
        Dim iWidth As Integer
        Dim iTop As Integer = TB.Top - 2 - 1
        ' For example, with TB.Left 100 and TB.Height 20, iHeight is 23 and 100 - 11.5 + 4 = 92.5,
        ' which rounds to 92.
        Dim iLeft As Integer = TB.Left - iHeight / 2 + 4
        Dim iDiameter As Integer
        Dim MyRect As Rectangle

        ''-2 = 2 pixels below, -4 = 4 pixels above

        iWidth = iHeight + 2
        ' Continuing the example, iDiameter = 23 * 0.8 + 2 = 20.4, which becomes 20, and iWidth =
        ' 25. FillEllipse takes width then height, so each end ellipse is 20 wide by 25 tall.
        iDiameter = iHeight * 0.8 + 2

        ' Graphics come from the parent so the fill can land outside the text box's own client
        ' area.
        g = TB.Parent.CreateGraphics
        g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        ''Left = (rectangle calculation to locate the circle at the 
        '' left edge of the text box) - ((the circles height / 2) - 2
        '' as we're offsetting it to the left inorder that the 
        '' outermost edge of the circle (therefore the top of the circle) is 
        '' two pixels to the left of the top left corner of the text box
        ''Top = 2 + 1 pixels above the text box;

        g.FillEllipse(MySolidBrush, iLeft, iTop, iDiameter, iWidth)


        ' The right ellipse is centred near the right edge. For example, Left 100, Width 200 and
        ' iHeight 23 give 300 - 11.5 = 288.5, which rounds to 288.
        iLeft = TB.Left - iHeight / 2 + TB.Width
        g.FillEllipse(MySolidBrush, iLeft, iTop, iDiameter, iWidth)
        g.Dispose()

        ' The rectangle bridges the two ellipses across the box's width. With Height 20 it starts
        ' 3 px above the box and is 26 px tall, ending 3 px below the box's bottom.
        MyRect = New Rectangle
        MyRect.X = TB.Left
        MyRect.Y = TB.Top - 2 - 1
        MyRect.Height = TB.Height + 4 + 2
        MyRect.Width = TB.Width

        ' Fresh graphics without the ellipses' smoothing.
        g = TB.Parent.CreateGraphics
        g.FillRectangle(New SolidBrush(TB.BackColor), MyRect)

        ' These trim lines are drawn last so they sit over the fill. Each extends one pixel past
        ' both sides, first along the rectangle's top row.
        g.DrawLine(New System.Drawing.Pen(TB.Parent.BackColor), _
            MyRect.X - 1, MyRect.Y, MyRect.X + MyRect.Width + 1, MyRect.Y)


        ' The second trim line runs along the rectangle's last row, at Y + Height - 1.
        g.DrawLine(New System.Drawing.Pen(TB.Parent.BackColor), _
            MyRect.X - 1, MyRect.Y + MyRect.Height - 1, _
            MyRect.X + MyRect.Width + 1, MyRect.Y + MyRect.Height - 1)
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Switches the whole main window between the normal and large TV layouts. It picks font sizes
    ''' and margins, applies fonts and the matching image set to every control, then calls the
    ''' Position_ helpers. Fonts are assigned before each helper runs because those helpers measure
    ''' text using the controls' current fonts.
    ''' </summary>
    Private Sub Position_Controls(ByVal LargeMode As Boolean)
        mnuViewTV.Checked = LargeMode
        '' Control font size adjust for large mode.
        Dim ControlFont As System.Drawing.Font
        Dim TitleFont As System.Drawing.Font
        Dim TitleFontSize As Integer, ControlFontSize As Integer
        Dim leftmargin As Integer, Text1Margin As Integer, Text2Margin As Integer

        ' Large mode uses 22 pt bold titles and 20 pt text, while normal mode uses 10 pt and 8 pt.
        ' The left margin is 5 in both modes.
        If LargeMode = True Then
            TitleFontSize = 22
            ControlFontSize = 20
            leftmargin = 5
            Text1Margin = 20
            Text2Margin = 30
        Else
            TitleFontSize = 10
            ControlFontSize = 8
            leftmargin = 5
            Text1Margin = 17
            Text2Margin = Text1Margin + 2
        End If

        ' New Font objects are created on every call and shared by all the controls below.
        TitleFont = New System.Drawing.Font("Microsoft Sans Serif", TitleFontSize, FontStyle.Bold)
        ControlFont = New System.Drawing.Font("Microsoft Sans Serif", ControlFontSize)

        ''PlayList
        With JangoList1
            .TitleFont = TitleFont
            .AuthorFont = ControlFont
            .LeftMargin = leftmargin
            .Text1Margin = Text1Margin
            .Text2Margin = Text2Margin

            .CheckedImage = Me.GetResourceImage("star_yellow")
            .SelectedCheckedImage = Me.GetResourceImage("star_orange")

            ' Only the list belonging to the current track view is redrawn right away.
            If CurrentTrackView = TrackViewOptions.All Then .Refresh()

            ' Only the Select button's image set differs between the modes, swapping between the
            ' lrg_ prefixed set and the plain set.
            If LargeMode = True Then
                .SelectButton.ImageFlat = GetResourceImage("lrg_select_active")
                .SelectButton.ImageRaised = GetResourceImage("lrg_select_rollover")
                .SelectButton.ImagePressed = GetResourceImage("lrg_select_depressed")
                .SelectButton.ImageDisabled = GetResourceImage("lrg_select_disabled")
            Else
                .SelectButton.ImageFlat = GetResourceImage("select_active")
                .SelectButton.ImageRaised = GetResourceImage("select_rollover")
                .SelectButton.ImagePressed = GetResourceImage("select_depressed")
                .SelectButton.ImageDisabled = GetResourceImage("select_disabled")
            End If

            .EmptyList.Font = TitleFont
        End With

        ' Playlist Jangolist
        With JangoPlayList
            .TitleFont = TitleFont
            .AuthorFont = ControlFont
            .LeftMargin = leftmargin
            .Text1Margin = Text1Margin
            .Text2Margin = Text2Margin

            .CheckedImage = GetResourceImage("star_yellow")
            .SelectedCheckedImage = GetResourceImage("star_orange")

            If CurrentTrackView = TrackViewOptions.Selected Then .Refresh()

            If LargeMode = True Then
                .SelectButton.ImageFlat = GetResourceImage("lrg_remove_active")
                .SelectButton.ImageRaised = GetResourceImage("lrg_remove_rollover")
                .SelectButton.ImagePressed = GetResourceImage("lrg_remove_depressed")
                .SelectButton.ImageDisabled = GetResourceImage("lrg_remove_disabled")
            Else
                .SelectButton.ImageFlat = GetResourceImage("remove_active")
                .SelectButton.ImageRaised = GetResourceImage("remove_rollover")
                .SelectButton.ImagePressed = GetResourceImage("remove_depressed")
                .SelectButton.ImageDisabled = GetResourceImage("remove_disabled")
            End If

            .EmptyList.Font = TitleFont
        End With

        '' Find Controls
        lblFind.Font = TitleFont
        tbFind.Font = TitleFont
        rbArtist.Font = TitleFont
        rbTitle.Font = TitleFont
        ' Runs after the four find controls get TitleFont, since it measures lblFind and rbArtist
        ' with those fonts.
        Me.Position_FindControls(LargeMode)

        '' Tab graphics for large and regular modes
        If LargeMode Then
            With jbtnAllTracksTab
                .ImageFlat = GetResourceImage("lrg_alltracks_tab_active")
                .ImagePressed = GetResourceImage("lrg_alltracks_tab_active")
                .ImageRaised = GetResourceImage("lrg_alltracks_tab_active")
            End With
            With jbtnSelectedTab
                .ImageFlat = GetResourceImage("lrg_selectedtracks_inactive")
                .ImagePressed = GetResourceImage("lrg_selectedtracks_inactive")
                .ImageRaised = GetResourceImage("lrg_selectedtracks_inactive")
            End With
            With jbtnAllTracksTab2
                .ImageFlat = GetResourceImage("lrg_alltracks_tab_inactive")
                .ImagePressed = GetResourceImage("lrg_alltracks_tab_inactive")
                .ImageRaised = GetResourceImage("lrg_alltracks_tab_inactive")
            End With
            With jbtnSelectedTab2
                .ImageFlat = GetResourceImage("lrg_selectedtracks_active")
                .ImagePressed = GetResourceImage("lrg_selectedtracks_active")
                .ImageRaised = GetResourceImage("lrg_selectedtracks_active")
            End With
        Else
            With jbtnAllTracksTab
                .ImageFlat = GetResourceImage("alltracks_tab_active")
                .ImagePressed = GetResourceImage("alltracks_tab_active")
                .ImageRaised = GetResourceImage("alltracks_tab_active")
            End With
            With jbtnSelectedTab
                .ImageFlat = GetResourceImage("selectedtracks_inactive")
                .ImagePressed = GetResourceImage("selectedtracks_inactive")
                .ImageRaised = GetResourceImage("selectedtracks_inactive")
            End With
            With jbtnAllTracksTab2
                .ImageFlat = GetResourceImage("alltracks_tab_inactive")
                .ImagePressed = GetResourceImage("alltracks_tab_inactive")
                .ImageRaised = GetResourceImage("alltracks_tab_inactive")
            End With
            With jbtnSelectedTab2
                .ImageFlat = GetResourceImage("selectedtracks_active")
                .ImagePressed = GetResourceImage("selectedtracks_active")
                .ImageRaised = GetResourceImage("selectedtracks_active")
            End With
        End If
        ' Placement reads the tab buttons' widths and heights, so it runs after their images are
        ' swapped.
        Me.Position_Tabs(LargeMode)

        '' Page navigation buttons
        If LargeMode Then
            ' Both branches assign the same arrow images, so the page buttons look the same in
            ' either mode; only lblPage's font changes.
            With jbtnPrevPage
                .ImageFlat = GetResourceImage("left_arrow_active")
                .ImageRaised = GetResourceImage("left_arrow_rollover")
                .ImagePressed = GetResourceImage("left_arrow_depressed")
                .ImageDisabled = GetResourceImage("left_arrow_disabled")
            End With

            With jbtnNextPage
                .ImageFlat = GetResourceImage("right_arrow_active")
                .ImageRaised = GetResourceImage("right_arrow_rollover")
                .ImagePressed = GetResourceImage("right_arrow_depressed")
                .ImageDisabled = GetResourceImage("right_arrow_disabled")
            End With
        Else
            With jbtnPrevPage
                .ImageFlat = GetResourceImage("left_arrow_active")
                .ImageRaised = GetResourceImage("left_arrow_rollover")
                .ImagePressed = GetResourceImage("left_arrow_depressed")
                .ImageDisabled = GetResourceImage("left_arrow_disabled")
            End With

            With jbtnNextPage
                .ImageFlat = GetResourceImage("right_arrow_active")
                .ImageRaised = GetResourceImage("right_arrow_rollover")
                .ImagePressed = GetResourceImage("right_arrow_depressed")
                .ImageDisabled = GetResourceImage("right_arrow_disabled")
            End With
        End If

        lblPage.Font = ControlFont
        Me.Position_PageNavControls()

        '' Status controls images
        With jbtnPlay
            ' The transport buttons use one image set regardless of LargeMode.
            .ImageFlat = GetResourceImage("play_active")
            .ImageRaised = GetResourceImage("play_rollover")
            .ImagePressed = GetResourceImage("play_depressed")
            .ImageDisabled = GetResourceImage("play_disabled")
        End With
        With jbtnPause
            .ImageFlat = GetResourceImage("pause_active")
            .ImageRaised = GetResourceImage("pause_rollover")
            .ImagePressed = GetResourceImage("pause_depressed")
            .ImageDisabled = GetResourceImage("pause_disabled")
        End With
        With jbtnStop
            .ImageFlat = GetResourceImage("stop_active")
            .ImageRaised = GetResourceImage("stop_rollover")
            .ImagePressed = GetResourceImage("stop_depressed")
            .ImageDisabled = GetResourceImage("stop_disabled")
        End With
        With JbtnNext
            .ImageFlat = GetResourceImage("next_active")
            .ImageRaised = GetResourceImage("next_rollover")
            .ImagePressed = GetResourceImage("next_depressed")
            .ImageDisabled = GetResourceImage("next_disabled")
        End With

        ' Large mode gives the status text the 20 pt control font, while normal mode gives it the
        ' 10 pt bold title font.
        If LargeMode Then
            Me.StatusText.Font = ControlFont
        Else
            Me.StatusText.Font = TitleFont
        End If

        ' Runs after the status font is set because it sizes the bottom panel from the measured
        ' text.
        Me.Position_StatusControls()

    End Sub
    ''' <summary>
    ''' Lays out the track detail editor at fixed pixel positions, independent of LargeMode. Labels
    ''' sit at x 20 and text boxes at x 125, with rows 40 px apart. The Update and Delete buttons go
    ''' under the last box. Each Top is taken from the previous control's, so the statement order
    ''' matters.
    ''' </summary>
    Private Sub Position_TrackDetails()
        Dim MyFont As System.Drawing.Font
        Dim lblLeft As Integer = 20
        Dim txtLeft As Integer = 125
        Dim iTop As Integer = 41, txtTopDifference As Integer = 40

        MyFont = New System.Drawing.Font("Microsoft Sans Serif", 12)

        With lblTitle
            .Font = MyFont
            .Left = lblLeft
            .Top = iTop
            .Width = 80
        End With

        With lblArtist
            .Font = MyFont
            .Left = lblLeft
            .Top = lblTitle.Top + txtTopDifference
            .Width = 80
        End With

        With lblVideoFile
            .Font = MyFont
            .Left = lblLeft
            .Top = lblArtist.Top + txtTopDifference
            .Width = 80
        End With

        With lblAudioFile
            .Font = MyFont
            .Left = lblLeft
            .Top = lblVideoFile.Top + txtTopDifference
            .Width = 80
        End With

        With tbTitle
            .Font = MyFont
            .Left = txtLeft
            ' The text boxes start one pixel above the labels (41 - 2 + 1 = 40). Their width fills
            ' pnlData minus both margins; for example, a 500 px panel gives 500 - 125 - 20 = 355.
            .Top = iTop - 2 + 1
            .Width = pnlData.Width - txtLeft - lblLeft
        End With

        With tbArtist
            .Font = MyFont
            .Left = txtLeft
            .Top = tbTitle.Top + txtTopDifference
            .Width = tbTitle.Width
        End With

        With tbVideoFile
            .Font = MyFont
            .Left = txtLeft
            .Top = tbArtist.Top + txtTopDifference
            .Width = tbTitle.Width
        End With

        With tbAudioFile
            .Font = MyFont
            .Left = txtLeft
            .Top = tbVideoFile.Top + txtTopDifference
            .Width = tbTitle.Width
        End With

        With JbtnUpdate
            .Left = txtLeft - 9
            .Top = tbAudioFile.Top + txtTopDifference
            .ImageFlat = GetResourceImage("update_active")
            .ImagePressed = GetResourceImage("update_depressed")
            .ImageRaised = GetResourceImage("update_rollover")
            .ImageDisabled = GetResourceImage("update_disabled")

        End With

        With JbtnDelete
            ' Delete sits 10 px to the right of Update, so Update must be placed first.
            .Left = JbtnUpdate.Left + JbtnUpdate.Width + 10
            .Top = JbtnUpdate.Top
            .ImageFlat = GetResourceImage("delete_active")
            .ImagePressed = GetResourceImage("delete_depressed")
            .ImageRaised = GetResourceImage("delete_rollover")
            .ImageDisabled = GetResourceImage("delete_disabled")
        End With

    End Sub
    ''' <summary>
    ''' Places two pairs of tab buttons at identical coordinates, so both tab strips line up. Normal
    ''' mode starts at (4, 4) and large mode at (8, 8), with a 5 px gap between tabs.
    ''' </summary>
    Private Sub Position_Tabs(ByVal LargeMode As Boolean)

        Dim iLeft As Integer, iTop As Integer
        Dim iGap As Integer

        iGap = 5 ''Gap between tabs
        iLeft = 4
        iTop = 4

        If LargeMode Then
            iLeft = iLeft * 2
            iTop = iTop * 2
        End If

        With jbtnAllTracksTab
            .Left = iLeft
            .Top = iTop
        End With

        With jbtnSelectedTab
            .Left = jbtnAllTracksTab.Left + jbtnAllTracksTab.Width + iGap
            .Top = iTop
        End With

        With jbtnAllTracksTab2
            .Left = iLeft
            .Top = iTop
        End With

        With jbtnSelectedTab2
            ' Positioned from jbtnAllTracksTab's width, so this pair's layout assumes the same tab
            ' width as the first pair.
            .Left = jbtnAllTracksTab.Left + jbtnAllTracksTab.Width + iGap
            .Top = iTop
        End With

        ' Both panels end 2 px below the Selected tab. For example, Top 4 and Height 30 give 36.
        ' Refresh repaints each panel at its new height.
        pnlAllTracksTab.Height = jbtnSelectedTab.Top + jbtnSelectedTab.Height + 2
        pnlAllTracksTab.Refresh()
        pnlSelectedTab.Height = jbtnSelectedTab.Top + jbtnSelectedTab.Height + 2
        pnlSelectedTab.Refresh()

    End Sub
    ''' <summary>
    ''' Stacks the Find label and text box above the two radio buttons inside pnlFind. In large mode
    ''' every gap and margin doubles. iHGap sets the top offset, and iTop is used only as padding
    ''' below the radio row.
    ''' </summary>
    Private Sub Position_FindControls(ByVal LargeMode As Boolean)
        Dim iHGap As Integer
        Dim iTop As Integer
        Dim sz As New System.Drawing.SizeF
        Dim iLeft As Integer
        Dim iRightMargin As Integer

        iHGap = 6
        iTop = 4
        iRightMargin = 4
        iLeft = 4
        If LargeMode Then
            iHGap = iHGap * 2
            iTop = iTop * 2
            iRightMargin = iRightMargin * 2
            iLeft = iLeft * 2
        End If

        ' Text is measured with the label's current font, so the label is sized to fit its text
        ' exactly.
        Using g As Graphics = Me.CreateGraphics
            sz = g.MeasureString(lblFind.Text, lblFind.Font)
        End Using

        With lblFind
            .Top = iHGap
            .Left = iLeft
            .Height = sz.Height
            .Width = sz.Width + 2
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
        End With

        With tbFind
            .Top = iHGap + 2
            ' The text box starts after the measured label width plus 22 px in large mode or 14 px
            ' in normal mode.
            .Left = lblFind.Left + sz.Width + IIf(LargeMode = True, 22, 14)
            ' The box fills the panel except a strip as wide as its own height plus the right
            ' margin. For example, a 300 px panel, Left 60 and Height 20 give 300 - 60 - 20 - 4 =
            ' 216.
            .Width = pnlFind.Width - .Left - .Height - iRightMargin
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        End With

        ' sz now holds rbArtist's text size. rbTitle reuses it, so both radio buttons get the same
        ' width, 20 px wider than the Artist text.
        Using g As Graphics = Me.CreateGraphics
            sz = g.MeasureString(rbArtist.Text, rbArtist.Font)
        End Using

        With rbArtist
            .Top = tbFind.Top + tbFind.Height + 4
            .Left = tbFind.Left
            .Width = sz.Width + 20
            .Height = sz.Height
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
        End With

        With rbTitle
            .Top = rbArtist.Top
            .Left = rbArtist.Left + rbArtist.Width + 10
            .Height = rbArtist.Height
            .Width = sz.Width + 20
            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
        End With

        ' The panel's height is set to end iTop below the radio row, so the panel fits its
        ' contents.
        pnlFind.Height = rbTitle.Top + rbTitle.Height + iTop
    End Sub
    ''' <summary>
    ''' Builds the bottom bar. Its row height is the larger of the Next button's height and the
    ''' measured status text height. Next, Stop, Pause and Play are chained leftward from the right
    ''' edge 8 px apart, each placed from the one before, and the status text fills what is left up
    ''' to 6 px short of Play.
    ''' </summary>
    Private Sub Position_StatusControls()
        Dim iIconHeight As Integer
        Dim iTop As Integer
        Dim sz As New System.Drawing.SizeF

        Using g As Graphics = Me.CreateGraphics
            sz = g.MeasureString(StatusText.Text, StatusText.Font)
        End Using

        If JbtnNext.Height > sz.Height Then
            iIconHeight = JbtnNext.Height
        Else
            iIconHeight = sz.Height
        End If

        ' iTop is the row's centre line. For example, a 32 px button and 20 px text give
        ' iIconHeight 32, iTop 20 and a 44 px panel, so a 32 px button's Top is 20 - 16 + 4 = 8.
        iTop = iIconHeight / 2 + 4

        pnlBottom.Height = iIconHeight + 8 + 4

        With JbtnNext
            .Top = iTop - .Height / 2 + 4
            .Left = pnlBottom.Width - .Width - 8
            .Anchor = AnchorStyles.Right
        End With

        With jbtnStop
            .Top = iTop - .Height / 2 + 4
            .Left = JbtnNext.Left - .Width - 8
            .Anchor = AnchorStyles.Right
        End With

        With jbtnPause
            .Top = iTop - .Height / 2 + 4
            .Left = jbtnStop.Left - .Width - 8
            .Anchor = AnchorStyles.Right
        End With

        With jbtnPlay
            .Top = iTop - .Height / 2 + 4
            .Left = jbtnPause.Left - .Width - 8
            .Anchor = AnchorStyles.Right
        End With

        With StatusText
            .Left = 2
            .Height = sz.Height
            .Width = jbtnPlay.Left - .Left - 6
            ' With 20 px text, Top = 20 - 10 + 4 = 14, which centres the text on the same line as
            ' the buttons.
            .Top = iTop - .Height / 2 + 4
            .Anchor = AnchorStyles.Left Or AnchorStyles.Right
        End With
    End Sub
#End Region


#End Region

End Class

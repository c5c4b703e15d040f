Imports System.Threading
Imports System.drawing.imaging
Imports System.Runtime.InteropServices
Imports VistaDB
Imports VistaDB.Provider
Imports JButton
Imports System.Management
Imports zenrerio       'karaokecontrols
Imports AudioDjStudio
Imports System.Data.SqlTypes
Imports System.Web.HttpUtility
Imports AxCDGPlayer        'karaokecontrols
Imports System.Data.OleDb  'jetaccess
Imports jango

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(fMain))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileOpen = New System.Windows.Forms.MenuItem
        Me.mnuFileScan = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.mnuView = New System.Windows.Forms.MenuItem
        Me.mnuViewTrackList = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuViewVideo = New System.Windows.Forms.MenuItem
        Me.mnuViewData = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnuViewTV = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuViewFullScreen = New System.Windows.Forms.MenuItem
        Me.mnuPlayer = New System.Windows.Forms.MenuItem
        Me.mnuPlayerPlay = New System.Windows.Forms.MenuItem
        Me.mnuPlayerStop = New System.Windows.Forms.MenuItem
        Me.mnuPlayerNext = New System.Windows.Forms.MenuItem
        Me.mnuTracks = New System.Windows.Forms.MenuItem
        Me.mnuTracksSort = New System.Windows.Forms.MenuItem
        Me.mnuTracksSortTitle = New System.Windows.Forms.MenuItem
        Me.mnuTracksSortArtist = New System.Windows.Forms.MenuItem
        Me.mnuTracksSortDateAdded = New System.Windows.Forms.MenuItem
        Me.mnuTracksSortPlayCount = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuTracksRemove = New System.Windows.Forms.MenuItem
        Me.mnuTracksRemoveAll = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpOnlineHelp = New System.Windows.Forms.MenuItem
        Me.mnuRegDivider = New System.Windows.Forms.MenuItem
        Me.mnuHelpPurchase = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.tmrDJ = New System.Windows.Forms.Timer(Me.components)
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.pnlSelectedTracks = New System.Windows.Forms.Panel
        Me.JangoPlayList = New zenrerio.JangoList
        Me.pnlBuffer = New System.Windows.Forms.Panel
        Me.pnlSelectedTab = New System.Windows.Forms.Panel
        Me.jbtnSelectedTab2 = New JButton.jButton
        Me.jbtnAllTracksTab2 = New JButton.jButton
        Me.pnlAllTracks = New System.Windows.Forms.Panel
        Me.JangoList1 = New zenrerio.JangoList
        Me.pnlFind = New System.Windows.Forms.Panel
        Me.rbTitle = New System.Windows.Forms.RadioButton
        Me.tbFind = New System.Windows.Forms.TextBox
        Me.rbArtist = New System.Windows.Forms.RadioButton
        Me.lblFind = New System.Windows.Forms.Label
        Me.pnlAllTracksTab = New System.Windows.Forms.Panel
        Me.jbtnSelectedTab = New JButton.jButton
        Me.jbtnAllTracksTab = New JButton.jButton
        Me.pnlPageNav = New System.Windows.Forms.Panel
        Me.jbtnPrevPage = New JButton.jButton
        Me.jbtnNextPage = New JButton.jButton
        Me.lblPage = New System.Windows.Forms.Label
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.pnlData = New System.Windows.Forms.Panel
        Me.JbtnDelete = New JButton.jButton
        Me.JbtnUpdate = New JButton.jButton
        Me.lblAudioFile = New System.Windows.Forms.Label
        Me.lblVideoFile = New System.Windows.Forms.Label
        Me.tbAudioFile = New System.Windows.Forms.TextBox
        Me.tbVideoFile = New System.Windows.Forms.TextBox
        Me.lblArtist = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.tbArtist = New System.Windows.Forms.TextBox
        Me.tbTitle = New System.Windows.Forms.TextBox
        Me.PnlVideo = New System.Windows.Forms.Panel
        Me.AxCDG1 = New AxCDGPlayer.AxCDG
        Me.AudioDjStudio1 = New AudioDjStudio.AudioDjStudio
        Me.pnlCover = New System.Windows.Forms.Panel
        Me.lblCountDown = New System.Windows.Forms.Label
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.JbtnNext = New JButton.jButton
        Me.jbtnStop = New JButton.jButton
        Me.jbtnPause = New JButton.jButton
        Me.jbtnPlay = New JButton.jButton
        Me.StatusText = New System.Windows.Forms.Label
        Me.pnlLeft.SuspendLayout()
        Me.pnlSelectedTracks.SuspendLayout()
        Me.pnlSelectedTab.SuspendLayout()
        Me.pnlAllTracks.SuspendLayout()
        Me.pnlFind.SuspendLayout()
        Me.pnlAllTracksTab.SuspendLayout()
        Me.pnlPageNav.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.pnlData.SuspendLayout()
        Me.PnlVideo.SuspendLayout()
        CType(Me.AxCDG1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCover.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuView, Me.mnuPlayer, Me.mnuTracks, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileOpen, Me.mnuFileScan, Me.MenuItem13, Me.mnuFileExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Index = 0
        Me.mnuFileOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuFileOpen.Text = "Open..."
        '
        'mnuFileScan
        '
        Me.mnuFileScan.Index = 1
        Me.mnuFileScan.Text = "Scan..."
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 2
        Me.MenuItem13.Text = "-"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 3
        Me.mnuFileExit.Text = "Exit"
        '
        'mnuView
        '
        Me.mnuView.Index = 1
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewTrackList, Me.MenuItem3, Me.mnuViewVideo, Me.mnuViewData, Me.MenuItem10, Me.mnuViewTV, Me.MenuItem2, Me.mnuViewFullScreen})
        Me.mnuView.Text = "&View"
        '
        'mnuViewTrackList
        '
        Me.mnuViewTrackList.Index = 0
        Me.mnuViewTrackList.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.mnuViewTrackList.Text = "Track List"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "-"
        '
        'mnuViewVideo
        '
        Me.mnuViewVideo.Index = 2
        Me.mnuViewVideo.RadioCheck = True
        Me.mnuViewVideo.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mnuViewVideo.Text = "Video"
        '
        'mnuViewData
        '
        Me.mnuViewData.Index = 3
        Me.mnuViewData.RadioCheck = True
        Me.mnuViewData.Shortcut = System.Windows.Forms.Shortcut.F6
        Me.mnuViewData.Text = "Track Information"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 4
        Me.MenuItem10.Text = "-"
        '
        'mnuViewTV
        '
        Me.mnuViewTV.Index = 5
        Me.mnuViewTV.Shortcut = System.Windows.Forms.Shortcut.F10
        Me.mnuViewTV.Text = "TV Mode"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 6
        Me.MenuItem2.Text = "-"
        '
        'mnuViewFullScreen
        '
        Me.mnuViewFullScreen.Index = 7
        Me.mnuViewFullScreen.Shortcut = System.Windows.Forms.Shortcut.F11
        Me.mnuViewFullScreen.Text = "Full Screen"
        '
        'mnuPlayer
        '
        Me.mnuPlayer.Index = 2
        Me.mnuPlayer.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPlayerPlay, Me.mnuPlayerStop, Me.mnuPlayerNext})
        Me.mnuPlayer.Text = "Player"
        '
        'mnuPlayerPlay
        '
        Me.mnuPlayerPlay.Index = 0
        Me.mnuPlayerPlay.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.mnuPlayerPlay.Text = "Play/Pause"
        '
        'mnuPlayerStop
        '
        Me.mnuPlayerStop.Index = 1
        Me.mnuPlayerStop.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuPlayerStop.Text = "Stop"
        '
        'mnuPlayerNext
        '
        Me.mnuPlayerNext.Index = 2
        Me.mnuPlayerNext.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.mnuPlayerNext.Text = "Next"
        '
        'mnuTracks
        '
        Me.mnuTracks.Index = 3
        Me.mnuTracks.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTracksSort, Me.MenuItem7, Me.mnuTracksRemove, Me.mnuTracksRemoveAll})
        Me.mnuTracks.Text = "Tracks"
        '
        'mnuTracksSort
        '
        Me.mnuTracksSort.Index = 0
        Me.mnuTracksSort.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuTracksSortTitle, Me.mnuTracksSortArtist, Me.mnuTracksSortDateAdded, Me.mnuTracksSortPlayCount})
        Me.mnuTracksSort.Text = "Sort By"
        '
        'mnuTracksSortTitle
        '
        Me.mnuTracksSortTitle.Index = 0
        Me.mnuTracksSortTitle.RadioCheck = True
        Me.mnuTracksSortTitle.Text = "Title"
        '
        'mnuTracksSortArtist
        '
        Me.mnuTracksSortArtist.Index = 1
        Me.mnuTracksSortArtist.RadioCheck = True
        Me.mnuTracksSortArtist.Text = "Artist"
        '
        'mnuTracksSortDateAdded
        '
        Me.mnuTracksSortDateAdded.Index = 2
        Me.mnuTracksSortDateAdded.RadioCheck = True
        Me.mnuTracksSortDateAdded.Text = "Date Added"
        '
        'mnuTracksSortPlayCount
        '
        Me.mnuTracksSortPlayCount.Index = 3
        Me.mnuTracksSortPlayCount.RadioCheck = True
        Me.mnuTracksSortPlayCount.Text = "Play Count"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 1
        Me.MenuItem7.Text = "-"
        '
        'mnuTracksRemove
        '
        Me.mnuTracksRemove.Index = 2
        Me.mnuTracksRemove.Text = "Remove"
        '
        'mnuTracksRemoveAll
        '
        Me.mnuTracksRemoveAll.Index = 3
        Me.mnuTracksRemoveAll.Text = "Remove All"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 4
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpOnlineHelp, Me.mnuRegDivider, Me.mnuHelpPurchase, Me.MenuItem5, Me.mnuHelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpOnlineHelp
        '
        Me.mnuHelpOnlineHelp.Index = 0
        Me.mnuHelpOnlineHelp.Text = "Help"
        '
        'mnuRegDivider
        '
        Me.mnuRegDivider.Index = 1
        Me.mnuRegDivider.Text = "-"
        '
        'mnuHelpPurchase
        '
        Me.mnuHelpPurchase.Index = 2
        Me.mnuHelpPurchase.Text = "Register"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 3
        Me.MenuItem5.Text = "-"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Index = 4
        Me.mnuHelpAbout.Text = "&About..."
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(664, 4)
        Me.Splitter1.TabIndex = 13
        Me.Splitter1.TabStop = False
        '
        'pnlLeft
        '
        Me.pnlLeft.Controls.Add(Me.pnlSelectedTracks)
        Me.pnlLeft.Controls.Add(Me.pnlAllTracks)
        Me.pnlLeft.Location = New System.Drawing.Point(16, 16)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(272, 384)
        Me.pnlLeft.TabIndex = 15
        '
        'pnlSelectedTracks
        '
        Me.pnlSelectedTracks.BackColor = System.Drawing.Color.Maroon
        Me.pnlSelectedTracks.Controls.Add(Me.JangoPlayList)
        Me.pnlSelectedTracks.Controls.Add(Me.pnlBuffer)
        Me.pnlSelectedTracks.Controls.Add(Me.pnlSelectedTab)
        Me.pnlSelectedTracks.Location = New System.Drawing.Point(216, 8)
        Me.pnlSelectedTracks.Name = "pnlSelectedTracks"
        Me.pnlSelectedTracks.Size = New System.Drawing.Size(248, 352)
        Me.pnlSelectedTracks.TabIndex = 15
        '
        'JangoPlayList
        '
        Me.JangoPlayList.AllowUncheck = False
        Me.JangoPlayList.BackColor = System.Drawing.Color.Black
        Me.JangoPlayList.CheckedImage = Nothing
        Me.JangoPlayList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JangoPlayList.FirstVisibleIndex = 0
        Me.JangoPlayList.Location = New System.Drawing.Point(0, 40)
        Me.JangoPlayList.Name = "JangoPlayList"
        Me.JangoPlayList.Selectable = True
        Me.JangoPlayList.SelectedCheckedImage = Nothing
        Me.JangoPlayList.SelectedIndex = -10
        Me.JangoPlayList.SelectedUnCheckedImage = Nothing
        Me.JangoPlayList.ShowEmptyMessage = True
        Me.JangoPlayList.ShowPlayButton = False
        Me.JangoPlayList.Size = New System.Drawing.Size(248, 312)
        Me.JangoPlayList.TabIndex = 2
        Me.JangoPlayList.UnCheckedImage = Nothing
        Me.JangoPlayList.Zimbar = Nothing
        '
        'pnlBuffer
        '
        Me.pnlBuffer.BackColor = System.Drawing.Color.Yellow
        Me.pnlBuffer.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlBuffer.Location = New System.Drawing.Point(0, 24)
        Me.pnlBuffer.Name = "pnlBuffer"
        Me.pnlBuffer.Size = New System.Drawing.Size(248, 16)
        Me.pnlBuffer.TabIndex = 4
        '
        'pnlSelectedTab
        '
        Me.pnlSelectedTab.BackColor = System.Drawing.Color.Gray
        Me.pnlSelectedTab.Controls.Add(Me.jbtnSelectedTab2)
        Me.pnlSelectedTab.Controls.Add(Me.jbtnAllTracksTab2)
        Me.pnlSelectedTab.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSelectedTab.Location = New System.Drawing.Point(0, 0)
        Me.pnlSelectedTab.Name = "pnlSelectedTab"
        Me.pnlSelectedTab.Size = New System.Drawing.Size(248, 24)
        Me.pnlSelectedTab.TabIndex = 3
        '
        'jbtnSelectedTab2
        '
        Me.jbtnSelectedTab2.ImageDisabled = CType(resources.GetObject("jbtnSelectedTab2.ImageDisabled"), System.Drawing.Image)
        Me.jbtnSelectedTab2.ImageFlat = CType(resources.GetObject("jbtnSelectedTab2.ImageFlat"), System.Drawing.Image)
        Me.jbtnSelectedTab2.ImagePressed = CType(resources.GetObject("jbtnSelectedTab2.ImagePressed"), System.Drawing.Image)
        Me.jbtnSelectedTab2.ImageRaised = CType(resources.GetObject("jbtnSelectedTab2.ImageRaised"), System.Drawing.Image)
        Me.jbtnSelectedTab2.Location = New System.Drawing.Point(74, 2)
        Me.jbtnSelectedTab2.Name = "jbtnSelectedTab2"
        Me.jbtnSelectedTab2.Size = New System.Drawing.Size(69, 22)
        Me.jbtnSelectedTab2.TabIndex = 1
        '
        'jbtnAllTracksTab2
        '
        Me.jbtnAllTracksTab2.ImageDisabled = CType(resources.GetObject("jbtnAllTracksTab2.ImageDisabled"), System.Drawing.Image)
        Me.jbtnAllTracksTab2.ImageFlat = CType(resources.GetObject("jbtnAllTracksTab2.ImageFlat"), System.Drawing.Image)
        Me.jbtnAllTracksTab2.ImagePressed = CType(resources.GetObject("jbtnAllTracksTab2.ImagePressed"), System.Drawing.Image)
        Me.jbtnAllTracksTab2.ImageRaised = CType(resources.GetObject("jbtnAllTracksTab2.ImageRaised"), System.Drawing.Image)
        Me.jbtnAllTracksTab2.Location = New System.Drawing.Point(2, 2)
        Me.jbtnAllTracksTab2.Name = "jbtnAllTracksTab2"
        Me.jbtnAllTracksTab2.Size = New System.Drawing.Size(69, 22)
        Me.jbtnAllTracksTab2.TabIndex = 0
        '
        'pnlAllTracks
        '
        Me.pnlAllTracks.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAllTracks.Controls.Add(Me.JangoList1)
        Me.pnlAllTracks.Controls.Add(Me.pnlFind)
        Me.pnlAllTracks.Controls.Add(Me.pnlAllTracksTab)
        Me.pnlAllTracks.Controls.Add(Me.pnlPageNav)
        Me.pnlAllTracks.Location = New System.Drawing.Point(8, 8)
        Me.pnlAllTracks.Name = "pnlAllTracks"
        Me.pnlAllTracks.Size = New System.Drawing.Size(200, 352)
        Me.pnlAllTracks.TabIndex = 12
        '
        'JangoList1
        '
        Me.JangoList1.AllowUncheck = False
        Me.JangoList1.BackColor = System.Drawing.Color.Black
        Me.JangoList1.CheckedImage = CType(resources.GetObject("JangoList1.CheckedImage"), System.Drawing.Image)
        Me.JangoList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JangoList1.FirstVisibleIndex = 0
        Me.JangoList1.Location = New System.Drawing.Point(0, 96)
        Me.JangoList1.Name = "JangoList1"
        Me.JangoList1.Selectable = True
        Me.JangoList1.SelectedCheckedImage = CType(resources.GetObject("JangoList1.SelectedCheckedImage"), System.Drawing.Image)
        Me.JangoList1.SelectedIndex = -10
        Me.JangoList1.SelectedUnCheckedImage = Nothing
        Me.JangoList1.ShowEmptyMessage = True
        Me.JangoList1.ShowPlayButton = True
        Me.JangoList1.Size = New System.Drawing.Size(200, 224)
        Me.JangoList1.TabIndex = 4
        Me.JangoList1.UnCheckedImage = CType(resources.GetObject("JangoList1.UnCheckedImage"), System.Drawing.Image)
        Me.JangoList1.Zimbar = Nothing
        '
        'pnlFind
        '
        Me.pnlFind.BackColor = System.Drawing.Color.Black
        Me.pnlFind.Controls.Add(Me.rbTitle)
        Me.pnlFind.Controls.Add(Me.tbFind)
        Me.pnlFind.Controls.Add(Me.rbArtist)
        Me.pnlFind.Controls.Add(Me.lblFind)
        Me.pnlFind.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFind.Location = New System.Drawing.Point(0, 32)
        Me.pnlFind.Name = "pnlFind"
        Me.pnlFind.Size = New System.Drawing.Size(200, 64)
        Me.pnlFind.TabIndex = 1
        '
        'rbTitle
        '
        Me.rbTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.rbTitle.Checked = True
        Me.rbTitle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbTitle.ForeColor = System.Drawing.Color.White
        Me.rbTitle.Location = New System.Drawing.Point(112, 40)
        Me.rbTitle.Name = "rbTitle"
        Me.rbTitle.Size = New System.Drawing.Size(50, 16)
        Me.rbTitle.TabIndex = 3
        Me.rbTitle.TabStop = True
        Me.rbTitle.Text = "Title"
        '
        'tbFind
        '
        Me.tbFind.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.tbFind.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFind.Location = New System.Drawing.Point(56, 8)
        Me.tbFind.MaxLength = 50
        Me.tbFind.Name = "tbFind"
        Me.tbFind.Size = New System.Drawing.Size(128, 19)
        Me.tbFind.TabIndex = 0
        Me.tbFind.Text = ""
        '
        'rbArtist
        '
        Me.rbArtist.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.rbArtist.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rbArtist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbArtist.ForeColor = System.Drawing.Color.White
        Me.rbArtist.Location = New System.Drawing.Point(48, 40)
        Me.rbArtist.Name = "rbArtist"
        Me.rbArtist.Size = New System.Drawing.Size(56, 16)
        Me.rbArtist.TabIndex = 4
        Me.rbArtist.Text = "Artist"
        '
        'lblFind
        '
        Me.lblFind.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFind.ForeColor = System.Drawing.Color.White
        Me.lblFind.Location = New System.Drawing.Point(8, 10)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(38, 16)
        Me.lblFind.TabIndex = 1
        Me.lblFind.Text = "Find:"
        Me.lblFind.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pnlAllTracksTab
        '
        Me.pnlAllTracksTab.BackColor = System.Drawing.Color.Gray
        Me.pnlAllTracksTab.Controls.Add(Me.jbtnSelectedTab)
        Me.pnlAllTracksTab.Controls.Add(Me.jbtnAllTracksTab)
        Me.pnlAllTracksTab.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAllTracksTab.Location = New System.Drawing.Point(0, 0)
        Me.pnlAllTracksTab.Name = "pnlAllTracksTab"
        Me.pnlAllTracksTab.Size = New System.Drawing.Size(200, 32)
        Me.pnlAllTracksTab.TabIndex = 5
        '
        'jbtnSelectedTab
        '
        Me.jbtnSelectedTab.BackColor = System.Drawing.Color.Black
        Me.jbtnSelectedTab.ImageDisabled = CType(resources.GetObject("jbtnSelectedTab.ImageDisabled"), System.Drawing.Image)
        Me.jbtnSelectedTab.ImageFlat = CType(resources.GetObject("jbtnSelectedTab.ImageFlat"), System.Drawing.Image)
        Me.jbtnSelectedTab.ImagePressed = CType(resources.GetObject("jbtnSelectedTab.ImagePressed"), System.Drawing.Image)
        Me.jbtnSelectedTab.ImageRaised = CType(resources.GetObject("jbtnSelectedTab.ImageRaised"), System.Drawing.Image)
        Me.jbtnSelectedTab.Location = New System.Drawing.Point(74, 8)
        Me.jbtnSelectedTab.Name = "jbtnSelectedTab"
        Me.jbtnSelectedTab.Size = New System.Drawing.Size(69, 22)
        Me.jbtnSelectedTab.TabIndex = 8
        '
        'jbtnAllTracksTab
        '
        Me.jbtnAllTracksTab.BackColor = System.Drawing.Color.Black
        Me.jbtnAllTracksTab.ImageDisabled = CType(resources.GetObject("jbtnAllTracksTab.ImageDisabled"), System.Drawing.Image)
        Me.jbtnAllTracksTab.ImageFlat = CType(resources.GetObject("jbtnAllTracksTab.ImageFlat"), System.Drawing.Image)
        Me.jbtnAllTracksTab.ImagePressed = CType(resources.GetObject("jbtnAllTracksTab.ImagePressed"), System.Drawing.Image)
        Me.jbtnAllTracksTab.ImageRaised = CType(resources.GetObject("jbtnAllTracksTab.ImageRaised"), System.Drawing.Image)
        Me.jbtnAllTracksTab.Location = New System.Drawing.Point(2, 8)
        Me.jbtnAllTracksTab.Name = "jbtnAllTracksTab"
        Me.jbtnAllTracksTab.Size = New System.Drawing.Size(69, 22)
        Me.jbtnAllTracksTab.TabIndex = 7
        '
        'pnlPageNav
        '
        Me.pnlPageNav.BackColor = System.Drawing.Color.DimGray
        Me.pnlPageNav.Controls.Add(Me.jbtnPrevPage)
        Me.pnlPageNav.Controls.Add(Me.jbtnNextPage)
        Me.pnlPageNav.Controls.Add(Me.lblPage)
        Me.pnlPageNav.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlPageNav.Location = New System.Drawing.Point(0, 320)
        Me.pnlPageNav.Name = "pnlPageNav"
        Me.pnlPageNav.Size = New System.Drawing.Size(200, 32)
        Me.pnlPageNav.TabIndex = 3
        '
        'jbtnPrevPage
        '
        Me.jbtnPrevPage.ImageDisabled = CType(resources.GetObject("jbtnPrevPage.ImageDisabled"), System.Drawing.Image)
        Me.jbtnPrevPage.ImageFlat = CType(resources.GetObject("jbtnPrevPage.ImageFlat"), System.Drawing.Image)
        Me.jbtnPrevPage.ImagePressed = CType(resources.GetObject("jbtnPrevPage.ImagePressed"), System.Drawing.Image)
        Me.jbtnPrevPage.ImageRaised = CType(resources.GetObject("jbtnPrevPage.ImageRaised"), System.Drawing.Image)
        Me.jbtnPrevPage.Location = New System.Drawing.Point(7, 6)
        Me.jbtnPrevPage.Name = "jbtnPrevPage"
        Me.jbtnPrevPage.Size = New System.Drawing.Size(28, 21)
        Me.jbtnPrevPage.TabIndex = 6
        '
        'jbtnNextPage
        '
        Me.jbtnNextPage.ImageDisabled = CType(resources.GetObject("jbtnNextPage.ImageDisabled"), System.Drawing.Image)
        Me.jbtnNextPage.ImageFlat = CType(resources.GetObject("jbtnNextPage.ImageFlat"), System.Drawing.Image)
        Me.jbtnNextPage.ImagePressed = CType(resources.GetObject("jbtnNextPage.ImagePressed"), System.Drawing.Image)
        Me.jbtnNextPage.ImageRaised = CType(resources.GetObject("jbtnNextPage.ImageRaised"), System.Drawing.Image)
        Me.jbtnNextPage.Location = New System.Drawing.Point(134, 6)
        Me.jbtnNextPage.Name = "jbtnNextPage"
        Me.jbtnNextPage.Size = New System.Drawing.Size(28, 21)
        Me.jbtnNextPage.TabIndex = 5
        '
        'lblPage
        '
        Me.lblPage.BackColor = System.Drawing.Color.DimGray
        Me.lblPage.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPage.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblPage.Location = New System.Drawing.Point(48, 8)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.Size = New System.Drawing.Size(80, 16)
        Me.lblPage.TabIndex = 2
        Me.lblPage.Text = "Label1"
        Me.lblPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlRight
        '
        Me.pnlRight.Controls.Add(Me.pnlData)
        Me.pnlRight.Controls.Add(Me.PnlVideo)
        Me.pnlRight.Location = New System.Drawing.Point(336, 8)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(320, 384)
        Me.pnlRight.TabIndex = 16
        '
        'pnlData
        '
        Me.pnlData.BackColor = System.Drawing.Color.Black
        Me.pnlData.Controls.Add(Me.JbtnDelete)
        Me.pnlData.Controls.Add(Me.JbtnUpdate)
        Me.pnlData.Controls.Add(Me.lblAudioFile)
        Me.pnlData.Controls.Add(Me.lblVideoFile)
        Me.pnlData.Controls.Add(Me.tbAudioFile)
        Me.pnlData.Controls.Add(Me.tbVideoFile)
        Me.pnlData.Controls.Add(Me.lblArtist)
        Me.pnlData.Controls.Add(Me.lblTitle)
        Me.pnlData.Controls.Add(Me.tbArtist)
        Me.pnlData.Controls.Add(Me.tbTitle)
        Me.pnlData.Location = New System.Drawing.Point(16, 144)
        Me.pnlData.Name = "pnlData"
        Me.pnlData.Size = New System.Drawing.Size(288, 232)
        Me.pnlData.TabIndex = 14
        '
        'JbtnDelete
        '
        Me.JbtnDelete.ImageDisabled = CType(resources.GetObject("JbtnDelete.ImageDisabled"), System.Drawing.Image)
        Me.JbtnDelete.ImageFlat = CType(resources.GetObject("JbtnDelete.ImageFlat"), System.Drawing.Image)
        Me.JbtnDelete.ImagePressed = CType(resources.GetObject("JbtnDelete.ImagePressed"), System.Drawing.Image)
        Me.JbtnDelete.ImageRaised = CType(resources.GetObject("JbtnDelete.ImageRaised"), System.Drawing.Image)
        Me.JbtnDelete.Location = New System.Drawing.Point(176, 152)
        Me.JbtnDelete.Name = "JbtnDelete"
        Me.JbtnDelete.Size = New System.Drawing.Size(72, 32)
        Me.JbtnDelete.TabIndex = 12
        '
        'JbtnUpdate
        '
        Me.JbtnUpdate.ImageDisabled = CType(resources.GetObject("JbtnUpdate.ImageDisabled"), System.Drawing.Image)
        Me.JbtnUpdate.ImageFlat = CType(resources.GetObject("JbtnUpdate.ImageFlat"), System.Drawing.Image)
        Me.JbtnUpdate.ImagePressed = CType(resources.GetObject("JbtnUpdate.ImagePressed"), System.Drawing.Image)
        Me.JbtnUpdate.ImageRaised = CType(resources.GetObject("JbtnUpdate.ImageRaised"), System.Drawing.Image)
        Me.JbtnUpdate.Location = New System.Drawing.Point(88, 152)
        Me.JbtnUpdate.Name = "JbtnUpdate"
        Me.JbtnUpdate.Size = New System.Drawing.Size(76, 32)
        Me.JbtnUpdate.TabIndex = 11
        '
        'lblAudioFile
        '
        Me.lblAudioFile.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblAudioFile.Location = New System.Drawing.Point(16, 114)
        Me.lblAudioFile.Name = "lblAudioFile"
        Me.lblAudioFile.Size = New System.Drawing.Size(64, 16)
        Me.lblAudioFile.TabIndex = 8
        Me.lblAudioFile.Text = "Audio File:"
        Me.lblAudioFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVideoFile
        '
        Me.lblVideoFile.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblVideoFile.Location = New System.Drawing.Point(16, 82)
        Me.lblVideoFile.Name = "lblVideoFile"
        Me.lblVideoFile.Size = New System.Drawing.Size(64, 16)
        Me.lblVideoFile.TabIndex = 7
        Me.lblVideoFile.Text = "Video File:"
        Me.lblVideoFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbAudioFile
        '
        Me.tbAudioFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAudioFile.BackColor = System.Drawing.Color.White
        Me.tbAudioFile.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbAudioFile.Location = New System.Drawing.Point(88, 112)
        Me.tbAudioFile.Name = "tbAudioFile"
        Me.tbAudioFile.Size = New System.Drawing.Size(179, 13)
        Me.tbAudioFile.TabIndex = 6
        Me.tbAudioFile.Text = ""
        '
        'tbVideoFile
        '
        Me.tbVideoFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbVideoFile.BackColor = System.Drawing.Color.White
        Me.tbVideoFile.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbVideoFile.Location = New System.Drawing.Point(88, 80)
        Me.tbVideoFile.Name = "tbVideoFile"
        Me.tbVideoFile.Size = New System.Drawing.Size(179, 13)
        Me.tbVideoFile.TabIndex = 5
        Me.tbVideoFile.Text = ""
        '
        'lblArtist
        '
        Me.lblArtist.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblArtist.Location = New System.Drawing.Point(24, 48)
        Me.lblArtist.Name = "lblArtist"
        Me.lblArtist.Size = New System.Drawing.Size(64, 16)
        Me.lblArtist.TabIndex = 4
        Me.lblArtist.Text = "Artist:"
        Me.lblArtist.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTitle
        '
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.lblTitle.Location = New System.Drawing.Point(24, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(64, 16)
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "Title:"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tbArtist
        '
        Me.tbArtist.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbArtist.BackColor = System.Drawing.Color.White
        Me.tbArtist.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbArtist.Location = New System.Drawing.Point(88, 48)
        Me.tbArtist.Name = "tbArtist"
        Me.tbArtist.Size = New System.Drawing.Size(179, 13)
        Me.tbArtist.TabIndex = 1
        Me.tbArtist.Text = ""
        '
        'tbTitle
        '
        Me.tbTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbTitle.BackColor = System.Drawing.Color.White
        Me.tbTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbTitle.Location = New System.Drawing.Point(88, 16)
        Me.tbTitle.Name = "tbTitle"
        Me.tbTitle.Size = New System.Drawing.Size(179, 13)
        Me.tbTitle.TabIndex = 0
        Me.tbTitle.Text = ""
        '
        'PnlVideo
        '
        Me.PnlVideo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PnlVideo.Controls.Add(Me.AxCDG1)
        Me.PnlVideo.Controls.Add(Me.AudioDjStudio1)
        Me.PnlVideo.Controls.Add(Me.pnlCover)
        Me.PnlVideo.Location = New System.Drawing.Point(16, 24)
        Me.PnlVideo.Name = "PnlVideo"
        Me.PnlVideo.Size = New System.Drawing.Size(256, 104)
        Me.PnlVideo.TabIndex = 13
        '
        'AxCDG1
        '
        Me.AxCDG1.ContainingControl = Me
        Me.AxCDG1.Enabled = True
        Me.AxCDG1.Location = New System.Drawing.Point(24, 64)
        Me.AxCDG1.Name = "AxCDG1"
        Me.AxCDG1.OcxState = CType(resources.GetObject("AxCDG1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxCDG1.Size = New System.Drawing.Size(72, 32)
        Me.AxCDG1.TabIndex = 9
        '
        'AudioDjStudio1
        '
        Me.AudioDjStudio1.Fader = CType(resources.GetObject("AudioDjStudio1.Fader"), AudioDjStudio.FaderObject)
        Me.AudioDjStudio1.Location = New System.Drawing.Point(8, 8)
        Me.AudioDjStudio1.Name = "AudioDjStudio1"
        Me.AudioDjStudio1.Size = New System.Drawing.Size(48, 48)
        Me.AudioDjStudio1.TabIndex = 8
        '
        'pnlCover
        '
        Me.pnlCover.BackColor = System.Drawing.Color.Black
        Me.pnlCover.Controls.Add(Me.lblCountDown)
        Me.pnlCover.Location = New System.Drawing.Point(104, 16)
        Me.pnlCover.Name = "pnlCover"
        Me.pnlCover.Size = New System.Drawing.Size(136, 72)
        Me.pnlCover.TabIndex = 6
        '
        'lblCountDown
        '
        Me.lblCountDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCountDown.Font = New System.Drawing.Font("Verdana", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountDown.ForeColor = System.Drawing.Color.White
        Me.lblCountDown.Location = New System.Drawing.Point(72, 32)
        Me.lblCountDown.Name = "lblCountDown"
        Me.lblCountDown.Size = New System.Drawing.Size(56, 32)
        Me.lblCountDown.TabIndex = 0
        Me.lblCountDown.Text = "10"
        Me.lblCountDown.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCountDown.Visible = False
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.JbtnNext)
        Me.pnlBottom.Controls.Add(Me.jbtnStop)
        Me.pnlBottom.Controls.Add(Me.jbtnPause)
        Me.pnlBottom.Controls.Add(Me.jbtnPlay)
        Me.pnlBottom.Controls.Add(Me.StatusText)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 441)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(664, 40)
        Me.pnlBottom.TabIndex = 17
        '
        'JbtnNext
        '
        Me.JbtnNext.ImageDisabled = CType(resources.GetObject("JbtnNext.ImageDisabled"), System.Drawing.Image)
        Me.JbtnNext.ImageFlat = CType(resources.GetObject("JbtnNext.ImageFlat"), System.Drawing.Image)
        Me.JbtnNext.ImagePressed = CType(resources.GetObject("JbtnNext.ImagePressed"), System.Drawing.Image)
        Me.JbtnNext.ImageRaised = CType(resources.GetObject("JbtnNext.ImageRaised"), System.Drawing.Image)
        Me.JbtnNext.Location = New System.Drawing.Point(600, 0)
        Me.JbtnNext.Name = "JbtnNext"
        Me.JbtnNext.Size = New System.Drawing.Size(48, 48)
        Me.JbtnNext.TabIndex = 12
        '
        'jbtnStop
        '
        Me.jbtnStop.ImageDisabled = CType(resources.GetObject("jbtnStop.ImageDisabled"), System.Drawing.Image)
        Me.jbtnStop.ImageFlat = CType(resources.GetObject("jbtnStop.ImageFlat"), System.Drawing.Image)
        Me.jbtnStop.ImagePressed = CType(resources.GetObject("jbtnStop.ImagePressed"), System.Drawing.Image)
        Me.jbtnStop.ImageRaised = CType(resources.GetObject("jbtnStop.ImageRaised"), System.Drawing.Image)
        Me.jbtnStop.Location = New System.Drawing.Point(560, 0)
        Me.jbtnStop.Name = "jbtnStop"
        Me.jbtnStop.Size = New System.Drawing.Size(30, 30)
        Me.jbtnStop.TabIndex = 11
        '
        'jbtnPause
        '
        Me.jbtnPause.ImageDisabled = CType(resources.GetObject("jbtnPause.ImageDisabled"), System.Drawing.Image)
        Me.jbtnPause.ImageFlat = CType(resources.GetObject("jbtnPause.ImageFlat"), System.Drawing.Image)
        Me.jbtnPause.ImagePressed = CType(resources.GetObject("jbtnPause.ImagePressed"), System.Drawing.Image)
        Me.jbtnPause.ImageRaised = CType(resources.GetObject("jbtnPause.ImageRaised"), System.Drawing.Image)
        Me.jbtnPause.Location = New System.Drawing.Point(520, 0)
        Me.jbtnPause.Name = "jbtnPause"
        Me.jbtnPause.Size = New System.Drawing.Size(30, 30)
        Me.jbtnPause.TabIndex = 10
        '
        'jbtnPlay
        '
        Me.jbtnPlay.ImageDisabled = CType(resources.GetObject("jbtnPlay.ImageDisabled"), System.Drawing.Image)
        Me.jbtnPlay.ImageFlat = CType(resources.GetObject("jbtnPlay.ImageFlat"), System.Drawing.Image)
        Me.jbtnPlay.ImagePressed = CType(resources.GetObject("jbtnPlay.ImagePressed"), System.Drawing.Image)
        Me.jbtnPlay.ImageRaised = CType(resources.GetObject("jbtnPlay.ImageRaised"), System.Drawing.Image)
        Me.jbtnPlay.Location = New System.Drawing.Point(472, 0)
        Me.jbtnPlay.Name = "jbtnPlay"
        Me.jbtnPlay.Size = New System.Drawing.Size(30, 30)
        Me.jbtnPlay.TabIndex = 9
        '
        'StatusText
        '
        Me.StatusText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusText.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.StatusText.Location = New System.Drawing.Point(8, 8)
        Me.StatusText.Name = "StatusText"
        Me.StatusText.Size = New System.Drawing.Size(288, 24)
        Me.StatusText.TabIndex = 0
        '
        'fMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(664, 481)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.pnlLeft)
        Me.Controls.Add(Me.Splitter1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(300, 200)
        Me.Name = "fMain"
        Me.Text = "Karaoke Popstar"
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlSelectedTracks.ResumeLayout(False)
        Me.pnlSelectedTab.ResumeLayout(False)
        Me.pnlAllTracks.ResumeLayout(False)
        Me.pnlFind.ResumeLayout(False)
        Me.pnlAllTracksTab.ResumeLayout(False)
        Me.pnlPageNav.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.pnlData.ResumeLayout(False)
        Me.PnlVideo.ResumeLayout(False)
        CType(Me.AxCDG1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCover.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class

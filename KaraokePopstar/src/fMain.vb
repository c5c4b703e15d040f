Imports Karaoke_Popstar.ID3
Imports Karaoke_Popstar.Jukebox.Core
Imports System
Imports System.Drawing
Imports System.IO.StringWriter
Imports Karaoke_Popstar.Jukebox
Imports Karaoke_Popstar.Jukebox.Player_Audio

Partial Public Class fMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Runs MyBase.New and then InitializeComponent, which creates the controls and menus declared
    ''' below; until that call returns, every WithEvents control field is Nothing. In VB the field
    ''' initializers, such as the timers and Core, run after MyBase.New but before
    ''' InitializeComponent.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' When disposing is True, the call comes from Dispose rather than a finalizer, so the designer
    ''' components container is released first. components can be Nothing if no designer component
    ''' needed it, hence the check, and the base form then disposes its child controls.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents on these designer fields lets methods with Handles clauses attach to each
    ''' control's events automatically whenever the field is assigned.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewTV As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileScan As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerPlay As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerStop As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPlayerNext As System.Windows.Forms.MenuItem
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents tmrDJ As System.Windows.Forms.Timer
    Friend WithEvents pnlLeft As System.Windows.Forms.Panel
    Friend WithEvents pnlAllTracks As System.Windows.Forms.Panel
    Friend WithEvents rbTitle As System.Windows.Forms.RadioButton
    Friend WithEvents tbFind As System.Windows.Forms.TextBox
    Friend WithEvents rbArtist As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSelectedTracks As System.Windows.Forms.Panel
    Friend WithEvents pnlRight As System.Windows.Forms.Panel
    Friend WithEvents PnlVideo As System.Windows.Forms.Panel
    Friend WithEvents pnlCover As System.Windows.Forms.Panel
    Friend WithEvents pnlData As System.Windows.Forms.Panel
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewVideo As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewData As System.Windows.Forms.MenuItem
    Friend WithEvents tbArtist As System.Windows.Forms.TextBox
    Friend WithEvents tbTitle As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Windows Forms and hosted ActiveX controls such as the CDG player need a single-threaded
    ''' apartment. Application.Run shows the form and blocks until it closes.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New fMain)
    End Sub
#End Region

#Region " Vars & Constants "

    ''' <summary>
    ''' Key text is held in one constant so every read and write shares the same spelling.
    ''' </summary>
    Private Const INI_SORTKEY As String = "SortKey"

    ''' <summary>
    ''' FromArgb with three arguments gives fully opaque colours, built once per form instance.
    ''' </summary>
    Private ColorBlue As Color = Color.FromArgb(22, 100, 201)
    Private ColorYellow As Color = Color.FromArgb(255, 226, 3)


    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler may touch controls
    ''' directly. It starts disabled with the default 100 ms Interval until code enables it.
    ''' </summary>
    Private WithEvents tmrFindText As New System.Windows.Forms.Timer

    ' Id of track current being viewed in info panel
    Private InformationPanel_TrackID As Integer = -1

    ''' <summary>
    ''' Has no initializer, so it starts as False.
    ''' </summary>
    Private m_TrackInfoEnabled As Boolean

    ''' <summary>
    ''' Has no initializer, so it starts as the TrackViewOptions member whose value is zero.
    ''' </summary>
    Private m_CurrentTrackView As TrackViewOptions

    ''' <summary>
    ''' Starts False, so the window opens in normal, non-full-screen mode.
    ''' </summary>
    Private m_FullScreen As Boolean = False

    ' If a trial is currently locked remove all tracks except
    ' for the demo tracks
    Private m_TrialLocked As Boolean = True

    ''' <summary>
    ''' Like tmrFindText, this timer is created with the form and stays idle until enabled.
    ''' </summary>
    Private WithEvents tmrTrial As New System.Windows.Forms.Timer

    ' Reference to main program core 
    Private WithEvents Core As New cMain

    ''' <summary>
    ''' Stays Nothing until something assigns it.
    ''' </summary>
    Private m_MachineID As String


    ' Global display alert messages if lists are empty
    Private CurrentEmptyListMessageType As EmptyListMessageOptions

#End Region

End Class

Imports System.Reflection
Imports Karaoke_Popstar

''' <summary>
''' Runs the program's main window as a user would under Xvfb. Each test starts from the shipped
''' empty database, no settings file and no trial file; the trial file is put back as it was
''' afterwards. Message boxes and dialogs are answered by a timer that runs inside their modal loops
''' and records every message shown.
''' </summary>
Public Class MainWindowFixture
    Implements IDisposable

    Public Shared ReadOnly ProgramFolder As String = IO.Path.GetDirectoryName(GetType(fMain).Assembly.Location)
    Public Shared ReadOnly SettingsFile As String = IO.Path.Combine(ProgramFolder, "KaraokeJukebox.ini")
    Public Shared ReadOnly TrialFile As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ralvivex.jkp")
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "karaoke-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' True answers OK or Yes, False answers Cancel or No; a box with OK alone is always answered OK.
    ''' </summary>
    Public AnswerYes As Boolean = True
    ''' <summary>
    ''' What to do with a dialog of the given form type name when it opens.
    ''' </summary>
    Public ReadOnly OnDialog As New Dictionary(Of String, Action(Of Form))
    Public Window As fMain

    Private ReadOnly SavedTrial As Byte()
    Private ReadOnly Handled As New HashSet(Of Form)
    Private WithEvents Watcher As Timer

    Public Sub New()
        If IO.File.Exists(TrialFile) Then SavedTrial = IO.File.ReadAllBytes(TrialFile)
        IO.File.Delete(TrialFile)
        IO.File.Copy(IO.Path.Combine(ProgramFolder, "empty.vdb"), IO.Path.Combine(ProgramFolder, "karaokedb.vdb"), True)
        IO.File.Delete(SettingsFile)
        IO.Directory.CreateDirectory(Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopQueue()
        If Window IsNot Nothing Then Window.Dispose()
        If Watcher IsNot Nothing Then Watcher.Dispose()
        IO.File.Delete(TrialFile)
        If SavedTrial IsNot Nothing Then IO.File.WriteAllBytes(TrialFile, SavedTrial)
        IO.Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Opens the main window and lets its load and first trial check run. The dialog watcher starts
    ''' here, on the thread that runs the test and its message loops.
    ''' </summary>
    Public Function Open() As fMain
        StopQueue()
        If Watcher Is Nothing Then
            Watcher = New Timer With {.Interval = 50}
            Watcher.Start()
        End If
        Window = New fMain
        Window.Show()
        Pump(800)
        Return Window
    End Function

    ''' <summary>
    ''' Stops the queue timers of the window the test is done with; in the program they end with it.
    ''' </summary>
    Private Sub StopQueue()
        If Window Is Nothing Then Return
        For Each Name As String In {"PlayNextTimer", "PlayCountdownTimer"}
            CType(GetType(cMain).GetProperty(Name, Flags).GetValue(Core), Timer).Dispose()
        Next
    End Sub

    Public ReadOnly Property Core() As cMain
        Get
            Return CType(GetType(fMain).GetProperty("Core", Flags).GetValue(Window), cMain)
        End Get
    End Property

    Public Shared Sub Pump(ByVal Milliseconds As Integer)
        Dim Waited As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Waited.ElapsedMilliseconds < Milliseconds
    End Sub

    Public Shared Function WaitFor(ByVal Condition As Func(Of Boolean), ByVal Milliseconds As Integer) As Boolean
        Dim Waited As Stopwatch = Stopwatch.StartNew()
        Do Until Condition()
            If Waited.ElapsedMilliseconds > Milliseconds Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' A .cdg of the given number of 24-byte packets (300 play a second), with a small .mp3 of the
    ''' same name beside it unless WithMP3 is False.
    ''' </summary>
    Public Function MakeTrack(ByVal Name As String, ByVal Packets As Integer, Optional ByVal WithMP3 As Boolean = True, Optional ByVal SubFolder As String = "") As String
        Dim TrackFolder As String = IO.Path.Combine(Folder, SubFolder)
        IO.Directory.CreateDirectory(TrackFolder)
        Dim CDGFile As String = IO.Path.Combine(TrackFolder, Name & ".cdg")
        IO.File.WriteAllBytes(CDGFile, New Byte(Packets * 24 - 1) {})
        If WithMP3 Then IO.File.WriteAllBytes(IO.Path.Combine(TrackFolder, Name & ".mp3"), Text.Encoding.ASCII.GetBytes("ID3"))
        Return CDGFile
    End Function

    ''' <summary>
    ''' Adds a track to the database the way File > Open does, and returns its ID.
    ''' </summary>
    Public Function AddTrack(ByVal Name As String, Optional ByVal Packets As Integer = 3000) As Integer
        Return Core.AddFileToDatabase(MakeTrack(Name, Packets))
    End Function

    ''' <summary>
    ''' Raises a control's Click, KeyDown or other protected event handler the way the window system
    ''' would.
    ''' </summary>
    Public Shared Sub Raise(ByVal Target As Control, ByVal Handler As String, ByVal e As EventArgs)
        Dim Method As MethodInfo = Nothing
        Dim ControlType As Type = Target.GetType()
        Do While Method Is Nothing
            Method = ControlType.GetMethod(Handler, Flags Or BindingFlags.DeclaredOnly)
            ControlType = ControlType.BaseType
        Loop
        Method.Invoke(Target, {e})
    End Sub

    Public Shared Sub Click(ByVal Target As Control)
        Raise(Target, "OnClick", EventArgs.Empty)
    End Sub

    Public Shared Sub PressKey(ByVal Target As Control, ByVal Key As Keys)
        Raise(Target, "OnKeyDown", New KeyEventArgs(Key))
    End Sub

    ''' <summary>
    ''' Puts the xdg-open stand-in on PATH and returns the file where it records the addresses it is
    ''' given.
    ''' </summary>
    Public Function RecordHandOvers() As String
        Dim StandIn As String = IO.Path.GetFullPath(IO.Path.Combine(ProgramFolder, "..", "..", "..", "..", "..", "stubs", "xdg-open"))
        Environment.SetEnvironmentVariable("PATH", StandIn & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim Log As String = IO.Path.Combine(Folder, "xdg-open.log")
        Environment.SetEnvironmentVariable("XDG_OPEN_LOG", Log)
        Return Log
    End Function

    ''' <summary>
    ''' Sets the trial's start date in the trial file, encoded by the program's own code.
    ''' </summary>
    Public Shared Sub SetTrialStart(ByVal Start As Date)
        Dim Encoded As Object = GetType(Mimbari).GetMethod("Vorlon", Flags).Invoke(New Mimbari, {CStr(Start.ToFileTime())})
        Call New cIniFile().WriteINI(TrialFile, "DKey", CStr(Encoded))
    End Sub

    Public Shared Function Field(Of T)(ByVal Target As Object, ByVal Name As String) As T
        Return CType(Target.GetType().GetField(Name, Flags).GetValue(Target), T)
    End Function

    ''' <summary>
    ''' Chooses a file in an open-file dialog and presses its Open button.
    ''' </summary>
    Public Shared Sub ChooseFile(ByVal Dialog As Form, ByVal Path As String)
        Dim FileDialog As FileDialog = Field(Of FileDialog)(Dialog, "owner")
        Dim FileNameBox As ComboBox = CType(GetType(FileDialog).GetField("fileNameComboBox", Flags).GetValue(FileDialog), ComboBox)
        FileNameBox.Text = Path
        CType(GetType(FileDialog).GetField("openSaveButton", Flags).GetValue(FileDialog), Button).PerformClick()
    End Sub

    Private Sub Watcher_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watcher.Tick
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Handled.Contains(Dialog) Then Continue For
            Dim TypeName As String = Dialog.GetType().Name
            If TypeName = "MessageBoxForm" Then
                Handled.Add(Dialog)
                Messages.Add(Field(Of String)(Dialog, "msgbox_text"))
                Select Case Field(Of MessageBoxButtons)(Dialog, "msgbox_buttons")
                    Case MessageBoxButtons.OK
                        Dialog.DialogResult = DialogResult.OK
                    Case MessageBoxButtons.OKCancel
                        Dialog.DialogResult = If(AnswerYes, DialogResult.OK, DialogResult.Cancel)
                    Case Else
                        Dialog.DialogResult = If(AnswerYes, DialogResult.Yes, DialogResult.No)
                End Select
            ElseIf OnDialog.ContainsKey(TypeName) AndAlso Dialog.Visible Then
                Handled.Add(Dialog)
                Dim Act As Action(Of Form) = OnDialog(TypeName)
                Dialog.BeginInvoke(Sub() Act(Dialog))
            End If
        Next
    End Sub

End Class

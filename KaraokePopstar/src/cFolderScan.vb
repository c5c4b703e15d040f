Class cFolderScan

    ''' <summary>
    ''' Set by StopScan and checked after each file and each subfolder so the recursion unwinds.
    ''' Scan clears it at the start of each run.
    ''' </summary>
    Private m_StopScan As Boolean = False
    ''' <summary>
    ''' Guards Scan against re-entry, which DoEvents would otherwise allow while a scan is running.
    ''' </summary>
    Private m_Scanning As Boolean = False
    Private m_FileCount As Long = 0
    Private m_FilesScanned As Long = 0
    ''' <summary>
    ''' When True, Scan first counts all files so Progress can report a total. Otherwise FileCount
    ''' stays 0.
    ''' </summary>
    Friend TrackProgress As Boolean = False

    Friend Event Progress(ByVal FilesScanned As Long, ByVal FileCount As Long)
    Friend Event PreScanStarted()
    Friend Event PreScanCompleted()
    Friend Event ScanStarted()
    Friend Event ScanCompleted()
    Friend Event Found(ByVal FilePath As String)
    Friend Event ErrorFound(ByVal Subject As String)

    Friend ReadOnly Property FileCount() As Long
        Get
            Return m_FileCount
        End Get
    End Property
    Friend ReadOnly Property Scanning() As Boolean
        Get
            Return m_Scanning
        End Get
    End Property

    Friend Sub StopScan()
        m_StopScan = True
    End Sub

    ''' <summary>
    ''' With TrackProgress set, the counting pass runs first. Files are then reported with each
    ''' subfolder's own files before its subfolders, and the root's own files last. A root holding 3
    ''' files and one subfolder with 2 gives FileCount 5, then Progress (1,5) and (2,5) for the
    ''' subfolder, and (3,5) to (5,5) for the root. A missing folder shows a message box but still
    ''' raises ScanCompleted.
    ''' </summary>
    Friend Sub Scan(ByVal Path As String)
        If Scanning = True Then
            Exit Sub
        End If
        If IO.Directory.Exists(Path) = True Then
            m_Scanning = True
            m_StopScan = False
            ' A trailing backslash lets the helpers build child paths by appending.
            If Right(Path, 1) <> "\" Then
                Path = Path & "\"
            End If
            m_FileCount = 0
            m_FilesScanned = 0
            If TrackProgress = True Then
                RaiseEvent PreScanStarted()

                ScanFolders(Path)
                CountFiles(Path)

                RaiseEvent PreScanCompleted()

            End If
            RaiseEvent ScanStarted()
            FolderList(Path)
            FileList(Path)
            m_Scanning = False
            RaiseEvent ScanCompleted()
        Else
            MsgBox("Unable to access Folder: " & Path, MsgBoxStyle.Exclamation)
            m_Scanning = False
            RaiseEvent ScanCompleted()

        End If
    End Sub

    Private Sub FolderList(ByRef Folder As String)
        ' On Error Resume Next keeps a failing folder from raising an error out of the recursion.
        ' The same holds in the three helpers below.
        On Error Resume Next
        Dim Directories() As String
        Dim Count As Integer
        Directories = System.IO.Directory.GetDirectories(Folder)
        For Count = 0 To Directories.Length - 1
            FileList(Directories(Count) & "\")
            FolderList(Directories(Count) & "\")
            ' DoEvents keeps the window responsive and lets a StopScan call take effect before the
            ' next subfolder.
            Application.DoEvents()
            If m_StopScan = True Then
                Exit Sub
            End If
        Next
    End Sub

    Private Sub FileList(ByRef Folder As String)
        On Error Resume Next
        If m_StopScan = True Then Exit Sub
        Dim Count As Integer
        Dim Files() As String
        Files = IO.Directory.GetFiles(Folder)
        For Count = 0 To Files.Length - 1
            ' The counter is raised before Found, so the first Progress reports 1.
            m_FilesScanned += 1
            RaiseEvent Found(Files(Count))
            If TrackProgress = True Then
                RaiseEvent Progress(m_FilesScanned, m_FileCount)
            End If
            Application.DoEvents()
            If m_StopScan = True Then
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks folders in the same order as FolderList but only sums file counts, so the total
    ''' matches the files that FileList will report.
    ''' </summary>
    Private Sub ScanFolders(ByRef Folder As String)
        On Error Resume Next
        Dim Directories() As String
        Dim Count As Integer
        Directories = System.IO.Directory.GetDirectories(Folder)
        For Count = 0 To Directories.Length - 1
            CountFiles(Directories(Count) & "\")
            ScanFolders(Directories(Count) & "\")
            Application.DoEvents()
            If m_StopScan = True Then
                Exit Sub
            End If
        Next
    End Sub

    Private Sub CountFiles(ByRef folder As String)
        On Error Resume Next
        Dim Files() As String
        Files = System.IO.Directory.GetFiles(folder)
        m_FileCount += Files.Length
    End Sub


End Class

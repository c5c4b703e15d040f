''' <summary>
''' Modal dialog that scans each selected folder in turn, shows the progress and passes every file
''' found on through Found. It closes itself after the last folder, or as soon as a stop is asked.
''' </summary>
Public Class fScanProgressDlg

    Friend SelectedFolders As CheckedListBox.CheckedItemCollection
    Friend Event Found(ByVal FilePath As String)

    Private WithEvents Scanner As New cFolderScan
    Private m_StopRequested As Boolean = False

    Friend Sub StopScan()
        m_StopRequested = True
        Scanner.StopScan()
    End Sub

    Private Sub fScanProgressDlg_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Scanner.TrackProgress = True
        For Each Folder As Object In SelectedFolders
            If m_StopRequested Then
                Exit For
            End If
            lblProgress.Text = "Scanning " & CStr(Folder)
            Scanner.Scan(CStr(Folder))
        Next
        Me.Close()
    End Sub

    Private Sub Scanner_Progress(ByVal FilesScanned As Long, ByVal FileCount As Long) Handles Scanner.Progress
        pbProgress.Maximum = CInt(Math.Max(FileCount, FilesScanned))
        pbProgress.Value = CInt(FilesScanned)
        lblProgress.Text = "Scanned " & FilesScanned & " of " & FileCount & " files"
    End Sub

    Private Sub Scanner_Found(ByVal FilePath As String) Handles Scanner.Found
        RaiseEvent Found(FilePath)
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        StopScan()
    End Sub

End Class

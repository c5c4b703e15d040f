Imports System.Windows.Forms
Imports System.IO

''' <summary>
''' Dialog that edits a saved list of folders, each with a check mark, and reports the checked
''' folders when Scan is clicked.
''' </summary>
Public Class fScanDlg
    ''' <summary>
    ''' Both fields are set only by btnScan_Click, and only when at least one folder is checked;
    ''' otherwise ScanRequested stays False and SelectedFolders stays Nothing.
    ''' </summary>
    Friend ScanRequested As Boolean = False
    Friend SelectedFolders As CheckedListBox.CheckedItemCollection

    ''' <summary>
    ''' Filled in by LoadSettings, so SaveSettings relies on the form having loaded first.
    ''' </summary>
    Dim IniFile As String
    Dim cINI As New cIniFile

    Private Sub SetScanButtonState()
        btnScan.Enabled = (clbFolders.CheckedItems.Count > 0)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        FolderBrowserDialog1.Description = "Select the folder you would like to scan."

        ' A cancelled browser or an empty path adds nothing; a chosen folder is added already
        ' checked, and no duplicate check is made.
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK AndAlso FolderBrowserDialog1.SelectedPath.Length > 0 Then
            clbFolders.Items.Add(FolderBrowserDialog1.SelectedPath, True)
        End If

        SetScanButtonState()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Removes every checked folder; index 0 is always used because each removal shrinks
        ' CheckedItems.
        While clbFolders.CheckedItems.Count > 0
            clbFolders.Items.Remove(clbFolders.CheckedItems(0))
        End While
        SetScanButtonState()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub LoadSettings()
        IniFile = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\KaraokeJukebox.ini"
        ' Keys are FolderCount, then Folder0, Folder0Checked, Folder1 and so on; a missing count
        ' loads nothing.
        Dim Count As String = cINI.ReadINI(IniFile, "FolderCount")
        If Count <> "" Then
            Dim iCount As Integer = CInt(Count)
            If iCount > 0 Then
                Dim Checked As Boolean
                For x As Integer = 0 To iCount - 1
                    ' Only the exact text "True", as CStr(Boolean) writes it, restores a check
                    ' mark.
                    Checked = (cINI.ReadINI(IniFile, "Folder" & x.ToString() & "Checked") = "True")
                    clbFolders.Items.Add(cINI.ReadINI(IniFile, "Folder" & x.ToString()), Checked)
                Next
            End If
        End If
        SetScanButtonState()
    End Sub

    Private Sub SaveSettings()
        ' Entries past the new count, left from a longer list, stay in the file but are never read
        ' back.
        cINI.WriteINI(IniFile, "FolderCount", clbFolders.Items.Count.ToString)
        Dim Checked As Boolean
        For x As Integer = 0 To clbFolders.Items.Count - 1
            cINI.WriteINI(IniFile, "Folder" & x.ToString, CStr(clbFolders.Items(x)))
            Checked = clbFolders.GetItemChecked(x)
            cINI.WriteINI(IniFile, "Folder" & x.ToString & "Checked", CStr(Checked))
        Next
    End Sub

    Private Sub fScanDlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadSettings()
    End Sub

    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click
        If clbFolders.CheckedItems.Count > 0 Then
            SelectedFolders = clbFolders.CheckedItems
            ScanRequested = True
        End If
        ' Settings are saved on every Scan click, whether or not a scan was requested.
        Me.Close()
        SaveSettings()
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the state changes, so CheckedItems still holds the old count; P adds
    ''' 1 for a new check (NewValue 1) or -1 for an uncheck (0). One folder checked, then unchecked,
    ''' gives 1 + (-1) = 0 and disables Scan.
    ''' </summary>
    Private Sub clbFolders_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles clbFolders.ItemCheck
        Dim P As Integer = 0
        P += CInt(IIf(e.NewValue = CheckState.Checked, 1, 0))
        P += CInt(IIf(e.NewValue = CheckState.Unchecked, -1, 0))
        btnScan.Enabled = (clbFolders.CheckedItems.Count + P) > 0
    End Sub
End Class

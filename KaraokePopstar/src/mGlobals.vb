''' <summary>
''' Program-wide helpers: the log switch and its writer, and the file-name helpers that File > Open
''' and the folder scan use.
''' </summary>
Module mGlobals

    ''' <summary>
    ''' LogThis writes only while this is set.
    ''' </summary>
    Friend WriteToLogs As Boolean = False
    Private Logs As cLogs

    Friend Sub InitLogs()
        Logs = New cLogs
    End Sub

    Friend Sub LogThis(ByVal Text As String)
        If WriteToLogs Then
            Logs.AddEntry(Format(Now, "yyyy-MM-dd HH:mm:ss") & vbTab & Text)
        End If
    End Sub

    ''' <summary>
    ''' The .mp3 of the same name beside the given file, or "" when there is none.
    ''' </summary>
    Friend Function GetMP3File(ByVal CDGFile As String) As String
        Dim MP3File As String = Left(CDGFile, CDGFile.Length - GetFileExtension(CDGFile).Length) & ".mp3"
        If IO.File.Exists(MP3File) Then
            Return MP3File
        End If
        Return ""
    End Function

    ''' <summary>
    ''' The file's name without its folder or extension: "C:\Music\Cher - Believe.cdg" gives
    ''' "Cher - Believe".
    ''' </summary>
    Friend Function ExtractFileName(ByVal FilePath As String) As String
        Dim FileName As String = Mid(FilePath, InStrRev(FilePath.Replace("/", "\"), "\") + 1)
        Return Left(FileName, FileName.Length - GetFileExtension(FileName).Length)
    End Function

    ''' <summary>
    ''' The extension with its dot, such as ".cdg", or "" when the file name has none.
    ''' </summary>
    Friend Function GetFileExtension(ByVal FilePath As String) As String
        Dim Dot As Integer = InStrRev(FilePath, ".")
        If Dot = 0 OrElse Dot < InStrRev(FilePath.Replace("/", "\"), "\") Then
            Return ""
        End If
        Return Mid(FilePath, Dot)
    End Function

End Module

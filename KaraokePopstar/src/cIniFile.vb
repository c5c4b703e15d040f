Public Class cIniFile

    ''' <summary>
    ''' Returns the text after the first line whose start equals Key, ignoring case, skipping one
    ''' separator character and trimming. Key "volume" on "Volume= 80" gives Right(10-6-1=3) = "
    ''' 80", trimmed to "80". Returns Nothing when the file is missing or no line matches. Section
    ''' headers are not considered.
    ''' </summary>
    Public Function ReadINI(ByVal File As String, ByVal Key As String) As String
        Dim FileNumber As Integer
        Dim Values As String
        Dim ReturnValue As String
        If Dir(File) = "" Then
            Exit Function
        End If
        FileNumber = FreeFile()    ' Get unused file number
        FileOpen(FileNumber, File, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        Do While Not EOF(FileNumber)    ' Loop until end of file.
            Values = LineInput(FileNumber)      ' Get ’read in a line
            If Left(Values.ToLower, Key.Length) = Key.ToLower Then

                ReturnValue = Trim(Right(Values, Values.Length - Key.Length - 1))
                Exit Do

            End If
        Loop
        FileClose(FileNumber)
        Return ReturnValue

    End Function


    ''' <summary>
    ''' The default "@~" means a section write: "[Key]" is appended if absent, and no key line is
    ''' changed. Any other Value replaces every line starting with "key=", ignoring case and in any
    ''' section, or appends "Key=Value" at the end.
    ''' </summary>
    Public Sub WriteINI(ByVal File As String, ByVal Key As String, Optional ByVal Value As String = "@~")

        Dim iniFile, tempFile As String
        Dim iFile, tFile As Integer, ValueExisted As Boolean, FileNew As Boolean

        iFile = FreeFile()    ' Get unused file number
        ' An empty file is created first so the input open below finds a file.
        If Dir(File) = "" Then
            FileOpen(iFile, File, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
            FileClose(iFile)
            FileNew = True
        End If

        ' The number after iFile is taken for the temporary file without asking FreeFile.
        tFile = iFile + 1
        ' Drops the last four characters, so "settings.ini" is rewritten through "settings.tmp".
        tempFile = Left(File, Len(File) - 4) & ".tmp"

        FileOpen(iFile, File, OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        FileOpen(tFile, tempFile, OpenMode.Output, OpenAccess.Default, OpenShare.Default)
        Do While Not EOF(iFile)    ' Loop until end of file.
            iniFile = LineInput(iFile)      ' Get ’read in a line
            If Value = "@~" Then
                If Left(iniFile.ToLower, Len(Key) + 2) = "[" & Key.ToLower & "]" Then
                    PrintLine(tFile, iniFile)
                    ValueExisted = True
                Else
                    PrintLine(tFile, iniFile)
                End If
            Else
                If Left(iniFile.ToLower, Key.Length + 1) = (Key & "=").ToLower() Then
                    PrintLine(tFile, (Key & "=" & Value))
                    ValueExisted = True
                Else
                    PrintLine(tFile, iniFile)
                End If
            End If
        Loop
        If Not ValueExisted Then
            If Value = "@~" Then
                If Not FileNew Then
                    ' A blank line separates a new section from existing content, but none is
                    ' written at the top of a new file.
                    PrintLine(tFile)
                End If
                PrintLine(tFile, "[" & Key & "]")
            Else
                PrintLine(tFile, (Key & "=" & Value))
            End If
        End If
        FileClose(iFile, tFile)
        ' The temporary file overwrites the original only after both are closed, and is then
        ' deleted.
        FileCopy(tempFile, File)
        Kill(tempFile)
    End Sub

End Class

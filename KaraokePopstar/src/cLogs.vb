Public Class cLogs

    Public FileName As String
    Private Const FILENAMEBASE As String = "KPlog"
    Private FileNum As Long = -1

    Private sDirectory As String = ""
    ''' <summary>
    ''' Setting a folder that does not exist creates it. If creation throws, the value becomes empty
    ''' and logs go to a bare file name in the current directory.
    ''' </summary>
    Friend Property Directory() As String
        Get
            Dim retStr As String
            retStr = sDirectory
            Return retStr
        End Get
        Set(ByVal strVal As String)

            If FolderExists(strVal) = True Then
                sDirectory = strVal
            Else
                Try
                    MkDir(strVal)
                    sDirectory = strVal
                Catch
                    sDirectory = ""
                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' Opens the file, appends one line and closes it on every call, so each entry is written at
    ''' once and entries from the same day share one file.
    ''' </summary>
    Friend Function AddEntry(ByVal Value As String) As Boolean
        Dim LogLocation As String = CreateFileName()
        FileNum = FreeFile()
        FileOpen(FileNum, LogLocation, OpenMode.Append, OpenAccess.Default, OpenShare.Default)
        PrintLine(FileNum, Value)
        FileClose(FileNum)
    End Function

    Private Function CreateFileName() As String
        Dim ReturnString As String
        Dim dtmNow As DateTime

        Dim strYear, strMonth, strDay As String


        dtmNow = Now

        strMonth = Format(DateAndTime.Month(dtmNow), "00")
        strDay = Format(DateAndTime.Day(dtmNow), "00")
        strYear = DateAndTime.Year(dtmNow)

        ' Month and day are padded to two digits, giving names of the form KPlog_yyyy-MM-dd.log. A
        ' new file therefore starts each calendar day.
        ReturnString = FILENAMEBASE & "_" & strYear & "-" & strMonth & "-" & strDay & ".log"
        If Me.Directory.Length > 0 Then
            ReturnString = Me.Directory & "\" & ReturnString
        End If


        Return ReturnString
    End Function

    Private Function FolderExists(ByVal FolderPath As String) As Boolean

        Try
            Dim di As New IO.DirectoryInfo(FolderPath)
            Return di.Exists
        Catch
            Return False
        End Try
    End Function


    Sub New()
        Dim ExecPath As String
        ExecPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        ' Logs default to a logs folder beside the executing assembly, which is created here if
        ' missing.
        Me.Directory = ExecPath & "\logs\"
    End Sub

End Class

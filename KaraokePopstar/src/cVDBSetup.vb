Imports IxviRio, VistaDB

''' <summary>
''' Holds the table name, the shared DataManager and the connection flag that cVDBFunctions inherits
''' and uses in every query.
''' </summary>
Public Class cVDBSetup

    'the name of the database table
    Friend Const DB_Table As String = "tracks"

    'unlike Active Directory, there really is no way to logon to the system
    'this means that each system will be offline and have a shared nothing architecture
    'this means the DBR property is used as a variable (usually with mutli-threading)
    Friend DBR As New DataManager

    'if the DBR property is good to go, then this too will be true
    'this is used so that the code need only read DataConnect instead of
    'computing = check for administrative name, empty and password are correct PER login
    Private m_DataConnected As Boolean = False
    ''' <summary>
    ''' Mirrors the outcome of the last ConnectToDatabase call, and stays False until that call has
    ''' been made.
    ''' </summary>
    Friend ReadOnly Property DataConnected()
        Get
            Return m_DataConnected
        End Get
    End Property

    ''' <summary>
    ''' Points the shared DataManager at karaokedb.vdb next to the executable when that file exists.
    ''' Otherwise it shows a critical message box and returns False. Only the file's existence is
    ''' checked.
    ''' </summary>
    Friend Function ConnectToDatabase() As Boolean
        LogThis("cVDBSetup.ConnectToDatabase")

        Dim DatabaseFileName As String = GetDatabaseFileName()
        If IO.File.Exists(DatabaseFileName) _
        Then
            DBR.DataLink.DataSource = DatabaseFileName
            m_DataConnected = True
            Return True
        End If

        MsgBox("The database file is missing. Please re-install this program.", MsgBoxStyle.Critical, "Connect to Database")
        m_DataConnected = False
        Return False

    End Function
    ''' <summary>
    ''' Compacts the same file through a separate VistaDBDatabase object. Because of On Error Resume
    ''' Next, any failure, such as a read-only or in-use file, is skipped and the caller gets no
    ''' signal.
    ''' </summary>
    Friend Sub PackDatabase()
        'REFERENCES: http://www.add1.com/help/VistaDB.2.DB_PackDatabase.html

        Dim VistaDB As New VistaDBDatabase
        On Error Resume Next

        'NOTES: 1) the db is in read only mode
        '2) permissions failed
        '3) another application is using the db... IxviRio does not lock the db
        VistaDB.DatabaseName = GetDatabaseFileName()
        VistaDB.PackDatabase()

    End Sub

    Friend Sub ValidateDatabase()
    End Sub

    ''' <summary>
    ''' The path is built from the executing assembly's folder, so the database must sit in the same
    ''' folder as the program file.
    ''' </summary>
    Private Function GetDatabaseFileName() As String
        Dim DatabaseFileName As String
        DatabaseFileName = System.IO.Path.GetDirectoryName( _
            System.Reflection.Assembly.GetExecutingAssembly.Location) & _
            "\karaokedb.vdb"
        Return DatabaseFileName
    End Function

End Class

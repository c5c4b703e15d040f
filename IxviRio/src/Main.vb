'---------------------------------------------------------------------------------------------------------
'---------------------------------------------------------------------------------------------------------
'---------------------------------------------------------------------------------------------------------
Public Class ConnectionManager
    '********************************************************************************************************************
    'Fields used for holding the active connection
    '********************************************************************************************************************
    Public DataSource As String = "c:\"
    Private vdbConnection As VistaDB.VistaDBConnection 'Active connection

    '********************************************************************************************************************
    'The ONLY call that makes a connection outside of the Connection manager.
    '********************************************************************************************************************

    Friend ReadOnly Property ConnectionString() As String
        Get
            Return MakeConnectionString()
        End Get
    End Property

    Friend Function Connection() As VistaDB.VistaDBConnection
        If vdbConnection Is Nothing Then
            vdbConnection = New VistaDB.VistaDBConnection(MakeConnectionString())
        End If
        Return vdbConnection
    End Function

    Private Function MakeConnectionString() As String
        Dim sConn As String

        sConn = "DataSource=" & _
                Me.DataSource

        Return sConn
    End Function
End Class

'********************************************************************
'This object is designed specifically for rendering a dataset easier
'********************************************************************
'
Public Class DataMatrix
    Private Columns As New Collection
    Private Rows As New Collection

    Friend Sub AddRecord()
        Dim cData As New Collection
        Rows.Add(cData)
    End Sub

    Default Public Property Value(ByVal RowIndex As Integer, ByVal ColumnName As String) As String
        Get
            Try
                Return Rows(RowIndex)(ColumnName)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            Rows(RowIndex).Add(Value, ColumnName)
            If IsUniqueColumn(ColumnName) = True Then
                Columns.Add(ColumnName)
            End If
        End Set
    End Property

    Public ReadOnly Property ColumnName(ByVal Index As Integer) As String
        Get
            Try
                Return Columns(Index)
            Catch
                Return ""
            End Try
        End Get
    End Property

    Public ReadOnly Property RecordCount() As Integer
        Get
            Return Rows.Count
        End Get
    End Property

    Public ReadOnly Property ColumnCount() As Integer
        Get
            Return Columns.Count
        End Get
    End Property

    '--------------------------------------------------------------------
    'Function/Sub  : IsUniqueColumn
    'Purpose       : Determines if a column is already in the object
    'Inputs        : ColumName
    'Outputs       : TRUE or FALSE
    'Last Modified : 08/01/2003
    '--------------------------------------------------------------------
    Private Function IsUniqueColumn(ByVal ColumnName As String) As Boolean
        Dim sCol As String
        Dim bUnique As Boolean = True

        For Each sCol In Columns
            If sCol = ColumnName Then
                bUnique = False
                Exit For
            End If
        Next

        Return bUnique
    End Function
End Class

'
'********************************************************************
'This Object contains all of the functions needed to interacte with 
'the database connection
'********************************************************************
'
Friend Class DBCommandQueries
    Friend Event ODBCErrorFound(ByVal Msg As String)

    'Fields that will be maintained by the clsProvider object
    Friend DataLink As ConnectionManager

    'Fields private to this class
    Private intConnCount As Integer = 0
    'Connection Maniuplation functions


    Friend Function ExecuteNonQuery(ByVal SQL As String _
            ) As Boolean
        'This function will do all non query related activities and
        'return True if the command succeeded

        'Declare local variables
        Dim objCmd As VistaDB.VistaDBCommand
        Dim ret As Boolean

        'Connect the user
        If Not OpenConnection() Then
            Return False
        End If

        objCmd = New VistaDB.VistaDBCommand(SQL, DataLink.Connection)
        Try
            objCmd.ExecuteNonQuery()
            ret = True
        Catch ex As Exception
            ret = False
            RaiseEvent ODBCErrorFound(ex.Message)
        Finally
            CloseConnection()
            objCmd = Nothing
        End Try

        Return ret
    End Function

    '********************************************
    'SQL Commands that RETURN data
    '********************************************
    Friend Function ExecuteReader(ByVal SQL As String _
        ) As StringStack
        'This object will return a stringstack object
        'The rules used for implementation are a rows of a 1 d array
        'Each row will then contain a tab delimeted string reresenting
        'a single record.
        Dim s As New StringStack
        Dim vReader As VistaDB.VistaDBDataReader


        If OpenConnection() Then
            Dim objCmd As VistaDB.VistaDBCommand

            objCmd = New VistaDB.VistaDBCommand(SQL, DataLink.Connection)
            Try
                vReader = objCmd.ExecuteReader()

                Do Until Not vReader.Read
                    s.Push(Trim(vReader.GetString(0)))
                Loop
                Return s

            Catch ex As Exception
                RaiseEvent ODBCErrorFound(ex.Message)
            Finally
                If Not vReader Is Nothing Then
                    vReader.Close()
                End If
                CloseConnection()
            End Try
        End If

    End Function

    Friend Function ExecuteNonQueryInteger(ByVal SQL As String) As Integer
        If OpenConnection() Then
            Dim objCmd As VistaDB.VistaDBCommand
            objCmd = New VistaDB.VistaDBCommand(SQL, DataLink.Connection)
            Try
                ExecuteNonQueryInteger = objCmd.ExecuteNonQuery()
            Catch ex As Exception
                RaiseEvent ODBCErrorFound(ex.Message)
            Finally
                CloseConnection()
            End Try
        End If
    End Function

    Friend Function ExecuteScalar(ByVal SQL As String) As Integer
        If OpenConnection() Then
            Dim objCmd As VistaDB.VistaDBCommand
            objCmd = New VistaDB.VistaDBCommand(SQL, DataLink.Connection)
            Try
                ExecuteScalar = objCmd.ExecuteScalar()
            Catch ex As Exception
                RaiseEvent ODBCErrorFound(ex.Message)
            Finally
                CloseConnection()
            End Try
        End If
    End Function

    Friend Function SQLToDataset(ByVal SQL As String, ByVal TableName As String, ByVal StartRecord As Integer, ByVal MaxRecords As Integer) As DataSet
        'Call the default version of the datamanager object
        'tableName defaults to   the value as given by the schema 
        'name of the table you are querying
        Dim objAdapter As VistaDB.VistaDBDataAdapter
        Dim objDS As DataSet

        If OpenConnection() Then
            objAdapter = New VistaDB.VistaDBDataAdapter
            objDS = New DataSet

            objAdapter.SelectCommand = New VistaDB.VistaDBCommand(SQL, DataLink.Connection)

            Try
                objAdapter.Fill(objDS, StartRecord, MaxRecords, TableName)
                Return objDS
            Catch ex As VistaDB.VistaDBException
                RaiseEvent ODBCErrorFound(ex.Message)
            Finally
                objAdapter.Dispose()

                CloseConnection()
            End Try
        End If

    End Function

    '

    Private Function OpenConnection() As Boolean
        Try
            DataLink.Connection.Open()
            Return True
        Catch
            RaiseEvent ODBCErrorFound(Err.Description)
            Return False
        End Try
    End Function

    Private Sub CloseConnection()
        Try
            DataLink.Connection.Close()
        Catch
        End Try
    End Sub

    Public Sub New()
        DataLink = New ConnectionManager
    End Sub

End Class

'********************************************************************
'********************************************************************
'This Class will handle any errors deteceted in the query process
'********************************************************************
'********************************************************************
'
Public Class cErrorHandler
    Friend ErrorMessage As String
    Private blnShowErrorMessages As Boolean = True

    Public ReadOnly Property LastErrorMessage() As String
        Get
            Return ErrorMessage
        End Get
    End Property

    Public Property ShowErrorMessages() As Boolean
        Get
            Return blnShowErrorMessages
        End Get
        Set(ByVal Value As Boolean)
            blnShowErrorMessages = Value
        End Set
    End Property

End Class

'********************************************************************
'********************************************************************
'This class encapsulates the string primitive object that is available
'in the .net framework
'********************************************************************
'********************************************************************
'
Public Class StringStack
    '//////////////////////////////////////////////////////PROPERTIES
    Public ReadOnly Property List() As String
        Get
            Return sList
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return iCount
        End Get
    End Property

    '//////////////////////////////////////////////////////METHODS
    Public Sub PushUnique(ByVal Value As String)
        Dim bDuplicate As Boolean = False
        Dim iCurrentCount As Integer
        Dim sCurrentList As String

        'Cach off the string buffer
        sCurrentList = sList
        iCurrentCount = Count

        'Loop until we have read the entire stack
        Do Until sList.Length <= 0 Or bDuplicate = True
            'If the stack is valued same as the value passed in
            If Pop() = Value Then
                bDuplicate = True
            End If
        Loop

        'return the buffer integrity
        iCount = iCurrentCount
        sList = sCurrentList

        'If the string is unique add the value
        If bDuplicate = False Then
            Push(Value)
        End If


    End Sub

    Public Sub Push(ByVal Value As String)
        'If a Value was passed add it to the structure
        If Value.Length > 0 Then
            If sList.Length = 0 Then
                sList = Value
            Else
                sList = Value & sDelimiter & sList
            End If
            iCount = iCount + 1
        End If
    End Sub

    Public Function Pop() As String
        'This method will read the first value
        Dim iPos As Integer
        iPos = InStr(sList, sDelimiter, CompareMethod.Text)

        Select Case iPos
            Case Is = 0
                'This block will occur if there is no delimiter in the string (single value left)
                Pop = sList
                sList = ""
                iCount = 0
            Case Else
                'This block will occure if alteast one delimiter is in the string
                Pop = Left(sList, iPos - 1)
                sList = Right(sList, sList.Length - iPos - iDelimeterLength + 1)
                iCount = iCount - 1
        End Select
    End Function

    Public Sub Initialize(ByVal Delimiter As String)
        sDelimiter = Delimiter
        sList = ""
        iDelimeterLength = sDelimiter.Length
    End Sub

    Public Sub New()
        'Defaults to a tab delimeter
        Initialize(DEFAULT_DELIMITER)
    End Sub

    '////////////////////////////////////////////////////////PRIVATE VARS
    Private Const DEFAULT_DELIMITER As String = vbTab
    Private sDelimiter As String
    Private iDelimeterLength As Integer = 0
    Private iCount As Integer = 0
    Friend sList As String = ""
End Class

Public Module Structures

    Public Enum DataTypeOptions
        sdxString
        sdxBoolean
        sdxInteger
        sdxLong
        sdxCurrency
        sdxSingle
        sdxDateTime
        sdxMemo
    End Enum

    Friend Enum DatabaseProviderOptions
        sdxMySQL
    End Enum

    Public Enum SortMethodOptions
        Ascending
        Descending
    End Enum

    Friend Structure SortOrderStructure
        Dim ColumnName As String
        Dim SortMethod As SortMethodOptions
    End Structure

    Public Property TestIt() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

End Module

Public Class DataManager
    Inherits cErrorHandler
    '********************************************************************
    '********************************************************************
    '********************************************************************
    'Data Manager Object
    '********************************************************************
    '********************************************************************
    '********************************************************************

    Private WithEvents objCmds As New DBCommandQueries
    Private Const DEFAULT_MAXRECORDS As Integer = 20 'Sets the default # of records to offset by

    '-----------------------------------------------------------------
    'Properties
    '-----------------------------------------------------------------
    '
    Public Property DataLink() As ConnectionManager
        Get
            Return objCmds.DataLink
        End Get
        Set(ByVal Value As ConnectionManager)
            objCmds.DataLink = Value
        End Set
    End Property

    Private Structure NameValuePairStructure
        Dim Name As String
        Dim Value As String
    End Structure

    Private objDataChanges As New Collection
    Private objSortKeys As New Collection
    Private objColumnSelections As New Collection

    '********************************************************************
    'END OF CLASS VARIABLES
    '********************************************************************
    'These functions handle workin directly with the data
    Public Sub SubmitDataChange(ByVal ColumnName As String, ByVal Value As String, Optional ByVal StringEncode As Boolean = True)
        'Identify that you want to addd or change a column in the database
        'prepare the value to be entered into the SQL string
        Dim objParam As New NameValuePairStructure

        objParam.Name = ColumnName
        If StringEncode = True Then
            objParam.Value = VBtoSQLStringEncode(Value)
        Else
            objParam.Value = Value
        End If

        objDataChanges.Add(objParam, ColumnName)
    End Sub

    Public Function AddRecord(ByVal TableName As String) As Boolean
        '*********************************************************
        'This procedure will add a recored to the database based
        'on the values subited to the object
        'This may also be used initially with the default values
        'of 0 for numeric and "" for string.
        '*********************************************************		

        '*********************************************************
        'Declare the local variables
        '*********************************************************
        Dim SQL As String
        Dim sColumns As String = ""
        Dim sValues As String = ""
        Dim objData As New NameValuePairStructure

        '*********************************************************
        'Loop through the data change variables and apply them
        'to the column and values strings
        '*********************************************************
        For Each objData In objDataChanges
            sColumns = sColumns & ", " & objData.Name
            sValues = sValues & ", " & objData.Value
        Next

        'Trim off the 1st commas
        If Not sColumns = "" Then sColumns = Right(sColumns, sColumns.Length - 2)
        If Not sValues = "" Then sValues = Right(sValues, sValues.Length - 2)

        '*********************************************************
        'Now make the SQL statement based on the respectable
        'provider and table names
        '*********************************************************
        SQL = "INSERT INTO " & TableName & " (" & sColumns & ") VALUES (" & sValues & ")"

        ClearCollection(objDataChanges)
        Return objCmds.ExecuteNonQuery(SQL)

    End Function

    Public Function EditRecord(ByVal TableName As String, ByVal WhereExpression As String) As Integer
        Dim SQL As String
        Dim intReturnValue As Integer = 0
        Dim objData As NameValuePairStructure
        Dim sTempData As String = ""

        If objDataChanges.Count > 0 Then
            'compile the change string
            For Each objData In objDataChanges
                sTempData = sTempData & ", " & objData.Name & "=" & objData.Value
            Next

            'Trim off the first comma
            If Not sTempData = "" Then
                sTempData = Right(sTempData, sTempData.Length - 2)
            End If

            'MAKE THE SQL STATEMENT
            'code for an update for an entire table I think
            If WhereExpression = "" Then
                SQL = "UPDATE " & TableName & " SET " & sTempData
            Else
                SQL = "UPDATE " & TableName & " SET " & sTempData & " WHERE " & WhereExpression
            End If
            intReturnValue = objCmds.ExecuteNonQueryInteger(SQL)
            ClearCollection(objDataChanges)
            Return intReturnValue
        Else
            'No data elements were submitted yet to change a value
            Return intReturnValue
        End If
    End Function

    Public Function DeleteRecord(ByVal TableName As String, ByVal WhereExpression As String) As Integer
        Dim SQL As String = "DELETE FROM " & TableName & " WHERE " & WhereExpression
        Return objCmds.ExecuteNonQueryInteger(SQL)
    End Function
    'END DATA WORKING FUNCTIONS

    '////////////////////////////////////////////////////////////////////////////
    ' I USE THESE TO HELP GENERATE THE RECORDSET STRING
    '////////////////////////////////////////////////////////////////////////////
    Public Sub SubmitSortKey(ByVal ColumnName As String, Optional ByVal Value As SortMethodOptions = SortMethodOptions.Ascending)
        'Add a sort key to the collection
        Dim objParam As New SortOrderStructure

        objParam.ColumnName = ColumnName
        objParam.SortMethod = Value

        Try
            objSortKeys.Add(objParam, ColumnName)
        Catch
        End Try

    End Sub

    Public Sub SelectColumn(ByVal ColumnName As String)
        Try
            objColumnSelections.Add(ColumnName, ColumnName)
        Catch
        End Try
    End Sub
    '////////////////////////////////////////////////////////////////////////////////////
    '////////////////////////////////////////////////////////////////////////////////////
    '////////////////////////////////////////////////////////////////////////////////////
    'FUNCTIONS THAT WORK WITH THE RETURN OF A MATRIX
    '////////////////////////////////////////////////////////////////////////////////////
    '////////////////////////////////////////////////////////////////////////////////////
    '////////////////////////////////////////////////////////////////////////////////////

    Public Function GetRecordBlocks(ByVal TableName As String, ByVal SearchExpression As String, ByVal Page As Integer, ByVal MaxRecordsPerPage As Integer) As DataMatrix
        Return GetRecords(TableName, SearchExpression, (Page - 1) * MaxRecordsPerPage + 1, MaxRecordsPerPage)
    End Function

    Public Function GetRecords(ByVal TableName As String, _
        ByVal SearchExpression As String, _
        Optional ByVal StartRecord As Integer = 1, _
        Optional ByVal MaxRecords As Integer = DEFAULT_MAXRECORDS) _
        As DataMatrix
        'The maxrecords for the line is a preset value

        'Declare the datamatrix
        Dim objMatrix As New DataMatrix
        Dim objDS As DataSet
        Dim SQL As String
        Dim sWhereClause As String = ""
        If Not SearchExpression = "" Then
            sWhereClause = " WHERE " & SearchExpression
        End If
        Dim sColumn As String
        Dim iRow As Integer
        Dim objColumn As DataColumn
        Dim objRow As DataRow
        Dim objTable As DataTable

        SQL = "SELECT " & MakeSelectExpression() & " FROM " & TableName & sWhereClause & " " & MakeSortByPhrase()
        objDS = objCmds.SQLToDataset(SQL, TableName, StartRecord - 1, MaxRecords)

        If objDS Is Nothing Then
            objMatrix = Nothing
        Else
            objTable = objDS.Tables(TableName)
            iRow = 0
            For Each objRow In objTable.Rows
                objMatrix.AddRecord()
                iRow = iRow + 1
                For Each objColumn In objTable.Columns
                    sColumn = objColumn.ColumnName
                    Try
                        objMatrix(iRow, sColumn) = objRow(sColumn)
                    Catch
                        objMatrix(iRow, sColumn) = ""
                    End Try
                Next
            Next
            objTable = Nothing
        End If

        Return objMatrix
    End Function

    Public Function FindRecordCount(ByVal TableName As String, ByVal SearchExpression As String) As Integer
        Dim sWhereClause As String
        Dim sSQL As String

        sWhereClause = ""
        If Not SearchExpression = "" Then
            sWhereClause = " WHERE " & SearchExpression
        End If
        sSQL = "SELECT COUNT(*) FROM " & TableName & sWhereClause
        Return objCmds.ExecuteScalar(sSQL)

    End Function


    '--------------------------------------------------------------------
    'Function/Sub  : ClearColumnSelections
    'Purpose       : Clears the list of selected column buffer
    'Inputs        : none
    'Outputs       : none
    'Date(s)       : 08/02/2003
    '--------------------------------------------------------------------
    Public Sub ClearColumnSelections()
        ClearCollection(objColumnSelections)
    End Sub

    '--------------------------------------------------------------------
    'Function/Sub  : ClearSortKeys
    'Purpose       : Clears the current list of sort keys
    'Inputs        : none
    'Outputs       : none
    'Date(s)       : 08/02/2003
    '--------------------------------------------------------------------
    Public Sub ClearSortKeys()
        ClearCollection(objSortKeys)
    End Sub

    '********************************************************************
    '********************************************************************
    '********************************************************************
    'HELPER METHODS
    '********************************************************************
    '********************************************************************
    '********************************************************************
    Public Function VBtoSQLStringEncode(ByVal Value As String) As String
        'This will encode a string to aviod
        'passing harmfull data into the db
        Dim sCurrChr As String, sTempStr As String
        Dim c As Integer

        sTempStr = ""
        sCurrChr = ""

        'Run through each character and prepare it to be placed into the sql string
        For c = 1 To Value.Length
            sCurrChr = Mid(Value, c, 1)
            Select Case sCurrChr
                Case "'"
                    sCurrChr = "''"
            End Select
            sTempStr = sTempStr & sCurrChr
        Next

        'Put an apostraphe at the beginning and end of  the string
        Return _
            "'" & _
            sTempStr & _
            "'"
    End Function

    Private Sub ClearCollection(ByRef Item As Collection)
        Do While Item.Count > 0
            Item.Remove(1)
        Loop
    End Sub

    '--------------------------------------------------------------------
    'Function/Sub  : MakeSortByPhrase
    'Purpose       : Makes the SQL phrase to append that holds the rules for
    '                sorting the recordset.
    'Inputs        : None
    'Outputs       : None
    '--------------------------------------------------------------------
    Private Function MakeSortByPhrase() As String
        Dim sSortList As String = ""
        Dim objRule As New SortOrderStructure

        If objSortKeys.Count > 0 Then
            'There are sort rules in order
            'add the column names
            For Each objRule In objSortKeys
                sSortList = sSortList & ", " & objRule.ColumnName & " " & _
                    IIf(objRule.SortMethod = SortMethodOptions.Ascending, "ASC", "DESC")
            Next

            'Trim off the leading comma in the string
            If Not sSortList = "" Then sSortList = "ORDER BY " & Right(sSortList, sSortList.Length - 2)
        End If

        Return sSortList
    End Function

    Private Function MakeSelectExpression() As String
        'This will make the select expression based on the collection of
        'choosen selection rules
        Dim sList As String = ""
        Dim sTempList As String

        'If there is at least one rule in the collection
        If objColumnSelections.Count > 0 Then
            sTempList = ""
            For Each sTempList In objColumnSelections
                sList = sList & ", " & sTempList
            Next
            'Remove first comma
            If Not sList = "" Then
                sList = Right(sList, sList.Length - 2)
            End If
        Else
            sList = "*"
        End If
        Return sList
    End Function

    Private Sub objCmds_ODBCErrorFound(ByVal Msg As String) Handles objCmds.ODBCErrorFound
        If ShowErrorMessages = True Then
            MsgBox(Msg, MsgBoxStyle.Critical)
        End If
        ErrorMessage = Msg
    End Sub
End Class

' Stand-in for System.Data.SqlServerCe (SQL Server Compact): the members the program calls, over SQLite
' through Mono.Data.Sqlite. A .sdf file is an SQLite file; the password has no meaning; SQL goes through SqlCeTranslator.
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    <Flags()> Public Enum ResultSetOptions
        Updatable = 1
        Scrollable = 2
    End Enum

    Public Enum DbInsertOptions
        KeepCurrentPosition = 0
    End Enum

    Public Delegate Sub SqlCeRowUpdatedEventHandler(ByVal sender As Object, ByVal e As SqlCeRowUpdatedEventArgs)

    Public Class SqlCeConnection
        Inherits DbConnection
        Friend oCon As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sConnect As String)
            ConnectionString = sConnect
        End Sub

        Public Overrides Property ConnectionString As String = ""
        Public Overrides ReadOnly Property Database As String = ""

        Public Overrides ReadOnly Property DataSource() As String
            Get
                Return PGetFileName(ConnectionString)
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                Return If(oCon Is Nothing, "", oCon.ServerVersion)
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                Return If(oCon Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public Overrides Sub ChangeDatabase(ByVal sName As String)
            Throw New NotSupportedException
        End Sub

        Public Overrides Sub Open()
            If oCon IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            ' Only Data Source is read from the connection string, so Password and every other key
            ' are ignored, whereas SQL Server Compact uses Password to open an encrypted file; a
            ' missing file fails with an SQLite exception rather than a SqlCeException.
            Dim oNew As New SqliteConnection("Data Source=" & PGetFileName(ConnectionString) & ";FailIfMissing=True")
            oNew.Open()
            oCon = oNew
        End Sub

        Public Overrides Sub Close()
            If oCon IsNot Nothing Then oCon.Dispose()
            oCon = Nothing
        End Sub

        Public Shadows Function BeginTransaction() As SqlCeTransaction
            Return CType(MyBase.BeginTransaction(), SqlCeTransaction)
        End Function

        ''' <summary>
        ''' The isolation level is ignored, whereas SQL Server Compact applies it; on a closed
        ''' connection oCon is Nothing, so this throws NullReferenceException instead of the
        ''' InvalidOperationException SQL Server Compact gives.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(ByVal eLevel As IsolationLevel) As DbTransaction
            Return New SqlCeTransaction(Me, oCon.BeginTransaction())
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New SqlCeCommand("", Me)
        End Function

        'the file behind "Data Source=...": a file: URI prefix dropped, backslashes turned to '/'
        Friend Shared Function PGetFileName(ByVal sConnect As String) As String
            For Each sPart As String In sConnect.Split(";"c)
                Dim iEq As Integer = sPart.IndexOf("="c)
                If iEq > 0 AndAlso sPart.Substring(0, iEq).Trim.ToLower = "data source" Then
                    Dim sFile As String = sPart.Substring(iEq + 1).Trim.Replace("\"c, "/"c)
                    If sFile.ToLower.StartsWith("file:") Then sFile = "/" & sFile.Substring(5).TrimStart("/"c)
                    Return sFile
                End If
            Next
            Return ""
        End Function
    End Class

    Public Class SqlCeTransaction
        Inherits DbTransaction
        Private oConnect As SqlCeConnection
        Friend oTrans As SqliteTransaction

        Friend Sub New(ByVal oConnection As SqlCeConnection, ByVal oTransaction As SqliteTransaction)
            oConnect = oConnection
            oTrans = oTransaction
        End Sub

        Protected Overrides ReadOnly Property DbConnection() As DbConnection
            Get
                Return oConnect
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel() As IsolationLevel
            Get
                Return oTrans.IsolationLevel
            End Get
        End Property

        Public Overrides Sub Commit()
            oTrans.Commit()
        End Sub

        Public Overrides Sub Rollback()
            oTrans.Rollback()
        End Sub
    End Class

    Public Class SqlCeCommand
        Inherits DbCommand
        Private oCmd As New SqliteCommand
        Private oConnect As SqlCeConnection
        Private oTrans As SqlCeTransaction

        Public Sub New()
        End Sub

        Public Sub New(ByVal sCommand As String, ByVal oConnection As SqlCeConnection)
            CommandText = sCommand
            oConnect = oConnection
        End Sub

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean

        Public Overrides Property CommandTimeout() As Integer
            Get
                Return oCmd.CommandTimeout
            End Get
            Set(ByVal value As Integer)
                oCmd.CommandTimeout = value
            End Set
        End Property

        Public Overrides Property UpdatedRowSource() As UpdateRowSource
            Get
                Return oCmd.UpdatedRowSource
            End Get
            Set(ByVal value As UpdateRowSource)
                oCmd.UpdatedRowSource = value
            End Set
        End Property

        Protected Overrides Property DbConnection() As DbConnection
            Get
                Return oConnect
            End Get
            Set(ByVal value As DbConnection)
                oConnect = CType(value, SqlCeConnection)
            End Set
        End Property

        Protected Overrides Property DbTransaction() As DbTransaction
            Get
                Return oTrans
            End Get
            Set(ByVal value As DbTransaction)
                oTrans = CType(value, SqlCeTransaction)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Return oCmd.Parameters
            End Get
        End Property

        Public Overrides Sub Cancel()
            oCmd.Cancel()
        End Sub

        ''' <summary>
        ''' Empty body: nothing is prepared here, unlike SQL Server Compact, which prepares the
        ''' statement on the data source.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return oCmd.CreateParameter()
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return PPrepare().ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return PPrepare().ExecuteScalar()
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal eBehavior As CommandBehavior) As DbDataReader
            Return PPrepare().ExecuteReader(eBehavior)
        End Function

        'the rows of a table (TableDirect) or of a single-table select, to read, delete and insert
        Public Function ExecuteResultSet(ByVal eOptions As ResultSetOptions) As SqlCeResultSet
            ' eOptions is ignored, so every set here allows Delete and Insert, whereas SQL Server
            ' Compact allows them only on an Updatable set.
            Dim sTable As String = CommandText.Trim
            If CommandType <> CommandType.TableDirect Then
                Dim oMatch As Match = Regex.Match(CommandText, "\bfrom\s+(\[[^\]]+\]|[\w]+)", RegexOptions.IgnoreCase)
                sTable = oMatch.Groups(1).Value.Trim("["c, "]"c)
            End If
            Dim oRun As SqliteCommand = PPrepare()
            Return New SqlCeResultSet(New SqliteCommand(oRun.CommandText, oRun.Connection, oRun.Transaction), sTable)
        End Function

        Private Function PPrepare() As SqliteCommand
            If oConnect Is Nothing OrElse oConnect.oCon Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            oCmd.Connection = oConnect.oCon
            oCmd.Transaction = If(oTrans Is Nothing, Nothing, oTrans.oTrans)
            oCmd.CommandText = If(CommandType = CommandType.TableDirect, "SELECT * FROM [" & CommandText.Trim & "]", SqlCeTranslator.PTranslate(CommandText))
            Return oCmd
        End Function
    End Class

    Public Class SqlCeResultSet
        Private oCmd As SqliteCommand
        Private sTable As String
        Private aNames As New List(Of String)
        Private aRowIDs As New List(Of Long)
        Private iPos As Integer = -1

        ''' <summary>
        ''' The set is only a list of rowids taken once here, with no way to read column values,
        ''' unlike SQL Server Compact's SqlCeResultSet, which reads the current row's fields.
        ''' </summary>
        Friend Sub New(ByVal oCommand As SqliteCommand, ByVal sTableName As String)
            oCmd = oCommand
            sTable = sTableName
            oCmd.CommandText = Regex.Replace(oCmd.CommandText, "^\s*select\s", "SELECT rowid AS [rowid_ce], ", RegexOptions.IgnoreCase)
            Using oReader As SqliteDataReader = oCmd.ExecuteReader()
                For i As Integer = 1 To oReader.FieldCount - 1
                    aNames.Add(oReader.GetName(i))
                Next
                Do While oReader.Read()
                    aRowIDs.Add(oReader.GetInt64(0))
                Loop
            End Using
        End Sub

        Public Function Read() As Boolean
            iPos += 1
            Return iPos < aRowIDs.Count
        End Function

        Public Function GetOrdinal(ByVal sName As String) As Integer
            Return SqlCeUpdatableRecord.PFind(aNames, sName)
        End Function

        Public Sub Delete()
            If iPos < 0 OrElse iPos >= aRowIDs.Count Then Throw New InvalidOperationException("No current row.")
            PRun("DELETE FROM [" & sTable & "] WHERE rowid = @p0", New Object() {aRowIDs(iPos)})
        End Sub

        Public Function CreateRecord() As SqlCeUpdatableRecord
            Return New SqlCeUpdatableRecord(aNames)
        End Function

        ''' <summary>
        ''' eOption is ignored and the new row is not added to this set, so Read never reaches it;
        ''' SQL Server Compact uses the option to place the cursor after the insert.
        ''' </summary>
        Public Sub Insert(ByVal oRecord As SqlCeUpdatableRecord, ByVal eOption As DbInsertOptions)
            Dim aCols As New List(Of String), aParams As New List(Of String), aValues As New List(Of Object)
            For i As Integer = 0 To aNames.Count - 1
                If oRecord.aSet(i) Then
                    aCols.Add("[" & aNames(i) & "]")
                    aParams.Add("@p" & aValues.Count)
                    aValues.Add(oRecord.aValues(i))
                End If
            Next
            If aCols.Count = 0 Then
                PRun("INSERT INTO [" & sTable & "] DEFAULT VALUES", aValues.ToArray)
            Else
                PRun("INSERT INTO [" & sTable & "] (" & String.Join(",", aCols.ToArray) & ") VALUES (" & String.Join(",", aParams.ToArray) & ")", aValues.ToArray)
            End If
        End Sub

        Private Sub PRun(ByVal sSql As String, ByVal aValues() As Object)
            oCmd.Parameters.Clear()
            oCmd.CommandText = sSql
            For i As Integer = 0 To aValues.Length - 1
                oCmd.Parameters.Add(New SqliteParameter("@p" & i, aValues(i)))
            Next
            oCmd.ExecuteNonQuery()
        End Sub
    End Class

    Public Class SqlCeUpdatableRecord
        Private aNames As List(Of String)
        Friend aValues() As Object
        Friend aSet() As Boolean

        Friend Sub New(ByVal aColumnNames As List(Of String))
            aNames = aColumnNames
            ReDim aValues(aNames.Count - 1)
            ReDim aSet(aNames.Count - 1)
        End Sub

        Public Function GetOrdinal(ByVal sName As String) As Integer
            Return PFind(aNames, sName)
        End Function

        ''' <summary>
        ''' SetValue is Friend here, whereas SQL Server Compact's SqlCeUpdatableRecord makes it
        ''' public.
        ''' </summary>
        Friend Sub SetValue(ByVal iOrdinal As Integer, ByVal oValue As Object)
            aValues(iOrdinal) = oValue
            aSet(iOrdinal) = True
        End Sub

        Public Sub SetInt32(ByVal iOrdinal As Integer, ByVal iValue As Integer)
            SetValue(iOrdinal, iValue)
        End Sub

        Public Sub SetString(ByVal iOrdinal As Integer, ByVal sValue As String)
            SetValue(iOrdinal, sValue)
        End Sub

        Public Sub SetDecimal(ByVal iOrdinal As Integer, ByVal dValue As Decimal)
            SetValue(iOrdinal, dValue)
        End Sub

        Public Sub SetBoolean(ByVal iOrdinal As Integer, ByVal bValue As Boolean)
            SetValue(iOrdinal, bValue)
        End Sub

        Friend Shared Function PFind(ByVal aList As List(Of String), ByVal sName As String) As Integer
            Dim i As Integer = aList.FindIndex(Function(s) String.Compare(s, sName, True) = 0)
            If i < 0 Then Throw New IndexOutOfRangeException(sName)
            Return i
        End Function
    End Class

    Public Class SqlCeRowUpdatedEventArgs
        Inherits RowUpdatedEventArgs

        Public Sub New(ByVal oRow As DataRow, ByVal oCommand As IDbCommand, ByVal eType As StatementType, ByVal oMapping As DataTableMapping)
            MyBase.New(oRow, oCommand, eType, oMapping)
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Inherits DbDataAdapter
        Public Event RowUpdated As SqlCeRowUpdatedEventHandler
        ''' <summary>
        ''' RowUpdating is Friend here, so outside code cannot handle it, unlike SQL Server
        ''' Compact's adapter, whose RowUpdating event is public.
        ''' </summary>
        Friend Event RowUpdating As EventHandler(Of RowUpdatingEventArgs)

        Public Sub New()
        End Sub

        Public Sub New(ByVal sSelect As String, ByVal sConnect As String)
            SelectCommand = New SqlCeCommand(sSelect, New SqlCeConnection(sConnect))
        End Sub

        Public Shadows Property SelectCommand() As SqlCeCommand
            Get
                Return CType(MyBase.SelectCommand, SqlCeCommand)
            End Get
            Set(ByVal value As SqlCeCommand)
                MyBase.SelectCommand = value
            End Set
        End Property

        'a new table gets Int32 for SQLite's integers and Decimal for untyped reals, as SQL CE gives them
        Protected Overrides Function Fill(ByVal oDS As DataSet, ByVal sTable As String, ByVal oReader As IDataReader, ByVal iStart As Integer, ByVal iMax As Integer) As Integer
            If Not oDS.Tables.Contains(sTable) AndAlso oReader.FieldCount > 0 Then
                Dim oTable As New DataTable(sTable), oType As Type, sDecl As String
                For i As Integer = 0 To oReader.FieldCount - 1
                    If oReader.GetName(i) = "" OrElse oTable.Columns.Contains(oReader.GetName(i)) Then Exit For
                    oType = oReader.GetFieldType(i)
                    sDecl = oReader.GetDataTypeName(i).ToUpper
                    If oType Is GetType(Long) AndAlso Not sDecl.StartsWith("BIGINT") Then oType = GetType(Integer)
                    If oType Is GetType(Double) AndAlso sDecl = "" Then oType = GetType(Decimal)
                    If oType Is GetType(Object) AndAlso SelectCommand IsNot Nothing Then oType = PLiteralType(oReader.GetName(i))
                    oTable.Columns.Add(oReader.GetName(i), oType)
                Next
                oDS.Tables.Add(oTable)
            End If
            Return MyBase.Fill(oDS, sTable, oReader, iStart, iMax)
        End Function

        'a column with no rows to show its type: a literal selected AS it gives String, Decimal or Int32
        Private Function PLiteralType(ByVal sName As String) As Type
            Dim oMatch As Match = Regex.Match(SqlCeTranslator.PTranslate(SelectCommand.CommandText), "(?:^|[\s,(])('(?:[^']|'')*'|\d+\.\d*|\d+)\s+AS\s+\[?" & Regex.Escape(sName) & "\]?(?!\w)", RegexOptions.IgnoreCase)
            If Not oMatch.Success Then Return GetType(Object)
            If oMatch.Groups(1).Value.StartsWith("'") Then Return GetType(String)
            Return If(oMatch.Groups(1).Value.Contains("."), GetType(Decimal), GetType(Integer))
        End Function

        Protected Overrides Function CreateRowUpdatedEvent(ByVal oRow As DataRow, ByVal oCommand As IDbCommand, ByVal eType As StatementType, ByVal oMapping As DataTableMapping) As RowUpdatedEventArgs
            Return New SqlCeRowUpdatedEventArgs(oRow, oCommand, eType, oMapping)
        End Function

        Protected Overrides Function CreateRowUpdatingEvent(ByVal oRow As DataRow, ByVal oCommand As IDbCommand, ByVal eType As StatementType, ByVal oMapping As DataTableMapping) As RowUpdatingEventArgs
            Return New RowUpdatingEventArgs(oRow, oCommand, eType, oMapping)
        End Function

        Protected Overrides Sub OnRowUpdated(ByVal e As RowUpdatedEventArgs)
            RaiseEvent RowUpdated(Me, CType(e, SqlCeRowUpdatedEventArgs))
        End Sub

        Protected Overrides Sub OnRowUpdating(ByVal e As RowUpdatingEventArgs)
            RaiseEvent RowUpdating(Me, e)
        End Sub
    End Class

    'builds INSERT/UPDATE/DELETE for the adapter's single-table select when Update needs them
    Public Class SqlCeCommandBuilder
        Inherits DbCommandBuilder

        Public Sub New(ByVal oAdapter As SqlCeDataAdapter)
            QuotePrefix = "["
            QuoteSuffix = "]"
            DataAdapter = oAdapter
        End Sub

        Protected Overrides Sub ApplyParameterInfo(ByVal oParam As DbParameter, ByVal oRow As DataRow, ByVal eType As StatementType, ByVal bWhere As Boolean)
            oParam.DbType = CType(oRow(SchemaTableColumn.ProviderType), DbType)
        End Sub

        Protected Overrides Function GetParameterName(ByVal iNumber As Integer) As String
            Return "@p" & iNumber
        End Function

        Protected Overrides Function GetParameterName(ByVal sName As String) As String
            Return "@" & sName
        End Function

        Protected Overrides Function GetParameterPlaceholder(ByVal iNumber As Integer) As String
            Return "@p" & iNumber
        End Function

        Protected Overrides Sub SetRowUpdatingHandler(ByVal oAdapter As DbDataAdapter)
            If oAdapter Is DataAdapter Then
                RemoveHandler CType(oAdapter, SqlCeDataAdapter).RowUpdating, AddressOf PRowUpdating
            Else
                AddHandler CType(oAdapter, SqlCeDataAdapter).RowUpdating, AddressOf PRowUpdating
            End If
        End Sub

        Private Sub PRowUpdating(ByVal sender As Object, ByVal e As RowUpdatingEventArgs)
            RowUpdatingHandler(e)
        End Sub
    End Class

    'Compact and Upgrade: SQLite needs neither; the file is rebuilt in place (VACUUM) or into the target file
    Public Class SqlCeEngine
        Private sConString As String

        Public Sub New(ByVal sConnect As String)
            sConString = sConnect
        End Sub

        Public Sub Upgrade(ByVal sDestConnect As String)
            Compact(sDestConnect)
        End Sub

        ''' <summary>
        ''' Only Data Source is read from sDestConnect, so a password or encryption setting for the
        ''' new file is ignored, whereas SQL Server Compact applies it to the compacted copy.
        ''' </summary>
        Public Sub Compact(ByVal sDestConnect As String)
            Dim sFile As String = SqlCeConnection.PGetFileName(sConString)
            Dim sDest As String = SqlCeConnection.PGetFileName(If(sDestConnect, ""))
            If Not File.Exists(sFile) Then Throw New FileNotFoundException("The database file cannot be found.", sFile)
            Using oCon As New SqliteConnection("Data Source=" & sFile & ";FailIfMissing=True")
                oCon.Open()
                Using oCmd As SqliteCommand = oCon.CreateCommand()
                    If sDest = "" OrElse Path.GetFullPath(sDest) = Path.GetFullPath(sFile) Then
                        oCmd.CommandText = "VACUUM"
                    Else
                        oCmd.CommandText = "VACUUM INTO @p0"
                        oCmd.Parameters.Add(New SqliteParameter("@p0", sDest))
                    End If
                    oCmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class

End Namespace

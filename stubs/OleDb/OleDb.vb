' Stand-in for the Jet/ACE OLE DB provider (System.Data.OleDb), which Mono does not implement.
' Source-level: linked into each part that uses System.Data.OleDb, where it shadows the framework's types.
' It does the real work over SQLite files (Mono.Data.Sqlite): the connection string's Data Source is the file.
' A database file that holds plain SQL text (the shipped .mdb templates) is made into a SQLite file when it is
' first opened. The Jet SQL that the code sends is translated as far as its statements need: parameters (? and
' @name) bind by position as in OLE DB, DELETE * FROM, ALTER TABLE ... ADD with several columns, and
' INSERT INTO ... SELECT ... FROM t IN 'file'.
Imports System.Data.Common
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbConnection
        Inherits DbConnection
        Friend ReadOnly Inner As New SqliteConnection()
        Private msConnectionString As String = ""

        Public Sub New()
        End Sub
        Public Sub New(connectionString As String)
            msConnectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return msConnectionString
            End Get
            Set(value As String)
                msConnectionString = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' Only the Data Source key is read; Provider, password and every other key are ignored,
        ''' whereas the framework's connection hands them to the named OLE DB provider.
        ''' </summary>
        Public Overrides ReadOnly Property DataSource As String
            Get
                For Each lsPart In msConnectionString.Split(";"c)
                    Dim lsKeyValue = lsPart.Split(New Char() {"="c}, 2)
                    If lsKeyValue.Length = 2 AndAlso lsKeyValue(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                        Return lsKeyValue(1).Trim().Trim(""""c, "'"c)
                    End If
                Next
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' A missing file raises FileNotFoundException here rather than the OleDbException the Jet
        ''' provider gives, and a file holding SQL text is rewritten on disk as a SQLite database,
        ''' which the provider never does.
        ''' </summary>
        Public Overrides Sub Open()
            Inner.ConnectionString = "Data Source=" & OleDbSqlite.PrepareFile(DataSource) & ";Version=3;FailIfMissing=True"
            Inner.Open()
        End Sub
        Public Overrides Sub Close()
            Inner.Close()
        End Sub
        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property
        Public Overrides ReadOnly Property Database As String
            Get
                Return ""
            End Get
        End Property
        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return Inner.ServerVersion
            End Get
        End Property
        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException()
        End Sub
        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Return Inner.BeginTransaction(isolationLevel)
        End Function
        Public Shadows Function CreateCommand() As OleDbCommand
            Return New OleDbCommand("", Me)
        End Function
        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public NotInheritable Class OleDbCommand
        Inherits DbCommand
        Private moConnection As OleDbConnection
        Private moTransaction As DbTransaction
        Private ReadOnly moParameters As New OleDbParameterCollection()

        Public Sub New()
        End Sub
        Public Sub New(cmdText As String)
            CommandText = cmdText
        End Sub
        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            moConnection = connection
        End Sub

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.Both
        Public Shadows Property Connection As OleDbConnection
            Get
                Return moConnection
            End Get
            Set(value As OleDbConnection)
                moConnection = value
            End Set
        End Property
        Protected Overrides Property DbConnection As DbConnection
            Get
                Return moConnection
            End Get
            Set(value As DbConnection)
                moConnection = DirectCast(value, OleDbConnection)
            End Set
        End Property
        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return moTransaction
            End Get
            Set(value As DbTransaction)
                moTransaction = value
            End Set
        End Property
        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return moParameters
            End Get
        End Property
        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return moParameters
            End Get
        End Property
        ''' <summary>
        ''' Cancel and Prepare are empty here; the framework passes both requests on to the
        ''' provider.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub
        Public Overrides Sub Prepare()
        End Sub
        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

        ' The SQLite command for this Jet statement, its parameters bound by position.
        Private Function Build() As SqliteCommand
            If moConnection Is Nothing Then Throw New InvalidOperationException("Connection property has not been initialized.")
            Dim loCommand = moConnection.Inner.CreateCommand()
            loCommand.CommandText = OleDbSqlite.Translate(CommandText)
            For i = 0 To moParameters.Count - 1
                Dim loValue = moParameters(i).Value
                loCommand.Parameters.AddWithValue("@p" & i, If(loValue Is Nothing, DBNull.Value, loValue))
            Next
            Return loCommand
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using loCommand = Build()
                Return loCommand.ExecuteNonQuery()
            End Using
        End Function
        Public Overrides Function ExecuteScalar() As Object
            Using loCommand = Build()
                Return loCommand.ExecuteScalar()
            End Using
        End Function
        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function
        Public Shadows Function ExecuteReader(behavior As CommandBehavior) As OleDbDataReader
            Return New OleDbDataReader(Build().ExecuteReader(behavior))
        End Function
        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function
    End Class

    Public NotInheritable Class OleDbParameter
        Inherits DbParameter
        Public Sub New()
        End Sub
        Public Sub New(name As String, value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
        ''' <summary>
        ''' DbType stays Object unless set, whereas the framework's OleDbParameter infers its type
        ''' from the Value assigned; the type is never sent to SQLite, which Build binds by the
        ''' value alone.
        ''' </summary>
        Public Overrides Property DbType As DbType = DbType.Object
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object
        Public Overrides Sub ResetDbType()
            DbType = DbType.Object
        End Sub
    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits DbParameterCollection
        Private ReadOnly moItems As New List(Of OleDbParameter)

        Public Function AddWithValue(parameterName As String, value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function
        ''' <summary>
        ''' The OleDbType and size are ignored and the new parameter's Value is Nothing, which Build
        ''' binds as DBNull; the framework's Add keeps the type and size for binding.
        ''' </summary>
        Public Overloads Function Add(parameterName As String, oleDbType As OleDbType, Optional size As Integer = 0) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, Nothing))
        End Function
        Public Overloads Function Add(value As OleDbParameter) As OleDbParameter
            moItems.Add(value)
            Return value
        End Function
        Public Overrides Function Add(value As Object) As Integer
            moItems.Add(DirectCast(value, OleDbParameter))
            Return moItems.Count - 1
        End Function
        Public Overrides Sub AddRange(values As Array)
            For Each loValue In values
                Add(loValue)
            Next
        End Sub
        Default Public Shadows Property Item(index As Integer) As OleDbParameter
            Get
                Return moItems(index)
            End Get
            Set(value As OleDbParameter)
                moItems(index) = value
            End Set
        End Property
        Public Overrides ReadOnly Property Count As Integer
            Get
                Return moItems.Count
            End Get
        End Property
        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return moItems
            End Get
        End Property
        Public Overrides Sub Clear()
            moItems.Clear()
        End Sub
        Public Overrides Function Contains(value As Object) As Boolean
            Return moItems.Contains(TryCast(value, OleDbParameter))
        End Function
        Public Overrides Function Contains(value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function
        Public Overrides Sub CopyTo(array As Array, index As Integer)
            DirectCast(moItems, ICollection).CopyTo(array, index)
        End Sub
        Public Overrides Function GetEnumerator() As IEnumerator
            Return moItems.GetEnumerator()
        End Function
        Protected Overrides Function GetParameter(index As Integer) As DbParameter
            Return moItems(index)
        End Function
        ''' <summary>
        ''' A name that is not in the collection makes IndexOf return -1 and so raises
        ''' ArgumentOutOfRangeException from the list, where the framework raises
        ''' IndexOutOfRangeException naming the parameter; the same holds for RemoveAt and
        ''' SetParameter by name.
        ''' </summary>
        Protected Overrides Function GetParameter(parameterName As String) As DbParameter
            Return moItems(IndexOf(parameterName))
        End Function
        Public Overrides Function IndexOf(value As Object) As Integer
            Return moItems.IndexOf(TryCast(value, OleDbParameter))
        End Function
        Public Overrides Function IndexOf(parameterName As String) As Integer
            Return moItems.FindIndex(Function(p) p.ParameterName = parameterName)
        End Function
        Public Overrides Sub Insert(index As Integer, value As Object)
            moItems.Insert(index, DirectCast(value, OleDbParameter))
        End Sub
        Public Overrides Sub Remove(value As Object)
            moItems.Remove(DirectCast(value, OleDbParameter))
        End Sub
        Public Overrides Sub RemoveAt(index As Integer)
            moItems.RemoveAt(index)
        End Sub
        Public Overrides Sub RemoveAt(parameterName As String)
            moItems.RemoveAt(IndexOf(parameterName))
        End Sub
        Protected Overrides Sub SetParameter(index As Integer, value As DbParameter)
            moItems(index) = DirectCast(value, OleDbParameter)
        End Sub
        Protected Overrides Sub SetParameter(parameterName As String, value As DbParameter)
            moItems(IndexOf(parameterName)) = DirectCast(value, OleDbParameter)
        End Sub
    End Class

    Public NotInheritable Class OleDbDataReader
        Inherits DbDataReader
        Private ReadOnly moInner As SqliteDataReader

        Friend Sub New(inner As SqliteDataReader)
            moInner = inner
        End Sub
        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return moInner.Depth
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return moInner.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return moInner.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return moInner.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return moInner.RecordsAffected
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return moInner(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return moInner(name)
            End Get
        End Property
        Public Overrides Sub Close()
            moInner.Close()
        End Sub
        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return moInner.GetBoolean(ordinal)
        End Function
        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return moInner.GetByte(ordinal)
        End Function
        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Return moInner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return moInner.GetChar(ordinal)
        End Function
        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Return moInner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return moInner.GetDataTypeName(ordinal)
        End Function
        Public Overrides Function GetDateTime(ordinal As Integer) As Date
            Return moInner.GetDateTime(ordinal)
        End Function
        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return moInner.GetDecimal(ordinal)
        End Function
        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return moInner.GetDouble(ordinal)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return moInner.GetEnumerator()
        End Function
        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Return moInner.GetFieldType(ordinal)
        End Function
        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return moInner.GetFloat(ordinal)
        End Function
        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return moInner.GetGuid(ordinal)
        End Function
        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return moInner.GetInt16(ordinal)
        End Function
        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return moInner.GetInt32(ordinal)
        End Function
        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return moInner.GetInt64(ordinal)
        End Function
        Public Overrides Function GetName(ordinal As Integer) As String
            Return moInner.GetName(ordinal)
        End Function
        Public Overrides Function GetOrdinal(name As String) As Integer
            Return moInner.GetOrdinal(name)
        End Function
        Public Overrides Function GetSchemaTable() As DataTable
            Return moInner.GetSchemaTable()
        End Function
        Public Overrides Function GetString(ordinal As Integer) As String
            Return moInner.GetString(ordinal)
        End Function
        Public Overrides Function GetValue(ordinal As Integer) As Object
            Return moInner.GetValue(ordinal)
        End Function
        Public Overrides Function GetValues(values() As Object) As Integer
            Return moInner.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return moInner.IsDBNull(ordinal)
        End Function
        Public Overrides Function NextResult() As Boolean
            Return moInner.NextResult()
        End Function
        Public Overrides Function Read() As Boolean
            Return moInner.Read()
        End Function
    End Class

    Public NotInheritable Class OleDbDataAdapter
        Inherits DbDataAdapter
        Public Event RowUpdating As EventHandler(Of RowUpdatingEventArgs)

        Public Sub New()
        End Sub
        Public Sub New(selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub
        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            Me.SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub
        Public Sub New(selectCommandText As String, selectConnectionString As String)
            Me.SelectCommand = New OleDbCommand(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub
        Public Shadows Property SelectCommand As OleDbCommand
            Get
                Return DirectCast(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property
        Public Shadows Property InsertCommand As OleDbCommand
            Get
                Return DirectCast(MyBase.InsertCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.InsertCommand = value
            End Set
        End Property
        Public Shadows Property UpdateCommand As OleDbCommand
            Get
                Return DirectCast(MyBase.UpdateCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.UpdateCommand = value
            End Set
        End Property
        Public Shadows Property DeleteCommand As OleDbCommand
            Get
                Return DirectCast(MyBase.DeleteCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.DeleteCommand = value
            End Set
        End Property
        Protected Overrides Sub OnRowUpdating(value As RowUpdatingEventArgs)
            RaiseEvent RowUpdating(Me, value)
        End Sub
    End Class

    Public NotInheritable Class OleDbCommandBuilder
        Inherits DbCommandBuilder
        Public Sub New()
            QuotePrefix = "["
            QuoteSuffix = "]"
            ' Rows are found by their key alone: SQLite's stored types need not equal the row's on every column.
            ConflictOption = ConflictOption.OverwriteChanges
        End Sub
        Public Sub New(adapter As OleDbDataAdapter)
            Me.New()
            DataAdapter = adapter
        End Sub
        Public Shadows Function GetInsertCommand() As OleDbCommand
            Return DirectCast(MyBase.GetInsertCommand(), OleDbCommand)
        End Function
        Public Shadows Function GetUpdateCommand() As OleDbCommand
            Return DirectCast(MyBase.GetUpdateCommand(), OleDbCommand)
        End Function
        Public Shadows Function GetDeleteCommand() As OleDbCommand
            Return DirectCast(MyBase.GetDeleteCommand(), OleDbCommand)
        End Function
        ''' <summary>
        ''' Empty here, so generated parameters keep their default type, size and precision; the
        ''' framework's builder sets them from the schema of the source column.
        ''' </summary>
        Protected Overrides Sub ApplyParameterInfo(parameter As DbParameter, row As DataRow, statementType As StatementType, whereClause As Boolean)
        End Sub
        Protected Overrides Function GetParameterName(parameterOrdinal As Integer) As String
            Return "p" & parameterOrdinal
        End Function
        Protected Overrides Function GetParameterName(parameterName As String) As String
            Return parameterName
        End Function
        Protected Overrides Function GetParameterPlaceholder(parameterOrdinal As Integer) As String
            Return "?"
        End Function
        Protected Overrides Sub SetRowUpdatingHandler(adapter As DbDataAdapter)
            Dim loAdapter = DirectCast(adapter, OleDbDataAdapter)
            ' Called with the adapter that is being let go, or with the new one before it is set.
            If loAdapter Is DataAdapter Then
                RemoveHandler loAdapter.RowUpdating, AddressOf OnRowUpdating
            Else
                AddHandler loAdapter.RowUpdating, AddressOf OnRowUpdating
            End If
        End Sub
        Private Sub OnRowUpdating(sender As Object, e As RowUpdatingEventArgs)
            RowUpdatingHandler(e)
        End Sub
    End Class

    ' The file and SQL work behind the stand-in.
    Friend Module OleDbSqlite
        Private ReadOnly SqliteHeader As Byte() = Encoding.ASCII.GetBytes("SQLite format 3")

        ' The file as it stands on this disk (backslashes and letter case as Windows takes them); a file
        ' that holds SQL text is made into a SQLite database first.
        Friend Function PrepareFile(psFile As String) As String
            Dim lsFile = RealPath(psFile)
            If Not File.Exists(lsFile) Then Throw New FileNotFoundException("Could not find file '" & psFile & "'.", psFile)
            Dim lbHead(SqliteHeader.Length - 1) As Byte
            Dim liRead As Integer
            Using loStream = File.OpenRead(lsFile)
                liRead = loStream.Read(lbHead, 0, lbHead.Length)
            End Using
            If liRead > 0 AndAlso Not lbHead.SequenceEqual(SqliteHeader) Then
                Dim lsScript = File.ReadAllText(lsFile)
                Dim lsTemp = lsFile & ".tmp"
                If File.Exists(lsTemp) Then File.Delete(lsTemp)
                SqliteConnection.CreateFile(lsTemp)
                Using loConnection As New SqliteConnection("Data Source=" & lsTemp & ";Version=3")
                    loConnection.Open()
                    Using loCommand = loConnection.CreateCommand()
                        loCommand.CommandText = lsScript
                        loCommand.ExecuteNonQuery()
                    End Using
                End Using
                File.Copy(lsTemp, lsFile, True)
                File.Delete(lsTemp)
            End If
            Return lsFile
        End Function

        Friend Function RealPath(psPath As String) As String
            Dim lsPath = psPath.Replace("\"c, "/"c)
            If File.Exists(lsPath) OrElse Directory.Exists(lsPath) OrElse lsPath = "" Then Return lsPath
            Dim lsParts = lsPath.Split("/"c)
            Dim lsDone = If(lsPath.StartsWith("/"), "/", ".")
            For i = 0 To lsParts.Length - 1
                If lsParts(i) = "" Then Continue For
                Dim lsNext = Path.Combine(lsDone, lsParts(i))
                If Directory.Exists(lsDone) AndAlso Not File.Exists(lsNext) AndAlso Not Directory.Exists(lsNext) Then
                    For Each lsEntry In Directory.GetFileSystemEntries(lsDone)
                        If String.Equals(Path.GetFileName(lsEntry), lsParts(i), StringComparison.OrdinalIgnoreCase) Then lsNext = lsEntry
                    Next
                End If
                lsDone = lsNext
            Next
            Return lsDone
        End Function

        ' Jet SQL to SQLite: parameters by position as @p0, @p1 ...; the Jet forms the code sends.
        Friend Function Translate(psSql As String) As String
            Dim loOut As New StringBuilder()
            Dim liParameter = 0
            Dim i = 0
            While i < psSql.Length
                Dim c = psSql(i)
                If c = "'"c OrElse c = """"c OrElse c = "["c Then
                    Dim lcEnd = If(c = "["c, "]"c, c)
                    Dim liEnd = psSql.IndexOf(lcEnd, i + 1)
                    If liEnd < 0 Then liEnd = psSql.Length - 1
                    Dim lsQuoted = psSql.Substring(i, liEnd - i + 1)
                    ' Jet takes "text" as a string literal; SQLite reads it as a name.
                    If c = """"c Then lsQuoted = "'" & lsQuoted.Substring(1, lsQuoted.Length - 2).Replace("'", "''") & "'"
                    loOut.Append(lsQuoted)
                    i = liEnd + 1
                ElseIf c = "?"c Then
                    loOut.Append("@p" & liParameter)
                    liParameter += 1
                    i += 1
                ElseIf c = "@"c AndAlso i + 1 < psSql.Length AndAlso (Char.IsLetter(psSql(i + 1)) OrElse psSql(i + 1) = "_"c) Then
                    i += 1
                    While i < psSql.Length AndAlso (Char.IsLetterOrDigit(psSql(i)) OrElse psSql(i) = "_"c)
                        i += 1
                    End While
                    loOut.Append("@p" & liParameter)
                    liParameter += 1
                Else
                    loOut.Append(c)
                    i += 1
                End If
            End While
            Dim lsSql = loOut.ToString()
            lsSql = Regex.Replace(lsSql, "^\s*DELETE\s+\*\s+FROM\b", "DELETE FROM", RegexOptions.IgnoreCase)
            Dim loAlter = Regex.Match(lsSql, "^\s*ALTER\s+TABLE\s+(\S+)\s+ADD\s+(?:COLUMN\s+)?(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If loAlter.Success Then
                Dim lsColumns = Regex.Split(loAlter.Groups(2).Value, ",(?![^(]*\))")
                lsSql = String.Join(";", lsColumns.Select(Function(s) "ALTER TABLE " & loAlter.Groups(1).Value & " ADD COLUMN " & s.Trim()))
            End If
            Dim loIn = Regex.Match(lsSql, "^\s*INSERT\s+INTO\s+(\S+)\s+SELECT\s+(.*?)\s+FROM\s+(\S+)\s+IN\s+'((?:[^']|'')*)'\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If loIn.Success Then
                Dim lsFile = PrepareFile(loIn.Groups(4).Value.Replace("''", "'"))
                lsSql = "ATTACH DATABASE '" & lsFile.Replace("'", "''") & "' AS jetsource;" &
                    "INSERT INTO " & loIn.Groups(1).Value & " SELECT " & loIn.Groups(2).Value & " FROM jetsource." & loIn.Groups(3).Value & ";" &
                    "DETACH DATABASE jetsource"
            End If
            Return lsSql
        End Function
    End Module

End Namespace

' Stand-in for Oracle's ODP.NET provider (Oracle.DataAccess.Client, not available here): the members
' H0291HO calls, on the ADO.NET base classes, handing every call to Npgsql on PostgreSQL.
' The SQL passes unchanged except sysdate -> LOCALTIMESTAMP and NAME.NEXTVAL -> nextval('NAME');
' :NAME placeholders go to Npgsql as named parameters; ArrayBindCount runs the statement once per
' array element.

Namespace Oracle.DataAccess.Client

    Public Enum OracleDbType
        [Decimal]
        Int32
        Int64
        Varchar2
    End Enum

    Public Class OracleConnection
        Inherits DbConnection

        Friend ReadOnly Inner As New NpgsqlConnection()
        Private mstrConnectionString As String = ""

        ''' <summary>
        ''' Takes the Oracle form "User Id=u;Password=p;Data Source=host:port/db" and opens PostgreSQL
        ''' with the same user, password, host, port and database.
        ''' </summary>
        Public Overrides Property ConnectionString As String
            Get
                Return mstrConnectionString
            End Get
            Set(value As String)
                mstrConnectionString = value
                Dim oracle As New DbConnectionStringBuilder()
                oracle.ConnectionString = value
                Dim builder As New NpgsqlConnectionStringBuilder()
                If oracle.ContainsKey("User Id") Then builder.Username = oracle("User Id")
                If oracle.ContainsKey("Password") Then builder.Password = oracle("Password")
                If oracle.ContainsKey("Data Source") Then
                    ' Data Source is read only as host[:port][/database]. A net service name such
                    ' as a tnsnames.ora alias is passed through as the PostgreSQL host name,
                    ' whereas ODP.NET resolves such names.
                    Dim m = Regex.Match(CStr(oracle("Data Source")), "^([^:/]+)(?::(\d+))?(?:/(.+))?$")
                    builder.Host = m.Groups(1).Value
                    If m.Groups(2).Success Then builder.Port = CInt(m.Groups(2).Value)
                    If m.Groups(3).Success Then builder.Database = m.Groups(3).Value
                End If
                Inner.ConnectionString = builder.ConnectionString
            End Set
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return Inner.Database
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Inner.DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return Inner.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Inner.ChangeDatabase(databaseName)
        End Sub

        Public Overrides Sub Close()
            Inner.Close()
        End Sub

        Public Overrides Sub Open()
            Inner.Open()
        End Sub

        Public Shadows Function BeginTransaction() As OracleTransaction
            Return New OracleTransaction(Me, Inner.BeginTransaction())
        End Function

        ''' <summary>
        ''' The requested isolation level is ignored and the PostgreSQL default is used. ODP.NET
        ''' honours ReadCommitted and Serializable.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Return BeginTransaction()
        End Function

        Public Shadows Function CreateCommand() As OracleCommand
            Return New OracleCommand() With {.Connection = Me}
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class OracleTransaction
        Inherits DbTransaction

        Private ReadOnly mcnn As OracleConnection
        Private ReadOnly mtrn As NpgsqlTransaction

        Friend Sub New(connection As OracleConnection, transaction As NpgsqlTransaction)
            mcnn = connection
            mtrn = transaction
        End Sub

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return mcnn
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return mtrn.IsolationLevel
            End Get
        End Property

        Public Overrides Sub Commit()
            mtrn.Commit()
        End Sub

        Public Overrides Sub Rollback()
            mtrn.Rollback()
        End Sub

        ' Ends the transaction: one that is neither committed nor rolled back is rolled back.
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then mtrn.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class OracleParameter
        Inherits DbParameter

        Private mOracleDbType As OracleDbType = OracleDbType.Varchar2
        Private mblnTyped As Boolean

        Public Property OracleDbType As OracleDbType
            Get
                Return mOracleDbType
            End Get
            Set(value As OracleDbType)
                mOracleDbType = value
                mblnTyped = True
            End Set
        End Property

        ''' <summary>
        ''' DbType is only stored and ToNpgsql never reads it, unlike ODP.NET, where setting DbType
        ''' also sets OracleDbType. Direction and Size are likewise stored only, so an Output or
        ''' ReturnValue parameter never gets a value back.
        ''' </summary>
        Public Overrides Property DbType As DbType
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property Value As Object

        Public Overrides Sub ResetDbType()
            mblnTyped = False
        End Sub

        ''' <summary>The Npgsql parameter for one execution; index picks the element of an array value.</summary>
        Friend Function ToNpgsql(index As Integer) As NpgsqlParameter
            Dim objValue As Object = Value
            If index >= 0 AndAlso TypeOf objValue Is Array Then
                objValue = DirectCast(objValue, Array).GetValue(index)
            End If
            Dim param As New NpgsqlParameter(ParameterName.TrimStart(":"c), If(objValue, DBNull.Value))
            If mblnTyped Then
                Select Case mOracleDbType
                    Case OracleDbType.Decimal : param.NpgsqlDbType = NpgsqlDbType.Numeric
                    Case OracleDbType.Int32 : param.NpgsqlDbType = NpgsqlDbType.Integer
                    Case OracleDbType.Int64 : param.NpgsqlDbType = NpgsqlDbType.Bigint
                    Case OracleDbType.Varchar2 : param.NpgsqlDbType = NpgsqlDbType.Varchar
                End Select
            End If
            Return param
        End Function
    End Class

    Public Class OracleParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly mlist As New List(Of OracleParameter)

        Public Overloads Function Add(param As OracleParameter) As OracleParameter
            mlist.Add(param)
            Return param
        End Function

        Public Overrides Function Add(value As Object) As Integer
            mlist.Add(DirectCast(value, OracleParameter))
            Return mlist.Count - 1
        End Function

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return mlist.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return mlist
            End Get
        End Property

        Public Overrides Sub AddRange(values As Array)
            For Each value In values
                Add(value)
            Next
        End Sub

        Public Overrides Sub Clear()
            mlist.Clear()
        End Sub

        Public Overrides Function Contains(value As Object) As Boolean
            Return mlist.Contains(TryCast(value, OracleParameter))
        End Function

        Public Overrides Function Contains(value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(array As Array, index As Integer)
            DirectCast(mlist, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return mlist.GetEnumerator()
        End Function

        Protected Overrides Function GetParameter(index As Integer) As DbParameter
            Return mlist(index)
        End Function

        Protected Overrides Function GetParameter(parameterName As String) As DbParameter
            Return mlist(IndexOf(parameterName))
        End Function

        Public Overrides Function IndexOf(value As Object) As Integer
            Return mlist.IndexOf(TryCast(value, OracleParameter))
        End Function

        Public Overrides Function IndexOf(parameterName As String) As Integer
            Return mlist.FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Sub Insert(index As Integer, value As Object)
            mlist.Insert(index, DirectCast(value, OracleParameter))
        End Sub

        Public Overrides Sub Remove(value As Object)
            mlist.Remove(DirectCast(value, OracleParameter))
        End Sub

        Public Overrides Sub RemoveAt(index As Integer)
            mlist.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(parameterName As String)
            mlist.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Sub SetParameter(index As Integer, value As DbParameter)
            mlist(index) = DirectCast(value, OracleParameter)
        End Sub

        Protected Overrides Sub SetParameter(parameterName As String, value As DbParameter)
            mlist(IndexOf(parameterName)) = DirectCast(value, OracleParameter)
        End Sub
    End Class

    Public Class OracleCommand
        Inherits DbCommand

        Private ReadOnly mparams As New OracleParameterCollection()

        ''' <summary>
        ''' BindByName is ignored here: parameters always reach Npgsql by name with the leading ':'
        ''' trimmed. ODP.NET binds by position unless BindByName is True. Because Build skips a name
        ''' it has already added, a parameter that repeats an earlier name is dropped rather than
        ''' bound to a second placeholder.
        ''' </summary>
        Public Property BindByName As Boolean
        Public Property ArrayBindCount As Integer
        Public Shadows Property Connection As OracleConnection
        Public Shadows Property Transaction As OracleTransaction
        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer = 30
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource

        Public Shadows ReadOnly Property Parameters As OracleParameterCollection
            Get
                Return mparams
            End Get
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return Connection
            End Get
            Set(value As DbConnection)
                Connection = DirectCast(value, OracleConnection)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return mparams
            End Get
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return Transaction
            End Get
            Set(value As DbTransaction)
                Transaction = DirectCast(value, OracleTransaction)
            End Set
        End Property

        Public Shadows Function CreateParameter() As OracleParameter
            Return New OracleParameter()
        End Function

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return CreateParameter()
        End Function

        ''' <summary>The SQL as PostgreSQL takes it: the only Oracle words rewritten are sysdate and NAME.NEXTVAL.</summary>
        Friend Shared Function ToPostgres(strSQL As String) As String
            strSQL = Regex.Replace(strSQL, "\bsysdate\b", "LOCALTIMESTAMP", RegexOptions.IgnoreCase)
            Return Regex.Replace(strSQL, "\b(\w+)\.NEXTVAL\b", "nextval('$1')", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>The Npgsql command for one execution; index -1 for a plain one, else the array element.</summary>
        Private Function Build(index As Integer) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(ToPostgres(CommandText), Connection.Inner)
            cmd.CommandTimeout = CommandTimeout
            For Each param As OracleParameter In mparams
                If Not cmd.Parameters.Contains(param.ParameterName.TrimStart(":"c)) Then
                    cmd.Parameters.Add(param.ToNpgsql(index))
                End If
            Next
            Return cmd
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            If ArrayBindCount <= 0 Then
                Using cmd = Build(-1)
                    Return cmd.ExecuteNonQuery()
                End Using
            End If
            Dim intRows As Integer = 0
            For intI As Integer = 0 To ArrayBindCount - 1
                Using cmd = Build(intI)
                    intRows += cmd.ExecuteNonQuery()
                End Using
            Next
            Return intRows
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using cmd = Build(-1)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Shadows Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(Build(-1))
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader()
        End Function

        ''' <summary>
        ''' Cancel has an empty body, so a running statement is not stopped. ODP.NET's Cancel asks
        ''' the server to cancel it.
        ''' </summary>
        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub
    End Class

    Public Class OracleDataReader
        Inherits DbDataReader

        Private ReadOnly mcmd As NpgsqlCommand
        Private ReadOnly mrdr As NpgsqlDataReader

        Friend Sub New(cmd As NpgsqlCommand)
            mcmd = cmd
            mrdr = cmd.ExecuteReader()
        End Sub

        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return mrdr(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return mrdr(name)
            End Get
        End Property

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return mrdr.Depth
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return mrdr.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return mrdr.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return mrdr.IsClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return mrdr.RecordsAffected
            End Get
        End Property

        Public Overrides Sub Close()
            mrdr.Close()
            mcmd.Dispose()
        End Sub

        Public Overrides Function Read() As Boolean
            Return mrdr.Read()
        End Function

        Public Overrides Function NextResult() As Boolean
            Return mrdr.NextResult()
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Return mrdr.GetSchemaTable()
        End Function

        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return mrdr.GetBoolean(ordinal)
        End Function

        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return mrdr.GetByte(ordinal)
        End Function

        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Return mrdr.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return mrdr.GetChar(ordinal)
        End Function

        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Return mrdr.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function

        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return mrdr.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function GetDateTime(ordinal As Integer) As Date
            Return mrdr.GetDateTime(ordinal)
        End Function

        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return mrdr.GetDecimal(ordinal)
        End Function

        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return mrdr.GetDouble(ordinal)
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Return mrdr.GetFieldType(ordinal)
        End Function

        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return mrdr.GetFloat(ordinal)
        End Function

        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return mrdr.GetGuid(ordinal)
        End Function

        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return mrdr.GetInt16(ordinal)
        End Function

        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return mrdr.GetInt32(ordinal)
        End Function

        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return mrdr.GetInt64(ordinal)
        End Function

        Public Overrides Function GetName(ordinal As Integer) As String
            Return mrdr.GetName(ordinal)
        End Function

        Public Overrides Function GetOrdinal(name As String) As Integer
            Return mrdr.GetOrdinal(name)
        End Function

        Public Overrides Function GetString(ordinal As Integer) As String
            Return mrdr.GetString(ordinal)
        End Function

        Public Overrides Function GetValue(ordinal As Integer) As Object
            Return mrdr.GetValue(ordinal)
        End Function

        Public Overrides Function GetValues(values() As Object) As Integer
            Return mrdr.GetValues(values)
        End Function

        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return mrdr.IsDBNull(ordinal)
        End Function
    End Class

End Namespace

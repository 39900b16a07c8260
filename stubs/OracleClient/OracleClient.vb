' Stand-in for System.Data.OracleClient: the connection, command and reader that the program uses,
' handing every statement to PostgreSQL through Npgsql. SQL written for Oracle is rewritten at run
' time only where PostgreSQL cannot run it (OracleSql.vb).
Imports Npgsql

Namespace System.Data.OracleClient

    Public Class OracleConnection

        Friend mcnn As NpgsqlConnection

        Public Property ConnectionString As String = ""

        Public ReadOnly Property State As ConnectionState
            Get
                If mcnn Is Nothing Then Return ConnectionState.Closed
                Return mcnn.State
            End Get
        End Property

        Public Sub Open()
            mcnn = New NpgsqlConnection(ConnectionString)
            mcnn.Open()
        End Sub

        Public Sub Close()
            If mcnn IsNot Nothing Then mcnn.Close()
        End Sub
    End Class

    Public Class OracleParameterCollection
        Friend mlist As New List(Of KeyValuePair(Of String, Object))

        ''' <summary>Adds a value for the placeholder :name in the command text.</summary>
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            ' Unlike the library's AddWithValue, which returns the new OracleParameter, this one
            ' returns nothing. It only keeps the name, with any leading colon removed, and the
            ' value. fncCommand later copies these pairs onto the Npgsql command.
            mlist.Add(New KeyValuePair(Of String, Object)(parameterName.TrimStart(":"c), value))
        End Sub
    End Class

    Public Class OracleCommand

        ''' <summary>
        ''' CommandType is only stored. fncCommand always sends CommandText as SQL text, whereas the
        ''' library calls a stored procedure when this is set to StoredProcedure.
        ''' </summary>
        Public Property CommandType As CommandType = CommandType.Text
        Public Property CommandText As String = ""
        Public Property Connection As OracleConnection
        Public ReadOnly Property Parameters As New OracleParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As OracleConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        Private Function fncCommand() As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(OracleSql.Rewrite(CommandText), Connection.mcnn)
            For Each p In Parameters.mlist
                cmd.Parameters.AddWithValue(p.Key, If(p.Value, DBNull.Value))
            Next
            Return cmd
        End Function

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(fncCommand().ExecuteReader())
        End Function

        Public Function ExecuteScalar() As Object
            Using cmd = fncCommand()
                ' Values come back typed as Npgsql maps the PostgreSQL column types, not as the
                ' library maps Oracle types. For example, a COUNT(*) gives a Long here, where
                ' Oracle's NUMBER gives a Decimal.
                Return cmd.ExecuteScalar()
            End Using
        End Function
    End Class

    ''' <summary>
    ''' Reads rows as Oracle hands them: column names in upper case (PostgreSQL folds unquoted names to
    ''' lower case), looked up whatever their case.
    ''' </summary>
    Public Class OracleDataReader
        Implements IDataReader

        Private ReadOnly mrdr As NpgsqlDataReader

        Friend Sub New(ByVal reader As NpgsqlDataReader)
            mrdr = reader
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object Implements IDataRecord.Item
            Get
                Return mrdr.GetValue(GetOrdinal(name))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object Implements IDataRecord.Item
            Get
                Return mrdr.GetValue(i)
            End Get
        End Property

        Public Function Read() As Boolean Implements IDataReader.Read
            Return mrdr.Read()
        End Function

        Public Sub Close() Implements IDataReader.Close
            mrdr.Close()
        End Sub

        Public Function GetName(ByVal i As Integer) As String Implements IDataRecord.GetName
            Return mrdr.GetName(i).ToUpperInvariant()
        End Function

        Public Function GetOrdinal(ByVal name As String) As Integer Implements IDataRecord.GetOrdinal
            For i As Integer = 0 To mrdr.FieldCount - 1
                If String.Equals(mrdr.GetName(i), name, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Throw New IndexOutOfRangeException(name)
        End Function

        Public Function GetSchemaTable() As DataTable Implements IDataReader.GetSchemaTable
            Dim dtb As DataTable = mrdr.GetSchemaTable()
            For Each row As DataRow In dtb.Rows
                row("ColumnName") = CStr(row("ColumnName")).ToUpperInvariant()
            Next
            Return dtb
        End Function

        Public ReadOnly Property Depth As Integer Implements IDataReader.Depth
            Get
                Return mrdr.Depth
            End Get
        End Property

        Public ReadOnly Property IsClosed As Boolean Implements IDataReader.IsClosed
            Get
                Return mrdr.IsClosed
            End Get
        End Property

        Public ReadOnly Property RecordsAffected As Integer Implements IDataReader.RecordsAffected
            Get
                Return mrdr.RecordsAffected
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer Implements IDataRecord.FieldCount
            Get
                Return mrdr.FieldCount
            End Get
        End Property

        Public Function NextResult() As Boolean Implements IDataReader.NextResult
            Return mrdr.NextResult()
        End Function

        Public Function GetValue(ByVal i As Integer) As Object Implements IDataRecord.GetValue
            Return mrdr.GetValue(i)
        End Function

        Public Function GetValues(ByVal values() As Object) As Integer Implements IDataRecord.GetValues
            Return mrdr.GetValues(values)
        End Function

        Public Function GetFieldType(ByVal i As Integer) As Type Implements IDataRecord.GetFieldType
            Return mrdr.GetFieldType(i)
        End Function

        Public Function GetDataTypeName(ByVal i As Integer) As String Implements IDataRecord.GetDataTypeName
            Return mrdr.GetDataTypeName(i)
        End Function

        Public Function IsDBNull(ByVal i As Integer) As Boolean Implements IDataRecord.IsDBNull
            Return mrdr.IsDBNull(i)
        End Function

        Public Function GetBoolean(ByVal i As Integer) As Boolean Implements IDataRecord.GetBoolean
            Return mrdr.GetBoolean(i)
        End Function

        Public Function GetByte(ByVal i As Integer) As Byte Implements IDataRecord.GetByte
            Return mrdr.GetByte(i)
        End Function

        Public Function GetBytes(ByVal i As Integer, ByVal fieldOffset As Long, ByVal buffer() As Byte, ByVal bufferoffset As Integer, ByVal length As Integer) As Long Implements IDataRecord.GetBytes
            Return mrdr.GetBytes(i, fieldOffset, buffer, bufferoffset, length)
        End Function

        Public Function GetChar(ByVal i As Integer) As Char Implements IDataRecord.GetChar
            Return mrdr.GetChar(i)
        End Function

        Public Function GetChars(ByVal i As Integer, ByVal fieldoffset As Long, ByVal buffer() As Char, ByVal bufferoffset As Integer, ByVal length As Integer) As Long Implements IDataRecord.GetChars
            Return mrdr.GetChars(i, fieldoffset, buffer, bufferoffset, length)
        End Function

        Public Function GetGuid(ByVal i As Integer) As Guid Implements IDataRecord.GetGuid
            Return mrdr.GetGuid(i)
        End Function

        Public Function GetInt16(ByVal i As Integer) As Short Implements IDataRecord.GetInt16
            Return mrdr.GetInt16(i)
        End Function

        Public Function GetInt32(ByVal i As Integer) As Integer Implements IDataRecord.GetInt32
            Return mrdr.GetInt32(i)
        End Function

        Public Function GetInt64(ByVal i As Integer) As Long Implements IDataRecord.GetInt64
            Return mrdr.GetInt64(i)
        End Function

        Public Function GetFloat(ByVal i As Integer) As Single Implements IDataRecord.GetFloat
            Return mrdr.GetFloat(i)
        End Function

        Public Function GetDouble(ByVal i As Integer) As Double Implements IDataRecord.GetDouble
            Return mrdr.GetDouble(i)
        End Function

        Public Function GetString(ByVal i As Integer) As String Implements IDataRecord.GetString
            Return mrdr.GetString(i)
        End Function

        Public Function GetDecimal(ByVal i As Integer) As Decimal Implements IDataRecord.GetDecimal
            Return mrdr.GetDecimal(i)
        End Function

        Public Function GetDateTime(ByVal i As Integer) As Date Implements IDataRecord.GetDateTime
            Return mrdr.GetDateTime(i)
        End Function

        Public Function GetData(ByVal i As Integer) As IDataReader Implements IDataRecord.GetData
            Return mrdr.GetData(i)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mrdr.Dispose()
        End Sub
    End Class

End Namespace

' Stand-in for System.Data.OracleClient (the Oracle client): the called members only, handed on to
' MySqlConnector against MariaDB running in sql_mode=ORACLE.
Imports MySqlConnector

Namespace Global.System.Data.OracleClient

    Public Class OracleConnection
        Implements IDisposable
        Public Property ConnectionString As String = ""
        Friend mcnn As MySqlConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal strConnectionString As String)
            ConnectionString = strConnectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If mcnn Is Nothing Then Return ConnectionState.Closed
                Return mcnn.State
            End Get
        End Property

        Public Sub Open()
            ' Each Open builds a new MySqlConnection and sets the session's sql_mode to ORACLE.
            ' The library's Open throws when the connection is already open, but this one replaces
            ' the connection instead.
            mcnn = New MySqlConnection(ConnectionString)
            mcnn.Open()
            Using cmd As New MySqlCommand("SET SESSION sql_mode='ORACLE'", mcnn)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            If mcnn IsNot Nothing Then mcnn.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OracleCommand
        Implements IDisposable
        Public Property CommandText As String = ""
        Public Property Connection As OracleConnection
        Public ReadOnly Property Parameters As New Dictionary(Of String, Object)

        Public Sub New()
        End Sub

        Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
            CommandText = strSQL
            Connection = cnn
        End Sub

        Private Function fncCommand() As MySqlCommand
            ' Oracle reads the ideographic space U+3000 as white space, and a number directly
            ' followed by a word ("20261231GROUP BY") as two tokens; MariaDB does neither.
            Dim strSQL = Text.RegularExpressions.Regex.Replace(CommandText.Replace(ChrW(&H3000), " "), "\b(\d+)(?=[A-Za-z_])", "$1 ")
            Dim cmd As New MySqlCommand(strSQL, Connection.mcnn)
            For Each kv In Parameters
                cmd.Parameters.AddWithValue(kv.Key, kv.Value)
            Next
            Return cmd
        End Function

        Public Function ExecuteReader() As OracleDataReader
            Return New OracleDataReader(fncCommand().ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return fncCommand().ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>A reader over MariaDB's; DataTable.Load reads it through IDataReader.</summary>
    Public Class OracleDataReader
        Inherits Common.DbDataReader
        Private ReadOnly mrdr As MySqlDataReader

        Friend Sub New(ByVal rdr As MySqlDataReader)
            mrdr = rdr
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
        End Sub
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
            Return New Common.DbEnumerator(Me)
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
        Public Overrides Function GetSchemaTable() As DataTable
            Return mrdr.GetSchemaTable()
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
        Public Overrides Function NextResult() As Boolean
            Return mrdr.NextResult()
        End Function
        Public Overrides Function Read() As Boolean
            Return mrdr.Read()
        End Function
    End Class

End Namespace

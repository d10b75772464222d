' Stand-in for System.Data.OleDb's OleDbConnection, OleDbCommand and OleDbDataReader with the SQL
' Server provider (SQLOLEDB), which Mono does not implement and whose server is not here. It hands
' on to PostgreSQL through System.Data.Odbc and Debian's "PostgreSQL Unicode" driver, and answers
' the SQL Server procedures sp_tables, sp_columns and sp_pkeys from PostgreSQL's catalog.
Imports System.Data.Common
Imports System.Data.Odbc
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public Property ConnectionString As String
        Friend Odbc As OdbcConnection

        ' Initial Catalog is the database, User ID the user and Data Source the server, for which
        ' PGHOST and PGPORT stand when they are set.
        Public Sub Open()
            ' Only Data Source, Initial Catalog and User ID are read from the connection string,
            ' and PGHOST overrides Data Source. Unlike OleDbConnection, the Provider keyword
            ' selects nothing here, and other keywords such as Password are not passed on.
            Dim oleDb As New DbConnectionStringBuilder()
            Dim odbcString As New OdbcConnectionStringBuilder()
            Dim port As String = Environment.GetEnvironmentVariable("PGPORT")
            oleDb.ConnectionString = ConnectionString
            odbcString.Driver = "PostgreSQL Unicode"
            odbcString("Server") = If(Environment.GetEnvironmentVariable("PGHOST"), oleDb("Data Source"))
            If port IsNot Nothing Then
                odbcString("Port") = port
            End If
            odbcString("Database") = oleDb("Initial Catalog")
            odbcString("Uid") = oleDb("User ID")
            Odbc = New OdbcConnection(odbcString.ConnectionString)
            Odbc.Open()
        End Sub
    End Class

    Public Class OleDbCommand
        Private Shared ReadOnly Procedure As New Regex( _
            "^\s*exec\s+(sp_tables|sp_columns|sp_pkeys)(?:\s+(?:@table_name\s*=\s*)?'((?:[^']|'')*)')?\s*$", _
            RegexOptions.IgnoreCase)
        Private ReadOnly Command As OdbcCommand

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Command = New OdbcCommand(commandText, connection.Odbc)
            Dim procedureCall As Match = Procedure.Match(commandText)
            ' Unlike OleDbCommand, which hands the text to the provider unchanged, an exec of
            ' sp_tables, sp_columns or sp_pkeys is rewritten into a PostgreSQL catalog query. Any
            ' other text goes through as written.
            If Not procedureCall.Success Then Return
            Select Case procedureCall.Groups(1).Value.ToLowerInvariant()
                Case "sp_tables"
                    Command.CommandText = "SELECT table_name AS ""TABLE_NAME"" FROM information_schema.tables" & _
                        " WHERE table_schema = current_schema() AND table_type IN ('BASE TABLE', 'VIEW') ORDER BY table_name"
                    Return
                Case "sp_columns"
                    ' DATA_TYPE is the ODBC type code that SQL Server reports for the column.
                    Command.CommandText = "SELECT column_name AS ""COLUMN_NAME"", CASE data_type" & _
                        " WHEN 'character varying' THEN 12 WHEN 'text' THEN -1 WHEN 'integer' THEN 4" & _
                        " WHEN 'smallint' THEN 5 WHEN 'real' THEN 7 WHEN 'double precision' THEN 6" & _
                        " WHEN 'timestamp without time zone' THEN 11 ELSE 0 END AS ""DATA_TYPE""" & _
                        " FROM information_schema.columns WHERE table_schema = current_schema()" & _
                        " AND table_name = ? ORDER BY ordinal_position"
                Case "sp_pkeys"
                    Command.CommandText = "SELECT k.column_name AS ""COLUMN_NAME""" & _
                        " FROM information_schema.table_constraints c JOIN information_schema.key_column_usage k" & _
                        " ON k.constraint_name = c.constraint_name AND k.table_schema = c.table_schema" & _
                        " AND k.table_name = c.table_name WHERE c.constraint_type = 'PRIMARY KEY'" & _
                        " AND c.table_schema = current_schema() AND c.table_name = ? ORDER BY k.ordinal_position"
            End Select
            Command.Parameters.AddWithValue("table_name", procedureCall.Groups(2).Value.Replace("''", "'"))
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Command.ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Reader As OdbcDataReader

        Friend Sub New(ByVal reader As OdbcDataReader)
            Me.Reader = reader
        End Sub

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Reader(name)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Object
            Get
                Return Reader(index)
            End Get
        End Property

        Public Function GetName(ByVal index As Integer) As String
            Return Reader.GetName(index)
        End Function

        Public ReadOnly Property FieldCount() As Integer
            Get
                Return Reader.FieldCount
            End Get
        End Property

        Public Sub Close()
            Reader.Close()
        End Sub
    End Class

End Namespace

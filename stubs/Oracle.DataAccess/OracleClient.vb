' Stand-in for the Oracle client Oracle.DataAccess.Client: no Oracle server or client can be had
' here. It hands the work to SQLite through Mono's Mono.Data.Sqlite; the Data Source of the
' connection string names the database file (relative to the program's folder). Only the
' members the program calls are here, with the parts of Oracle's dialect its SQL uses: NVL, and
' outer joins written with (+), which become LEFT JOINs.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Oracle.DataAccess.Client

    Public Class OracleConnection
        Public Property ConnectionString As String
        Friend mcnnSqlite As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal strConnect As String)
            ConnectionString = strConnect
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                If mcnnSqlite Is Nothing Then Return ConnectionState.Closed
                Return mcnnSqlite.State
            End Get
        End Property

        ''' <summary>A database file that is missing fails to open, as an unreachable server would.</summary>
        Public Sub Open()
            ' A second Open here just opens a new SQLite connection in place of the first, while
            ' ODP.NET throws an InvalidOperationException for a connection that is already open.
            Dim strFile As String = Regex.Match(ConnectionString, "Data Source\s*=\s*([^;]+)", RegexOptions.IgnoreCase).Groups(1).Value.Trim
            strFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strFile)
            mcnnSqlite = New SqliteConnection("Data Source=" & strFile & ";FailIfMissing=True")
            mcnnSqlite.Open()
        End Sub

        Public Sub Close()
            If mcnnSqlite IsNot Nothing Then mcnnSqlite.Close()
        End Sub
    End Class

    Public Class OracleParameter
        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New(ByVal strName As String, ByVal objValue As Object)
            ParameterName = strName
            Value = objValue
        End Sub
    End Class

    ''' <summary>The rows of one query, read in full when the command runs.</summary>
    Public Class OracleDataReader
        Inherits Common.DbDataReader
        Private ReadOnly mrdr As DataTableReader

        Friend Sub New(ByVal dtbRows As DataTable)
            mrdr = dtbRows.CreateDataReader()
        End Sub

        Public Overrides ReadOnly Property Depth As Integer = 0
        Public Overrides ReadOnly Property RecordsAffected As Integer = -1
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
        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return mrdr(ordinal)
            End Get
        End Property
        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return mrdr(name)
            End Get
        End Property
        Public Overrides Sub Close()
            mrdr.Close()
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
        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return mrdr.GetName(ordinal)
        End Function
        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return mrdr.GetOrdinal(name)
        End Function
        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Return mrdr.GetFieldType(ordinal)
        End Function
        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return mrdr.GetDataTypeName(ordinal)
        End Function
        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            Return mrdr.GetValue(ordinal)
        End Function
        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Return mrdr.GetValues(values)
        End Function
        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return mrdr.IsDBNull(ordinal)
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return mrdr.GetEnumerator()
        End Function
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return mrdr.GetBoolean(ordinal)
        End Function
        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return mrdr.GetByte(ordinal)
        End Function
        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mrdr.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return mrdr.GetChar(ordinal)
        End Function
        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return mrdr.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
            Return mrdr.GetDateTime(ordinal)
        End Function
        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return mrdr.GetDecimal(ordinal)
        End Function
        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return mrdr.GetDouble(ordinal)
        End Function
        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return mrdr.GetFloat(ordinal)
        End Function
        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return mrdr.GetGuid(ordinal)
        End Function
        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return mrdr.GetInt16(ordinal)
        End Function
        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return mrdr.GetInt32(ordinal)
        End Function
        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return mrdr.GetInt64(ordinal)
        End Function
        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return mrdr.GetString(ordinal)
        End Function
    End Class

    Public Class OracleCommand
        Public Property CommandText As String
        Public Property Connection As OracleConnection
        ''' <summary>
        ''' Parameters is a plain list here rather than ODP.NET's OracleParameterCollection, so only
        ''' adding a ready-made OracleParameter works; collection overloads such as Add(name, type,
        ''' value) do not exist in this stub.
        ''' </summary>
        Public ReadOnly Property Parameters As New List(Of OracleParameter)

        Public Function ExecuteReader() As OracleDataReader
            Dim dtbRows As New DataTable
            Using cmd As SqliteCommand = FncSqlite_Command(), rdr As SqliteDataReader = cmd.ExecuteReader()
                dtbRows.Load(rdr)
            End Using
            Return New OracleDataReader(dtbRows)
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = FncSqlite_Command()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Parameters are bound by name (":NAME" in the SQL).</summary>
        Private Function FncSqlite_Command() As SqliteCommand
            Dim cmd As SqliteCommand = Connection.mcnnSqlite.CreateCommand()
            cmd.CommandText = FncSQL_Convert(CommandText)
            ' ODP.NET binds parameters by position unless the command's BindByName is set to True;
            ' this stub has no BindByName and always binds by name, so the order of Parameters
            ' does not matter here as it would with Oracle.
            For Each prm As OracleParameter In Parameters
                cmd.Parameters.Add(New SqliteParameter(prm.ParameterName, prm.Value))
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' NVL becomes IFNULL. Where the WHERE clause marks columns with (+), each table so marked
        ''' moves from the FROM list into a LEFT JOIN whose ON holds those conditions.
        ''' </summary>
        Friend Shared Function FncSQL_Convert(ByVal strSQL As String) As String
            strSQL = Regex.Replace(strSQL, "\bNVL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
            ' The (+) rewrite applies only to SQL with a FROM followed by a WHERE: the table list
            ' is split at commas, and each table's alias is taken as its last word, so a table
            ' written as ORDERS O joins under the alias O.
            If Not strSQL.Contains("(+)") Then Return strSQL

            Dim mchSQL As Match = Regex.Match(strSQL, "^(.*?\bFROM\s+)(.*?)(\s+WHERE\s+)(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim dicOn As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
            Dim lstWhere As New List(Of String)
            For Each strCond As String In FncAnd_Split(mchSQL.Groups(4).Value)
                Dim mchOuter As Match = Regex.Match(strCond, "(\w+)\.\w+\s*\(\+\)")
                If mchOuter.Success Then
                    If Not dicOn.ContainsKey(mchOuter.Groups(1).Value) Then dicOn(mchOuter.Groups(1).Value) = New List(Of String)
                    dicOn(mchOuter.Groups(1).Value).Add(strCond.Replace("(+)", ""))
                Else
                    lstWhere.Add(strCond)
                End If
            Next

            Dim lstInner As New List(Of String)
            Dim strOuter As String = ""
            For Each strTable As String In mchSQL.Groups(2).Value.Split(","c)
                Dim strAlias As String = strTable.Trim.Split(" "c).Last
                If dicOn.ContainsKey(strAlias) Then
                    strOuter &= " LEFT JOIN " & strTable.Trim & " ON " & String.Join(" AND ", dicOn(strAlias))
                Else
                    lstInner.Add(strTable.Trim)
                End If
            Next
            Return mchSQL.Groups(1).Value & String.Join(", ", lstInner) & strOuter & mchSQL.Groups(3).Value & String.Join(" AND ", lstWhere)
        End Function

        ''' <summary>Splits a WHERE clause at its ANDs, keeping BETWEEN x AND y whole.</summary>
        Private Shared Function FncAnd_Split(ByVal strWhere As String) As List(Of String)
            Dim lstCond As New List(Of String)
            For Each strPart As String In Regex.Split(strWhere, "\bAND\b", RegexOptions.IgnoreCase)
                If lstCond.Count > 0 AndAlso Regex.IsMatch(lstCond.Last, "\bBETWEEN\b(?!.*\bAND\b)", RegexOptions.IgnoreCase Or RegexOptions.Singleline) Then
                    lstCond(lstCond.Count - 1) &= " AND " & strPart.Trim
                Else
                    lstCond.Add(strPart.Trim)
                End If
            Next
            Return lstCond
        End Function
    End Class

End Namespace

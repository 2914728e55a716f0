' Part of the SQL Server stand-in: runs the SQL that SqlClient sends on a SQLite database.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Class SqliteBackend

    Public Shared ReadOnly BaseDate As New Date(1900, 1, 1)
    Private Shared ReadOnly SetOption As New Regex("\bSET\s+(\w+)\s+(ON|OFF)\b\s*;?", RegexOptions.IgnoreCase)
    Private Shared ReadOnly BinaryLiteral As New Regex("\b0x([0-9A-Fa-f]+)\b")
    Private Shared ReadOnly CommandCodes As New Dictionary(Of String, UShort) From {{"INSERT", &HC3}, {"DELETE", &HC4}, {"UPDATE", &HC5}}
    Private ReadOnly connection As SqliteConnection
    Private ReadOnly declaredColumns As New Dictionary(Of String, Dictionary(Of String, Object()))(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Opens the database file; given scripts, makes it anew from them.</summary>
    Public Sub New(ByVal file As String, ByVal scripts As IEnumerable(Of String))
        If scripts.Any() AndAlso IO.File.Exists(file) Then IO.File.Delete(file)
        connection = New SqliteConnection("Data Source=" & file)
        connection.Open()
        For Each script In scripts
            Using command As New SqliteCommand(ToSqlite(IO.File.ReadAllText(script)), connection)
                command.ExecuteNonQuery()
            End Using
        Next
    End Sub

    ''' <summary>T-SQL's binary literals (0x89AB) in SQLite's form (X'89AB').</summary>
    Private Shared Function ToSqlite(ByVal sql As String) As String
        Return BinaryLiteral.Replace(sql, "X'$1'")
    End Function

    ''' <summary>
    ''' A datetime as the database keeps it: text to the millisecond, which maps one to one onto
    ''' SQL Server's 1/300 s ticks and sorts and compares as the dates do.
    ''' </summary>
    Public Shared Function CanonicalDate(ByVal days As Integer, ByVal ticks As UInteger) As String
        Return BaseDate.AddDays(days).AddMilliseconds(Math.Round(ticks * 10.0 / 3.0)).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Runs a batch, or the statement of an sp_executesql call, and answers with its results. The
    ''' SET FMTONLY and SET NO_BROWSETABLE options that SqlClient wraps around its commands are
    ''' taken out and honoured; the first failing statement ends the batch with an error.
    ''' </summary>
    Public Function Execute(ByVal sql As String, ByVal values As List(Of KeyValuePair(Of String, Object)), ByVal inProcedure As Boolean) As TokenWriter
        Dim tokens As New TokenWriter
        Dim doneToken As Byte = If(inProcedure, &HFF, &HFD)
        Dim formatOnly = False
        Dim browse = False
        Dim position = 0
        ' Every session shares this one lock, so batches run one at a time. SQL Server, by
        ' contrast, runs the batches of different sessions side by side.
        SyncLock connection
            Try
                ' Only FMTONLY and NO_BROWSETABLE change anything here. Other SET options, such as
                ' NOCOUNT, are cut out and ignored, so row counts are still sent where SQL Server
                ' would leave them out.
                For Each setting As Match In SetOption.Matches(sql)
                    RunStatements(sql.Substring(position, setting.Index - position), values, formatOnly, browse, tokens, doneToken)
                    Dim isOn = setting.Groups(2).Value.ToUpperInvariant() = "ON"
                    Select Case setting.Groups(1).Value.ToUpperInvariant()
                        Case "FMTONLY" : formatOnly = isOn
                        Case "NO_BROWSETABLE" : browse = isOn
                    End Select
                    position = setting.Index + setting.Length
                Next
                RunStatements(sql.Substring(position), values, formatOnly, browse, tokens, doneToken)
            Catch ex As Exception
                tokens.Error(ex.Message)
                tokens.Done(doneToken, TokenWriter.DoneError Or TokenWriter.DoneMore, 0, 0)
            End Try
        End SyncLock
        If inProcedure Then
            tokens.ReturnStatus()
            tokens.Done(&HFE, 0, 0, 0)
        Else
            tokens.Done(&HFD, 0, 0, 0)
        End If
        Return tokens
    End Function

    Private Sub RunStatements(ByVal text As String, ByVal values As List(Of KeyValuePair(Of String, Object)), ByVal formatOnly As Boolean, ByVal browse As Boolean, ByVal tokens As TokenWriter, ByVal doneToken As Byte)
        Dim start = 0
        Dim quoted = False
        For i = 0 To text.Length
            If i < text.Length AndAlso text(i) = "'"c Then quoted = Not quoted
            If i = text.Length OrElse (text(i) = ";"c AndAlso Not quoted) Then
                Dim statement = text.Substring(start, i - start).Trim()
                If statement <> "" Then RunStatement(statement, values, formatOnly, browse, tokens, doneToken)
                start = i + 1
            End If
        Next
    End Sub

    Private Sub RunStatement(ByVal statement As String, ByVal values As List(Of KeyValuePair(Of String, Object)), ByVal formatOnly As Boolean, ByVal browse As Boolean, ByVal tokens As TokenWriter, ByVal doneToken As Byte)
        Using command As New SqliteCommand(ToSqlite(statement), connection)
            For Each value In values
                command.Parameters.Add(New SqliteParameter(value.Key, value.Value))
            Next
            Dim verb = Regex.Match(statement, "^\w+").Value.ToUpperInvariant()
            If verb = "SELECT" Then
                Using reader = command.ExecuteReader()
                    Dim columns = Describe(reader)
                    tokens.ColumnMetadata(columns)
                    If browse Then tokens.BrowseInfo(columns)
                    Dim count = 0
                    While Not formatOnly AndAlso reader.Read()
                        Dim row(columns.Count - 1) As Object
                        reader.GetValues(row)
                        tokens.Row(columns, row)
                        count += 1
                    End While
                    tokens.Done(doneToken, TokenWriter.DoneMore Or TokenWriter.DoneCount, &HC1, count)
                End Using
            ElseIf CommandCodes.ContainsKey(verb) Then
                ' Under FMTONLY this still runs the change against the database. SQL Server does
                ' not execute statements while FMTONLY is on.
                Dim count = command.ExecuteNonQuery()
                tokens.Done(doneToken, TokenWriter.DoneMore Or TokenWriter.DoneCount, CommandCodes(verb), count)
            Else
                command.ExecuteNonQuery()
                tokens.Done(doneToken, TokenWriter.DoneMore, 0, 0)
            End If
        End Using
    End Sub

    ''' <summary>Types each result column from its table's declaration, as SQL Server would.</summary>
    Private Function Describe(ByVal reader As SqliteDataReader) As List(Of ColumnInfo)
        Dim schema = reader.GetSchemaTable()
        Dim columns As New List(Of ColumnInfo)
        For i = 0 To reader.FieldCount - 1
            Dim column As New ColumnInfo With {.Name = reader.GetName(i)}
            Dim table = TryCast(schema.Rows(i)("BaseTableName"), String)
            Dim declared As Object() = Nothing
            If Not String.IsNullOrEmpty(table) AndAlso DeclaredColumnsOf(table).TryGetValue(CStr(schema.Rows(i)("BaseColumnName")), declared) Then
                column.Table = table
                column.IsKey = CLng(declared(5)) > 0
                column.Nullable = CLng(declared(3)) = 0 AndAlso Not column.IsKey
                SetKind(column, CStr(declared(2)))
            End If
            columns.Add(column)
        Next
        Return columns
    End Function

    ''' <summary>PRAGMA table_info rows (cid, name, type, notnull, default, pk) by column name.</summary>
    Private Function DeclaredColumnsOf(ByVal table As String) As Dictionary(Of String, Object())
        If Not declaredColumns.ContainsKey(table) Then
            Dim found As New Dictionary(Of String, Object())(StringComparer.OrdinalIgnoreCase)
            Using command As New SqliteCommand("PRAGMA table_info([" & table & "])", connection), reader = command.ExecuteReader()
                While reader.Read()
                    Dim row(5) As Object
                    reader.GetValues(row)
                    found(CStr(row(1))) = row
                End While
            End Using
            declaredColumns(table) = found
        End If
        Return declaredColumns(table)
    End Function

    Private Shared Sub SetKind(ByVal column As ColumnInfo, ByVal declaredType As String)
        Dim parts = Regex.Match(declaredType.ToLowerInvariant(), "^\s*(\w+)\s*(?:\(\s*(\d+))?")
        column.Size = If(parts.Groups(2).Success, CInt(parts.Groups(2).Value), -1)
        Select Case parts.Groups(1).Value
            Case "uniqueidentifier" : column.Kind = ColumnKind.Guid
            Case "datetime", "datetime2", "smalldatetime", "date" : column.Kind = ColumnKind.DateTime
            ' smallint and tinyint are reported as Int here, not as SQL Server's own smaller
            ' types.
            Case "int", "integer", "smallint", "tinyint" : column.Kind = ColumnKind.Int
            Case "bigint" : column.Kind = ColumnKind.BigInt
            Case "float", "real" : column.Kind = ColumnKind.Float
            Case "bit" : column.Kind = ColumnKind.Bit
            Case "varbinary", "binary", "image" : column.Kind = ColumnKind.Binary
        End Select
    End Sub

End Class

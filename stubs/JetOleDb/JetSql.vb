' Part of the Jet OLE DB stand-in: translates the Jet SQL forms that the callers use into SQLite
' SQL (COUNTER / IDENTITY(n,m) columns, "select @@IDENTITY") and carries out Jet's
' ALTER TABLE ... ALTER COLUMN, which SQLite lacks.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Module JetSql

        Friend Function Translate(sql As String) As String
            sql = Regex.Replace(sql, "@@IDENTITY", "last_insert_rowid()", RegexOptions.IgnoreCase)
            If Regex.IsMatch(sql, "^\s*CREATE\s", RegexOptions.IgnoreCase) Then sql = ColumnTypes(sql)
            Return sql
        End Function

        ''' <summary>
        ''' COUNTER, COUNTER(1,1), COUNTER IDENTITY(1,1) or IDENTITY(1,1), with or without PRIMARY
        ''' KEY, becomes SQLite's autonumber. Text columns compare without regard to case, as Jet's
        ''' do. The other Jet type names are SQLite types as they are.
        ''' </summary>
        Private Function ColumnTypes(sql As String) As String
            sql = Regex.Replace(sql, "\b(COUNTER|IDENTITY)(\s*\(\s*\d+\s*,\s*\d+\s*\))?(\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\))?(\s+PRIMARY\s+KEY)?",
                                "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
            Return Regex.Replace(sql, "\b(LONGTEXT|TEXT|MEMO|CHAR|VARCHAR)\b(\s*\(\s*\d+\s*\))?", "$& COLLATE NOCASE", RegexOptions.IgnoreCase)
        End Function

        ''' <summary>
        ''' Carries out ALTER TABLE t ALTER COLUMN c type by building the table again with the new
        ''' type and copying its rows over. A COUNTER column keeps its numbers and counts on from
        ''' the highest, so an emptied table starts again at 1. False when sql is another statement.
        ''' </summary>
        Friend Function AlterColumn(conn As SqliteConnection, sql As String) As Boolean
            Dim m As Match = Regex.Match(sql, "^\s*ALTER\s+TABLE\s+\[?(\w+)\]?\s+ALTER\s+COLUMN\s+\[?(\w+)\]?\s+(.+?)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Return False
            Dim sTable As String = m.Groups(1).Value
            Dim sColumn As String = m.Groups(2).Value
            Dim sCreate As String
            Using cmd As SqliteCommand = conn.CreateCommand()
                cmd.CommandText = "SELECT sql FROM sqlite_master WHERE type='table' AND name=@t COLLATE NOCASE"
                cmd.Parameters.AddWithValue("@t", sTable)
                sCreate = TryCast(cmd.ExecuteScalar(), String)
            End Using
            If sCreate Is Nothing Then Throw New SqliteException("no such table: " & sTable)

            ' The column definitions are split at the commas outside brackets.
            Dim defs As New List(Of String)
            Dim iStart As Integer = sCreate.IndexOf("("c) + 1
            Dim iEnd As Integer = sCreate.LastIndexOf(")"c)
            Dim depth As Integer = 0
            For i As Integer = iStart To iEnd - 1
                If sCreate(i) = "("c Then depth += 1
                If sCreate(i) = ")"c Then depth -= 1
                If sCreate(i) = ","c AndAlso depth = 0 Then
                    defs.Add(sCreate.Substring(iStart, i - iStart))
                    iStart = i + 1
                End If
            Next
            defs.Add(sCreate.Substring(iStart, iEnd - iStart))
            Dim iCol As Integer = defs.FindIndex(Function(d) Regex.IsMatch(d, "^\s*[\[""`]?" & Regex.Escape(sColumn) & "[\]""`]?(\s|$)", RegexOptions.IgnoreCase))
            If iCol < 0 Then Throw New SqliteException("no such column: " & sColumn)
            defs(iCol) = "[" & sColumn & "] " & ColumnTypes(m.Groups(3).Value)

            Dim sNew As String = "[" & sTable & "_jet_new]"
            Using tx As SqliteTransaction = conn.BeginTransaction(), cmd As SqliteCommand = conn.CreateCommand()
                cmd.CommandText = "CREATE TABLE " & sNew & " (" & String.Join(",", defs) & ");" &
                                  "INSERT INTO " & sNew & " SELECT * FROM [" & sTable & "];" &
                                  "DROP TABLE [" & sTable & "];" &
                                  "ALTER TABLE " & sNew & " RENAME TO [" & sTable & "]"
                cmd.ExecuteNonQuery()
                tx.Commit()
            End Using
            Return True
        End Function

    End Module

End Namespace

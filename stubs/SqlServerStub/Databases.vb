' Part of the SQL Server stand-in: keeps one SQLite file for each database, listed in master's
' sysdatabases table, and runs the SQL that a session hands on against its database's file.
Public Class Databases
    Private ReadOnly dataFolder As String
    Private ReadOnly backupFolder As String
    ' Statements that change the list of databases run one at a time.
    Private ReadOnly gate As New Object

    ' SQL Server's INFORMATION_SCHEMA views, made from the database's own tables.
    Private Const TablesView As String = "create temp view TABLES as select db_name() as TABLE_CATALOG, 'dbo' as TABLE_SCHEMA, name as TABLE_NAME, " &
        "case type when 'view' then 'VIEW' else 'BASE TABLE' end as TABLE_TYPE from main.sqlite_master where type in ('table', 'view') and name not like 'sqlite\_%' escape '\'"
    Private Const ColumnsView As String = "create temp view COLUMNS as select db_name() as TABLE_CATALOG, 'dbo' as TABLE_SCHEMA, t.name as TABLE_NAME, " &
        "c.name as COLUMN_NAME, c.cid + 1 as ORDINAL_POSITION, c.dflt_value as COLUMN_DEFAULT, case when c.""notnull"" then 'NO' else 'YES' end as IS_NULLABLE, " &
        "lower(trim(case when instr(c.type, '(') then substr(c.type, 1, instr(c.type, '(') - 1) else c.type end)) as DATA_TYPE, " &
        "case when instr(c.type, '(') and (c.type like '%char%' or c.type like '%binary%') then cast(substr(c.type, instr(c.type, '(') + 1) as integer) end as CHARACTER_MAXIMUM_LENGTH, " &
        "null as CHARACTER_OCTET_LENGTH, null as NUMERIC_PRECISION, null as NUMERIC_PRECISION_RADIX, null as NUMERIC_SCALE, null as DATETIME_PRECISION, " &
        "null as CHARACTER_SET_CATALOG, null as CHARACTER_SET_SCHEMA, null as CHARACTER_SET_NAME, null as COLLATION_CATALOG " &
        "from main.sqlite_master t join pragma_table_info(t.name, 'main') c where t.type in ('table', 'view') and t.name not like 'sqlite\_%' escape '\'"

    Public Sub New(dataFolder As String, backupFolder As String)
        Me.dataFolder = Path.GetFullPath(dataFolder)
        Me.backupFolder = Path.GetFullPath(backupFolder)
        Directory.CreateDirectory(Me.dataFolder)
        Using master = Open("master", SqliteOpenMode.ReadWriteCreate)
            Run(master, "create table if not exists sysdatabases (name nvarchar(128) collate nocase not null primary key, dbid smallint not null, crdate datetime not null)")
            If Run(master, "select count(*) from sysdatabases") > 0 Then Return
        End Using
        For Each name In {"master", "tempdb", "model", "msdb"}
            Add(name)
        Next
    End Sub

    ''' <summary>The database's name as master lists it, or Nothing where there is no such database.</summary>
    Public Function Find(name As String) As String
        Using master = Open("master")
            Return TryCast(Run(master, "select name from sysdatabases where name = @p0", name), String)
        End Using
    End Function

    ''' <summary>Runs a batch on the database; returns its result sets and sets the rows it changed.</summary>
    Public Function Execute(database As String, sql As String, parameters As IEnumerable(Of SqliteParameter), ByRef affected As Integer) As List(Of ResultSet)
        affected = -1
        Dim results As List(Of ResultSet) = Maintain(sql)
        If results IsNot Nothing Then Return results
        results = New List(Of ResultSet)
        Using con = Open(database), command = con.CreateCommand()
            con.CreateFunction("db_name", Function() database)
            Run(con, TablesView)
            Run(con, ColumnsView)
            command.CommandText = Translate(con, database, sql)
            command.Parameters.AddRange(parameters)
            ' SQLite's count of the last change stays after a statement that changes no rows, so the
            ' rows changed are taken from its running total.
            Dim before As Long = Run(con, "select total_changes()")
            Using reader = command.ExecuteReader()
                Do
                    If reader.FieldCount > 0 Then results.Add(ReadAll(reader))
                Loop While reader.NextResult()
                affected = If(reader.RecordsAffected < 0, -1, Run(con, "select total_changes()") - before)
            End Using
        End Using
        Return results
    End Function

    ' SQL Server's statements on whole databases, which SQLite lacks, done on the databases' files;
    ' Nothing for any other SQL.
    Private Function Maintain(sql As String) As List(Of ResultSet)
        Dim m As Match = Statement(sql, "CREATE\s+DATABASE\s+(\w+)")
        If m.Success Then
            SyncLock gate
                If Find(m.Groups(1).Value) IsNot Nothing Then Throw New ServerError(1801, 16, "Database '" & m.Groups(1).Value & "' already exists. Choose a different database name.")
                Add(m.Groups(1).Value)
            End SyncLock
            Return New List(Of ResultSet)
        End If
        m = Statement(sql, "DROP\s+DATABASE\s+(\w+)")
        If m.Success Then
            SyncLock gate
                Dim name As String = Find(m.Groups(1).Value)
                If name Is Nothing Then Throw New ServerError(3701, 11, "Cannot drop the database '" & m.Groups(1).Value & "', because it does not exist or you do not have permission.")
                Using master = Open("master")
                    Run(master, "delete from sysdatabases where name = @p0", name)
                End Using
                File.Delete(FileOf(name))
            End SyncLock
            Return New List(Of ResultSet)
        End If
        m = Statement(sql, "BACKUP\s+DATABASE\s+(\w+)\s+TO\s+DISK\s*=\s*'([^']*)'")
        If m.Success Then
            Dim backup As String = BackupFile(m.Groups(2).Value)
            Directory.CreateDirectory(Path.GetDirectoryName(backup))
            File.Delete(backup)
            Using source = Open(Listed(m.Groups(1).Value)), copy As New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = backup, .Pooling = False}.ToString())
                copy.Open()
                source.BackupDatabase(copy)
            End Using
            Return New List(Of ResultSet)
        End If
        m = Statement(sql, "RESTORE\s+DATABASE\s+(\w+)\s+FROM\s+DISK\s*=\s*'([^']*)'")
        If m.Success Then
            Dim backup As String = BackupFile(m.Groups(2).Value)
            If Not File.Exists(backup) Then Throw New ServerError(3201, 16, "Cannot open backup device '" & m.Groups(2).Value & "'. Operating system error 2(The system cannot find the file specified.).")
            SyncLock gate
                Dim name As String = Find(m.Groups(1).Value)
                File.Copy(backup, FileOf(If(name, m.Groups(1).Value)), True)
                If name Is Nothing Then Add(m.Groups(1).Value)
            End SyncLock
            Return New List(Of ResultSet)
        End If
        m = Statement(sql, "DBCC\s+SHRINKDATABASE\s*\(\s*(\w+)\s*\)")
        If Not m.Success Then Return Nothing
        ' One row for the database's one file, its sizes in SQL Server's 8 KB pages.
        Dim shrunk As New ResultSet With {.Columns = {"DbId", "FileId", "CurrentSize", "MinimumSize", "UsedPages", "EstimatedPages"}}
        Dim database As String = Listed(m.Groups(1).Value)
        Using con = Open(database), master = Open("master")
            Run(con, "vacuum")
            Dim pageSize As Long = Run(con, "pragma page_size")
            Dim used As Long = Math.Ceiling((Run(con, "pragma page_count") - Run(con, "pragma freelist_count")) * pageSize / 8192)
            shrunk.Rows.Add({Run(master, "select dbid from sysdatabases where name = @p0", database), 1L,
                CLng(Math.Ceiling(New FileInfo(FileOf(database)).Length / 8192)), CLng(Math.Ceiling(pageSize / 8192)), used, used})
        End Using
        Return New List(Of ResultSet) From {shrunk}
    End Function

    Private Shared Function Statement(sql As String, pattern As String) As Match
        Return Regex.Match(sql, "^\s*" & pattern & "\s*;?\s*$", RegexOptions.IgnoreCase)
    End Function

    Private Function Listed(name As String) As String
        Dim found As String = Find(name)
        If found Is Nothing Then Throw New ServerError(911, 16, "Database '" & name & "' does not exist. Make sure that the name is entered correctly.")
        Return found
    End Function

    ' A backup's Windows path, whose case doesn't count, as a file in the backup folder.
    Private Function BackupFile(disk As String) As String
        Return Path.Combine(backupFolder, disk.ToLowerInvariant().Replace(":", "").Replace("\", "/").TrimStart("/"c))
    End Function

    ' SQL Server's database..table names become SQLite's schema.table, with that database attached,
    ' and INFORMATION_SCHEMA is the connection's temp views.
    Private Function Translate(con As SqliteConnection, database As String, sql As String) As String
        sql = Regex.Replace(sql, "\b(\w+)\.\.",
            Function(m)
                Dim name As String = Find(m.Groups(1).Value)
                If name Is Nothing Then Return m.Groups(1).Value & "."
                If name.Equals(database, StringComparison.OrdinalIgnoreCase) Then Return "main."
                If Run(con, "select count(*) from pragma_database_list where name = @p0", name) = 0 Then
                    Run(con, "attach database @p0 as """ & name & """", FileOf(name))
                End If
                Return """" & name & """."
            End Function)
        Return Regex.Replace(sql, "\bINFORMATION_SCHEMA\.", "temp.", RegexOptions.IgnoreCase)
    End Function

    Private Shared Function ReadAll(reader As SqliteDataReader) As ResultSet
        Dim result As New ResultSet With {.Columns = Enumerable.Range(0, reader.FieldCount).Select(AddressOf reader.GetName).ToArray()}
        While reader.Read()
            Dim row(reader.FieldCount - 1) As Object
            reader.GetValues(row)
            result.Rows.Add(row)
        End While
        Return result
    End Function

    ' Makes the database's file and lists it in master at the next dbid.
    Private Sub Add(name As String)
        Open(name, SqliteOpenMode.ReadWriteCreate).Dispose()
        Using master = Open("master")
            Run(master, "insert into sysdatabases (name, dbid, crdate) select @p0, coalesce(max(dbid), 0) + 1, @p1 from sysdatabases", name, Date.Now)
        End Using
    End Sub

    Private Function Open(database As String, Optional mode As SqliteOpenMode = SqliteOpenMode.ReadWrite) As SqliteConnection
        Dim con As New SqliteConnection(New SqliteConnectionStringBuilder With {.DataSource = FileOf(database), .Mode = mode, .Pooling = False}.ToString())
        con.Open()
        Return con
    End Function

    Private Function FileOf(database As String) As String
        Return Path.Combine(dataFolder, database & ".db")
    End Function

    ' Runs one statement of the stand-in's own, with its values as the parameters @p0, @p1, ...
    Private Shared Function Run(con As SqliteConnection, sql As String, ParamArray values() As Object) As Object
        Using command = con.CreateCommand()
            command.CommandText = sql
            For i = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return command.ExecuteScalar()
        End Using
    End Function
End Class

' Part of the SQL Server stand-in: one result set, its column names and its rows.
Public Class ResultSet
    Public Columns As String()
    Public ReadOnly Rows As New List(Of Object())
End Class

' Part of the SQL Server stand-in: an error sent back with SQL Server's own number and severity.
Public Class ServerError
    Inherits Exception
    Public ReadOnly Number As Integer
    Public ReadOnly Severity As Byte

    Public Sub New(number As Integer, severity As Byte, message As String)
        MyBase.New(message)
        Me.Number = number
        Me.Severity = severity
    End Sub
End Class

' Stand-in for Microsoft SQL Server, which can't be had here: a TDS server on a TCP port of this
' machine that the program's unchanged SqlClient calls reach. It hands the SQL on to SQLite, one file
' for each database. Settings, from the environment: SQLSTUB_PORT (1433), SQLSTUB_DATA (data),
' SQLSTUB_BACKUP (backup), SQLSTUB_LOGIN (sa) and SQLSTUB_PASSWORD (sa).
Module Program
    Sub Main()
        Dim port As Integer = CInt(Setting("SQLSTUB_PORT", "1433"))
        Dim server As New Databases(Setting("SQLSTUB_DATA", "data"), Setting("SQLSTUB_BACKUP", "backup"))
        Dim login As String = Setting("SQLSTUB_LOGIN", "sa")
        Dim password As String = Setting("SQLSTUB_PASSWORD", "sa")
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on port " & port)
        Do
            Dim session As New TdsSession(listener.AcceptTcpClient(), server, login, password)
            Task.Run(AddressOf session.Run)
        Loop
    End Sub

    Private Function Setting(name As String, fallback As String) As String
        Dim value As String = Environment.GetEnvironmentVariable(name)
        Return If(String.IsNullOrEmpty(value), fallback, value)
    End Function
End Module

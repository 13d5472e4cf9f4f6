' Stand-in for SQL Server: a small TDS server on 127.0.0.1 that keeps the ERP database (rd083bd02)
' in a SQLite file, so GestorDTE can run where no SQL Server can be had.
' Usage: SqlServer PORT [DBFILE]   (default DBFILE: rd083bd02.db beside this project)
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Function Main(ByVal args As String()) As Integer
        Dim port As Integer
        If args.Length < 1 OrElse Not Integer.TryParse(args(0), port) Then
            Console.Error.WriteLine("usage: SqlServer PORT [DBFILE]")
            Return 2
        End If
        Dim projectDir = FindUp(AppContext.BaseDirectory, "erp.sql")
        If projectDir Is Nothing Then projectDir = FindUp(Path.Combine(Directory.GetCurrentDirectory(), "stubs", "SqlServer"), "erp.sql")
        If projectDir Is Nothing Then
            Console.Error.WriteLine("erp.sql not found (it lives beside SqlServer.vbproj)")
            Return 2
        End If
        Dim sqlDir = FindUp(projectDir, Path.Combine("sql", "GestorDTE.sql"))
        If sqlDir Is Nothing Then
            Console.Error.WriteLine("sql/GestorDTE.sql not found at the repository root")
            Return 2
        End If
        Dim dbFile = If(args.Length > 1, Path.GetFullPath(args(1)), Path.Combine(projectDir, "rd083bd02.db"))
        Dim engine As New Engine(dbFile, {Path.Combine(sqlDir, "sql", "GestorDTE.sql"), Path.Combine(projectDir, "erp.sql")})

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & port & ", database file " & dbFile)
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            Dim session As New Session(client, engine)
            Dim t As New Thread(AddressOf session.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    ''' <summary>The first of dir and its parents that holds the relative path; Nothing if none.</summary>
    Private Function FindUp(ByVal dir As String, ByVal relative As String) As String
        Dim d = New DirectoryInfo(dir)
        Do While d IsNot Nothing
            If File.Exists(Path.Combine(d.FullName, relative)) Then Return d.FullName
            d = d.Parent
        Loop
        Return Nothing
    End Function

End Module

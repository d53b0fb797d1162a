' Stand-in for SQL Server, used because no SQL Server can be had on this machine.
'   dotnet SqlServer.dll load <dataDir> <database> <script.sql>   runs a script (batches split on GO
'                                                                 lines) into <dataDir>/<database>.db
'   dotnet SqlServer.dll serve <dataDir> [port]                  serves TDS on 127.0.0.1 (default 1433)
' Logins are the user=password lines of logins.txt beside the program.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Module Program
    Function Main(args As String()) As Integer
        Encoding.RegisterProvider(CodePagesEncodingProvider.Instance)
        If args.Length = 4 AndAlso args(0) = "load" Then Return Load(args(1), args(2), args(3))
        If (args.Length = 2 OrElse args.Length = 3) AndAlso args(0) = "serve" Then
            TdsServer.Serve(args(1), If(args.Length = 3, CInt(args(2)), 1433))
            Return 0
        End If
        Console.Error.WriteLine("usage: SqlServer load <dataDir> <database> <script.sql> | serve <dataDir> [port]")
        Return 2
    End Function

    Private Function Load(dataDir As String, name As String, script As String) As Integer
        Directory.CreateDirectory(dataDir)
        Dim db As New Database(dataDir, name)
        Try
            For Each batch In Regex.Split(File.ReadAllText(script), "^[ \t]*GO[ \t]*\r?$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                db.Execute(batch, Nothing, New List(Of StatementResult))
            Next
        Catch ex As Exception
            Console.Error.WriteLine($"{script}: {ex.Message}")
            Return 1
        Finally
            db.Close()
        End Try
        Console.WriteLine($"loaded {script} into {name}")
        Return 0
    End Function
End Module

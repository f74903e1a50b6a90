' Starts the SQL Server stand-in (Server.vb): mono SqlServer.exe [--port N] [script.sql]
' It listens on 127.0.0.1, port 1433 unless --port says otherwise, after running the script.
Module Program

    Sub Main(ByVal Args As String())
        Dim Port As Integer = 1433
        Dim Server As New Server
        Dim Index As Integer = 0
        While Index < Args.Length
            If Args(Index) = "--port" Then
                Index += 1
                Port = CInt(Args(Index))
            Else
                For Each Message As String In Server.RunScript(File.ReadAllText(Args(Index)))
                    Console.Error.WriteLine(Message)
                Next
            End If
            Index += 1
        End While
        Server.Start(Port)
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & Server.Port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

End Module

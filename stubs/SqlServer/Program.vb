' Stand-in for Microsoft SQL Server, used to run the project here: listens on 127.0.0.1 and speaks the
' part of TDS 7.4 that System.Data.SqlClient (mono) uses; every statement runs on PostgreSQL.
' Usage: SqlServer [--port 1433] --postgres "Host=127.0.0.1;Port=5432;Username=postgres;Password=postgres"
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Function Main(Args As String()) As Integer
        Dim Port = 1433, Pg = "Host=127.0.0.1;Port=5432;Username=postgres;Password=postgres"
        For I = 0 To Args.Length - 2 Step 2
            If Args(I) = "--port" Then Port = CInt(Args(I + 1))
            If Args(I) = "--postgres" Then Pg = Args(I + 1)
        Next
        Dim Listener As New TcpListener(IPAddress.Loopback, Port)
        Listener.Start()
        Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{Port}, PostgreSQL: {Pg}")
        Do
            Dim Client = Listener.AcceptTcpClient()
            Dim T As New Thread(Sub() Call New TdsSession(Client, Pg).Run()) With {.IsBackground = True}
            T.Start()
        Loop
    End Function
End Module

' Stand-in for the service's OSCAR servers, which can't be had: one loopback port serves both the
' login step and the BOS session, for the accounts in accounts.txt. Not part of the client.
Module Program
    Sub Main(ByVal args As String())
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 5190)
        Dim accounts As String = If(args.Length > 1, args(1), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.txt"))
        Dim server As New Server(accounts)
        Console.WriteLine("Stand-in OSCAR server on 127.0.0.1:" & server.Start(port))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module

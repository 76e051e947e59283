' Stand-in for the SMS gateway: command-line entry point. Usage: Gateway.exe PORT [accounts.txt]
Imports System.IO
Imports System.Threading

''' <summary>
''' Starts the server, then blocks its thread forever.
''' </summary>
Module Program
    Sub Main(ByVal args As String())
        Dim port As Integer = Integer.Parse(args(0))
        Dim accountsFile As String = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "accounts.txt"))
        Dim server As New GatewayServer(port, accountsFile)
        server.Start()
        Console.WriteLine("SMS gateway stand-in listening on http://127.0.0.1:" & server.Port & "/SMS_Excel_1/ (accounts: " & accountsFile & ")")
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module

' Stand-in for the mail server that the error service's SMTP settings name. It receives mail on
' 127.0.0.1 at the port given as the first argument (netDumbster does the SMTP work) and writes
' each message, as received, to the folder given as the second argument.
Imports System.IO
Imports System.Threading
Imports netDumbster.smtp

Module Program

    Sub Main(args As String())
        Dim port = If(args.Length > 0, Integer.Parse(args(0)), 2525)
        Dim folder = If(args.Length > 1, args(1), "mail")
        Directory.CreateDirectory(folder)

        Dim server = netDumbster.smtp.Configuration.Configure().WithAddress(Net.IPAddress.Loopback).WithPort(port).Build()
        Dim count = 0
        AddHandler server.MessageReceived,
            Sub(sender, e)
                Dim number = Interlocked.Increment(count)
                File.WriteAllText(Path.Combine(folder, $"{number:D4}.eml"), e.Message.Data)
                Console.WriteLine("Mail {0} to {1}: {2}", number, String.Join(", ", e.Message.ToAddresses.Select(Function(a) a.ToString())), e.Message.Subject)
            End Sub

        Console.WriteLine("Mail stand-in listening on 127.0.0.1:{0}, writing to {1}", port, Path.GetFullPath(folder))
        Thread.Sleep(Timeout.Infinite)
    End Sub

End Module

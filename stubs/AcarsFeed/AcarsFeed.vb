' Stand-in for the ACARS feed server (a separate decoder program) that TortaTra's live feed reads
' from 127.0.0.1:30008. It listens there and, to each program that connects, sends every line of
' the CSV file given on the command line, each ending CR LF, with a short pause between lines. It
' waits ten seconds before the first line, time to start the VR display stand-in.
'   mono AcarsFeed.exe messages.csv [pause in milliseconds, default 1000]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module AcarsFeed

    Sub Main(ByVal Args() As String)
        Dim Pause As Integer = If(Args.Length > 1, CInt(Args(1)), 1000)
        Dim Listener As New TcpListener(IPAddress.Loopback, 30008)
        Listener.Start()
        Console.WriteLine("ACARS feed stand-in listening on 127.0.0.1:30008")
        Do
            Using Client As TcpClient = Listener.AcceptTcpClient()
                Console.WriteLine("Program connected, sending " & Args(0))
                Try
                    Dim Stream As NetworkStream = Client.GetStream()
                    Thread.Sleep(10000)
                    For Each Line As String In File.ReadAllLines(Args(0))
                        Dim Bytes() As Byte = Encoding.ASCII.GetBytes(Line & vbCrLf)
                        Stream.Write(Bytes, 0, Bytes.Length)
                        Console.WriteLine(Line)
                        Thread.Sleep(Pause)
                    Next
                    Console.WriteLine("All lines sent")
                    ' Keeps the connection open until the program closes it (Stop or Exit).
                    Do While Client.Client.Receive(New Byte(0) {}) > 0
                    Loop
                Catch ex As Exception
                    Console.WriteLine("Connection ended: " & ex.Message)
                End Try
            End Using
        Loop
    End Sub

End Module

' Stand-in for the VR display (a separate program that connects to TortaTra's VR port as a client).
' It connects to 127.0.0.1 on the port given on the command line and prints every line it receives.
' Start it after TortaTra's Start, because the relay takes its first connection as the program's own.
'   mono VRDisplay.exe 50003
Imports System.IO
Imports System.Net.Sockets

Module VRDisplay

    Sub Main(ByVal Args() As String)
        Using Client As New TcpClient("127.0.0.1", CInt(Args(0)))
            Console.WriteLine("VR display stand-in connected to 127.0.0.1:" & Args(0))
            Dim Reader As New StreamReader(Client.GetStream())
            Dim Line As String = Reader.ReadLine()
            Do While Line IsNot Nothing
                Console.WriteLine(Line)
                Line = Reader.ReadLine()
            Loop
        End Using
        Console.WriteLine("Connection closed")
    End Sub

End Module

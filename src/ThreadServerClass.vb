Public Class ThreadServerClass
    Private ThreadIPAddress As String
    Private ThreadPortNumber As Integer

    Private ClientsList As System.Net.Sockets.TcpClient()

    Public Sub New(ByVal InputIPAddress As String, ByVal InputPortNumber As Integer)

        ThreadIPAddress = InputIPAddress
        ThreadPortNumber = InputPortNumber

    End Sub

    ''' <summary>
    ''' The first connection accepted becomes the data source and the second the destination. Both
    ''' must arrive before any data flows, and this call blocks until the relay ends.
    ''' </summary>
    Public Sub StartServer()

        Dim ServerPortNumber As Integer = ThreadPortNumber
        Dim ServerIPAddress As System.Net.IPAddress = System.Net.IPAddress.Parse(ThreadIPAddress)

        '
        '   Create the Server
        '
        Dim ServerListener As New System.Net.Sockets.TcpListener _
              (ServerIPAddress, ServerPortNumber)

        '
        '   Create the Client
        '
        Dim ClientSocket As System.Net.Sockets.TcpClient = Nothing
        Dim ServerSocket As System.Net.Sockets.TcpClient = Nothing

        ServerListener.Start()

        While ClientSocket Is Nothing
            ClientSocket = ServerListener.AcceptTcpClient()
        End While

        While ServerSocket Is Nothing
            ServerSocket = ServerListener.AcceptTcpClient()
        End While

        ' Text after the last <CR><LF> of a read, which goes ahead of the next read.
        Dim ClientRemainder As String = ""

        While True

            Try

                '   Get the incoming data through a network stream
                Dim ClientStream As System.Net.Sockets.NetworkStream = _
                                 ClientSocket.GetStream()

                ' VB array bounds are upper indexes, so this buffer holds 10025 bytes. One Read
                ' may return part of a line or several lines.
                Dim ClientBuffer(10024) As Byte
                Dim ClientString As String = ""
                Dim ClientBytesRead As Integer = 0
                ClientBytesRead = ClientStream.Read(ClientBuffer, 0, ClientBuffer.Length)
                ' A read of no bytes means the source has closed, which ends the relay.
                If ClientBytesRead = 0 Then Exit While
                ' ASCII decoding turns any byte above 127 into "?".
                ClientString = ClientRemainder & System.Text.Encoding.ASCII.GetString(ClientBuffer, 0, ClientBytesRead)
                '
                '   Keep everything from the last <CR><LF> for the next read, and send the whole lines
                '
                ClientRemainder = Split(ClientString, vbNewLine).Last()
                ClientString = ClientString.Substring(0, ClientString.Length - ClientRemainder.Length)
                '
                '   Convert to a byte
                '
                ClientBuffer = System.Text.Encoding.ASCII.GetBytes(ClientString)
                '
                '   Make write stream for server
                '
                Dim ServerStream As System.Net.Sockets.NetworkStream = _
                         ServerSocket.GetStream()
                ServerStream.Write(ClientBuffer, 0, ClientBuffer.Length)
                ServerStream.Flush()

            Catch Exc As Exception
                ' Any exception ends the relay, and both clients and the listener are then closed.
                Exit While
            End Try

        End While
        '
        '   Close Connections
        '
        ClientSocket.Close()
        ServerSocket.Close()
        ServerListener.Stop()

    End Sub

End Class

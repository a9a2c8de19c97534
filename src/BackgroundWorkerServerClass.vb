Imports System.ComponentModel
Imports System.Net
Imports System.Net.Sockets

Public Class BackgroundWorkerServerClass

    'Declare variables used to store calling parameters to the DoWork method
    Public InputIPAddress As String
    Public InputPortNumber As String

    ''' <summary>
    ''' The first connection becomes LocalClientSocket; every later one is appended to
    ''' RemoteClientList. Progress 20 marks the local client and 50 marks each remote one.
    ''' </summary>
    Public Sub StartServer(ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)

        ' An invalid address or port throws here, outside any Try.
        Dim listener As New TcpListener(IPAddress.Parse(InputIPAddress), InputPortNumber)
        ' A length-zero array has UBound -1, so forwarding loops run zero times until a remote
        ' client joins.
        ReDim RemoteClientList(-1)

        listener.Start()

        'Accept the first connection - this is the local client and is not put into the array of "remote clients"
        LocalClientSocket = listener.AcceptTcpClient()
        worker.ReportProgress(20)

        'Loop forever listening for additional connections
        Dim tempRemoteClientSocket As TcpClient = Nothing

        Do
            'Get incoming client

            'A client has connected. Create the
            ' TcpClient.
            tempRemoteClientSocket = listener.AcceptTcpClient()

            'Add the newly connecting client to the array of remote clients (used to propagate messages)
            ReDim Preserve RemoteClientList(UBound(RemoteClientList) + 1)

            RemoteClientList(UBound(RemoteClientList)) = tempRemoteClientSocket
            worker.ReportProgress(50)

            'Loop back to read next
        Loop

    End Sub

End Class

Imports System.ComponentModel
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Relays text from the local client to every remote client in RemoteClientList.
''' </summary>
Public Class BackgroundWorkerSendMessageClass

    Public Sub SendMessage(ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)

        'Declare variables
        Dim ProcessData() As Byte
        Dim ProcessMessage As String
        Dim ProcessBytesRead As Integer
        ' Text after the last CrLf of a read, which goes ahead of the next read.
        Dim ProcessRemainder As String = ""

' Loops until the local client closes, with a fresh buffer on each pass.
SendMessageLoop:

        Try

            'initialize variables
            ProcessData = New [Byte](10024) {}
            ProcessMessage = ""

            'get message to send
            Dim stream As NetworkStream = LocalClientSocket.GetStream()
            ProcessBytesRead = stream.Read(ProcessData, 0, Math.Min(LocalClientSocket.ReceiveBufferSize, ProcessData.Length))

            ' A read of no bytes means the local client has closed, which ends the relay.
            If ProcessBytesRead = 0 Then Exit Sub

            ProcessMessage = ProcessRemainder & System.Text.Encoding.ASCII.GetString(ProcessData, 0, ProcessBytesRead)
            ' Only whole lines are forwarded. For example, "A" & vbCrLf & "B" sends "A" & vbCrLf,
            ' and the trailing "B" goes ahead of the next read. A read with no CrLf sends nothing.
            ProcessRemainder = Split(ProcessMessage, vbCrLf).Last()
            ProcessMessage = ProcessMessage.Substring(0, ProcessMessage.Length - ProcessRemainder.Length)

            ProcessData = System.Text.Encoding.ASCII.GetBytes(ProcessMessage)

            'send message to currect client(s);
            For i = 0 To UBound(RemoteClientList)

                Try
                    Dim CurrentStream As NetworkStream = Nothing

                    CurrentStream = RemoteClientList(i).GetStream()

                    CurrentStream.Write(ProcessData, 0, ProcessData.Length)

                    CurrentStream.Flush()

                Catch ex As Exception
                    ' Failures on disconnected clients are not reported, and those clients remain
                    ' in the list.
                    If RemoteClientList(i).Connected Then
                        ProcessErrorMessage("SendMessage - RemoteClientList", ex.Message)
                    End If
                End Try

            Next i

        Catch ex As Exception
            ProcessErrorMessage("SendMessage", ex.Message)
        End Try

        'return to read method to avoid premature "end" of backgroundworker when run asynchronously
        GoTo SendMessageLoop

    End Sub


End Class

''' <summary>
''' Captures the values at construction so that DisplayColumn needs nothing else when it runs.
''' </summary>
Public Class ThreadDisplayColumnClass
    Private ThreadColumnName As String
    Private ThreadRegistration As String
    Private ThreadFlightId As String
    Private ThreadModeS As String
    Private ThreadMessage As String

    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Long)

    Public Sub New(ByVal InputColumnName As String, ByVal InputRegistration As String, ByVal InputFlightId As String, _
                   ByVal InputModeS As String, ByVal InputMessage As String)
        '
        '   Save all of the values passed to this routine
        '
        ThreadColumnName = InputColumnName
        ThreadRegistration = InputRegistration
        ThreadFlightId = InputFlightId
        ThreadModeS = InputModeS
        ThreadMessage = InputMessage
        '
        '   Subsequent calls to DisplayColumn will provide the needed information
        '
    End Sub

    Public Sub DisplayColumn()
        '
        '   Display line in column
        '
        '   Convert vertical bars (|) to carriage returns so that the messages are readable
        '
        ThreadMessage = Replace(ThreadMessage, "|", vbNewLine, 1, -1, CompareMethod.Binary)
        ' Column names other than these three display nothing. MsgBox blocks until OK is pressed.
        Select Case ThreadColumnName
            Case "Interesting", "Last Message"
                '
                '   Display message in a simple window
                '
                ThreadMessage = ThreadFlightId & " " & ThreadRegistration & vbNewLine & vbNewLine & ThreadMessage
                MsgBox(ThreadMessage, MsgBoxStyle.OkOnly, "BS Acars Aircraft List v0.15")
            Case "Position"
                ThreadMessage = "Position reports for " & ThreadFlightId & " " & ThreadRegistration & vbNewLine & vbNewLine & ThreadMessage
                MsgBox(ThreadMessage, MsgBoxStyle.OkOnly, "BS Acars Aircraft List v0.15")
        End Select

    End Sub

End Class

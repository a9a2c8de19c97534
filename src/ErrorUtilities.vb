Option Explicit On

''' <summary>
''' Every reported error in these modules ends here. The program stops, so no caller code runs after
''' a reported error.
''' </summary>
Module ErrorUtilities


    '*******************************************************************************************************************
    '** Procedure handles errors and unhandled exceptions by displaying them, showing relevant parameters, 
    '**   then ending the program
    '**  Inputs: The Function Name and the "ex.Message" error message
    '**  Inputs, Outputs and uses the ErrorParameters() Array
    '********************************************************************************************************************
    Public Sub ProcessErrorMessage(ByVal Originator As String, ByVal ErrorMessage As String)

        Dim i As Integer
        Dim ErrorText As String

        ErrorText = ""
        'Start of ErrorParameters table
        ErrorText = "BS Acars Aircraft List v0.15" & " - " & "PROCESSING ERROR" & vbCrLf
        ErrorText = ErrorText & "Error " & ErrorMessage & vbCrLf
        ErrorText = ErrorText & Originator & vbCrLf

        'Print out in rows
        For i = 1 To UBound(ErrorParameter)
            ' Slots with an empty name are skipped, and slot 0 is never printed.
            If ErrorParameter(i).ParamName <> "" Then
                ErrorText = ErrorText & ErrorParameter(i).ParamName & "= " & ErrorParameter(i).ParamValue & vbCrLf
            End If

        Next

        'Show the dialog box
        MsgBox(ErrorText, vbExclamation, "BS Acars Aircraft List v0.15")

        End

    End Sub

End Module

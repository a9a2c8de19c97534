Public Class VROptionsForm

    Private VROptionsChangesMade As Boolean = False

    Private Sub VROptionsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Left = My.Settings.VROptionsFormX
        Me.Top = My.Settings.VROptionsFormY

        ' A stored port of 0 means none was ever saved, so 50003 is offered. Any stored value must
        ' lie within the control's 0 to 99999 range.
        If My.Settings.VRPortNumber = 0 Then
            Me.VRPortNumberNumericUpDown.Value = 50003
        Else
            Me.VRPortNumberNumericUpDown.Value = My.Settings.VRPortNumber
        End If

        ' Any other stored value, including an empty one, selects the non ADS-B option.
        If My.Settings.VRSendPositions = "DISPLAYALL" Then
            Me.VRDisplayAllRadioButton.Checked = True
            Me.VRDisplayNonADSBRadioButton.Checked = False
        Else
            Me.VRDisplayAllRadioButton.Checked = False
            Me.VRDisplayNonADSBRadioButton.Checked = True
        End If

        ' Setting Value and Checked above fires the change handlers, so the flag is cleared here;
        ' otherwise Cancel would always report "Changes discarded".
        Me.VROptionsChangesMade = False
    End Sub

    Private Sub VROptionsSaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VROptionsSaveButton.Click
        Dim MessageString As String = ""

        'For testing of the VR Positions, changing the Port Number will NOT be
        'allowed while the program is running.  The program will have to
        'be completely shutdown before the new Port Number is recognized.
        'For now, if some other Port Number has been set, and the user changes
        'it to a different Port Number, then display a message letting them
        'know that the program must be shutdown before the new Port Number
        'will be recognized.
        If My.Settings.VRPortNumber <> 0 And My.Settings.VRPortNumber <> VRPortNumberNumericUpDown.Value Then
            MessageString = "You must exit BS Acars Aircraft List" & vbCrLf
            MessageString = MessageString & "before the new Port Number can be used."
            MsgBox(MessageString, MsgBoxStyle.Exclamation, "BS Acars Aircraft List v0.15")
        End If

        ' The new port is still saved after the warning; it takes effect on the next start.
        My.Settings.VRPortNumber = VRPortNumberNumericUpDown.Value

        If VRDisplayAllRadioButton.Checked Then
            My.Settings.VRSendPositions = "DISPLAYALL"
        Else
            My.Settings.VRSendPositions = "DISPLAYNONADSB"
        End If

        ' The window position is stored only on Save, so a move is lost on Cancel.
        My.Settings.VROptionsFormX = Me.Left
        My.Settings.VROptionsFormY = Me.Top

        My.Settings.Save()

        Me.Close()
        MainForm.Enabled = True
        MainForm.Activate()
    End Sub

    Private Sub VROptionsCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VROptionsCancelButton.Click
        If VROptionsChangesMade Then
            MsgBox("Changes discarded", MsgBoxStyle.Information, "BS Acars Aircraft List v0.15")
        End If

        Me.Close()
        MainForm.Enabled = True
        MainForm.Activate()
    End Sub

    Private Sub VRDisplayAllRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VRDisplayAllRadioButton.CheckedChanged
        VROptionsChangesMade = True
    End Sub

    Private Sub VRDisplayNonADSBRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VRDisplayNonADSBRadioButton.CheckedChanged
        VROptionsChangesMade = True
    End Sub

    Private Sub VRPortNumberNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VRPortNumberNumericUpDown.ValueChanged
        VROptionsChangesMade = True
    End Sub

End Class

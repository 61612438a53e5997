' Modal dialog that reports OK or Cancel through DialogResult and lets a radio button switch the
' time-step number control on or off.
Namespace EPANET_Interpreter
Public Class _DialogSelectTimeStep

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' Late-bound read of Checked from the sender (RadioButton1), so the time-step control is
        ' editable only while that option is checked.
        Me.nud_TimeStep.Enabled = sender.Checked
    End Sub
End Class
End Namespace

''' <summary>
''' Parses the typed heater power as a Single and writes it to CRYOPUMP_HEATER_POWER on the node,
''' closing the form only when the write succeeds; bad text or a CAN error shows a message and keeps
''' the form open.
''' </summary>
Public Class CryopumpControlfrm

    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Dim Power As Single
        If Not Single.TryParse(txtCryopumpPower.Text, Power) Then
            MsgBox("Heater power must be a number.", MsgBoxStyle.OkOnly, "CryoMon")
            Exit Sub
        End If
        Try
            My.Forms.Mainfrm.CanList.NamedItem("CRYOPUMP_HEATER_POWER").CanValue = Power
            Me.Close()
        Catch ex As CANException
            MsgBox("CAN Error: " & ex.Message, MsgBoxStyle.OkOnly, "CryoMon Error")
        End Try
    End Sub
End Class

''' <summary>
''' Parses the typed heartbeat timeout as a whole number and writes it to HEARTBEAT_TIMEOUT_SET on
''' the node; bad text or a CAN error shows a message and keeps the form open.
''' </summary>
Public Class HeartBeatFrm

    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Dim Timeout As Integer
        If Not Integer.TryParse(txtHeartBeat.Text, Timeout) Then
            MsgBox("Heartbeat timeout must be a whole number.", MsgBoxStyle.OkOnly, "CryoMon")
            Exit Sub
        End If
        Try
            My.Forms.Mainfrm.CanList.NamedItem("HEARTBEAT_TIMEOUT_SET").CanValue = Timeout
            Me.Close()
        Catch ex As CANException
            MsgBox("CAN Error: " & ex.Message, MsgBoxStyle.OkOnly, "CryoMon Error")
        End Try
    End Sub
End Class

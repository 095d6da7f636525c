''' <summary>
''' A node on the CAN network and whether it answered when last asked.
''' </summary>
''' <remarks></remarks>
Public Class CANNod
    Public NodeID As Integer
    Public Online As Boolean

    Public Sub New(ByVal NodeID As Integer, ByVal Online As Boolean)
        Me.NodeID = NodeID
        Me.Online = Online
    End Sub

    Public Sub RefreshOnlineStatus()
        Online = QdCan.Instance().TestNode(NodeID)
    End Sub
End Class

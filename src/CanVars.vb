''' <summary>
''' Data types of CAN variables, as QdCan reads and writes them.
''' </summary>
''' <remarks></remarks>
Public Enum TCanType
    S8
    U8
    S16
    U16
    S32
    U32
    S64
    U64
    F32
    F64
    Bin
    STR
    unknown
End Enum

''' <summary>
''' Access of a CAN variable: read only or read/write.
''' </summary>
''' <remarks></remarks>
Public Enum TCanAttr
    RO
    RW
End Enum

''' <summary>
''' One named CAN variable: its node, object address and type.
''' </summary>
''' <remarks></remarks>
Public Class SDO_Object
    Public nodeID As Integer
    Public sdIndex As Integer
    Public sdSubIndex As Integer
    Public valType As TCanType

    Public Sub New(ByVal nodeID As Integer, ByVal sdIndex As Integer, ByVal sdSubIndex As Integer, ByVal valType As TCanType)
        Me.nodeID = nodeID
        Me.sdIndex = sdIndex
        Me.sdSubIndex = sdSubIndex
        Me.valType = valType
    End Sub

    ''' <summary>
    ''' Reads the variable from its node, or writes it. A CANException goes to the caller.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CanValue() As Object
        Get
            Return QdCan.Instance().ReadSDO_Obj(Me)
        End Get
        Set(ByVal Value As Object)
            QdCan.Instance().WriteSDO(nodeID, sdIndex, sdSubIndex, Value, valType)
        End Set
    End Property
End Class

''' <summary>
''' The named CAN variables, in the order they were added.
''' </summary>
''' <remarks></remarks>
Public Class CanVarList
    Private Items As New Collections.Specialized.OrderedDictionary

    Public Sub Clear()
        Items.Clear()
    End Sub

    ''' <summary>
    ''' Add a variable. The access attribute is not checked: writes go to the node as asked.
    ''' </summary>
    Public Sub Add(ByVal Name As String, ByVal nodeID As Integer, ByVal sdIndex As Integer, ByVal sdSubIndex As Integer, _
                   ByVal valType As TCanType, ByVal Attr As TCanAttr)
        Items.Add(Name, New SDO_Object(nodeID, sdIndex, sdSubIndex, valType))
    End Sub

    Public Function NamedItem(ByVal Name As String) As SDO_Object
        Return Items(Name)
    End Function

    ''' <summary>
    ''' The names in the order they were added.
    ''' </summary>
    Public Function Names() As String()
        Dim Result(Items.Count - 1) As String
        Items.Keys.CopyTo(Result, 0)
        Return Result
    End Function
End Class

''' <summary>
''' Reads the variables of a CanVarList into a cache. The background worker fills the cache while
''' the display timer reads it, so every access locks it.
''' </summary>
''' <remarks></remarks>
Public Class CanVarReader
    Private List As CanVarList
    Private Cache As New Dictionary(Of String, Object)

    Public Sub New(ByVal List As CanVarList)
        Me.List = List
    End Sub

    Public Function SDOKeys() As String()
        Return List.Names()
    End Function

    ''' <summary>
    ''' Read the named variable into the cache when nodeID is 0 or the variable's own node, and
    ''' return True; for any other node read nothing and return False. A CANException goes to the
    ''' caller.
    ''' </summary>
    Public Function ReadIntoCache(ByVal Name As String, ByVal nodeID As Integer) As Boolean
        Dim Item As SDO_Object = List.NamedItem(Name)
        If nodeID <> 0 And nodeID <> Item.nodeID Then Return False
        Dim Value As Object = Item.CanValue
        SyncLock Cache
            Cache(Name) = Value
        End SyncLock
        Return True
    End Function

    ''' <summary>
    ''' The last value read, Nothing before the first read.
    ''' </summary>
    Public Function GetLastValue(ByVal Name As String) As Object
        SyncLock Cache
            If Cache.ContainsKey(Name) Then Return Cache(Name)
        End SyncLock
        Return Nothing
    End Function
End Class

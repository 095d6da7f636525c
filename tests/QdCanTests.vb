''' <summary>
''' The rules of QdCan and the CAN variable list that the jobs rest on, against the cancomm
''' stand-in's sample cryostat.
''' </summary>
Public Class QdCanTests
    Inherits WithStandIn

    ' The He vent valve object; the stand-in keeps whatever bytes are written to it.
    Private Const Node As Integer = 2, Index As Integer = &H6210, SubIndex As Integer = 2

    ''' <summary>
    ''' A field initializer runs after the base constructor, so the singleton is taken only once
    ''' WithStandIn has reloaded the sample cryostat.
    ''' </summary>
    Private ReadOnly Can As QdCan = QdCan.Instance()

    <Theory>
    <InlineData(TCanType.S8, -5, GetType(SByte))>
    <InlineData(TCanType.U8, 200, GetType(Byte))>
    <InlineData(TCanType.S16, -1234, GetType(Short))>
    <InlineData(TCanType.U16, 54321, GetType(UShort))>
    <InlineData(TCanType.S32, -123456, GetType(Integer))>
    <InlineData(TCanType.U32, 4000000000L, GetType(UInteger))>
    <InlineData(TCanType.F32, 2.5, GetType(Single))>
    <InlineData(TCanType.F64, -0.125, GetType(Double))>
    <InlineData(TCanType.STR, "AB", GetType(String))>
    Public Sub ReadGivesBackWhatWasWrittenPerType(ByVal Type As TCanType, ByVal Value As Object, ByVal ReadType As Type)
        ' Each type reads back as its own .NET type, U32 4000000000 as a UInteger for example,
        ' with the same text as the value written.
        Can.WriteSDO(Node, Index, SubIndex, Value, Type)
        Dim Read As Object = Can.ReadSDO(Node, Index, SubIndex, Type)
        Assert.IsType(ReadType, Read)
        Assert.Equal(CStr(Value), CStr(Read))
    End Sub

    <Fact>
    Public Sub WriteLaysValuesOutLittleEndian()
        ' 0x1234 is stored low byte first, 34 then 12.
        Can.WriteSDO(Node, Index, SubIndex, &H1234, TCanType.U16)
        Dim Bytes As Byte() = Can.ReadSDO(Node, Index, SubIndex, TCanType.Bin)
        Assert.Equal(New Byte() {&H34, &H12}, Bytes.Take(2).ToArray())
        Can.WriteSDO(Node, Index, SubIndex, &HFF, TCanType.U8)
        ' A U8 value of 0xFF read back as S16 gives 255, not -1: the high byte reads as zero.
        Assert.Equal(CShort(255), Can.ReadSDO(Node, Index, SubIndex, TCanType.S16))
    End Sub

    <Fact>
    Public Sub ReadOfMoreBytesThanTheTypeIsABadLength()
        Can.WriteSDO(Node, Index, SubIndex, 7, TCanType.S32)
        ' The reverse, four bytes read as U8, throws with both byte counts in the message.
        Dim Err As CANException = Assert.Throws(Of CANException)(Function() Can.ReadSDO(Node, Index, SubIndex, TCanType.U8))
        Assert.Equal("ReadSDO returned error: bad length. Got 4 but expected 1", Err.Message)
    End Sub

    <Fact>
    Public Sub MissingObjectNamesNodeIndexAndSubindex()
        Dim Err As CANException = Assert.Throws(Of CANException)(Function() Can.ReadSDO(Node, &H1234, 9, TCanType.U8))
        ' Messages give the node as a number and the index and subindex in unpadded hex; a write
        ' also gives the value and its .NET type.
        Assert.Equal("ReadSDO returned error ""object does not exist in object directory"" while reading 2: 0x1234, 0x9 - giving up!", Err.Message)
        Err = Assert.Throws(Of CANException)(Sub() Can.WriteSDO(Node, &H1234, 9, 1, TCanType.U8))
        Assert.Equal("WriteSDO returned error ""object does not exist in object directory"" while writing ""1"" as Byte to 2: 0x1234, 0x9 - giving up!", Err.Message)
    End Sub

    <Fact>
    Public Sub AbsentNodeCannotBeAdded()
        ' Node 7 is not in the sample cryostat, so adding it fails before any read.
        Dim Err As CANException = Assert.Throws(Of CANException)(Function() Can.ReadSDO(7, Index, SubIndex, TCanType.U8))
        Assert.Equal("Could Not Add Node 7 in AddNode()", Err.Message)
    End Sub

    <Fact>
    Public Sub ReadIntoCacheReadsOnlyForItsOwnNodeOrZero()
        Dim List As New CanVarList
        List.Add("HIVAC_PRESSURE", 13, &H6000, 1, TCanType.F32, TCanAttr.RO)
        Dim Reader As New CanVarReader(List)
        ' Node 2 is not this variable's node: nothing is read and the cache stays empty, so the
        ' last value is Nothing.
        Assert.False(Reader.ReadIntoCache("HIVAC_PRESSURE", 2))
        Assert.Null(Reader.GetLastValue("HIVAC_PRESSURE"))
        Assert.True(Reader.ReadIntoCache("HIVAC_PRESSURE", 13))
        Assert.Equal(0.00000023F, Reader.GetLastValue("HIVAC_PRESSURE"))
        List.NamedItem("HIVAC_PRESSURE").CanValue = 0.001F
        ' Node 0 reads any variable, picking up the value just written.
        Assert.True(Reader.ReadIntoCache("HIVAC_PRESSURE", 0))
        Assert.Equal(0.001F, Reader.GetLastValue("HIVAC_PRESSURE"))
    End Sub
End Class

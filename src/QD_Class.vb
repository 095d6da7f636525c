Imports System.Runtime.InteropServices
''' <summary>
''' Exception to be thrown by CAN communication functions.
''' </summary>
''' <remarks></remarks>
Public Class CANException
    Inherits ApplicationException

    Public Sub New(ByVal messageValue As String)
        MyBase.New(messageValue)
    End Sub
End Class

''' <summary>
''' Class containing routines to abstract Lab 5 CANCOMM driver over a standard Windows message pump.
''' </summary>
''' <remarks></remarks>
Public Class QdCan
    '
    ' Handle to CAN board
    '
    Public BrdHandle As Short
    Dim i As Integer            ' loop variable for scanning all CAN IDs
    Dim bRetry As Boolean       ' parsing result of return from ErrorString()
    Dim numAttempts As Integer  ' number of attempts to perform read/write
    Dim printErrorsVal As Boolean   ' switch to log errors to Report
    '
    ' throw away CANCOMM TimeStamp s (we will use system timer instead)
    '
    Const CC_SDO_Num As Byte = 1
    '
    ' Singleton Class Pattern
    '
    Private Shared ThisInstance As QdCan

    ''' <summary>
    ''' Constructor initializes CAN card.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub New()
        CANCOMM.QD_InitBoard(BrdHandle, 0, 0, 0, 0)
        CANCOMM.QD_InitInterface(BrdHandle, 0, 0)
        numAttempts = 1
        printErrorsVal = True
        MyDoEventsMethod = Nothing
    End Sub

    ''' <summary>
    ''' Number of attempts to read/write CAN.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property numberOfAttempts() As Integer
        Get
            Return numAttempts
        End Get
        Set(ByVal Value As Integer)
            ' Unlike attempts, this setter accepts 0 or negative counts.
            numAttempts = Value
        End Set
    End Property

    ''' <summary>
    ''' Singleton class instance method.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Instance() As QdCan
        ' Creating the instance initializes the board, so the first call to Instance does the
        ' board setup and later calls reuse it.
        If ThisInstance Is Nothing Then
            ThisInstance = New QdCan
        End If
        Return ThisInstance
    End Function

    ''' <summary>
    ''' The array is indexed by node ID, so only IDs 0 to 32 are accepted. Other IDs raise
    ''' IndexOutOfRangeException in AddNode.
    ''' </summary>
    Private NodeAdded(0 To 32) As Boolean
    ''' <summary>
    ''' Handle node ID address on CAN network. Must be called before any reads/writes.
    ''' </summary>
    ''' <param name="NodeID"></param>
    ''' <remarks></remarks>
    Public Sub AddNode(ByVal NodeID As Integer)
        ' A node is probed until it succeeds once. A failed probe is not remembered, so every
        ' later read or write to that node probes again and throws again if it still fails.
        If Not NodeAdded(NodeID) Then
            If TestNode(NodeID) Then
                NodeAdded(NodeID) = True
            Else
                Throw New CANException("Could Not Add Node " & NodeID & " in AddNode()")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Test a specific node on the CAN network.
    ''' </summary>
    ''' <param name="NodeID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function TestNode(ByVal NodeID As Integer) As Boolean
        ' Both the driver's add and search calls must return 0 for the node to count as present.
        If CANCOMM.QD_AddNode(BrdHandle, NodeID, 401, 0, 500, 3) = 0 Then
            If CANCOMM.QD_SearchNode(BrdHandle, NodeID) = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Version number of this class.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Version() As Long
        Get
            Version = CLng(Split("$Rev$", ": ")(1))
        End Get
    End Property

    ''' <summary>
    ''' Number of attempts to read or write a value to Module.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property attempts() As Integer
        Get
            attempts = numAttempts
        End Get
        Set(ByVal Value As Integer)
            numAttempts = Value
            ' Through this setter at least one attempt is always made.
            If numAttempts < 1 Then numAttempts = 1
        End Set
    End Property

    ''' <summary>
    ''' Boolean to log errors to Report (Console). Set to 1 to output, 0 to hide.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property printErrors() As Integer
        Get
            ' printErrorsVal is a Boolean, so True reads back as -1, and any nonzero value set
            ' here turns logging on.
            printErrors = printErrorsVal
        End Get
        Set(ByVal Value As Integer)
            printErrorsVal = Value
        End Set
    End Property

    Public Delegate Sub MyDoEventsDelegate() ' Declare the delegate.

    Public MyDoEventsMethod As MyDoEventsDelegate
    ''' <summary>
    ''' Bind this form's MyDoEvents to DoEvents of form, for doing hourglass.
    ''' </summary>
    ''' <param name="Method"></param>
    ''' <remarks></remarks>
    Public Sub bindMyDoEvents(ByVal Method As MyDoEventsDelegate)
        MyDoEventsMethod = Method
    End Sub

    ''' <summary>
    ''' Convert Lab5 status code into a string.
    ''' </summary>
    ''' <param name="errNum"></param>
    ''' <param name="bRead"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ErrorString(ByVal errNum As Long, Optional ByVal bRead As Boolean = False) As String
        Dim errString As String
        ' bRetry starts False on every call, so only the cases that set it are retried.
        bRetry = False
        Select Case errNum
            ' 2 ^ 16 is a Double, so these case values are computed as Doubles. They are exact,
            ' e.g. &H503 * 2 ^ 16 = &H5030000 and &H800 * 2 ^ 16 + &H21 = &H8000021.
            Case &H503 * 2 ^ 16
                errString = "unspecified error occurred"
                bRetry = True
            Case &H800 * 2 ^ 16
                errString = "CAN Open internal error"
            Case &H6090011
                errString = "subindex does not exist"
            Case &H6010000
                errString = "unsupported access to an object"
            Case &H6010001
                errString = "attempt to read a write only object"
            Case &H6010002
                errString = "attempt to write a read only object"
            Case &H6090031
                errString = "value of parameter too high"
            Case &H6090032
                errString = "value of parameter too low"
            Case &H6070010
                errString = "datatype does not match, length of service parameter does not match"
            Case &H6070012
                errString = "datatype does not match, length of service parameter too high"
            Case &H6070013
                errString = "datatype does not match, length of service parameter too low"
            Case &H6040041
                errString = "object cannot be mapped to the appeal"
            Case &H6040042
                errString = "the number and length of the ojects to be mapped would exceed PDO length"
            Case &H6040043
                errString = "general parameter incompatibility error"
            Case &H6020000
                errString = "object does not exist in object directory"
                bRetry = True
            Case &H800 * 2 ^ 16 + &H21
                errString = "data cannot be transferred of stored to the application because of local control"
                bRetry = True
            Case &H800 * 2 ^ 16 + &H22
                errString = "data cannot be transferred or stored to the application because of the present device state"
                bRetry = True
            Case &H606 * 2 ^ 16
                If bRead Then
                    errString = "load failed due to hardware error"
                Else
                    errString = "save failed due to hardware error"
                End If
                bRetry = True
            Case &H6040047
                errString = "general interrupt error"
                bRetry = True
            Case &H60A0023
                errString = "resource not available"
                bRetry = True
            Case &H800 * 2 ^ 16 + &H20
                errString = "data cannot be transferred or stored to the application"
                bRetry = True
            Case &H6090030
                errString = "value range of parameter exceeded"
                bRetry = True
            Case &H504 * 2 ^ 16 + 3
                errString = "invalid sequence number"
                bRetry = True
            Case &H504 * 2 ^ 16 + 2
                errString = "invalid block size"
                bRetry = True
            Case &H504 * 2 ^ 16 + 4
                errString = "CRC checksum error"
                bRetry = True
            Case &H504 * 2 ^ 16 + 1
                errString = "client/server command specifier not valid or unknown"
                bRetry = True
            Case &H504 * 2 ^ 16 + 5
                errString = "out of memory"
                bRetry = True
            ' Any code not listed is shown in hex and treated as retryable.
            Case Else
                errString = "error 0x" & Hex(errNum)
                bRetry = True
        End Select
        Return errString
    End Function

    ''' <summary>
    ''' Do a mildly tresspassy wait.
    ''' </summary>
    ''' <param name="TimeSec"></param>
    ''' <remarks></remarks>
    Private Sub Wait(ByVal TimeSec As Double)
        ' Sleep blocks the calling thread, so on the UI thread the form does not repaint during
        ' the wait.
        Call Sleep(CInt(TimeSec * 1000))
    End Sub

    Private Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' Write value to node.
    ''' </summary>
    ''' <param name="nodeID"></param>
    ''' <param name="sdIndex"></param>
    ''' <param name="sdSubIndex"></param>
    ''' <param name="value"></param>
    ''' <param name="valType"></param>
    ''' <remarks></remarks>
    Public Sub WriteSDO(ByVal nodeID As Integer, _
                        ByVal sdIndex As Integer, _
                        ByVal sdSubIndex As Integer, _
                        ByVal value As Object, _
                        ByVal valType As TCanType _
                        )

        Dim retVal As Integer
        Dim i As Integer
        Dim dataWrite(0 To 255) As Byte ' send this data
        Dim dataRead() As Byte = {0, 0, 0, 0}  ' expect this data back
        ' 
        ' convert returned byte value into Long buffer
        '
        Dim dataLong() As UInt32 = {&H0&}

        Dim valueSize As Integer
        Dim msg As String
        Dim nType As String

        '
        ' looks like we are going to have to do some type conversion
        '

        Dim aSByte() As SByte = {0}
        Dim aByte() As Byte = {0}
        Dim aInt16() As Int16 = {0}
        Dim aUInt16() As UInt16 = {0}
        Dim aInt32() As Int32 = {0}
        Dim aUInt32() As UInt32 = {0}
        Dim aSingle() As Single = {0}
        Dim aDouble() As Double = {0}

        ' This may throw CANException before anything is written if the node cannot be added.
        Call AddNode(nodeID)
        '
        ' check for special types
        '
        Select Case valType
            Case TCanType.S8
                valueSize = 1
                nType = "Byte"
                aSByte(0) = CSByte(value)
                ' ReDim to (0 To valueSize) gives valueSize + 1 bytes, but only valueSize are
                ' passed to the driver. BlockCopy lays the value out in memory order,
                ' little-endian on x86, so U16 &H1234 becomes {&H34, &H12, 0}.
                ReDim dataWrite(0 To valueSize)
                Buffer.BlockCopy(aSByte, 0, dataWrite, 0, valueSize)
            Case TCanType.U8
                valueSize = 1
                nType = "Byte"
                aByte(0) = CByte(value)
                ReDim dataWrite(0 To valueSize)
                Buffer.BlockCopy(aByte, 0, dataWrite, 0, valueSize)
            Case TCanType.S16
                valueSize = 2
                nType = "Integer"
                aInt16(0) = CShort(value)
                ReDim dataWrite(0 To valueSize)
                Buffer.BlockCopy(aInt16, 0, dataWrite, 0, valueSize)
            Case TCanType.U16
                valueSize = 2
                nType = "Integer"
                aUInt16(0) = CUShort(value)
                ReDim dataWrite(0 To valueSize)
                Buffer.BlockCopy(aUInt16, 0, dataWrite, 0, valueSize)
            Case TCanType.S32
                valueSize = 4
                nType = "Long"
                aInt32(0) = CInt(value)
                ReDim dataWrite(0 To valueSize)
                Buffer.BlockCopy(aInt32, 0, dataWrite, 0, valueSize)
            Case TCanType.U32
                valueSize = 4
                nType = "Long"
                aUInt32(0) = CUInt(value)
                ReDim dataWrite(0 To valueSize)
                Buffer.BlockCopy(aUInt32, 0, dataWrite, 0, valueSize)
            Case TCanType.F32
                valueSize = 4
                nType = "Single"
                aSingle(0) = CSng(value)
                ReDim dataWrite(0 To valueSize)
                Buffer.BlockCopy(aSingle, 0, dataWrite, 0, valueSize)
            Case TCanType.F64
                valueSize = 8
                nType = "Double"
                aDouble(0) = CDbl(value)
                ReDim dataWrite(0 To valueSize)
                Buffer.BlockCopy(aDouble, 0, dataWrite, 0, valueSize)
            Case TCanType.Bin        '2 special types
                'value is either byte() or (Byte(),Integer)
                'if byte(), send as many as possible
                If SizeOfByteArray(value) > &HF0 Then
                    ' Arrays longer than 240 bytes are cut to their first 240 without error, e.g.
                    ' 300 bytes send bytes 0 to 239. An empty array gives valueSize 0 and nothing
                    ' is sent.
                    valueSize = &HF0 '240 bytes max packet
                Else
                    valueSize = SizeOfByteArray(value)
                End If
                ReDim dataWrite(0 To valueSize - 1)
                nType = "Domain"
                Buffer.BlockCopy(value, 0, dataWrite, 0, valueSize)
            Case TCanType.STR
                ' Strings over 240 characters are cut to 240 before conversion.
                If Len(value) > &HF0 Then
                    value = Left(CStr(value), &HF0)
                End If
                valueSize = Len(value)
                ' There are two spare bytes. After the loop i equals valueSize, so the zero lands
                ' right after the last character. valueSize does not count it, so "AB" fills {65,
                ' 66, 0, 0} and sends 2 bytes. Asc maps each character through the ANSI code page.
                ' An empty string sends nothing.
                ReDim dataWrite(0 To valueSize + 1)
                For i = 0 To valueSize - 1
                    dataWrite(i) = Asc(Mid(CType(value, String), i + 1, 1))
                Next
                '
                ' null-terminate strings and uninitialized
                ' variables - this is a nasty design we do
                ' not want to perpetuate
                '
                dataWrite(i) = 0
                nType = "String"
            ' Types not listed here, including S64 and U64, leave valueSize 0, so the write below
            ' is skipped with no transfer and no exception.
            Case Else
                valueSize = 0
                nType = "Unknown"
        End Select


        If valueSize > 0 Then

            '
            ' buffer written value - can change over different
            ' iterations over the network
            '
            For i = 1 To numAttempts
                ' The bound method runs before and after every transfer. This keeps the form's
                ' message pump going while the driver calls and the one-second retry waits block
                ' this thread.
                If Not (MyDoEventsMethod Is Nothing) Then
                    MyDoEventsMethod()
                End If
                '
                ' write to the module
                '
                retVal = CANCOMM.QD_WriteSDO(BrdHandle, nodeID, CC_SDO_Num, _
                                    sdIndex, sdSubIndex, _
                                    valueSize, dataWrite, dataRead)
                '
                ' convert returned buffer to Long value
                '
                Buffer.BlockCopy(dataRead, 0, dataLong, 0, Marshal.SizeOf(dataLong(0)))

                If Not (MyDoEventsMethod Is Nothing) Then
                    MyDoEventsMethod()
                End If

                If retVal <> 0 Then
                    '
                    ' analyze ErrString and retry value if
                    ' required
                    '
                    Call ErrorString(retVal)

                    If bRetry Then              ' retry if problem transient
                        If i < numAttempts Then          ' retry after a delay
                            msg = " - retrying..."
                            Call Wait(1.0#)
                        Else
                            msg = " - giving up!"
                        End If
                    Else
                        msg = ""           ' no retries for this...
                        ' Setting the counter to numAttempts makes this the last pass, so the
                        ' check below throws at once and Next ends the loop. A non-retryable error
                        ' is therefore thrown on the first attempt.
                        i = numAttempts                        ' don't retry again
                    End If
                    If valType = TCanType.Bin Then
                        ' The message text is looked up from the first four bytes of dataRead,
                        ' while the retry decision above came from retVal. Binary data gets its
                        ' own message because a byte array cannot be joined into the text.
                        msg = "WriteSDO returned error """ & ErrorString(dataLong(0)) & """ while writing binary data as " & nType & " to " & nodeID & ": 0x" & Hex(sdIndex) & ", 0x" & Hex(sdSubIndex) & msg
                    Else
                        msg = "WriteSDO returned error """ & ErrorString(dataLong(0)) & """ while writing """ & value & """ as " & nType & " to " & nodeID & ": 0x" & Hex(sdIndex) & ", 0x" & Hex(sdSubIndex) & msg
                    End If

                    If printErrorsVal Then
                    End If
                    '
                    ' if it persists, report the error
                    ' 
                    If i = numAttempts Then
                        ' Only the final attempt throws. Earlier retryable failures wait one
                        ' second and try again, and there is no wait after the last one.
                        Throw New CANException(msg)
                    End If
                Else
                    ' On success, forcing i to numAttempts ends the loop after this pass.
                    i = numAttempts
                End If
            Next
        End If

    End Sub


    ''' <summary>
    ''' Read value from Node, into property of type SDO_Object. 
    ''' </summary>
    ''' <param name="sdoObj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadSDO_Obj(ByVal sdoObj As SDO_Object) As Object
        Return ReadSDO(sdoObj.nodeID, sdoObj.sdIndex, sdoObj.sdSubIndex, sdoObj.valType)
    End Function

    ''' <summary>
    ''' Read a value from a CAN node. The returned type (C type) is determined by the passed type.
    ''' </summary>
    ''' <param name="nodeID"></param>
    ''' <param name="sdIndex"></param>
    ''' <param name="sdSubIndex"></param>
    ''' <param name="valType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadSDO(ByVal nodeID As Long, _
                            ByVal sdIndex As Long, _
                            ByVal sdSubIndex As Long, _
                            ByVal valType As TCanType _
                            ) As Object

        Dim retVal As Integer
        Dim valueSize As Integer
        Dim i As Integer
        Dim dataRead(0 To 255) As Byte
        Dim dataWrite() As Byte = {0, 0, 0, 0}
        Dim dataLong() As UInt32 = {&H0&}
        '
        ' result objects
        '
        Dim readVal As Object
        Dim msg As String
        '
        ' convenience result objects by type
        '
        Dim aSByte() As SByte = {0}
        Dim aByte() As Byte = {0}
        Dim aShort() As Short = {0}
        Dim aUShort() As UShort = {0}
        Dim aInt() As Int32 = {0}
        Dim aUInt() As UInt32 = {0}
        Dim aLong() As Int64 = {0}
        Dim aULong() As UInt64 = {0}
        Dim aSingle() As Single = {0}
        Dim aDouble() As Double = {0}


        Call AddNode(nodeID)
        '
        ' Attempt Read "attempts" times.
        '
        readVal = Nothing
        ' With numAttempts at 0, which numberOfAttempts allows, this loop never runs: no read is
        ' sent and Nothing is returned. WriteSDO likewise sends nothing.
        For i = 1 To numAttempts
            If Not (MyDoEventsMethod Is Nothing) Then
                MyDoEventsMethod()
            End If
            ' CUShort raises OverflowException for an index or subindex outside 0 to 65535, and
            ' CInt does so for a node ID outside the Integer range.
            retVal = CANCOMM.QD_ReadSDO(BrdHandle, _
                                                CInt(nodeID), _
                                                CC_SDO_Num, _
                                                CUShort(sdIndex), _
                                                CUShort(sdSubIndex), _
                                                valueSize, _
                                                dataRead, _
                                                dataWrite _
                                                )
            '
            ' convert returned byte value into long
            '
            Buffer.BlockCopy(dataWrite, 0, dataLong, 0, Marshal.SizeOf(dataLong(0)))
            If Not (MyDoEventsMethod Is Nothing) Then
                MyDoEventsMethod()
            End If
            If retVal <> 0 Then

                '
                ' analyze ErrString and retry value if
                ' required
                '
                Call ErrorString(retVal)

                If bRetry Then              ' retry if problem transient
                    If i < numAttempts Then          ' retry after a delay
                        msg = " - retrying..."
                        Call Wait(1.0#)
                    Else
                        msg = " - giving up!"
                    End If
                Else
                    msg = ""           ' no retries for this...
                    i = numAttempts                        ' don't retry again
                End If
                msg = "ReadSDO returned error """ & ErrorString(dataLong(0), True) & """ while reading " & nodeID & ": 0x" & Hex(sdIndex) & ", 0x" & Hex(sdSubIndex) & msg
                If printErrorsVal Then
                End If
                '
                ' if it persists, report the error
                ' 
                If i = numAttempts Then
                    Throw New CANException(msg)
                End If
            Else
                i = numAttempts
            End If
        Next i

        '
        ' Convert result to requested type
        '
        Try
            ' if read fails due to no connection, length will be zero
            If valueSize > 0 Then
                ' valueSize is nonzero only if the driver call sets it. With 0, readVal stays
                ' Nothing and Nothing is returned. Each target array holds one element, so fewer
                ' bytes leave the upper bytes zero: one byte &HFF read as S16 gives 255, not -1.
                ' More bytes than the element size raise ArgumentException, which is handled
                ' below.
                Select Case valType
                    Case TCanType.S8
                        ReDim aSByte(0)
                        aSByte(0) = 0
                        Buffer.BlockCopy(dataRead, 0, aSByte, 0, valueSize)
                        readVal = aSByte(0)
                    Case TCanType.U8
                        ReDim aByte(0)
                        aByte(0) = 0
                        Buffer.BlockCopy(dataRead, 0, aByte, 0, valueSize)
                        readVal = aByte(0)
                    Case TCanType.S16
                        ReDim aShort(0)
                        aShort(0) = 0
                        Buffer.BlockCopy(dataRead, 0, aShort, 0, valueSize)
                        readVal = aShort(0)
                    Case TCanType.U16
                        ReDim aUShort(0)
                        aUShort(0) = 0
                        Buffer.BlockCopy(dataRead, 0, aUShort, 0, valueSize)
                        readVal = aUShort(0)
                    Case TCanType.S32
                        ReDim aInt(0)
                        aInt(0) = 0
                        Buffer.BlockCopy(dataRead, 0, aInt, 0, valueSize)
                        readVal = aInt(0)
                    Case TCanType.U32
                        ReDim aUInt(0)
                        aUInt(0) = 0
                        Buffer.BlockCopy(dataRead, 0, aUInt, 0, valueSize)
                        readVal = aUInt(0)
                    Case TCanType.S64
                        ReDim aLong(0)
                        aLong(0) = 0
                        Buffer.BlockCopy(dataRead, 0, aLong, 0, valueSize)
                        readVal = aLong(0)
                    Case TCanType.U64
                        ReDim aULong(0)
                        aULong(0) = 0
                        Buffer.BlockCopy(dataRead, 0, aULong, 0, valueSize)
                        readVal = aULong(0)
                    Case TCanType.F32
                        ReDim aSingle(0)
                        aSingle(0) = 0
                        Buffer.BlockCopy(dataRead, 0, aSingle, 0, valueSize)
                        readVal = aSingle(0)
                    Case TCanType.F64
                        ReDim aDouble(0)
                        aDouble(0) = 0
                        Buffer.BlockCopy(dataRead, 0, aDouble, 0, valueSize)
                        readVal = aDouble(0)
                    Case TCanType.Bin
                        ' The whole 256-byte buffer is returned, not just the valueSize bytes
                        ' received.
                        readVal = dataRead
                    Case TCanType.unknown
                        readVal = dataRead
                    Case TCanType.STR
                        Dim str As String
                        str = ""
                        For i = 0 To valueSize - 1
                            If dataRead(i) <> 0 Then
                                ' Zero bytes are dropped anywhere in the buffer, not only at the
                                ' end. Chr maps each byte through the ANSI code page.
                                str &= Chr(dataRead(i))
                            End If
                        Next
                        readVal = str
                    Case Else
                        readVal = "Unexpected data type for SDORead"
                End Select
            End If

        Catch exc As ArgumentException
            ' This turns an oversized reply into a CANException naming the received and expected
            ' lengths. LengthOfCANType gives 0 for Bin, STR and unknown.
            Throw New CANException("ReadSDO returned error: bad length. Got " & valueSize & " but expected " & LengthOfCANType(valType))
        End Try

        ReadSDO = readVal

    End Function

    ''' <summary>
    ''' size in bytes of a byte array
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SizeOfByteArray(ByVal value As Byte()) As UInt32
        ' This works for any lower bound, and an empty array gives 0.
        Return UBound(value, 1) _
             - LBound(value, 1) + 1
    End Function

    ''' <summary>
    ''' Return size in bytes for fixed-size c-types.
    ''' </summary>
    ''' <param name="type">type</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LengthOfCANType(ByVal type As TCanType) As Integer
        ' Only fixed-size types have a length. Bin, STR and unknown give 0.
        Select Case type
            Case TCanType.F32
                Return 4
            Case TCanType.F64
                Return 8
            Case TCanType.S16
                Return 2
            Case TCanType.S32
                Return 4
            Case TCanType.S64
                Return 8
            Case TCanType.S8
                Return 1
            Case TCanType.U16
                Return 2
            Case TCanType.U32
                Return 4
            Case TCanType.U64
                Return 8
            Case TCanType.U8
                Return 1
            Case Else
                Return 0
        End Select
    End Function


    ''' <summary>
    ''' Set a node to pre-operational mode (mostly, CAN communication is disabled, messages are not responded to)
    ''' </summary>
    ''' <param name="nodeID"></param>
    ''' <remarks></remarks>
    Public Sub SetPreOperational(ByVal nodeID As Long)
        Dim retVal As Integer

        ' Unlike the SDO transfers, these state changes do not call AddNode and are not retried.
        ' Any nonzero driver result throws at once.
        retVal = CANCOMM.QD_SetPreOperational(BrdHandle, CInt(nodeID))
        If retVal <> 0 Then
            Throw New CANException(String.Format("Error in SetPreOperational({0})", nodeID))
        End If
    End Sub


    ''' <summary>
    ''' Set a node to operational mode (NMT commands are returned to)
    ''' </summary>
    ''' <param name="nodeID"></param>
    ''' <remarks></remarks>
    Public Sub SetOperational(ByVal nodeID As Long)
        Dim retVal As Integer

        retVal = CANCOMM.QD_SetOperational(BrdHandle, CInt(nodeID))
        If retVal <> 0 Then
            Throw New CANException(String.Format("Error in SetOperational({0})", nodeID))
        End If
    End Sub
End Class

Class CANCOMM_TIMESTAMP
    Declare Auto Function QD_TimeStamp Lib "cancomm.dll" () As Double
End Class

Class CANCOMM
    Declare Auto Function QD_InitBoard Lib "cancomm.dll" (ByRef hBoard As Short, ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer, ByVal p4 As Integer) As Integer
    Declare Auto Function QD_InitInterface Lib "cancomm.dll" (ByVal hBoard As Short, ByVal p1 As Integer, ByVal p2 As Integer) As Integer
    Declare Auto Function QD_AddNode Lib "cancomm.dll" (ByVal hBoard As Short, ByVal NodeID As Integer, ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer, ByVal p4 As Integer) As Integer
    Declare Auto Function QD_SearchNode Lib "cancomm.dll" (ByVal hBoard As Short, ByVal NodeID As Integer) As Integer
    Declare Auto Function QD_ReadSDO Lib "cancomm.dll" (ByVal hBoard As Short, ByVal NodeID As Integer, ByVal SdoNum As Byte, _
        ByVal Index As UShort, ByVal SubIndex As UShort, ByRef Length As Integer, <[In](), Out()> ByVal Data() As Byte, <[In](), Out()> ByVal Abort() As Byte) As Integer
    Declare Auto Function QD_WriteSDO Lib "cancomm.dll" (ByVal hBoard As Short, ByVal NodeID As Integer, ByVal SdoNum As Byte, _
        ByVal Index As Integer, ByVal SubIndex As Integer, ByVal Length As Integer, ByVal Data() As Byte, <[In](), Out()> ByVal Abort() As Byte) As Integer
    Declare Auto Function QD_SetOperational Lib "cancomm.dll" (ByVal hBoard As Short, ByVal NodeID As Integer) As Integer
    Declare Auto Function QD_SetPreOperational Lib "cancomm.dll" (ByVal hBoard As Short, ByVal NodeID As Integer) As Integer
End Class

' Stand-in for the USB-to-SMBus adapter's driver and the PMBus device behind it, so that the
' PMBus library can run without the hardware. It simulates an SMBus that keeps, for each device
' address and command code, the bytes last written there and answers reads from them. Every
' transfer is written to the console as one line: address, transfer, code, bytes, result.

''' <summary>
''' Result of a bus transfer. OK comes first, so it is the default value of Status.
''' </summary>
Public Enum Status
    OK
    ERR
End Enum

Public Class USB_Adapter
    'bytes last written, keyed by device address * 256 + command code
    Private ReadOnly store As New Dictionary(Of Integer, Byte())

    Public Function sendByte(ByVal devAddr As Byte, ByVal commandCode As Byte) As Status
        Return logTransfer(devAddr, "sendByte", commandCode, "", Status.OK)
    End Function

    Public Function writeByte(ByVal devAddr As Byte, ByVal commandCode As Byte, ByVal data As Byte) As Status
        Return keep(devAddr, "writeByte", commandCode, New Byte() {data})
    End Function

    'the word goes on the bus, and into the store, low byte first
    Public Function writeWord(ByVal devAddr As Byte, ByVal commandCode As Byte, ByVal byte_high As Byte, ByVal byte_low As Byte) As Status
        Return keep(devAddr, "writeWord", commandCode, New Byte() {byte_low, byte_high})
    End Function

    Public Function writeBlock(ByVal devAddr As Byte, ByVal commandCode As Byte, ByVal count As Integer, ByVal data() As Byte, ByVal pec As Boolean) As Status
        Dim block(count - 1) As Byte
        Array.Copy(data, block, count)
        Return keep(devAddr, "writeBlock", commandCode, block)
    End Function

    'a code that nothing was written to is not acknowledged: ERR, and data stays as it was
    Public Function readByte(ByVal devAddr As Byte, ByVal commandCode As Byte, ByRef data As Byte) As Status
        Dim bytes() As Byte = recall(devAddr, commandCode, 1)
        If bytes Is Nothing Then Return logTransfer(devAddr, "readByte", commandCode, "", Status.ERR)
        data = bytes(0)
        Return logTransfer(devAddr, "readByte", commandCode, hex(bytes, 1), Status.OK)
    End Function

    Public Function readWord(ByVal devAddr As Byte, ByVal commandCode As Byte, ByRef byte_low As Byte, ByRef byte_high As Byte) As Status
        Dim bytes() As Byte = recall(devAddr, commandCode, 2)
        If bytes Is Nothing Then Return logTransfer(devAddr, "readWord", commandCode, "", Status.ERR)
        byte_low = bytes(0)
        byte_high = bytes(1)
        Return logTransfer(devAddr, "readWord", commandCode, hex(bytes, 2), Status.OK)
    End Function

    'data(0) gets the byte count and data(1) on the bytes; count gets the number of bytes
    Public Function readBlock(ByVal devAddr As Byte, ByVal commandCode As Byte, ByRef count As Integer, ByVal data() As Byte, ByVal pec As Boolean) As Status
        Dim bytes() As Byte = recall(devAddr, commandCode, 0)
        If bytes Is Nothing Then Return logTransfer(devAddr, "readBlock", commandCode, "", Status.ERR)
        count = putBlock(bytes, data)
        Return logTransfer(devAddr, "readBlock", commandCode, hex(data, count + 1), Status.OK)
    End Function

    'writes count bytes of data, then answers the block stored under commandCode into reply
    'the way readBlock does; the written block is not stored
    Public Function blockWriteBlockReadProcessCall(ByVal devAddr As Byte, ByVal commandCode As Byte, ByVal count As Integer, ByVal data() As Byte, ByRef replyCount As Integer, ByVal reply() As Byte) As Status
        Dim written As String = hex(data, count) & " /"
        Dim bytes() As Byte = recall(devAddr, commandCode, 0)
        If bytes Is Nothing Then Return logTransfer(devAddr, "blockWriteBlockReadProcessCall", commandCode, written, Status.ERR)
        replyCount = putBlock(bytes, reply)
        Return logTransfer(devAddr, "blockWriteBlockReadProcessCall", commandCode, written & " " & hex(reply, replyCount + 1), Status.OK)
    End Function

    Private Function keep(ByVal devAddr As Byte, ByVal transfer As String, ByVal commandCode As Byte, ByVal bytes() As Byte) As Status
        store(devAddr * 256 + commandCode) = bytes
        Return logTransfer(devAddr, transfer, commandCode, hex(bytes, bytes.Length), Status.OK)
    End Function

    'the stored bytes, zero-padded to at least size, or Nothing when nothing was written
    Private Function recall(ByVal devAddr As Byte, ByVal commandCode As Byte, ByVal size As Integer) As Byte()
        Dim stored() As Byte = Nothing
        If Not store.TryGetValue(devAddr * 256 + commandCode, stored) Then Return Nothing
        Dim bytes(Math.Max(size, stored.Length) - 1) As Byte
        Array.Copy(stored, bytes, stored.Length)
        Return bytes
    End Function

    Private Shared Function putBlock(ByVal bytes() As Byte, ByVal buffer() As Byte) As Integer
        buffer(0) = CByte(bytes.Length)
        Array.Copy(bytes, 0, buffer, 1, bytes.Length)
        Return bytes.Length
    End Function

    Private Shared Function hex(ByVal bytes() As Byte, ByVal count As Integer) As String
        Return String.Join(" ", bytes.Take(count).Select(Function(b) b.ToString("X2")))
    End Function

    Private Shared Function logTransfer(ByVal devAddr As Byte, ByVal transfer As String, ByVal commandCode As Byte, ByVal bytes As String, ByVal result As Status) As Status
        Console.WriteLine("{0:X2} {1} {2:X2} [{3}] {4}", devAddr, transfer, commandCode, bytes, result)
        Return result
    End Function
End Class

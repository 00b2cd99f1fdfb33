Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports USB_Adapter_Driver
Imports Xunit
Imports Command = PMBus.PMBus.Command

''' <summary>
''' xUnit builds a new instance for each test, so every test starts from a freshly built PMBus.
''' </summary>
Public Class PMBusTests
    Const devAddr As Byte = &H40
    Private ReadOnly bus As New PMBus()

    'runs transfer and returns the lines the adapter wrote for it, one per bus transfer
    Private Shared Function onBus(ByVal transfer As Action) As String()
        ' Console.Out is swapped for a StringWriter because the adapter logs each transfer to the
        ' console; Finally puts it back even when transfer throws or an assertion inside it fails.
        Dim before As TextWriter = Console.Out
        Dim out As New StringWriter()
        Console.SetOut(out)
        Try
            transfer()
        Finally
            Console.SetOut(before)
        End Try
        ' Empty entries are dropped, so a transfer with no bus traffic gives an empty array.
        Return out.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    <Fact>
    Public Sub NewBuildsTheCommandTable()
        Dim c As PMBus.CommandStruct = bus.commands(Command.vout_command)
        ' CObj makes the expected array Object(), so the code, name and two enum values are
        ' compared element by element in one assertion.
        Assert.Equal({CObj(CByte(&H21)), "VOUT_COMMAND", PMBus.WriteTrans.writeWord, PMBus.ReadTrans.readWord}, {c.code, c.name, c.writeTrans, c.readTrans})
        Assert.Equal(PMBus.ReadTrans.invalid, bus.commands(Command.clear_faults).readTrans)
        'the manufacturer overrides stand after the loop that sets every mfr_specific entry to invalid
        Assert.Equal(PMBus.WriteTrans.writeByte, bus.commands(Command.mfr_specific_14).writeTrans)
        Assert.Equal(PMBus.ReadTrans.blockRead, bus.commands(Command.mfr_specific_45).readTrans)
    End Sub

    <Fact>
    Public Sub UserData16And17GoOnTheBusUnderTheirOwnCodes()
        Assert.Equal({"USER_DATA_16", "USER_DATA_17"}, {bus.commands(Command.user_data_16).name, bus.commands(Command.user_data_17).name})
        ' USER_DATA_17 goes out as C1, and the block read answers with the count byte 01 before
        ' the byte 07.
        Assert.Equal({"40 writeBlock C1 [07] OK", "40 readBlock C1 [01 07] OK"}, onBus(Sub()
                                                                                      bus.pmbusWrite(devAddr, Command.user_data_17, {7})
                                                                                      bus.pmbusRead(devAddr, Command.user_data_17, {})
                                                                                  End Sub))
    End Sub

    <Fact>
    Public Sub AByteAWordAndABlockAreWrittenAndReadBackByTheTablesTransactions()
        Dim byteData(), wordData(), blockData() As Byte
        Dim responseData() As Byte = Nothing
        ' Every command gets the same two bytes, and the table's transaction decides what goes
        ' out: one byte for a byte write, both for a word with 12 as the high byte sent after 34,
        ' and both for a block.
        Assert.Equal({"40 writeByte 01 [12] OK", "40 writeWord 21 [34 12] OK", "40 writeBlock 99 [12 34] OK", "40 writeByte 4C [12] OK",
                      "40 readByte 01 [12] OK", "40 readWord 21 [34 12] OK", "40 readBlock 99 [02 12 34] OK", "40 readByte 4C [12] OK"},
                     onBus(Sub()
                               For Each id As Command In {Command.operation, Command.vout_command, Command.mfr_id, Command.iout_uc_fault_response}
                                   Assert.Equal(Status.OK, bus.pmbusWrite(devAddr, id, {&H12, &H34}))
                               Next
                               Assert.Equal(Status.OK, bus.pmbusRead(devAddr, Command.operation, byteData))
                               Assert.Equal(Status.OK, bus.pmbusRead(devAddr, Command.vout_command, wordData))
                               Assert.Equal(Status.OK, bus.pmbusRead(devAddr, Command.mfr_id, blockData))
                               Assert.Equal(Status.OK, bus.pmbusRead(devAddr, Command.iout_uc_fault_response, responseData))
                           End Sub))
        Assert.Equal({&H12}, byteData)
        Assert.Equal({&H34, &H12}, wordData)
        ' A block read returns the count byte first, then the bytes.
        Assert.Equal({2, &H12, &H34}, blockData)
        Assert.Equal({&H12}, responseData)
    End Sub

    <Fact>
    Public Sub SendByteCommandsPutOnlyTheirCodeOnTheBus()
        ' Send-byte commands drop the data and put only their code on the bus, while
        ' STORE_DEFAULT_CODE and STORE_USER_CODE write the first byte.
        Assert.Equal({"40 sendByte 03 [] OK", "40 sendByte 12 [] OK", "40 sendByte 16 [] OK", "40 writeByte 13 [21] OK", "40 writeByte 17 [21] OK"},
                     onBus(Sub()
                               For Each id As Command In {Command.clear_faults, Command.restore_default_all, Command.restore_user_all, Command.store_default_code, Command.store_user_code}
                                   Assert.Equal(Status.OK, bus.pmbusWrite(devAddr, id, {&H21}))
                               Next
                           End Sub))
    End Sub

    <Fact>
    Public Sub CoefficientsAreReadByTheProcessCall()
        ' The blockWrite override stores five bytes under code 30 first, so the process call has a
        ' block to answer with; without it the read is ERR.
        bus.pmbusWrite(devAddr, Command.coefficients, {1, 2, 3, 4, 5}, PMBus.WriteTrans.blockWrite)
        ' These two bytes are the request the process call sends; data is then replaced by the
        ' reply, count first.
        Dim data() As Byte = {&H88, 1}
        Assert.Equal({"40 blockWriteBlockReadProcessCall 30 [88 01 / 05 01 02 03 04 05] OK"}, onBus(Sub() Assert.Equal(Status.OK, bus.pmbusRead(devAddr, Command.coefficients, data))))
        Assert.Equal({5, 1, 2, 3, 4, 5}, data)
    End Sub

    <Fact>
    Public Sub CoefficientsAreWrittenByTheProcessCall()
        bus.pmbusWrite(devAddr, Command.coefficients, {1, 2}, PMBus.WriteTrans.blockWrite)
        ' Writing COEFFICIENTS uses the same process call, sending the given bytes and receiving
        ' the block stored above.
        Assert.Equal({"40 blockWriteBlockReadProcessCall 30 [88 01 / 02 01 02] OK"}, onBus(Sub() Assert.Equal(Status.OK, bus.pmbusWrite(devAddr, Command.coefficients, {&H88, 1}))))
    End Sub

    <Fact>
    Public Sub TheCallersTransactionOverridesTheTable()
        Dim data() As Byte = Nothing
        ' The word write stores 34 12, so a byte read of the same code answers only the low byte
        ' 34.
        Assert.Equal({"40 writeWord 8B [34 12] OK", "40 readByte 8B [34] OK"}, onBus(Sub()
                                                                                       Assert.Equal(Status.OK, bus.pmbusWrite(devAddr, Command.read_vout, {&H12, &H34}, PMBus.WriteTrans.writeWord))
                                                                                       Assert.Equal(Status.OK, bus.pmbusRead(devAddr, Command.read_vout, data, PMBus.ReadTrans.readByte))
                                                                                   End Sub))
        Assert.Equal({&H34}, data)
    End Sub

    <Fact>
    Public Sub ATransferTheTableMarksInvalidIsErrWithNoBusTraffic()
        Dim data() As Byte = {7}
        Assert.Empty(onBus(Sub()
                               Assert.Equal(Status.ERR, bus.pmbusRead(devAddr, Command.clear_faults, data))
                               Assert.Equal(Status.ERR, bus.pmbusWrite(devAddr, Command.status_word, {1, 2}))
                               Assert.Equal(Status.ERR, bus.pmbusWrite(devAddr, Command.mfr_specific_10, {1, 2}))
                           End Sub))
        Assert.Equal({7}, data)
    End Sub

    <Fact>
    Public Sub ErrFromTheDeviceLeavesDataValueAsItWas()
        ' Nothing was written to these codes on this bus, so byte, word, block and process-call
        ' reads all come back ERR.
        For Each id As Command In {Command.operation, Command.vout_command, Command.mfr_id, Command.coefficients}
            Dim data() As Byte = {9, 8}
            Dim passed() As Byte = data
            Assert.Equal(Status.ERR, bus.pmbusRead(devAddr, id, data))
            ' Assert.Same checks that pmbusRead did not replace the array, not just its contents.
            Assert.Same(passed, data)
            Assert.Equal({9, 8}, data)
        Next
    End Sub

    <Fact>
    Public Sub AnExceptionIsShownInAMessageBoxAndErrReturned()
        Dim result As Status = Status.OK
        Dim lines() As String = Nothing
        'a word write of a single byte throws inside pmbusWrite
        Dim caller As New Thread(Sub() lines = onBus(Sub() result = bus.pmbusWrite(devAddr, Command.vout_command, {&H12})))
        caller.IsBackground = True
        caller.Start()
        Dim box As Form = Nothing
        ' Polls up to 200 times at 50 ms, about ten seconds, stopping early if the call ends or a
        ' form opens.
        For wait As Integer = 1 To 200
            If caller.Join(50) Then Exit For
            box = Application.OpenForms.Cast(Of Form)().FirstOrDefault()
            If box IsNot Nothing Then Exit For
        Next
        Assert.NotNull(box)
        ' The call must still be blocked in the box, so the ERR checked below comes only after it
        ' is closed.
        Assert.True(caller.IsAlive)
        ' The box is closed through Invoke, on the thread that owns it.
        box.Invoke(Sub() box.Close())
        Assert.True(caller.Join(10000))
        Assert.Equal(Status.ERR, result)
        ' The throw comes before any transfer, so nothing reaches the bus.
        Assert.Empty(lines)
    End Sub
End Class

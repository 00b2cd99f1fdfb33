Imports USB_Adapter_Driver

'writes four commands to one device, reads them back, and reads a command that has no read
Module Program
    Const devAddr As Byte = &H40

    Sub Main()
        Dim bus As New PMBus.PMBus()

        ' Prints each listed command's table entry: its code in hex, its name, and the
        ' transactions pmbusWrite and pmbusRead pick for it.
        For Each id As PMBus.PMBus.Command In {PMBus.PMBus.Command.operation, PMBus.PMBus.Command.clear_faults, PMBus.PMBus.Command.vout_command, PMBus.PMBus.Command.mfr_id}
            Dim c As PMBus.PMBus.CommandStruct = bus.commands(id)
            Console.WriteLine("{0:X2} {1}: write {2}, read {3}", c.code, c.name, c.writeTrans, c.readTrans)
        Next

        show("write OPERATION", bus.pmbusWrite(devAddr, PMBus.PMBus.Command.operation, {&H80}), Nothing)
        ' The bytes go out high byte first: the adapter puts a word on the bus low byte first, so
        ' the read below returns them as 00 30.
        show("write VOUT_COMMAND", bus.pmbusWrite(devAddr, PMBus.PMBus.Command.vout_command, {&H30, &H0}), Nothing)
        show("write MFR_ID", bus.pmbusWrite(devAddr, PMBus.PMBus.Command.mfr_id, System.Text.Encoding.ASCII.GetBytes("PSU")), Nothing)
        show("send CLEAR_FAULTS", bus.pmbusWrite(devAddr, PMBus.PMBus.Command.clear_faults, {0}), Nothing)

        ' CLEAR_FAULTS has no read in the table, so its read is ERR with no bus transfer and data
        ' stays empty.
        For Each id As PMBus.PMBus.Command In {PMBus.PMBus.Command.operation, PMBus.PMBus.Command.vout_command, PMBus.PMBus.Command.mfr_id, PMBus.PMBus.Command.clear_faults}
            Dim data() As Byte = {}
            show("read " & bus.commands(id).name, bus.pmbusRead(devAddr, id, data), data)
        Next
    End Sub

    Sub show(ByVal what As String, ByVal result As Status, ByVal data() As Byte)
        Console.WriteLine("{0}: {1} {2}", what, result, If(data Is Nothing, "", BitConverter.ToString(data)))
    End Sub
End Module

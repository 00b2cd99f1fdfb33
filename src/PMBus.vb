Imports USB_Adapter_Driver

''' <summary>
''' PMBus command layer on top of the USB_Adapter bus transfers. pmbusRead and pmbusWrite look
''' up the transaction type in the command table unless the caller names one.
''' </summary>
Public Class PMBus
    Inherits USB_Adapter

    ''' <summary>
    ''' Transaction types for a write. Because sendByte is zero, any table entry that is never
    ''' filled in reads as sendByte, not invalid. invalid doubles as the "use the table" marker
    ''' for pmbusWrite's optional argument and as "no write" inside the table.
    ''' </summary>
    Enum WriteTrans
        sendByte = 0
        writeByte
        writeWord
        blockWrite
        ''' <summary>
        ''' In the table this type is used only by the coefficients entry, which writes a block
        ''' and reads a block back in one call.
        ''' </summary>
        blockReadblockWriteProcessCall
        invalid
    End Enum

    ''' <summary>
    ''' Transaction types for a read. Because readByte is zero, any unfilled entry reads as
    ''' readByte. invalid marks "use the table" in pmbusRead's optional argument and "no read"
    ''' inside the table.
    ''' </summary>
    Enum ReadTrans
        readByte = 0
        readWord
        blockRead
        blockReadblockWriteProcessCall
        invalid
    End Enum

    '**************************************************************************
    'Struct For Pmbus Commands
    '**************************************************************************
    Public commands(Command.max) As CommandStruct
    ''' <summary>
    ''' The commands array above holds 254 entries, indices 0 to 253. Each Command value serves
    ''' both as its index in that array and as the code byte sent on the bus. The highest
    ''' member, mfr_specific_45, is &amp;HFD = 253, which is exactly the last index. A member
    ''' above 253 would throw IndexOutOfRangeException in buildCommandTable, and one above 255
    ''' would not fit the Byte code field.
    ''' </summary>
    Public Structure CommandStruct
        Dim code As Byte
        Dim name As String
        Dim readTrans As ReadTrans
        Dim writeTrans As WriteTrans
    End Structure

    ''' <summary>
    ''' Fills the table before any transfer can be made. commands is an instance field, so each
    ''' object has its own table, and changing one entry affects only that object.
    ''' </summary>
    Public Sub New()
        buildCommandTable()
    End Sub

    'this subroutine translates pmbus read transactions into smbus read transactions
    'takes a PMBus Command as input and builds the appropriate SMBus read transaction
    Public Function pmbusRead(ByVal devAddr As Byte, ByVal commandID As Command, ByRef dataValue() As Byte, Optional ByVal rt As ReadTrans = ReadTrans.invalid) As Status
        ' Reads one command from the device at devAddr. If rt is given, it overrides the
        ' table's transaction; ReadTrans.invalid, the default, means use the table. dataValue
        ' is ByRef, and on success it is replaced by a new array sized to the reply: one byte,
        ' two bytes or a block.
        Dim commandCode As Byte
        Try
            Dim ret As Status
            Dim c As CommandStruct
            ' c is a copy of the table entry, because CommandStruct is a Structure, so
            ' changing c does not change the table. A commandID outside 0 to 253 throws here
            ' into the Catch.
            c = commands(commandID)
            commandCode = c.code

            'if read transaction defined by ID isn't specified, then use default
            If rt = ReadTrans.invalid Then
                ' Passing ReadTrans.invalid explicitly has the same effect as leaving rt out.
                ' A command whose table entry is also invalid falls through to the ERR case
                ' with no bus traffic.
                rt = c.readTrans
            End If

            'used for command that return only word data
            Dim temp_word_u8_low As Byte
            Dim temp_word_u8_high As Byte

            'used for command that return only byte data
            Dim temp_byte_u8 As Byte

            'used for commands that return blocks of w 
            Dim byte_count_ret_u8 As Integer
            Dim data_ret_u8() As Byte

            'used for commands that pass blocks of data into the function
            Dim data_ret2_u8() As Byte
            Dim byte_count_ret2_u8 As Integer

            'based on the PMBus defined return type, we need to perform that PMBus read transaction
            Select Case rt
                ' For the byte, word and block cases, dataValue changes only when the transfer
                ' returns Status.OK. Otherwise it keeps whatever the caller passed.
                Case ReadTrans.readByte
                    ret = Me.readByte(devAddr, commandCode, temp_byte_u8)
                    If ret = Status.OK Then
                        ReDim dataValue(0)
                        dataValue(0) = temp_byte_u8
                    End If
                    Return ret

                Case ReadTrans.readWord
                    ' The order in dataValue follows the readWord arguments: index 0 holds the
                    ' value from the low-byte argument and index 1 the value from the
                    ' high-byte argument.
                    ret = Me.readWord(devAddr, commandCode, temp_word_u8_low, temp_word_u8_high)
                    If ret = Status.OK Then
                        ReDim dataValue(1)
                        dataValue(0) = temp_word_u8_low
                        dataValue(1) = temp_word_u8_high
                    End If
                    Return ret

                Case ReadTrans.blockRead
                    ' A fresh buffer of 33 bytes, indices 0 to 32, leaves room for the SMBus
                    ' block maximum of 32 bytes plus one more. readBlock reports the actual
                    ' count in byte_count_ret_u8.
                    ReDim data_ret_u8(33 - 1)
                    ret = Me.readBlock(devAddr, commandCode, byte_count_ret_u8, data_ret_u8, False)

                    If ret = Status.OK Then
                        ' After the assignment below, dataValue is the read buffer cut or
                        ' grown to byte_count_ret_u8 + 1 elements, indices 0 to
                        ' byte_count_ret_u8. For example, a count of 5 gives six elements. A
                        ' count above 32 grows the 33-byte buffer, and the added elements are
                        ' zero. The caller's original array is replaced, not filled.
                        ReDim dataValue(byte_count_ret_u8) 'add one because count includes byte count itself

                        'remove padded garbage values by passing the byte_Count_ret as the redim value
                        ReDim Preserve data_ret_u8(byte_count_ret_u8)
                        'then copy them back into the caller's array
                        dataValue = data_ret_u8
                    End If
                    Return ret

                    'used for writing a block of data to a command then 
                    'reading a block of data back (coefficients command)
                Case ReadTrans.blockReadblockWriteProcessCall
                    ' A 33-byte reply buffer, indices 0 to 32, the same size as the one used
                    ' for block reads.
                    ReDim data_ret2_u8(33 - 1)
                    ' dataValue on entry is the block written in the first half of the call,
                    ' and its Length is the count sent with it. It must not be Nothing, or
                    ' reading Length throws into the Catch before anything is sent.
                    ret = Me.blockWriteBlockReadProcessCall(devAddr, commandCode, dataValue.Length, dataValue, byte_count_ret2_u8, data_ret2_u8)
                    If ret = Status.OK Then
                        ' The array the caller passed in is zeroed in place, all but its last
                        ' element, before the reference is replaced. Any other holder of that
                        ' array sees the zeros. An empty input makes the count -1 and throws
                        ' into the Catch, even though the bus transfer has already gone
                        ' through.
                        Array.Clear(dataValue, 0, dataValue.Length - 1)
                        ' Keeps byte_count_ret2_u8 + 1 elements. For example, a count of 8
                        ' leaves nine elements, indices 0 to 8.
                        ReDim Preserve data_ret2_u8(byte_count_ret2_u8)
                        dataValue = data_ret2_u8
                        Return ret
                    Else
                        ' On failure the caller's array comes back unchanged, because the
                        ' clear and the replacement happen only after OK.
                        Return ret
                    End If

                ' Reached when neither rt nor the table names a read. That is the case for
                ' write-only entries such as clear_faults and for most manufacturer entries.
                ' It returns ERR without touching the bus.
                Case ReadTrans.invalid
                    Return Status.ERR
            End Select
        Catch ex As Exception
            ' Every exception ends here, including an out-of-range commandID and a Nothing
            ' dataValue. Its text appears in a modal message box that blocks until dismissed,
            ' nothing is rethrown, and the function returns ERR.
            MsgBox(ex.ToString)
            Return Status.ERR
        End Try
    End Function

    'function that performs a write transaction to the specific device by wrapping a 
    'PMBus write command within a SMBus write transaction
    Public Function pmbusWrite(ByVal devAddr As Byte, ByVal commandID As Command, ByVal dataValue() As Byte, Optional ByVal wt As WriteTrans = WriteTrans.invalid) As Status
        ' Writes one command to the device at devAddr. If wt is given, it overrides the table,
        ' so a caller can send any transaction with any command; WriteTrans.invalid, the
        ' default, means use the table. dataValue is only read, and each case takes what it
        ' needs from the start of the array.
        Try
            Dim c As CommandStruct
            c = commands(commandID)

            'if write transaction defined by ID isn't specified, then use default
            If wt = WriteTrans.invalid Then
                ' A command whose table writeTrans is invalid, such as the status and read_
                ' entries, ends in the ERR case below unless wt is given.
                wt = c.writeTrans
            End If

            'used for commands that pass data into the function
            Dim data_u8 As Byte
            Dim byte_high_u8 As Byte
            Dim byte_low_u8 As Byte

            'based on the PMBus defined transaction type, we need to perform that PMBus write transaction
            Select Case wt

                Case WriteTrans.sendByte
                    ' dataValue(0) is read before sending, so even this case needs an array
                    ' with at least one element. Only the command code goes on the bus.
                    data_u8 = dataValue(0)
                    Return Me.sendByte(devAddr, c.code)

                'send a byte to a device, establishes desired registers
                Case WriteTrans.writeByte
                    data_u8 = dataValue(0)
                    ' Only the first byte is sent, and any further elements are ignored. An
                    ' empty or Nothing array throws into the Catch.
                    Return Me.writeByte(devAddr, c.code, data_u8)

                'send a word to a device, establishes desired registers
                Case WriteTrans.writeWord
                    ' This case needs at least two elements. dataValue(0) goes to the
                    ' byte_high_u8 argument and dataValue(1) to byte_low_u8, and anything
                    ' after them is ignored.
                    byte_high_u8 = dataValue(0)
                    byte_low_u8 = dataValue(1)
                    Return Me.writeWord(devAddr, c.code, byte_high_u8, byte_low_u8)


                'send a block to a device, establishes desired registers
                Case WriteTrans.blockWrite
                    ' The whole array and its Length go to writeBlock, with no length check
                    ' here.
                    Return Me.writeBlock(devAddr, c.code, dataValue.Length, dataValue, False)

                Case WriteTrans.invalid
                    ' Returns ERR without any bus traffic.
                    Return Status.ERR

                'send a block to a device to sent up commmand
                'readback a block to retrieve the data (Coefficients Command)
                Case WriteTrans.blockReadblockWriteProcessCall
                    ' The reply lands in a local buffer and is not handed back.
                    Dim data_ret_u8(33 - 1) As Byte
                    Dim byte_count_ret_u8 As Integer
                    Return Me.blockWriteBlockReadProcessCall(devAddr, c.code, dataValue.Length, dataValue, byte_count_ret_u8, data_ret_u8)
            End Select
        Catch ex As Exception
            ' This works the same as in pmbusRead: the exception text goes to a modal message
            ' box and nothing reaches the caller. The result is ERR, so a dataValue that is too
            ' short shows up as a returned status rather than as an exception.
            MsgBox(ex.ToString)
            Return Status.ERR
        End Try
    End Function

    ''' <summary>
    ''' Command values double as table indices and as the code byte sent. A member without an
    ''' explicit value takes the previous value plus 1. Inserting or removing a member therefore
    ''' shifts every following member up to the next explicit value. Gaps such as 4 to &amp;HF,
    ''' &amp;H19 to &amp;H1F, &amp;H2B to &amp;H2F and &amp;H34 have no member, and their table
    ''' entries keep the structure default.
    ''' </summary>
    Enum Command
        page = 0                        'Write and Read 
        operation                       'Write and Read Only
        on_off_config                   'Write and Read Only
        clear_faults                    'Write Only
        write_protect = &H10
        store_default_all           'Write Only
        restore_default_all         'Write Only
        store_default_code          'Write Only
        restore_default_code        'Write Only
        store_user_all              'Write Only
        restore_user_all            'Write Only
        store_user_code             'Write Only
        restore_user_code           'Write Only
        vout_mode = &H20
        vout_command                    'Write and Read 
        vout_trim                       'Write and Read 
        vout_cal                        'Write and Read Only
        vout_max                        'Write and Read Only
        vout_margin_high                'Write and Read Only
        vout_margin_low                 'Write and Read Only
        vout_transition_rate            'Write and Read Only
        vout_droop                      'Write and Read Only
        voltage_scale_loop              'Write and Read Only
        voltage_scale_monitor           'Write and Read Only
        coefficients = &H30
        pout_max                        'Write and Read Only
        max_duty                        'Write and Read Only
        frequency_switch                'Write and Read 0x33
        vin_on = &H35
        vin_off                         'Write and Read Only
        interleave                      'Write and Read Only
        iout_scale                      'Write and Read Only
        iout_cal_offset                 'Write and Read Only
        vfan_1                          'Write and Read Only
        vfan_2                          'Write and Read Only
        vout_ov_fault_limit = &H40
        vout_ov_fault_response          'Write and Read Only
        vout_ov_warn_limit              'Write and Read Only
        vout_uv_warn_limit              'Write and Read Only
        vout_uv_fault_limit             'Write and Read Only
        vout_uv_fault_response          'Write and Read Only
        iout_oc_fault_limit             'Write and Read Only
        iout_oc_fault_response          'Write and Read Only
        iout_oc_lv_fault_limit          'Write and Read Only
        iout_oc_lv_fault_response       'Write and Read Only
        iout_oc_warn_limit              'Write and Read Only
        iout_uc_fault_limit             'Write and Read Only
        iout_uc_fault_response          'Write and Read Only
        pout_fault_limit                'Write and Read Only
        pout_max_fault_response         'Write and Read Only
        ot_fault_limit                  'Write and Read Only
        ot_fault_response               'Write and Read Only
        ot_warn_limit                   'Write and Read Only
        ut_warn_limit                   'Write and Read Only
        ut_fault_limit                  'Write and Read Only
        ut_fault_response               'Write and Read Only
        vin_ov_fault_limit              'Write and Read Only
        vin_ov_fault_response           'Write and Read Only
        vin_ov_warn_limit               'Write and Read Only
        vin_uv_warn_limit               'Write and Read Only
        vin_uv_fault_limit              'Write and Read Only
        vin_uv_fault_response           'Write and Read Only
        iin_oc_fault_limit              'Write and Read Only
        iin_oc_fault_response           'Write and Read Only
        iin_oc_warn_limit               'Write and Read Only
        power_good_on                   'Write and Read Only
        power_good_off                  'Write and Read Only
        ton_delay                       'Write and Read Only
        ton_rise                        'Write and Read Only
        ton_max_fault_limit             'Write and Read Only
        ton_max_fault_response          'Write and Read Only
        ''' <summary>
        ''' The members from &amp;H40 run implicitly up to &amp;H63 for ton_max_fault_response,
        ''' and &amp;H64 continues that sequence. Adding a member between vout_ov_fault_limit
        ''' and here would give ton_max_fault_response the value &amp;H64 as well, so two
        ''' members would share one value.
        ''' </summary>
        toff_delay = &H64
        toff_fall                       'Write and Read Only
        toff_max_fault_limit            'Write and Read Only
        toff_max_fault_response         'Write and Read Only
        status_byte = &H78
        status_word                     'Read Only
        status_vout                     'Read Only
        status_iout                     'Read Only
        status_input                    'Read Only
        status_temperature              'Read Only
        status_cml                      'Read Only
        status_other                    'Read Only
        status_mfr_specific             'Read Only
        read_vin = &H88
        read_iin                        'Read Only
        read_vcap                       'Read Only
        read_vout                       'Read Only
        read_iout                       'Read Only
        read_temperature_1              'Read Only
        read_temperature_2              'Read Only
        read_temperature_3              'Read Only
        read_fan_speed_1                'Read Only
        read_fan_speed_2                'Read Only
        read_vfan_1                     'Read Only
        read_vfan_2                     'Read Only
        ''' <summary>
        ''' This member is implicitly &amp;H94, counting up from read_vin = &amp;H88.
        ''' read_frequency below is pinned to &amp;H95, so adding a member between read_vin and
        ''' here would give two members the same value.
        ''' </summary>
        read_duty_cycle                 'Read Only 0x94
        read_frequency = &H95           'Read Only
        pmbus_revision = &H98           'Read Only
        mfr_id                          'Read Only
        mfr_model                       'Read Only
        mfr_revision                    'Read Only
        mfr_location                    'Read Only
        mfr_date                        'Read Only
        mfr_serial                      'Read Only
        mfr_vin_min = &HA0              'Read Only
        mfr_vin_max                     'Read Only
        mfr_iin_max                     'Read Only
        mfr_pin_max                     'Read Only
        mfr_vout_min                    'Read Only
        mfr_vout_max                    'Read Only
        mfr_iout_max                    'Read Only
        mfr_pout_max                    'Read Only
        mfr_tambient_max                'Read Only
        mfr_tambient_min                'Read Only
        ''' <summary>
        ''' user_data_00 to user_data_17 run from &amp;HB0 to &amp;HC1.
        ''' </summary>
        user_data_00 = &HB0             'Write and Read Only
        user_data_01                    'Write and Read Only
        user_data_02                    'Write and Read Only
        user_data_03                    'Write and Read Only
        user_data_04                    'Write and Read Only
        user_data_05                    'Write and Read Only
        user_data_06                    'Write and Read Only
        user_data_07                    'Write and Read Only
        user_data_08                    'Write and Read Only
        user_data_09                    'Write and Read Only
        user_data_10                    'Write and Read Only
        user_data_11                    'Write and Read Only
        user_data_12                    'Write and Read Only
        user_data_13                    'Write and Read Only
        user_data_14                    'Write and Read Only
        user_data_15                    'Write and Read Only
        user_data_16                    'Write and Read Only
        user_data_17                    'Write and Read Only
        ''' <summary>
        ''' mfr_specific_00 to mfr_specific_45 run from &amp;HD0 to &amp;HFD.
        ''' </summary>
        mfr_specific_00 = &HD0           'Write and Read Only
        mfr_specific_01                 'Write and Read Only
        mfr_specific_02                 'Write and Read Only
        mfr_specific_03                 'Write and Read Only
        mfr_specific_04                 'Write and Read Only
        mfr_specific_05                 'Write and Read Only
        mfr_specific_06                 'Write and Read Only
        mfr_specific_07                 'Write and Read Only
        mfr_specific_08                 'Write and Read Only
        mfr_specific_09                 'Write and Read Only
        mfr_specific_10                 'Write and Read Only
        mfr_specific_11                 'Write and Read Only
        mfr_specific_12                 'Write and Read Only
        mfr_specific_13                 'Write and Read Only
        mfr_specific_14                 'Write and Read Only
        mfr_specific_15                 'Write and Read Only
        mfr_specific_16                 'Write and Read Only
        mfr_specific_17                 'Write and Read Only
        mfr_specific_18                 'Write and Read Only
        mfr_specific_19                 'Write and Read Only
        mfr_specific_20                 'Write and Read Only
        mfr_specific_21                 'Write and Read Only
        mfr_specific_22                 'Write and Read Only
        mfr_specific_23                 'Write and Read Only
        mfr_specific_24                 'Write and Read Only
        mfr_specific_25                 'Write and Read Only
        mfr_specific_26                 'Write and Read Only
        mfr_specific_27                 'Write and Read Only
        mfr_specific_28                 'Write and Read Only
        mfr_specific_29                 'Write and Read Only
        mfr_specific_30                 'Write and Read Only
        mfr_specific_31                 'Write and Read Only
        mfr_specific_32                 'Write and Read Only
        mfr_specific_33                 'Write and Read Only
        mfr_specific_34                 'Write and Read Only
        mfr_specific_35                 'Write and Read Only
        mfr_specific_36                 'Write and Read Only
        mfr_specific_37                 'Write and Read Only
        mfr_specific_38                 'Write and Read Only
        mfr_specific_39                 'Write and Read Only
        mfr_specific_40                 'Write and Read Only
        mfr_specific_41                 'Write and Read Only
        mfr_specific_42                 'Write and Read Only
        mfr_specific_43                 'Write and Read Only
        mfr_specific_44                 'Block Write and Block Read
        mfr_specific_45                 'Block Write and Block Read
        ''' <summary>
        ''' max is an alias of mfr_specific_45, not a separate entry. Its value is 253, the last
        ''' valid index of commands.
        ''' </summary>
        max = mfr_specific_45
    End Enum

    'initializes the array of PMBus commands and their required transactions
    Private Function buildCommandTable() As Boolean
        ' Each entry's code copies its Command value and is converted to Byte on assignment.
        ' writeTrans and readTrans are the defaults that pmbusWrite and pmbusRead use when the
        ' caller passes none. Where a trailing note disagrees with the assigned transaction,
        ' the assignment is what runs.
        commands(Command.page).code = Command.page
        commands(Command.page).name = "PAGE"
        commands(Command.page).writeTrans = WriteTrans.writeByte  'Write and Read 
        commands(Command.page).readTrans = ReadTrans.readByte

        commands(Command.operation).code = Command.operation
        commands(Command.operation).name = "OPERATION"
        commands(Command.operation).writeTrans = WriteTrans.writeByte  'Write and Read Only
        commands(Command.operation).readTrans = ReadTrans.readByte

        commands(Command.on_off_config).code = Command.on_off_config
        commands(Command.on_off_config).name = "ON_OFF_CONFIG"
        commands(Command.on_off_config).writeTrans = WriteTrans.writeByte  'Write and Read Only
        commands(Command.on_off_config).readTrans = ReadTrans.readByte

        ' sendByte entries put only the command code on the bus. readTrans invalid makes
        ' pmbusRead return ERR for them.
        commands(Command.clear_faults).code = Command.clear_faults
        commands(Command.clear_faults).name = "CLEAR_FAULTS"
        commands(Command.clear_faults).writeTrans = WriteTrans.sendByte  'Write Only
        commands(Command.clear_faults).readTrans = ReadTrans.invalid

        commands(Command.write_protect).code = Command.write_protect
        commands(Command.write_protect).name = "WRITE_PROTECT"
        commands(Command.write_protect).writeTrans = WriteTrans.writeByte  'Write and Read Only
        commands(Command.write_protect).readTrans = ReadTrans.readByte

        commands(Command.store_default_all).code = Command.store_default_all
        commands(Command.store_default_all).name = "STORE_DEFAULT_ALL"
        commands(Command.store_default_all).writeTrans = WriteTrans.sendByte 'Write Only
        commands(Command.store_default_all).readTrans = ReadTrans.invalid

        ' The _all entries are mapped to sendByte. The _code entries are mapped to writeByte,
        ' so pmbusWrite sends dataValue(0), the code to store or restore, after theirs.
        commands(Command.restore_default_all).code = Command.restore_default_all
        commands(Command.restore_default_all).name = "RESTORE_DEFAULT_ALL"
        commands(Command.restore_default_all).writeTrans = WriteTrans.sendByte 'Write Only
        commands(Command.restore_default_all).readTrans = ReadTrans.invalid

        commands(Command.store_default_code).code = Command.store_default_code
        commands(Command.store_default_code).name = "STORE_DEFAULT_CODE"
        commands(Command.store_default_code).writeTrans = WriteTrans.writeByte 'Write Only
        commands(Command.store_default_code).readTrans = ReadTrans.invalid

        commands(Command.restore_default_code).code = Command.restore_default_code
        commands(Command.restore_default_code).name = "RESTORE_DEFAULT_CODE"
        commands(Command.restore_default_code).writeTrans = WriteTrans.writeByte 'Write Only
        commands(Command.restore_default_code).readTrans = ReadTrans.invalid

        commands(Command.store_user_all).code = Command.store_user_all
        commands(Command.store_user_all).name = "STORE_USER_ALL"
        commands(Command.store_user_all).writeTrans = WriteTrans.sendByte 'Write Only
        commands(Command.store_user_all).readTrans = ReadTrans.invalid

        commands(Command.restore_user_all).code = Command.restore_user_all
        commands(Command.restore_user_all).name = "RESTORE_USER_ALL"
        commands(Command.restore_user_all).writeTrans = WriteTrans.sendByte 'Write Only
        commands(Command.restore_user_all).readTrans = ReadTrans.invalid

        commands(Command.store_user_code).code = Command.store_user_code
        commands(Command.store_user_code).name = "STORE_USER_CODE"
        commands(Command.store_user_code).writeTrans = WriteTrans.writeByte 'Write Only
        commands(Command.store_user_code).readTrans = ReadTrans.invalid

        commands(Command.restore_user_code).code = Command.restore_user_code
        commands(Command.restore_user_code).name = "RESTORE_USER_CODE"
        commands(Command.restore_user_code).writeTrans = WriteTrans.writeByte 'Write Only
        commands(Command.restore_user_code).readTrans = ReadTrans.invalid

        ' vout_mode is a byte transfer, unlike the vout_ word entries that follow it.
        commands(Command.vout_mode).code = Command.vout_mode
        commands(Command.vout_mode).name = "VOUT_MODE"
        commands(Command.vout_mode).writeTrans = WriteTrans.writeByte  'Write and Read 
        commands(Command.vout_mode).readTrans = ReadTrans.readByte

        ' For word entries, pmbusWrite needs at least two bytes and pmbusRead returns exactly
        ' two.
        commands(Command.vout_command).code = Command.vout_command
        commands(Command.vout_command).name = "VOUT_COMMAND"
        commands(Command.vout_command).writeTrans = WriteTrans.writeWord 'Write and Read 
        commands(Command.vout_command).readTrans = ReadTrans.readWord

        commands(Command.vout_trim).code = Command.vout_trim
        commands(Command.vout_trim).name = "VOUT_TRIM"
        commands(Command.vout_trim).writeTrans = WriteTrans.writeWord 'Write and Read 
        commands(Command.vout_trim).readTrans = ReadTrans.readWord

        commands(Command.vout_cal).code = Command.vout_cal
        commands(Command.vout_cal).name = "VOUT_CAL"
        commands(Command.vout_cal).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vout_cal).readTrans = ReadTrans.readWord

        commands(Command.vout_max).code = Command.vout_max
        commands(Command.vout_max).name = "VOUT_MAX"
        commands(Command.vout_max).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vout_max).readTrans = ReadTrans.readWord

        commands(Command.vout_margin_high).code = Command.vout_margin_high
        commands(Command.vout_margin_high).name = "VOUT_MARGIN_HIGH"
        commands(Command.vout_margin_high).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vout_margin_high).readTrans = ReadTrans.readWord

        commands(Command.vout_margin_low).code = Command.vout_margin_low
        commands(Command.vout_margin_low).name = "VOUT_MARGIN_LOW"
        commands(Command.vout_margin_low).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vout_margin_low).readTrans = ReadTrans.readWord

        commands(Command.vout_transition_rate).code = Command.vout_transition_rate
        commands(Command.vout_transition_rate).name = "VOUT_TRANSITION_RATE"
        commands(Command.vout_transition_rate).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vout_transition_rate).readTrans = ReadTrans.readWord

        commands(Command.vout_droop).code = Command.vout_droop
        commands(Command.vout_droop).name = "VOUT_DROOP"
        commands(Command.vout_droop).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vout_droop).readTrans = ReadTrans.readWord

        commands(Command.voltage_scale_loop).code = Command.voltage_scale_loop
        commands(Command.voltage_scale_loop).name = "VOLTAGE_SCALE_LOOP"
        commands(Command.voltage_scale_loop).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.voltage_scale_loop).readTrans = ReadTrans.readWord

        commands(Command.voltage_scale_monitor).code = Command.voltage_scale_monitor
        commands(Command.voltage_scale_monitor).name = "VOLTAGE_SCALE_MONITOR"
        commands(Command.voltage_scale_monitor).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.voltage_scale_monitor).readTrans = ReadTrans.readWord

        ' Both directions use the block process call. On a read, the caller's dataValue is
        ' sent as the block before the reply comes back.
        commands(Command.coefficients).code = Command.coefficients
        commands(Command.coefficients).name = "COEFFICIENTS"
        commands(Command.coefficients).writeTrans = WriteTrans.blockReadblockWriteProcessCall 'Write and Read 
        commands(Command.coefficients).readTrans = ReadTrans.blockReadblockWriteProcessCall

        commands(Command.pout_max).code = Command.pout_max
        commands(Command.pout_max).name = "POUT_MAX"
        commands(Command.pout_max).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.pout_max).readTrans = ReadTrans.readWord

        commands(Command.max_duty).code = Command.max_duty
        commands(Command.max_duty).name = "MAX_DUTY"
        commands(Command.max_duty).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.max_duty).readTrans = ReadTrans.readWord

        commands(Command.frequency_switch).code = Command.frequency_switch
        commands(Command.frequency_switch).name = "FREQUENCY_SWITCH"
        commands(Command.frequency_switch).writeTrans = WriteTrans.writeWord 'Write and Read 
        commands(Command.frequency_switch).readTrans = ReadTrans.readWord

        commands(Command.vin_on).code = Command.vin_on
        commands(Command.vin_on).name = "VIN_ON"
        commands(Command.vin_on).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vin_on).readTrans = ReadTrans.readWord

        commands(Command.vin_off).code = Command.vin_off
        commands(Command.vin_off).name = "VIN_OFF"
        commands(Command.vin_off).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vin_off).readTrans = ReadTrans.readWord

        commands(Command.interleave).code = Command.interleave
        commands(Command.interleave).name = "INTERLEAVE"
        commands(Command.interleave).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.interleave).readTrans = ReadTrans.readWord

        commands(Command.iout_scale).code = Command.iout_scale
        commands(Command.iout_scale).name = "IOUT_SCALE"
        commands(Command.iout_scale).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.iout_scale).readTrans = ReadTrans.readWord

        commands(Command.iout_cal_offset).code = Command.iout_cal_offset
        commands(Command.iout_cal_offset).name = "IOUT_CAL_OFFSET"
        commands(Command.iout_cal_offset).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.iout_cal_offset).readTrans = ReadTrans.readWord

        commands(Command.vfan_1).code = Command.vfan_1
        commands(Command.vfan_1).name = "VFAN_1"
        commands(Command.vfan_1).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vfan_1).readTrans = ReadTrans.readWord

        commands(Command.vfan_2).code = Command.vfan_2
        commands(Command.vfan_2).name = "VFAN_2"
        commands(Command.vfan_2).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vfan_2).readTrans = ReadTrans.readWord

        commands(Command.vout_ov_fault_limit).code = Command.vout_ov_fault_limit
        commands(Command.vout_ov_fault_limit).name = "VOUT_OV_FAULT_LIMIT"
        commands(Command.vout_ov_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vout_ov_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.vout_ov_fault_response).code = Command.vout_ov_fault_response
        commands(Command.vout_ov_fault_response).name = "VOUT_OV_FAULT_RESPONSE"
        commands(Command.vout_ov_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.vout_ov_fault_response).readTrans = ReadTrans.readByte

        commands(Command.vout_ov_warn_limit).code = Command.vout_ov_warn_limit
        commands(Command.vout_ov_warn_limit).name = "VOUT_OV_WARN_LIMIT"
        commands(Command.vout_ov_warn_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vout_ov_warn_limit).readTrans = ReadTrans.readWord

        commands(Command.vout_uv_warn_limit).code = Command.vout_uv_warn_limit
        commands(Command.vout_uv_warn_limit).name = "VOUT_UV_WARN_LIMIT"
        commands(Command.vout_uv_warn_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vout_uv_warn_limit).readTrans = ReadTrans.readWord

        commands(Command.vout_uv_fault_limit).code = Command.vout_uv_fault_limit
        commands(Command.vout_uv_fault_limit).name = "VOUT_UV_FAULT_LIMIT"
        commands(Command.vout_uv_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vout_uv_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.vout_uv_fault_response).code = Command.vout_uv_fault_response
        commands(Command.vout_uv_fault_response).name = "VOUT_UV_FAULT_RESPONSE"
        commands(Command.vout_uv_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.vout_uv_fault_response).readTrans = ReadTrans.readByte

        commands(Command.iout_oc_fault_limit).code = Command.iout_oc_fault_limit
        commands(Command.iout_oc_fault_limit).name = "IOUT_OC_FAULT_LIMIT"
        commands(Command.iout_oc_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.iout_oc_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.iout_oc_fault_response).code = Command.iout_oc_fault_response
        commands(Command.iout_oc_fault_response).name = "IOUT_OC_FAULT_RESPONSE"
        commands(Command.iout_oc_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.iout_oc_fault_response).readTrans = ReadTrans.readByte

        commands(Command.iout_oc_lv_fault_limit).code = Command.iout_oc_lv_fault_limit
        commands(Command.iout_oc_lv_fault_limit).name = "IOUT_OC_LV_FAULT_LIMIT"
        commands(Command.iout_oc_lv_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.iout_oc_lv_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.iout_oc_lv_fault_response).code = Command.iout_oc_lv_fault_response
        commands(Command.iout_oc_lv_fault_response).name = "IOUT_OC_LV_FAULT_RESPONSE"
        commands(Command.iout_oc_lv_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.iout_oc_lv_fault_response).readTrans = ReadTrans.readByte

        commands(Command.iout_oc_warn_limit).code = Command.iout_oc_warn_limit
        commands(Command.iout_oc_warn_limit).name = "IOUT_OC_WARN_LIMIT"
        commands(Command.iout_oc_warn_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.iout_oc_warn_limit).readTrans = ReadTrans.readWord

        commands(Command.iout_uc_fault_limit).code = Command.iout_uc_fault_limit
        commands(Command.iout_uc_fault_limit).name = "IOUT_UC_FAULT_LIMIT"
        commands(Command.iout_uc_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.iout_uc_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.iout_uc_fault_response).code = Command.iout_uc_fault_response
        commands(Command.iout_uc_fault_response).name = "IOUT_UC_FAULT_RESPONSE"
        commands(Command.iout_uc_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.iout_uc_fault_response).readTrans = ReadTrans.readByte

        commands(Command.pout_fault_limit).code = Command.pout_fault_limit
        commands(Command.pout_fault_limit).name = "POUT_FAULT_LIMIT"
        commands(Command.pout_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.pout_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.pout_max_fault_response).code = Command.pout_max_fault_response
        commands(Command.pout_max_fault_response).name = "POUT_MAX_FAULT_RESPONSE"
        commands(Command.pout_max_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.pout_max_fault_response).readTrans = ReadTrans.readByte

        commands(Command.ot_fault_limit).code = Command.ot_fault_limit
        commands(Command.ot_fault_limit).name = "OT_FAULT_LIMIT"
        commands(Command.ot_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.ot_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.ot_fault_response).code = Command.ot_fault_response
        commands(Command.ot_fault_response).name = "OT_FAULT_RESPONSE"
        commands(Command.ot_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.ot_fault_response).readTrans = ReadTrans.readByte

        commands(Command.ot_warn_limit).code = Command.ot_warn_limit
        commands(Command.ot_warn_limit).name = "OT_WARN_LIMIT"
        commands(Command.ot_warn_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.ot_warn_limit).readTrans = ReadTrans.readWord

        commands(Command.ut_warn_limit).code = Command.ut_warn_limit
        commands(Command.ut_warn_limit).name = "UT_WARN_LIMIT"
        commands(Command.ut_warn_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.ut_warn_limit).readTrans = ReadTrans.readWord

        commands(Command.ut_fault_limit).code = Command.ut_fault_limit
        commands(Command.ut_fault_limit).name = "UT_FAULT_LIMIT"
        commands(Command.ut_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.ut_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.ut_fault_response).code = Command.ut_fault_response
        commands(Command.ut_fault_response).name = "UT_FAULT_RESPONSE"
        commands(Command.ut_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.ut_fault_response).readTrans = ReadTrans.readByte

        commands(Command.vin_ov_fault_limit).code = Command.vin_ov_fault_limit
        commands(Command.vin_ov_fault_limit).name = "VIN_OV_FAULT_LIMIT"
        commands(Command.vin_ov_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vin_ov_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.vin_ov_fault_response).code = Command.vin_ov_fault_response
        commands(Command.vin_ov_fault_response).name = "VIN_OV_FAULT_RESPONSE"
        commands(Command.vin_ov_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.vin_ov_fault_response).readTrans = ReadTrans.readByte

        commands(Command.vin_ov_warn_limit).code = Command.vin_ov_warn_limit
        commands(Command.vin_ov_warn_limit).name = "VIN_OV_WARN_LIMIT"
        commands(Command.vin_ov_warn_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vin_ov_warn_limit).readTrans = ReadTrans.readWord

        commands(Command.vin_uv_warn_limit).code = Command.vin_uv_warn_limit
        commands(Command.vin_uv_warn_limit).name = "VIN_UV_WARN_LIMIT"
        commands(Command.vin_uv_warn_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vin_uv_warn_limit).readTrans = ReadTrans.readWord

        commands(Command.vin_uv_fault_limit).code = Command.vin_uv_fault_limit
        commands(Command.vin_uv_fault_limit).name = "VIN_UV_FAULT_LIMIT"
        commands(Command.vin_uv_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.vin_uv_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.vin_uv_fault_response).code = Command.vin_uv_fault_response
        commands(Command.vin_uv_fault_response).name = "VIN_UV_FAULT_RESPONSE"
        commands(Command.vin_uv_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.vin_uv_fault_response).readTrans = ReadTrans.readByte

        commands(Command.iin_oc_fault_limit).code = Command.iin_oc_fault_limit
        commands(Command.iin_oc_fault_limit).name = "IIN_OC_FAULT_LIMIT"
        commands(Command.iin_oc_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.iin_oc_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.iin_oc_fault_response).code = Command.iin_oc_fault_response
        commands(Command.iin_oc_fault_response).name = "IIN_OC_FAULT_RESPONSE"
        commands(Command.iin_oc_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.iin_oc_fault_response).readTrans = ReadTrans.readByte

        commands(Command.iin_oc_warn_limit).code = Command.iin_oc_warn_limit
        commands(Command.iin_oc_warn_limit).name = "IIN_OC_WARN_LIMIT"
        commands(Command.iin_oc_warn_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.iin_oc_warn_limit).readTrans = ReadTrans.readWord

        commands(Command.power_good_on).code = Command.power_good_on
        commands(Command.power_good_on).name = "POWER_GOOD_ON"
        commands(Command.power_good_on).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.power_good_on).readTrans = ReadTrans.readWord

        commands(Command.power_good_off).code = Command.power_good_off
        commands(Command.power_good_off).name = "POWER_GOOD_OFF"
        commands(Command.power_good_off).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.power_good_off).readTrans = ReadTrans.readWord

        commands(Command.ton_delay).code = Command.ton_delay
        commands(Command.ton_delay).name = "TON_DELAY"
        commands(Command.ton_delay).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.ton_delay).readTrans = ReadTrans.readWord

        commands(Command.ton_rise).code = Command.ton_rise
        commands(Command.ton_rise).name = "TON_RISE"
        commands(Command.ton_rise).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.ton_rise).readTrans = ReadTrans.readWord

        commands(Command.ton_max_fault_limit).code = Command.ton_max_fault_limit
        commands(Command.ton_max_fault_limit).name = "TON_MAX_FAULT_LIMIT"
        commands(Command.ton_max_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.ton_max_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.ton_max_fault_response).code = Command.ton_max_fault_response
        commands(Command.ton_max_fault_response).name = "TON_MAX_FAULT_RESPONSE"
        commands(Command.ton_max_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.ton_max_fault_response).readTrans = ReadTrans.readByte

        commands(Command.toff_delay).code = Command.toff_delay
        commands(Command.toff_delay).name = "TOFF_DELAY"
        commands(Command.toff_delay).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.toff_delay).readTrans = ReadTrans.readWord

        commands(Command.toff_fall).code = Command.toff_fall
        commands(Command.toff_fall).name = "TOFF_FALL"
        commands(Command.toff_fall).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.toff_fall).readTrans = ReadTrans.readWord

        commands(Command.toff_max_fault_limit).code = Command.toff_max_fault_limit
        commands(Command.toff_max_fault_limit).name = "TOFF_MAX_FAULT_LIMIT"
        commands(Command.toff_max_fault_limit).writeTrans = WriteTrans.writeWord 'Write and Read Only
        commands(Command.toff_max_fault_limit).readTrans = ReadTrans.readWord

        commands(Command.toff_max_fault_response).code = Command.toff_max_fault_response
        commands(Command.toff_max_fault_response).name = "TOFF_MAX_FAULT_RESPONSE"
        commands(Command.toff_max_fault_response).writeTrans = WriteTrans.writeByte 'Write and Read Only
        commands(Command.toff_max_fault_response).readTrans = ReadTrans.readByte

        'Status Registers
        commands(Command.status_byte).code = Command.status_byte
        ' Status registers have writeTrans invalid, so pmbusWrite returns ERR for them unless
        ' wt is given. status_word is the only one read as a word.
        commands(Command.status_byte).name = "STATUS_BYTE"
        commands(Command.status_byte).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.status_byte).readTrans = ReadTrans.readByte

        commands(Command.status_word).code = Command.status_word
        commands(Command.status_word).name = "STATUS_WORD"
        commands(Command.status_word).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.status_word).readTrans = ReadTrans.readWord

        commands(Command.status_vout).code = Command.status_vout
        commands(Command.status_vout).name = "STATUS_VOUT"
        commands(Command.status_vout).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.status_vout).readTrans = ReadTrans.readByte

        commands(Command.status_iout).code = Command.status_iout
        commands(Command.status_iout).name = "STATUS_IOUT"
        commands(Command.status_iout).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.status_iout).readTrans = ReadTrans.readByte

        commands(Command.status_input).code = Command.status_input
        commands(Command.status_input).name = "STATUS_INPUT"
        commands(Command.status_input).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.status_input).readTrans = ReadTrans.readByte

        commands(Command.status_temperature).code = Command.status_temperature
        commands(Command.status_temperature).name = "STATUS_TEMPERATURE"
        commands(Command.status_temperature).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.status_temperature).readTrans = ReadTrans.readByte

        commands(Command.status_cml).code = Command.status_cml
        commands(Command.status_cml).name = "STATUS_CML"
        commands(Command.status_cml).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.status_cml).readTrans = ReadTrans.readByte

        commands(Command.status_other).code = Command.status_other
        commands(Command.status_other).name = "STATUS_OTHER"
        commands(Command.status_other).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.status_other).readTrans = ReadTrans.readByte

        commands(Command.status_mfr_specific).code = Command.status_mfr_specific
        commands(Command.status_mfr_specific).name = "STATUS_MFR_SPECIFIC"
        commands(Command.status_mfr_specific).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.status_mfr_specific).readTrans = ReadTrans.readByte

        ' The read_ telemetry entries all read as words and cannot be written through the
        ' table.
        commands(Command.read_vin).code = Command.read_vin
        commands(Command.read_vin).name = "READ_VIN"
        commands(Command.read_vin).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_vin).readTrans = ReadTrans.readWord

        commands(Command.read_iin).code = Command.read_iin
        commands(Command.read_iin).name = "READ_IIN"
        commands(Command.read_iin).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_iin).readTrans = ReadTrans.readWord

        commands(Command.read_vcap).code = Command.read_vcap
        commands(Command.read_vcap).name = "READ_VCAP"
        commands(Command.read_vcap).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_vcap).readTrans = ReadTrans.readWord

        commands(Command.read_vout).code = Command.read_vout
        commands(Command.read_vout).name = "READ_VOUT"
        commands(Command.read_vout).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_vout).readTrans = ReadTrans.readWord

        commands(Command.read_iout).code = Command.read_iout
        commands(Command.read_iout).name = "READ_IOUT"
        commands(Command.read_iout).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_iout).readTrans = ReadTrans.readWord

        commands(Command.read_temperature_1).code = Command.read_temperature_1
        commands(Command.read_temperature_1).name = "READ_TEMPERATURE_1"
        commands(Command.read_temperature_1).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_temperature_1).readTrans = ReadTrans.readWord

        commands(Command.read_temperature_2).code = Command.read_temperature_2
        commands(Command.read_temperature_2).name = "READ_TEMPERATURE_2"
        commands(Command.read_temperature_2).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_temperature_2).readTrans = ReadTrans.readWord

        commands(Command.read_temperature_3).code = Command.read_temperature_3
        commands(Command.read_temperature_3).name = "READ_TEMPERATURE_3"
        commands(Command.read_temperature_3).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_temperature_3).readTrans = ReadTrans.readWord

        commands(Command.read_fan_speed_1).code = Command.read_fan_speed_1
        commands(Command.read_fan_speed_1).name = "READ_FAN_SPEED_1"
        commands(Command.read_fan_speed_1).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_fan_speed_1).readTrans = ReadTrans.readWord

        commands(Command.read_fan_speed_2).code = Command.read_fan_speed_2
        commands(Command.read_fan_speed_2).name = "READ_FAN_SPEED_2"
        commands(Command.read_fan_speed_2).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_fan_speed_2).readTrans = ReadTrans.readWord

        commands(Command.read_vfan_1).code = Command.read_vfan_1
        commands(Command.read_vfan_1).name = "READ_VFAN_1"
        commands(Command.read_vfan_1).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_vfan_1).readTrans = ReadTrans.readWord

        commands(Command.read_vfan_2).code = Command.read_vfan_2
        commands(Command.read_vfan_2).name = "READ_VFAN_2"
        commands(Command.read_vfan_2).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_vfan_2).readTrans = ReadTrans.readWord

        commands(Command.read_duty_cycle).code = Command.read_duty_cycle
        commands(Command.read_duty_cycle).name = "READ_DUTY_CYCLE"
        commands(Command.read_duty_cycle).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_duty_cycle).readTrans = ReadTrans.readWord

        commands(Command.read_frequency).code = Command.read_frequency
        commands(Command.read_frequency).name = "READ_FREQUENCY"
        commands(Command.read_frequency).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.read_frequency).readTrans = ReadTrans.readWord

        ' This is a single-byte read, unlike the word reads around it.
        commands(Command.pmbus_revision).code = Command.pmbus_revision
        commands(Command.pmbus_revision).name = "PMBUS_REVISION"
        commands(Command.pmbus_revision).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.pmbus_revision).readTrans = ReadTrans.readByte

        ' mfr_id to mfr_serial map to blockWrite as well as blockRead, so pmbusWrite sends a
        ' block for them.
        commands(Command.mfr_id).code = Command.mfr_id
        commands(Command.mfr_id).name = "MFR_ID"
        commands(Command.mfr_id).writeTrans = WriteTrans.blockWrite 'Read Only
        commands(Command.mfr_id).readTrans = ReadTrans.blockRead

        commands(Command.mfr_model).code = Command.mfr_model
        commands(Command.mfr_model).name = "MFR_MODEL"
        commands(Command.mfr_model).writeTrans = WriteTrans.blockWrite 'Read Only
        commands(Command.mfr_model).readTrans = ReadTrans.blockRead

        commands(Command.mfr_revision).code = Command.mfr_revision
        commands(Command.mfr_revision).name = "MFR_REVISION"
        commands(Command.mfr_revision).writeTrans = WriteTrans.blockWrite 'Read Only
        commands(Command.mfr_revision).readTrans = ReadTrans.blockRead

        commands(Command.mfr_location).code = Command.mfr_location
        commands(Command.mfr_location).name = "MFR_LOCATION"
        commands(Command.mfr_location).writeTrans = WriteTrans.blockWrite 'Read Only
        commands(Command.mfr_location).readTrans = ReadTrans.blockRead

        commands(Command.mfr_date).code = Command.mfr_date
        commands(Command.mfr_date).name = "MFR_DATE"
        commands(Command.mfr_date).writeTrans = WriteTrans.blockWrite 'Read Only
        commands(Command.mfr_date).readTrans = ReadTrans.blockRead

        commands(Command.mfr_serial).code = Command.mfr_serial
        commands(Command.mfr_serial).name = "MFR_SERIAL"
        commands(Command.mfr_serial).writeTrans = WriteTrans.blockWrite 'Read Only
        commands(Command.mfr_serial).readTrans = ReadTrans.blockRead

        ' These are word reads with writeTrans invalid.
        commands(Command.mfr_vin_min).code = Command.mfr_vin_min
        commands(Command.mfr_vin_min).name = "MFR_VIN_MIN"
        commands(Command.mfr_vin_min).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.mfr_vin_min).readTrans = ReadTrans.readWord

        commands(Command.mfr_vin_max).code = Command.mfr_vin_max
        commands(Command.mfr_vin_max).name = "MFR_VIN_MAX"
        commands(Command.mfr_vin_max).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.mfr_vin_max).readTrans = ReadTrans.readWord

        commands(Command.mfr_iin_max).code = Command.mfr_iin_max
        commands(Command.mfr_iin_max).name = "MFR_IIN_MAX"
        commands(Command.mfr_iin_max).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.mfr_iin_max).readTrans = ReadTrans.readWord

        commands(Command.mfr_pin_max).code = Command.mfr_pin_max
        commands(Command.mfr_pin_max).name = "MFR_PIN_MAX"
        commands(Command.mfr_pin_max).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.mfr_pin_max).readTrans = ReadTrans.readWord

        commands(Command.mfr_vout_min).code = Command.mfr_vout_min
        commands(Command.mfr_vout_min).name = "MFR_VOUT_MIN"
        commands(Command.mfr_vout_min).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.mfr_vout_min).readTrans = ReadTrans.readWord

        commands(Command.mfr_vout_max).code = Command.mfr_vout_max
        commands(Command.mfr_vout_max).name = "MFR_VOUT_MAX"
        commands(Command.mfr_vout_max).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.mfr_vout_max).readTrans = ReadTrans.readWord

        commands(Command.mfr_iout_max).code = Command.mfr_iout_max
        commands(Command.mfr_iout_max).name = "MFR_IOUT_MAX"
        commands(Command.mfr_iout_max).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.mfr_iout_max).readTrans = ReadTrans.readWord

        commands(Command.mfr_pout_max).code = Command.mfr_pout_max
        commands(Command.mfr_pout_max).name = "MFR_POUT_MAX"
        commands(Command.mfr_pout_max).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.mfr_pout_max).readTrans = ReadTrans.readWord

        commands(Command.mfr_tambient_max).code = Command.mfr_tambient_max
        commands(Command.mfr_tambient_max).name = "MFR_TAMBIENT_MAX"
        commands(Command.mfr_tambient_max).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.mfr_tambient_max).readTrans = ReadTrans.readWord

        commands(Command.mfr_tambient_min).code = Command.mfr_tambient_min
        commands(Command.mfr_tambient_min).name = "MFR_TAMBIENT_MIN"
        commands(Command.mfr_tambient_min).writeTrans = WriteTrans.invalid 'Read Only
        commands(Command.mfr_tambient_min).readTrans = ReadTrans.readWord

        ' Fills user_data_00 to user_data_17, codes &HB0 to &HC1, as block writes and block
        ' reads.
        For i As Integer = 0 To 17
            ' CByte would throw OverflowException above 255, but the largest value reached
            ' here is &HC1. For example, i = 7 gives code &HB7.
            commands(Command.user_data_00 + i).code = CByte(Command.user_data_00 + i)
            ' Format pads to two digits, so i = 7 gives "USER_DATA_07".
            commands(Command.user_data_00 + i).name = "USER_DATA_" & Format(i, "00")
            commands(Command.user_data_00 + i).writeTrans = WriteTrans.blockWrite 'Write and Read Only
            commands(Command.user_data_00 + i).readTrans = ReadTrans.blockRead
        Next

        ' This loop covers mfr_specific_00 to mfr_specific_45, codes &HD0 to &HFD, and sets
        ' both transactions to invalid. Every later override of a manufacturer entry must stay
        ' after this loop, or the loop resets it to invalid.
        For i As Integer = 0 To 45
            ' For example, i = 44 gives code &HFC.
            commands(Command.mfr_specific_00 + i).code = CByte(Command.mfr_specific_00 + i)
            commands(Command.mfr_specific_00 + i).name = "MFR_SPECIFIC_" & Format(i, "00")
            commands(Command.mfr_specific_00 + i).writeTrans = WriteTrans.invalid    'Write and Read Only
            commands(Command.mfr_specific_00 + i).readTrans = ReadTrans.invalid
        Next

        ' Code and name repeat what the loop already set, so only readTrans changes here. This
        ' makes &HFC, and &HFD below, block reads, while their writes stay invalid.
        commands(Command.mfr_specific_44).code = Command.mfr_specific_44
        commands(Command.mfr_specific_44).name = "MFR_SPECIFIC_44"
        commands(Command.mfr_specific_44).writeTrans = WriteTrans.invalid    'Write and Read Only
        commands(Command.mfr_specific_44).readTrans = ReadTrans.blockRead

        commands(Command.mfr_specific_45).code = Command.mfr_specific_45
        commands(Command.mfr_specific_45).name = "MFR_SPECIFIC_45"
        commands(Command.mfr_specific_45).writeTrans = WriteTrans.invalid    'Write and Read Only
        commands(Command.mfr_specific_45).readTrans = ReadTrans.blockRead

        'manufacturer specific commands
        commands(Command.mfr_specific_12).writeTrans = WriteTrans.writeWord
        ' mfr_specific_12 and mfr_specific_13 (&HDC, &HDD) become word reads and word writes.
        ' mfr_specific_14 (&HDE) below becomes a byte read and byte write.
        commands(Command.mfr_specific_12).readTrans = ReadTrans.readWord    'Write and Read Only
        commands(Command.mfr_specific_13).writeTrans = WriteTrans.writeWord
        commands(Command.mfr_specific_13).readTrans = ReadTrans.readWord    'Write and Read Only
        ' mfr_specific_10 and mfr_specific_11 (&HDA, &HDB) get only a read mapping. Their
        ' writeTrans stays invalid from the loop, so pmbusWrite returns ERR for them unless
        ' the caller passes wt.
        commands(Command.mfr_specific_10).readTrans = ReadTrans.readWord    'Write and Read Only
        commands(Command.mfr_specific_11).readTrans = ReadTrans.readWord    'Write and Read Only
        commands(Command.mfr_specific_14).readTrans = ReadTrans.readByte    'Write and Read Only
        commands(Command.mfr_specific_14).writeTrans = WriteTrans.writeByte    'Write and Read Only
    End Function
End Class

Imports System.IO

''' <summary>
''' The rules the jobs rest on: CRC, frames, byte orders, the serial settings and the
''' configuration file.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub Crc16OfAKnownFrameAndABadOneRefused()
        Dim frame As New List(Of Byte) From {&H1, &H3, &H0, &H0, &H0, &HA}
        ' The request is slave 1, function 3, address 0, quantity 10. AppendCrc adds the CRC-16
        ' low byte first, giving C5 CD.
        Crc16.AppendCrc(frame)
        Assert.Equal({&HC5, &HCD}, frame.Skip(6).Select(Function(b) CInt(b)))
        Assert.True(Crc16.IsValidCrc(frame.ToArray(), 8))
        ' Changing one byte, here the address, must make the same 8-byte check fail.
        frame(3) = 1
        Assert.False(Crc16.IsValidCrc(frame.ToArray(), 8))
    End Sub

    <Fact>
    Public Sub FrameBuildersLayTheRequestsOut()
        Dim frame As New ModbusFrame(7, FunctionCodes.ReadCoils, &H1234, 10)
        frame.BuildRequest()
        ' BuildRequest lays out slave, function, address high and low, and quantity high and low,
        ' with no CRC.
        Assert.Equal({7, 1, &H12, &H34, 0, 10}, frame.FrameBytes.Select(Function(b) CInt(b)))
        frame.Data.SetByte(&HA5, 0)
        frame.Data.SetByte(&H3, 1)
        ' Clears FrameBytes before each builder, so each builder's layout is checked on its own.
        Dim built = Function(build As Action) As Integer()
                        frame.FrameBytes.Clear()
                        build()
                        Return frame.FrameBytes.Select(Function(b) CInt(b)).ToArray()
                    End Function
        ' Function 15 with 10 coils needs 2 data bytes, so byte count 2 is followed by A5 03.
        Assert.Equal({7, 15, &H12, &H34, 0, 10, 2, &HA5, &H3}, built(AddressOf frame.BuildWriteCoilsRequest))
        ' Bit 0 of A5 is set, so the single coil is sent as FF 00. Once byte 0 becomes 0, the coil
        ' is sent as 00 00.
        Assert.Equal({7, 5, &H12, &H34, &HFF, 0}, built(AddressOf frame.BuildWriteSingleCoilRequest))
        Assert.Equal({7, 6, &H12, &H34, &HA5, &H3}, built(AddressOf frame.BuildWriteSingleRegisterRequest))
        frame.SetQuantity(2)
        ' Function 16 with quantity 2 sends byte count 4, then A5 03 and two zero bytes.
        Assert.Equal({7, 16, &H12, &H34, 0, 2, 4, &HA5, &H3, 0, 0}, built(AddressOf frame.BuildWriteRegistersRequest))
        frame.Data.SetByte(0, 0)
        Assert.Equal({7, 5, &H12, &H34, 0, 0}, built(AddressOf frame.BuildWriteSingleCoilRequest))
        ' SetQuantity clamps the quantity: 0 becomes 1, and 2500 becomes 2000.
        frame.SetQuantity(0)
        Assert.Equal(1, frame.GetQuantity())
        frame.SetQuantity(2500)
        Assert.Equal(2000, frame.GetQuantity())
        ' BytesToText writes each byte as two upper-case hex digits followed by a space.
        Assert.Equal("07 0F ", frame.BytesToText({7, 15}))
    End Sub

    <Theory>
    <InlineData(1, ModbusStatus.IllegalFunction)>
    <InlineData(2, ModbusStatus.IllegalAddress)>
    <InlineData(3, ModbusStatus.IllegalDataValue)>
    <InlineData(4, ModbusStatus.SlaveDeviceFailure)>
    <InlineData(5, ModbusStatus.Acknowledge)>
    <InlineData(6, ModbusStatus.SlaveDeviceBusy)>
    <InlineData(7, ModbusStatus.NegativeAcknowledge)>
    <InlineData(8, ModbusStatus.MemoryParityError)>
    <InlineData(9, ModbusStatus.InvalidAnswer)>
    <InlineData(10, ModbusStatus.GatewayPathUnavailable)>
    <InlineData(11, ModbusStatus.GatewayTargetDeviceFailedtoRespond)>
    Public Sub CheckResponseMapsEachExceptionCode(ByVal code As Byte, ByVal status As ModbusStatus)
        Dim frame As New ModbusFrame(1, FunctionCodes.ReadHoldingRegister, 0, 1)
        ' Slave 1, then 0x83 (function 3 with the exception bit set), the code under test and two
        ' more bytes. Index 0 means the reply starts at the first byte.
        frame.Response = {1, &H83, code, 0, 0}
        Assert.Equal(status, frame.CheckResponse(0))
    End Sub

    <Fact>
    Public Sub CheckResponseRefusesShortForeignAndOversizedReplies()
        Dim frame As New ModbusFrame(1, FunctionCodes.ReadHoldingRegister, 0, 1)
        Dim check = Function(reply As Byte(), index As Integer) As ModbusStatus
                        frame.Response = reply
                        Return frame.CheckResponse(index)
                    End Function
        ' Index 6 skips the six TCP header bytes, so the reply starts at unit 1.
        Assert.Equal(ModbusStatus.OK, check({0, 0, 0, 0, 0, 5, 1, 3, 2, 0, 1}, 6))
        Assert.Equal(ModbusStatus.InvalidAnswer, check({1, 3}, 0))
        ' Too short, from the wrong slave (2 instead of 1), and longer than 256 bytes.
        Assert.Equal(ModbusStatus.InvalidAnswer, check({2, 3, 2, 0, 1}, 0))
        Assert.Equal(ModbusStatus.IllegalDataValue, check(Enumerable.Repeat(CByte(1), 257).ToArray(), 0))
    End Sub

    <Fact>
    Public Sub BitBufferSixteenAndThirtyTwoBitOrders()
        Dim buffer As New BitBuffer(8)
        buffer.Data = New Byte() {&H0, &H1, &H0, &H2, &H80, &H0, &H0, &H0}
        ' GetShort is big-endian by default, so 00 01 reads as 1; with True the bytes swap and
        ' give 0x0100.
        Assert.Equal(&H1S, buffer.GetShort(0))
        Assert.Equal(&H100S, buffer.GetShort(0, True))
        ' By default the first word is the low half: 0001 and 0002 give 0x00020001. The first flag
        ' makes it the high half (0x00010002), the second swaps bytes in each word (0x02000100),
        ' and both together give 0x01000200.
        Assert.Equal(&H20001, buffer.GetInt(0))
        Assert.Equal(&H10002, buffer.GetInt(0, True))
        Assert.Equal(&H2000100, buffer.GetInt(0, False, True))
        Assert.Equal(&H1000200, buffer.GetInt(0, True, True))
        Assert.Equal(&H80000000UI, buffer.GetUInt(4, True))
        ' Bytes 80 00 read as -32768 signed and 32768 unsigned.
        Assert.Equal(Short.MinValue, buffer.GetShort(4))
        Assert.Equal(32768US, buffer.GetUShort(4))
        ' 1.5 as a float is 0x3FC00000, written first word high as 3F C0 00 00.
        buffer.SetFloat(1.5F, 0, True, False)
        Assert.Equal({&H3F, &HC0, 0, 0}, buffer.Data.Take(4).Select(Function(b) CInt(b)))
        Assert.Equal(1.5F, buffer.GetFloat(0, True, False))
        ' -2 is FFFFFFFE. With bytes swapped in each word it is stored as FE FF FF FF, so byte 2
        ' reads as eight ones.
        buffer.SetInt(-2, 0, False, True)
        Assert.Equal(-2, buffer.GetInt(0, False, True))
        Assert.Equal("11111111", buffer.GetBitString(2))
    End Sub

    <Fact>
    Public Sub BitBufferStringsAndBounds()
        Dim buffer As New BitBuffer(16)
        ' With the first flag the two words of each 4-byte group change places, so ABCD is stored
        ' as CDAB. Reading 8 bytes back with the same flags gives only ABCDEF.
        buffer.SetString("ABCDEF", BitBuffer.EncodingKind.Ascii, True, False)
        Assert.Equal("CDAB", Text.Encoding.ASCII.GetString(buffer.Data, 0, 4))
        Assert.Equal("ABCDEF", buffer.GetString(0, 8, BitBuffer.EncodingKind.Ascii, True, False))
        ' With both flags the bytes inside each word swap as well, so ABCD is stored as DCBA.
        buffer.SetString("ABCD", BitBuffer.EncodingKind.Ascii, True, True)
        Assert.Equal("DCBA", Text.Encoding.ASCII.GetString(buffer.Data, 0, 4))
        ' Bytes 12 to 19 do not fit in 16, so the text "Out of range" comes back instead of the
        ' string.
        Assert.Equal("Out of range", buffer.GetString(12, 8, BitBuffer.EncodingKind.Ascii))
        Dim full As New BitBuffer(8)
        full.SetString("ABCDEFGH", BitBuffer.EncodingKind.Ascii)
        Assert.Equal("ABCDEFGH", full.GetString(0, 8, BitBuffer.EncodingKind.Ascii))
        Assert.Equal("DEFGH", full.GetString(3, 5, BitBuffer.EncodingKind.Ascii))
        Assert.Equal("ABCDEF", full.GetString(0, 6, BitBuffer.EncodingKind.Ascii))
        buffer.Clear()
        buffer.SetString("AB", BitBuffer.EncodingKind.Unicode)
        Assert.Equal("AB", buffer.GetString(0, 16, BitBuffer.EncodingKind.Unicode))
        buffer.Clear()
        buffer.SetString("AB", BitBuffer.EncodingKind.Utf32)
        Assert.Equal("AB", buffer.GetString(0, 16, BitBuffer.EncodingKind.Utf32))
        ' Reads running past byte 15 return 0, and GetBitString(16) returns dashes.
        Assert.Equal(0US, buffer.GetUShort(15))
        Assert.Equal(0, buffer.GetInt(13))
        Assert.Equal("--------", buffer.GetBitString(16))
        ' SetByte at index 16 leaves the buffer at 16 bytes, and GetByte(16) still returns 0.
        buffer.SetByte(9, 16)
        Assert.Equal(16, buffer.NumOctets())
        Assert.Equal(0, buffer.GetByte(16))
        ' A buffer created with size 0 reports 4 octets.
        Assert.Equal(4, New BitBuffer(0).NumOctets())
    End Sub

    <Fact>
    Public Sub SerialSettingsGoThroughXml()
        Dim master As New SerialMaster(PortNames.COM7, BaudRates.x9600, IO.Ports.Parity.Odd, DataBits.x7, IO.Ports.StopBits.Two, 300)
        ' The XML round trip keeps port, speed, data bits, parity, stop bits and time-out. The
        ' summary reads "port speed,bits,parity,stop".
        Dim copy As SerialMaster = SerialMaster.FromXml(master.ToXml())
        Assert.Equal("COM7 9600,7,Odd,Two", copy.GetSettingsSummary())
        Assert.Equal(PortNames.COM7, copy.PortName)
        Assert.Equal(300, copy.TimeOut)
        copy.SerialPortName = "ttyS0"
        ' Setting SerialPortName to "ttyS0" leaves GetPortName returning COM7.
        Assert.Equal("COM7", copy.GetPortName())
        ' Empty XML yields the defaults COM1, 19200, 8 bits, Even parity, one stop bit.
        Assert.Equal("COM1 19200,8,Even,One", SerialMaster.FromXml("").GetSettingsSummary())
        Dim high As New SerialMaster("COM21", 9600, IO.Ports.Parity.None, 8, IO.Ports.StopBits.One, 300)
        Assert.Equal("COM21", SerialMaster.FromXml(high.ToXml()).GetPortName())
    End Sub

    <Fact>
    Public Sub ConfigurationIsSavedAndLoaded()
        File.Delete(ConfigFile)
        Assert.False(Config.Charge().LicenceAgreement)
        Dim saved As New Config With {.LicenceAgreement = True, .ModbusType = Config.ModbusTypes.RTU}
        ' The TCP port and the serial port are set through the current masters. After Sauve and
        ' Charge, Port and ConnectionString show 1502.
        saved.TCPMasterCourant().NumPort = 1502
        saved.SerialMasterCourant().SerialPortName = "COM9"
        Assert.True(saved.Sauve())
        Dim loaded As Config = Config.Charge()
        Assert.Equal({"True", "RTU", "1502"}, {loaded.LicenceAgreement.ToString(), loaded.ModbusType.ToString(), loaded.Port.ToString()})
        Assert.Equal("127.0.0.1:1502", loaded.TCPMasterCourant().ConnectionString)
        Assert.Equal("COM9", loaded.SerialMasterCourant().GetPortName())
        ' For a truncated file, Charge falls back to a configuration whose LicenceAgreement is
        ' False.
        File.WriteAllText(ConfigFile, "<Config")
        Assert.False(Config.Charge().LicenceAgreement)
        File.Delete(ConfigFile)
    End Sub

End Class

Imports System.ComponentModel
Imports Localization

Namespace App.Grid
    ''' <summary>
    ''' Class to represent a Modbus Message.
    ''' Only for CLS-compliant code internal use.
    ''' For more information see specification.
    ''' </summary>
    <CLSCompliant(False)> _
    Friend Class ModbusFrame

        ''' <summary>
        ''' The quantity goes through SetQuantity, so it is always kept in the range 1 to 2000 no
        ''' matter what the caller passes.
        ''' </summary>
        Friend Sub New(ByVal unitId As Byte, ByVal code As ModbusDoctor.FunctionCodes, ByVal startingAddress As UShort, ByVal numberOfElements As UShort)
            MyBase.New()
            Me.SlaveAddress = unitId
            Me.FunctionCode = code
            Me.StartAddress = startingAddress
            Me.SetQuantity(numberOfElements)
        End Sub

#Region "Properties"

        ''' <summary>
        ''' These fields are written straight into the request frames. Each Build method reads them
        ''' at the time it is called.
        ''' </summary>
        Friend SlaveAddress As Byte
        Friend StartAddress As UShort
        Friend FunctionCode As ModbusDoctor.FunctionCodes = ModbusDoctor.FunctionCodes.None

        ''' <summary>
        ''' If this instance is a dianostic, holds the value.
        ''' In other cases holds the number of elements.
        ''' </summary>
        Private _quantity As UShort = 1

        ''' <summary>
        ''' CheckResponse rejects any reply longer than this buffer's GetLength. The size given here
        ''' therefore caps the reply length that is accepted.
        ''' </summary>
        Private _data As New BitBuffer(256)

        ''' <summary>
        ''' The Build methods only append to this list and never clear it. Callers must Clear it
        ''' before building, or the old bytes go out again ahead of the new request.
        ''' </summary>
        Private _frameBytes As List(Of Byte) = New List(Of Byte)

        ''' <summary>
        ''' Holds the raw reply from the most recent exchange, including bytes that arrived before a
        ''' timeout.
        ''' </summary>
        <Browsable(False)> _
        Friend Response As Byte()

        Friend Function GetQuantity() As UShort
            Return _quantity
        End Function

        ''' <summary>
        ''' Out-of-range values are clamped with no error. For example, 0 becomes 1 and 2500 becomes
        ''' 2000.
        ''' </summary>
        Friend Sub SetQuantity(ByVal value As UShort)
            If value < 1 Then
                _quantity = 1
            ElseIf value > 2000 Then
                _quantity = 2000
            Else
                _quantity = value
            End If
        End Sub

        <Browsable(False)> _
        Friend ReadOnly Property Data() As BitBuffer
            Get
                Return _data
            End Get
        End Property

        <Browsable(False)> _
        Friend ReadOnly Property FrameBytes() As List(Of Byte)
            Get
                Return _frameBytes
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Adds Unit Id, Function Code, Starting Address, Number of Elements
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sub BuildRequest()
            Me.FrameBytes.Add(Me.SlaveAddress)                                          'Unit Id
            Me.FrameBytes.Add(Me.FunctionCode)                                          'Function Code
            ' Address and quantity go out high byte first. For example, address 0x1234 is sent as
            ' 0x12 and then 0x34.
            Me.FrameBytes.Add(System.Convert.ToByte(Me.StartAddress >> 8))              'Starting Address Hi
            Me.FrameBytes.Add(System.Convert.ToByte(Me.StartAddress And &HFF))          'Starting Address Lo
            Me.FrameBytes.Add(System.Convert.ToByte(Me.GetQuantity() >> 8))             'No. of Registers Hi Byte
            Me.FrameBytes.Add(System.Convert.ToByte(Me.GetQuantity() And &HFF))         'No. of Registers Low Byte
        End Sub

        ''' <summary>
        ''' Method to set the Value of the poll
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sub BuildWriteCoilsRequest()
            Me.FrameBytes.Add(Me.SlaveAddress)                                          'Slave Address
            Me.FrameBytes.Add(ModbusDoctor.FunctionCodes.WriteMultipleCoils)            'Function Code
            Me.FrameBytes.Add(System.Convert.ToByte(Me.StartAddress >> 8))              'Starting Address Hi
            Me.FrameBytes.Add(System.Convert.ToByte(Me.StartAddress And &HFF))          'Starting Address Lo
            Me.FrameBytes.Add(System.Convert.ToByte(Me.GetQuantity() >> 8))             'Number of Coils Hi Byte
            Me.FrameBytes.Add(System.Convert.ToByte(Me.GetQuantity() And &HFF))         'Number of Coils Low Byte
            ' The byte count is rounded up so that a partial byte still carries the remaining
            ' coils. For example, 10 coils need 1 + 1 = 2 bytes and 16 coils need exactly 2. The
            ' largest quantity, 2000, gives 250, which still fits in a byte.
            If Me.GetQuantity() Mod 8 <> 0 Then
                Me.FrameBytes.Add(System.Convert.ToByte(Me.GetQuantity() \ 8) + System.Convert.ToByte(1))
            Else
                Me.FrameBytes.Add(System.Convert.ToByte(Me.GetQuantity() \ 8))          'Number of Coil Bytes
            End If
            ' The loop bound is read back from the byte-count byte appended just above. It must
            ' therefore run immediately after that Add, before anything else is added to the list.
            For index As Integer = 0 To Me.FrameBytes(Me.FrameBytes.Count - 1) - 1
                Me.FrameBytes.Add(Me.Data.GetByte(index))
            Next
        End Sub

        ''' <summary>
        ''' Method to set the Value of the poll
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sub BuildWriteSingleCoilRequest()
            Me.FrameBytes.Add(Me.SlaveAddress)                                          'Slave Address
            Me.FrameBytes.Add(ModbusDoctor.FunctionCodes.WriteSingleCoil)               'Function Code
            Me.FrameBytes.Add(System.Convert.ToByte(Me.StartAddress >> 8))              'Starting Address Hi
            Me.FrameBytes.Add(System.Convert.ToByte(Me.StartAddress And &HFF))          'Starting Address Low
            ' Any nonzero first data byte sends ON as 0xFF 0x00, and zero sends OFF as 0x00 0x00.
            ' Only byte 0 of Data is looked at.
            Me.FrameBytes.Add(If(Me.Data.GetByte(0) = 0, System.Convert.ToByte(&H0), System.Convert.ToByte(&HFF)))
            Me.FrameBytes.Add(System.Convert.ToByte(&H0))
        End Sub

        ''' <summary>
        ''' Method to set the Value of the poll
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sub BuildWriteRegistersRequest()
            Me.FrameBytes.Add(Me.SlaveAddress)                                          'Slave Address
            Me.FrameBytes.Add(ModbusDoctor.FunctionCodes.WriteMultipleRegisters)        'Function Code
            Me.FrameBytes.Add(System.Convert.ToByte(Me.StartAddress >> 8))              'Starting Address Hi
            Me.FrameBytes.Add(System.Convert.ToByte(Me.StartAddress And &HFF))          'Starting Address Low
            Me.FrameBytes.Add(System.Convert.ToByte(Me.GetQuantity() >> 8))             'No of Registers Hi Byte
            Me.FrameBytes.Add(System.Convert.ToByte(Me.GetQuantity() And &HFF))         'No of Registers Low Byte
            ' The byte count must fit in one byte. For any quantity above 127 the product exceeds
            ' 255, and Convert.ToByte throws OverflowException; SerialMaster reports that as
            ' ModbusStatus.Exception.
            Me.FrameBytes.Add(System.Convert.ToByte(Me.GetQuantity() * 2))              'No of Data Bytes
            ' Two bytes per register are copied in buffer order. For example, 3 registers send
            ' Data bytes 0 to 5.
            For index As Integer = 0 To (Me.GetQuantity() * 2) - 1
                Me.FrameBytes.Add(Me.Data.GetByte(index))
            Next
        End Sub

        ''' <summary>
        ''' Method to set the Value of the poll
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sub BuildWriteSingleRegisterRequest()
            Me.FrameBytes.Add(Me.SlaveAddress)                                          'Slave Address
            Me.FrameBytes.Add(ModbusDoctor.FunctionCodes.WriteSingleRegister)           'Function Code
            Me.FrameBytes.Add(System.Convert.ToByte(Me.StartAddress >> 8))              'Starting Address Hi
            Me.FrameBytes.Add(System.Convert.ToByte(Me.StartAddress And &HFF))          'Starting Address Low
            ' Data byte 0 goes out as the high byte, so the caller must store the register value
            ' high byte first.
            Me.FrameBytes.Add(Me.Data.GetByte(0))                                       'Hi Byte
            Me.FrameBytes.Add(Me.Data.GetByte(1))                                       'Low Byte
        End Sub

        ''' <summary>
        ''' Return the String Representation of the Message Value.
        ''' </summary>
        ''' <param name="message"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function BytesToText(ByVal message As Byte()) As String
            Dim _stringBuilder As New System.Text.StringBuilder
            ' A Nothing message gives an empty string rather than an exception.
            If message IsNot Nothing Then
                For Each messageByte As Byte In message
                    _stringBuilder.Append(messageByte.ToString(StringTable.GetText7()))
                    _stringBuilder.Append(StringTable.GetText8())
                Next
            End If
            Return _stringBuilder.ToString()
        End Function

        ''' <summary>
        ''' Method that checks the given message byte
        ''' </summary>
        ''' <param name="messageIndex">zero based message byte index.</param>
        ''' <returns>The status of the answer.</returns>
        ''' <remarks></remarks>
        Friend Function CheckResponse(ByVal messageIndex As Integer) As ModbusDoctor.ModbusStatus
            ' This rejects replies shorter than messageIndex + 3 bytes, which keeps the reads of
            ' messageIndex + 1 and + 2 below within the array. With index 0, a reply must have at
            ' least 3 bytes.
            If (Me.Response.Length - 3) < messageIndex Then
                Return ModbusDoctor.ModbusStatus.InvalidAnswer
            ElseIf Me.Response(messageIndex) <> Me.SlaveAddress Then            'Checks the unit id
                Return ModbusDoctor.ModbusStatus.InvalidAnswer
            ElseIf Me.Response.Length > Me._data.GetLength() Then
                Return ModbusDoctor.ModbusStatus.IllegalDataValue
            ElseIf Me.Response(messageIndex + 1) = Me.FunctionCode Then         'Checks the function code
                Return ModbusDoctor.ModbusStatus.OK
            Else
                Select Case Me.Response(messageIndex + 2)
                    Case 1
                        Return ModbusDoctor.ModbusStatus.IllegalFunction    'Function Code not Supported
                    Case 2
                        Return ModbusDoctor.ModbusStatus.IllegalAddress        'StartingAddress invalid Or StartingAddress + Quantity invalid
                    Case 3
                        Return ModbusDoctor.ModbusStatus.IllegalDataValue        'Quantity invalid Or Invalid value
                    Case 4
                        Return ModbusDoctor.ModbusStatus.SlaveDeviceFailure        'Non recoverable error in slave device
                    Case 5
                        Return ModbusDoctor.ModbusStatus.Acknowledge        'Acknowledge error slave device is processing a message

                    Case 6
                        Return ModbusDoctor.ModbusStatus.SlaveDeviceBusy        'Slave device is busy
                    Case 7
                        Return ModbusDoctor.ModbusStatus.NegativeAcknowledge        'Unsuccessfull reception

                    Case 8
                        Return ModbusDoctor.ModbusStatus.MemoryParityError        'Slave device detects parity error in memory

                    Case &HA
                        Return ModbusDoctor.ModbusStatus.GatewayPathUnavailable        'Gateway path unavailable

                    Case &HB
                        Return ModbusDoctor.ModbusStatus.GatewayTargetDeviceFailedtoRespond 'Gateway target device failed to respond
                    ' Exception code 9 and any code not listed above are reported as
                    ' InvalidAnswer.
                    Case Else
                        Return ModbusDoctor.ModbusStatus.InvalidAnswer
                End Select
            End If
        End Function

#End Region

    End Class

End Namespace

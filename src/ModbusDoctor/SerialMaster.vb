Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Globalization
Imports App.Grid
Imports Localization

Namespace ModbusDoctor
    ''' <summary>
    '''Base class for serial communication, holds common properties.
    ''' </summary>
    <Serializable()> _
    Public MustInherit Class SerialCommon
        Implements IDisposable

#Region "Serial Port Configuration Properties"

        ''' <summary>
        '''The SerialPort Component that is used to do the comunication.
        ''' </summary>
        <NonSerialized()> _
        Protected Port As New System.IO.Ports.SerialPort

        ''' <summary>
        '''Gets or sets the serial baud rate.
        ''' </summary>
        Public Property BaudRate() As BaudRates
            Get
                ' Enum.ToObject does not validate, so a baud rate with no matching BaudRates
                ' member comes back as an undefined enum value rather than an error.
                Return CType([Enum].ToObject(GetType(BaudRates), Port.BaudRate), BaudRates)
            End Get
            Set(ByVal Value As BaudRates)
                ' The enum's numeric value is used directly as the baud rate. For the getter to
                ' round-trip, each member's value must equal its rate; for example, x19200 must be
                ' 19200.
                Port.BaudRate = Value
            End Set
        End Property


        ''' <summary>
        '''Gets or sets the number of bits in the bytes to be transmitted and received.
        ''' </summary>
        Public Property DataBits() As DataBits
            Get
                Return CType([Enum].ToObject(GetType(DataBits), Port.DataBits), DataBits)
            End Get
            Set(ByVal Value As DataBits)
                ' As with BaudRate, each DataBits member's numeric value must equal its bit count
                ' for the getter to return the same member.
                Port.DataBits = Value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the standard StopBits values.
        ''' </summary>
        ''' <value>Stop Bits Values</value>
        Public Property StopBits() As System.IO.Ports.StopBits
            Get
                Return Port.StopBits
            End Get
            Set(ByVal value As System.IO.Ports.StopBits)
                Port.StopBits = value
            End Set
        End Property

        ''' <summary>
        ''' Gets or sets the parity-checking protocol.
        ''' </summary>
        ''' <value>Standard Parity Values</value>
        Public Property Parity() As System.IO.Ports.Parity
            Get
                Return Port.Parity
            End Get
            Set(ByVal value As System.IO.Ports.Parity)
                Port.Parity = value
            End Set
        End Property

        ''' <summary>
        '''Represents the property used to set and get the serial port name as string
        ''' Does a Regex check on Setting.
        ''' </summary>
        Public Property SerialPortName() As String
            Get
                Return Port.PortName
            End Get
            Set(ByVal value As String)
                ' A name that does not match the pattern is silently ignored, and the previous
                ' port name stays in effect.
                If Text.RegularExpressions.Regex.IsMatch(value, StringTable.GetText9()) Then
                    Port.PortName = value
                End If
            End Set
        End Property


        ''' <summary>
        '''Represents the property used to set and get the serial port name. SerialPortName carries
        ''' the name in XML, so a port past COM20 is not replaced on load.
        ''' </summary>
        <Browsable(False), XmlIgnore()> _
        Public Property PortName() As PortNames
            Get
                Dim portNamestring As PortNames
                ' This assumes a three-character prefix followed by the port number; for example,
                ' "COM12" gives 12. A name with no number after the prefix throws FormatException,
                ' and one shorter than three characters throws ArgumentOutOfRangeException.
                Dim num As Integer = Integer.Parse(Port.PortName.Substring(3), CultureInfo.InvariantCulture)
                ' Only port numbers 1 to 20 map to a member. Any other number returns the zero
                ' value of PortNames.
                If (num > 0) AndAlso (num < 21) Then
                    portNamestring = CType([Enum].ToObject(GetType(PortNames), num), PortNames)
                Else
                    portNamestring = 0
                End If
                Return portNamestring
            End Get
            Set(ByVal Value As PortNames)
                ' The enum member name becomes the port name; for example, COM3 gives "COM3".
                ' Member names must be valid port names, and their values must match the numbers
                ' parsed by the getter.
                Port.PortName = Value.ToString
            End Set
        End Property


        ''' <summary>
        '''Set the Serial Port DRT property.
        ''' </summary>
        Public Property DRT() As Boolean
            Get
                Return Port.DtrEnable
            End Get
            Set(ByVal value As Boolean)
                Port.DtrEnable = value
            End Set
        End Property

        ''' <summary>
        '''Set the Serial Port RTS property.
        ''' </summary>
        Public Property RTS() As Boolean
            Get
                Return Port.RtsEnable
            End Get
            Set(ByVal value As Boolean)
                Port.RtsEnable = value
            End Set
        End Property


        ''' <summary>
        '''Represents the time the master will wait for the slave response
        ''' </summary>
        Private TimeOutVal As Integer = 1000

        ''' <summary>
        ''' Gets or Sets the timeout in milliseconds. Default value is 1000.
        ''' </summary>
        ''' <value></value>
        Public Property TimeOut() As Integer
            Get
                Return TimeOutVal
            End Get
            Set(ByVal value As Integer)
                ' No range check is made here. With zero or a negative value, WaitForBytes still
                ' sleeps once and checks the port once before giving up.
                TimeOutVal = value
            End Set
        End Property
#End Region

#Region "Dispose"

        ''' <summary>
        ''' To detect redundant calls
        ''' </summary>
        ''' <remarks></remarks>
        Private isDisposed As Boolean

        ''' <summary>
        ''' Dispose of resources
        ''' </summary>
        ''' <param name="disposing"></param>
        ''' <remarks></remarks>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' The flag makes repeated Dispose calls release the port only once.
            If Not Me.isDisposed Then
                If Port IsNot Nothing Then
                    'Release unamanged resources
                    Port.Dispose()
                End If
            End If

            Me.isDisposed = True
        End Sub

        ''' <summary>
        ''' This code only cleans up this class resources. 
        ''' If any subclasses override the Dispose method 
        ''' then they should call this one too so it can 
        ''' clean up its part of the object.
        ''' </summary>
        ''' <remarks>Implementation of IDisposable interface</remarks>
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Represents a Serial Master.
    ''' For Debug purpose, it is possible to serialize/Deserialize the Master to an from a xml file.
    ''' </summary>
    Public Class SerialMaster
        Inherits SerialCommon
        Implements IModbusMaster

        ''' <summary>
        ''' Holds the last Message and Last Error.
        ''' </summary>
        Private LastMessage As String

        ''' <summary>
        ''' Culture used to format the computed Crc value.
        ''' </summary>
        Private formatCulture As CultureInfo = CultureInfo.CurrentCulture

#Region "Constructor"


        ''' <summary>
        ''' Constructor for internal use, only for creating an instance used to deserialize.
        ''' </summary>
        Protected Sub New()
        End Sub

        ''' <summary>
        '''Create the instance of the master and fills the serial configuration properties that are basic for serial types.
        ''' </summary>
        ''' <param name="comPort">Name of the serial port to be used.</param>
        ''' <param name="baud">Baud Rate.</param>
        ''' <param name="parityValue">Parity Setting</param>
        ''' <param name="dataBitsValue">Data Bits Setting.</param>
        ''' <param name="stopBitsValue">Stop Bits Setting.</param>
        ''' <param name="timeOutValue">Timeout Setting. Must be greater than zero.</param>
        ''' <remarks>Time out is set at 1000 default in the case of use of different Constructor</remarks>
        Friend Sub New(ByVal comPort As PortNames, ByVal baud As BaudRates, ByVal parityValue As System.IO.Ports.Parity, _
        ByVal dataBitsValue As DataBits, ByVal stopBitsValue As System.IO.Ports.StopBits, ByVal timeOutValue As Integer)
            MyBase.New()
            ' comPort.ToString passes the enum member name; for example, COM1 gives "COM1".
            Port = New System.IO.Ports.SerialPort(comPort.ToString, baud, parityValue, dataBitsValue, stopBitsValue)
            Me.TimeOut = timeOutValue
        End Sub


        ''' <summary>
        ''' Create the instance of the master with a string for the name, and then fills the serial configuration properties that are basic for serial types.
        ''' </summary>
        ''' <param name="comPort">Name of the serial port to be used.</param>
        ''' <param name="baud">Baud Rate.</param>
        ''' <param name="parityValue">Parity setting</param>
        ''' <param name="dataBitsValue">Data bite Setting.</param>
        ''' <param name="stopBitsValue">Stop Bits setting</param>
        ''' <param name="timeOutValue">Time Out setting.</param>
        ''' <remarks>Time out is set at 1000 default in the case of use of different Constructor</remarks>
        Friend Sub New(ByVal comPort As String, ByVal baud As Integer, ByVal parityValue As System.IO.Ports.Parity, _
        ByVal dataBitsValue As Integer, ByVal stopBitsValue As System.IO.Ports.StopBits, ByVal timeOutValue As Integer)
            MyBase.New()
            ' The values are passed straight through, so an invalid setting surfaces as an
            ' exception from SerialPort rather than as a return value.
            Port = New System.IO.Ports.SerialPort(comPort, baud, parityValue, dataBitsValue, stopBitsValue)
            Me.TimeOut = timeOutValue
        End Sub

#End Region

#Region "Connect and Disconnect"

        ''' <summary>
        '''Open connection procedure
        ''' </summary>
        Friend Function OpenPort() As Boolean Implements IModbusMaster.OpenPort
            ' Any failure, such as a port that is missing, already open or in use, gives False.
            ' The reason is discarded, and LastMessage is not updated.
            Try
                Port.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        '''Close connection procedure
        ''' </summary>
        Friend Function ClosePort() As Boolean Implements IModbusMaster.ClosePort
            ' Any exception from Close gives False, and its reason is discarded.
            Try
                Port.Close()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

#End Region

#Region "Serialization Helper Methods"

        ''' <summary>
        '''This method loads a SerialMaster class from a file.
        '''If it is unsuccessfull it returns a new SerialMaster with default values.
        ''' </summary>
        ''' <param name="path">Full path of the file to be Loaded</param>
        ''' <returns>Class SerialMaster</returns>
        Friend Shared Function LoadFromFile(ByVal path As String) As SerialMaster
            ' This instance is returned when the file is missing or cannot be deserialized. It
            ' uses COM1, 19200 baud, even parity, 8 data bits, one stop bit and 1000 ms.
            Dim newM As New SerialMaster(ModbusDoctor.PortNames.COM1, ModbusDoctor.BaudRates.x19200, System.IO.Ports.Parity.Even, ModbusDoctor.DataBits.x8, System.IO.Ports.StopBits.One, 1000)

            Try
                If IO.File.Exists(path) = True Then
                    Using Reader As New IO.StreamReader(path)
                        Dim x As New XmlSerializer(GetType(SerialMaster))

                        newM = CType(x.Deserialize(Reader), SerialMaster)
                    End Using
                End If
            Catch ex As Exception
                ' A failed load shows a modal message box and then still returns the default
                ' master.
                MsgBox(StringTable.GetText234() & ex.Message, MsgBoxStyle.Critical, StringTable.GetText118())
            End Try

            Return newM
        End Function


        ''' <summary>
        '''This method saves the SerialMaster to the file Path specified
        ''' </summary>
        ''' <param name="path">Full path of the file to be saved</param>
        Friend Sub SaveToFile(ByVal path As String)
            Try
                ' StreamWriter overwrites an existing file. Any failure is swallowed, so the
                ' caller cannot tell whether the save happened.
                Using _Writer As New IO.StreamWriter(path)
                    Dim x As New XmlSerializer(GetType(SerialMaster))

                    x.Serialize(_Writer, Me)

                    _Writer.Close()
                End Using
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        '''Creates a SerialMaster from a given xml string.
        ''' </summary>
        ''' <param name="xml">string containing the xml representation of the class.</param>
        ''' <returns>The class SerialMaster</returns>
        Friend Shared Function FromXml(ByVal xml As String) As SerialMaster
            ' This default is returned for malformed XML and for Nothing, since StringReader
            ' throws on Nothing and the Catch handles it.
            Dim newM As New SerialMaster(ModbusDoctor.PortNames.COM1, ModbusDoctor.BaudRates.x19200, System.IO.Ports.Parity.Even, ModbusDoctor.DataBits.x8, System.IO.Ports.StopBits.One, 1000)

            Try
                Using reader As New IO.StringReader(xml)
                    Dim x As New XmlSerializer(GetType(SerialMaster))

                    Return CType(x.Deserialize(reader), SerialMaster)
                End Using
            Catch ex As Exception
                Return newM
            End Try
        End Function

        ''' <summary>
        '''This method saves the SerialMaster to a string.
        ''' </summary>
        ''' <returns>The string.</returns>
        Friend Function ToXml() As String
            Try
                Using writer As New IO.StringWriter
                    Dim x As New XmlSerializer(GetType(SerialMaster))

                    x.Serialize(writer, Me)

                    ' A closed StringWriter keeps its text, so ToString on the next line still
                    ' returns the XML.
                    writer.Close()

                    Return writer.ToString
                End Using
            Catch ex As Exception
            End Try
            ' This is reached only when serialization throws, so the caller gets this text instead
            ' of XML.
            Return StringTable.GetText86()
        End Function

#End Region

#Region "Helper Methods"

        ''' <summary>
        '''This method gets every availabe byte in the buffer
        '''If No byte is found it returns an empty array.
        ''' </summary>
        ''' <returns>Byte Array</returns>
        Private Function ReadAvailableBytes() As Byte()
            ' VB arrays are declared by upper bound, so this array holds BytesToRead elements.
            ' Callers pass an explicit length to IsValidCrc, since a longer reply is read whole.
            Dim rcvBytes(Port.BytesToRead - 1) As Byte
            If Port.BytesToRead > 0 Then Port.Read(rcvBytes, 0, rcvBytes.Length)

            Return rcvBytes
        End Function


        ''' <summary>
        '''Send the given Message.
        ''' </summary>
        Private Sub SendMessage(ByVal message As List(Of Byte))
            Port.Write(message.ToArray(), 0, message.Count)
        End Sub

        ''' <summary>
        '''Discards the Old Data in the Buffers.
        ''' </summary>
        Private Sub DiscardBuffers()
            ' Stale input is dropped before sending, so bytes from an earlier or late reply cannot
            ' count toward the length that WaitForBytes waits for.
            Port.DiscardInBuffer()
            Port.DiscardOutBuffer()
        End Sub


        ''' <summary>
        '''This method is for checking the data reception in the serial port buffer.
        ''' </summary>
        ''' <param name="dlencheck">Lenght of expected data</param>
        ''' <returns>True if data is availabe</returns>
        Private Function WaitForBytes(ByVal dlencheck As Integer) As Boolean
            Dim w As New System.Diagnostics.Stopwatch
            w.Start()

            Do
                ' The first check comes only after one 10 ms sleep. The total wait can therefore
                ' run about one sleep past TimeOut.
                Threading.Thread.Sleep(10)

                ' This succeeds once dlencheck bytes have arrived. A shorter reply runs to the
                ' timeout, where TimeOutStatus still reads an exception reply.
                If Port.BytesToRead >= dlencheck Then Return True
            Loop While (w.ElapsedMilliseconds <= TimeOut)

            Return False
        End Function

        ''' <summary>
        ''' Status of a reply that did not reach the expected length: an exception reply, shorter
        ''' than any other, gives its exception; anything else is a time-out.
        ''' </summary>
        Private Function TimeOutStatus(ByVal message As ModbusFrame) As ModbusStatus
            Dim status As ModbusStatus = message.CheckResponse(0)
            If status = ModbusStatus.OK OrElse status = ModbusStatus.InvalidAnswer Then Return ModbusStatus.TimeOut
            Return status
        End Function

#End Region

#Region "Message Methods"

        ''' <summary>
        '''Method to poll data from the slave device
        ''' </summary>
        ''' <param name="message">Message Value</param>
        ''' <returns>ModbusStatus</returns>
        <CLSCompliant(False)> _
        Friend Function Execute(ByVal message As ModbusFrame) As ModbusStatus Implements IModbusMaster.Execute
            ' Function codes not listed here return NotImplemented without touching the port.
            Select Case message.FunctionCode
                Case ModbusDoctor.FunctionCodes.ReadHoldingRegister, ModbusDoctor.FunctionCodes.ReadInputRegister  'Read Coil's Registers
                    Return PollRegisters(message)
                Case ModbusDoctor.FunctionCodes.WriteSingleRegister  'Write Single Register
                    Return WriteRegister(message)
                Case ModbusDoctor.FunctionCodes.WriteMultipleRegisters 'Write Multiple Registers
                    Return WriteRegisters(message)
                Case ModbusDoctor.FunctionCodes.ReadCoils, ModbusDoctor.FunctionCodes.ReadDiscreteInputs  'Read Coil and Discrete Inputs
                    Return PollCoils(message)
                Case ModbusDoctor.FunctionCodes.WriteSingleCoil 'Write Single Coil
                    Return WriteCoil(message)
                Case ModbusDoctor.FunctionCodes.WriteMultipleCoils 'Write Multiple Coils
                    Return WriteCoils(message)
                Case Else                                    'This function is not implemented
                    Return ModbusStatus.NotImplemented
            End Select
        End Function

        ''' <summary>
        '''Method to read a list of Registers from the slave device
        ''' </summary>
        ''' <param name="message">Reference to the message object that is being dealt with</param>
        ''' <returns>The ModbusStatus of the request</returns>
        Private Function PollRegisters(ByVal message As ModbusFrame) As ModbusStatus
            ' A closed port is reported before anything is built or sent.
            If Port.IsOpen = False Then
                LastMessage = StringTable.GetText235()

                Return ModbusStatus.PortNotAvailable
            Else
                Try
                    ' The Build methods append, so reusing a frame without this Clear would resend
                    ' the previous request in front of the new one.
                    message.FrameBytes.Clear()

                    message.BuildRequest()          'Prepare the message

                    ' The CRC covers everything in FrameBytes at this point, so it must come after
                    ' the build and before the send.
                    Crc16.AppendCrc(message.FrameBytes)    'Computes the CRC

                    Me.DiscardBuffers()

                    Me.SendMessage(message.FrameBytes)    'Send the message

                    'Receive a message that is five bytes long plus the amount of data requested
                    message.Data.Clear()
                    'Set the Length of the answer
                    Dim lenght As Integer = 5 + (message.GetQuantity() * 2)

                    ' The expected reply is address, function code, byte count, 2 bytes per
                    ' register, then 2 CRC bytes. For example, 10 registers expect 5 + 20 = 25
                    ' bytes.
                    If Me.WaitForBytes(lenght) Then
                        message.Response = Me.ReadAvailableBytes()          'Read the answer into a byte array

                        'Check if answer has an exception
                        Dim _status As ModbusStatus = message.CheckResponse(0)
                        If _status <> ModbusStatus.OK Then
                            LastMessage = message.BytesToText(message.Response)
                            Return _status
                        Else                                           'Answer has no exception

                            'Read the value into the main array--------------------------------------------
                            Array.Copy(message.Response, 3, message.Data.Data, 0, lenght - 5)
                            'Check the crc
                            If Crc16.IsValidCrc(message.Response, lenght) = False Then             'Checks the CRC of the message
                                ' By this point Data already holds the reply payload, so on
                                ' InvalidCrc it contains unchecked bytes. GetCrc here is the value
                                ' computed over the reply.
                                LastMessage = StringTable.GetText236() & Crc16.GetCrc().ToString(StringTable.GetText101(), formatCulture) & StringTable.GetText87()
                                Return ModbusStatus.InvalidCrc
                            Else
                                LastMessage = StringTable.GetText237()
                                Return ModbusStatus.OK
                            End If
                        End If
                    Else
                        'Read the answer
                        message.Response = ReadAvailableBytes()

                        ' On timeout, Response keeps whatever partial reply arrived, and its text
                        ' goes to LastMessage.
                        LastMessage = message.BytesToText(message.Response)
                        Return TimeOutStatus(message)
                    End If
                Catch ex As Exception
                    ' Exceptions from the builders, the port or the reply handling all end up here
                    ' as the Exception status.
                    LastMessage = ex.Message

                    Return ModbusStatus.Exception
                End Try
            End If
        End Function

        ''' <summary>
        '''Method to write a list of Register in the slave device
        ''' </summary>
        ''' <param name="message">Reference to the message object that is being dealt with</param>
        ''' <returns>The ModbusStatus of the request</returns>
        Private Function WriteRegisters(ByVal message As ModbusFrame) As ModbusStatus
            If Port.IsOpen = False Then
                LastMessage = StringTable.GetText235()

                Return ModbusStatus.PortNotAvailable
            Else
                Try
                    message.FrameBytes.Clear()

                    message.BuildWriteRegistersRequest()           'Prepare the message
                    Crc16.AppendCrc(message.FrameBytes)    'Computes the CRC

                    Me.DiscardBuffers()
                    ' Only the unit id, function code and CRC of the reply are checked; the echoed
                    ' address and quantity are not compared with the request. Write replies are 8
                    ' bytes: address, function code, 2 address bytes, 2 quantity or value bytes,
                    ' and 2 CRC bytes.
                    Me.SendMessage(message.FrameBytes)    'Sends the message
                    'Receive a message that is eight bytes long
                    If Me.WaitForBytes(8) Then
                        'Read the answer into a byte array
                        message.Response = Me.ReadAvailableBytes()
                        'Check if answer has an exception
                        Dim _status As ModbusStatus = message.CheckResponse(0)
                        If _status <> ModbusStatus.OK Then
                            LastMessage = message.BytesToText(message.Response)
                            Return _status
                        Else 'No exceptuion
                            'Check the crc
                            If Crc16.IsValidCrc(message.Response, 8) = False Then             'Checks the CRC of the message
                                LastMessage = StringTable.GetText236() & Crc16.GetCrc().ToString(StringTable.GetText101(), formatCulture) & StringTable.GetText87()
                                Return ModbusStatus.InvalidCrc
                            Else 'CRC is valid
                                LastMessage = StringTable.GetText237()
                                Return ModbusStatus.OK
                            End If
                        End If


                    Else
                        'Read the answer
                        message.Response = ReadAvailableBytes()

                        LastMessage = message.BytesToText(message.Response)
                        Return TimeOutStatus(message)
                    End If
                Catch ex As Exception
                    LastMessage = ex.Message

                    Return ModbusStatus.Exception
                End Try
            End If
        End Function


        ''' <summary>
        '''Method to write a single Register in the slave device
        ''' </summary>
        ''' <param name="message">Reference to the message object that is being dealt with</param>
        ''' <returns>The ModbusStatus of the request</returns>
        Private Function WriteRegister(ByVal message As ModbusFrame) As ModbusStatus
            If Port.IsOpen = False Then
                LastMessage = StringTable.GetText235()

                Return ModbusStatus.PortNotAvailable
            Else
                Try
                    message.FrameBytes.Clear()

                    ' The reply echoes the address and the written value, which again makes 8
                    ' bytes.
                    message.BuildWriteSingleRegisterRequest()           'Prepare the message
                    Crc16.AppendCrc(message.FrameBytes)    'Computes the CRC
                    Me.DiscardBuffers()
                    Me.SendMessage(message.FrameBytes)    'Sends the message
                    'Receive a message that is eight bytes long
                    If Me.WaitForBytes(8) Then
                        'Read the answer into a byte array
                        message.Response = Me.ReadAvailableBytes()
                        'Check if answer has an exception
                        Dim _status As ModbusStatus = message.CheckResponse(0)
                        If _status <> ModbusStatus.OK Then
                            LastMessage = message.BytesToText(message.Response)
                            Return _status
                        Else 'No exceptuion
                            'Check the crc
                            If Crc16.IsValidCrc(message.Response, 8) = False Then             'Checks the CRC of the message
                                LastMessage = StringTable.GetText236() & Crc16.GetCrc().ToString(StringTable.GetText101(), formatCulture) & StringTable.GetText87()
                                Return ModbusStatus.InvalidCrc
                            Else 'CRC is valid
                                LastMessage = StringTable.GetText237()
                                Return ModbusStatus.OK
                            End If
                        End If
                    Else
                        'Read the answer
                        message.Response = ReadAvailableBytes()

                        LastMessage = message.BytesToText(message.Response)
                        Return TimeOutStatus(message)
                    End If
                Catch ex As Exception
                    LastMessage = ex.Message

                    Return ModbusStatus.Exception
                End Try
            End If
        End Function

        ''' <summary>
        '''Method to read a coil from the slave device
        ''' </summary>
        ''' <param name="message">Reference to the message object that is being dealt with</param>
        ''' <returns>The ModbusStatus of the request</returns>
        Private Function PollCoils(ByVal message As ModbusFrame) As ModbusStatus
            If Port.IsOpen = False Then
                LastMessage = StringTable.GetText235()

                Return ModbusStatus.PortNotAvailable
            Else
                Try
                    message.FrameBytes.Clear()

                    message.BuildRequest()          'Prepare the message
                    Crc16.AppendCrc(message.FrameBytes)    'Computes the CRC
                    Me.DiscardBuffers()
                    Me.SendMessage(message.FrameBytes)    'Send the message
                    'Receive a message that is five bytes long plus the amount of requested data
                    'If the requested coils are ten than two bytes of data are expected
                    message.Data.Clear()
                    'Set the Length of the answer
                    Dim lenght As Integer = 5 + (message.GetQuantity() \ 8)

                    ' A partial byte of coils still takes a whole byte. For example, 10 coils
                    ' expect 5 + 1 + 1 = 7 bytes and 16 coils expect 5 + 2 = 7.
                    If ((message.GetQuantity() Mod 8) <> 0) Then lenght += 1

                    If Me.WaitForBytes(lenght) Then
                        'Reads the answer to the byte array

                        message.Response = Me.ReadAvailableBytes()

                        'Check if answer has an exception
                        Dim _status As ModbusStatus = message.CheckResponse(0)
                        If _status <> ModbusStatus.OK Then
                            LastMessage = message.BytesToText(message.Response)
                            Return _status
                        Else                                           'Answer has no exception

                            'Read the value into the main array--------------------------------------------

                            Array.Copy(message.Response, 3, message.Data.Data, 0, lenght - 5)
                            'Check the crc
                            If Crc16.IsValidCrc(message.Response, lenght) = False Then             'Checks the CRC of the message
                                LastMessage = StringTable.GetText236() & Crc16.GetCrc().ToString(StringTable.GetText101(), formatCulture) & StringTable.GetText87()
                                Return ModbusStatus.InvalidCrc
                            Else
                                LastMessage = StringTable.GetText237()
                                Return ModbusStatus.OK
                            End If
                        End If
                    Else
                        'Read the answer
                        message.Response = ReadAvailableBytes()

                        LastMessage = message.BytesToText(message.Response)
                        Return TimeOutStatus(message)
                    End If
                Catch ex As Exception
                    LastMessage = ex.Message

                    Return ModbusStatus.Exception
                End Try
            End If
        End Function

        ''' <summary>
        '''Sets one or more coils to the image
        ''' </summary>
        ''' <param name="message">Reference to the message object that is being dealt with</param>
        ''' <returns>The ModbusStatus of the request</returns>
        Private Function WriteCoils(ByVal message As ModbusFrame) As ModbusStatus
            If Port.IsOpen = False Then
                LastMessage = StringTable.GetText235()
                Return ModbusStatus.PortNotAvailable
            Else
                Try
                    message.FrameBytes.Clear()
                    ' The single reply length used below holds for any coil count, because the
                    ' reply carries only the address and quantity, not the coil data.
                    message.BuildWriteCoilsRequest()          'Prepare the message
                    Crc16.AppendCrc(message.FrameBytes)    'Computes the CRC
                    Me.DiscardBuffers()
                    Me.SendMessage(message.FrameBytes)    'Sends the message
                    'Receive a message that is eight bytes long
                    If Me.WaitForBytes(8) Then
                        'Read the answer into byte Array
                        message.Response = Me.ReadAvailableBytes()
                        'Check if answer has an exception
                        Dim _status As ModbusStatus = message.CheckResponse(0)
                        If _status <> ModbusStatus.OK Then
                            LastMessage = message.BytesToText(message.Response)
                            Return _status
                        Else 'No exceptuion
                            'Check the crc
                            If Crc16.IsValidCrc(message.Response, 8) = False Then             'Checks the CRC of the message
                                LastMessage = StringTable.GetText236() & Crc16.GetCrc().ToString(StringTable.GetText101(), formatCulture) & StringTable.GetText87()
                                Return ModbusStatus.InvalidCrc
                            Else 'CRC is valid
                                LastMessage = StringTable.GetText237()

                                Return ModbusStatus.OK

                            End If
                        End If
                    Else
                        'Read the answer
                        message.Response = ReadAvailableBytes()

                        LastMessage = message.BytesToText(message.Response)
                        Return TimeOutStatus(message)
                    End If
                Catch ex As Exception
                    LastMessage = ex.Message

                    Return ModbusStatus.Exception
                End Try
            End If
        End Function

        ''' <summary>
        '''Sets a coil to the image
        ''' </summary>
        ''' <param name="message">Reference to the message object that is being dealt with</param>
        ''' <returns>The ModbusStatus of the request</returns>
        Private Function WriteCoil(ByVal message As ModbusFrame) As ModbusStatus
            If Port.IsOpen = False Then
                LastMessage = StringTable.GetText235()

                Return ModbusStatus.PortNotAvailable
            Else
                Try
                    message.FrameBytes.Clear()

                    ' Only Data byte 0 decides ON or OFF, as set by BuildWriteSingleCoilRequest.
                    message.BuildWriteSingleCoilRequest()           'Prepare the message
                    Crc16.AppendCrc(message.FrameBytes)    'Computes the CRC
                    Me.DiscardBuffers()
                    Me.SendMessage(message.FrameBytes)    'Sends the message
                    'Receive a message that is eight bytes long
                    If Me.WaitForBytes(8) Then
                        'ReadsTheAnswerIntoByteArray
                        message.Response = Me.ReadAvailableBytes()
                        'Check if answer has an exception
                        Dim _status As ModbusStatus = message.CheckResponse(0)
                        If _status <> ModbusStatus.OK Then
                            LastMessage = message.BytesToText(message.Response)
                            Return _status
                        Else 'No exceptuion
                            'Check the crc
                            If Crc16.IsValidCrc(message.Response, 8) = False Then             'Checks the CRC of the message
                                LastMessage = StringTable.GetText236() & Crc16.GetCrc().ToString(StringTable.GetText101(), formatCulture) & StringTable.GetText87()
                                Return ModbusStatus.InvalidCrc
                            Else 'CRC is valid
                                LastMessage = StringTable.GetText237()
                                Return ModbusStatus.OK
                            End If
                        End If
                    Else
                        'Read the answer
                        message.Response = ReadAvailableBytes()

                        LastMessage = message.BytesToText(message.Response)
                        Return TimeOutStatus(message)
                    End If
                Catch ex As Exception
                    LastMessage = ex.Message

                    Return ModbusStatus.Exception
                End Try
            End If
        End Function

        ''' <summary>
        ''' Represents Comunication Port Name.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>For CLR Compliance.</remarks>
        Public Function GetPortName() As String Implements IModbusMaster.GetPortName
            ' This is the live name of the underlying port, not the PortNames enum.
            Return SerialPortName
        End Function

        ''' <summary>
        '''Represents the last Message and Last Error.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>For CLR Compliance.</remarks>
        Public Function GetLastMessage() As String Implements IModbusMaster.GetLastMessage
            Return LastMessage
        End Function

        ''' <summary>
        '''Represents the Status of the Comunication Channel.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>For CLR Compliance.</remarks>
        Public Function IsPortOpen() As Boolean Implements IModbusMaster.IsPortOpen
            Return Port.IsOpen

        End Function

        ''' <summary>
        '''Represents a Identifier String Made Up of: Serial Port Name, Baud Rate, Parity, Data Bits, StopBits.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>For CLR Compliance.</remarks>
        Public Function GetSettingsSummary() As String Implements IModbusMaster.GetSettingsSummary
            ' Substring(1) drops the leading character of the enum member names; for example,
            ' x19200 gives "19200" and x8 gives "8". Parity and StopBits use their framework
            ' names, such as "Even" and "One".
            Return SerialPortName & StringTable.GetText238() & Me.BaudRate.ToString.Substring(1) & StringTable.GetText239() & Me.DataBits.ToString.Substring(1) & StringTable.GetText239() & Me.Parity.ToString & StringTable.GetText239() & Me.StopBits.ToString
        End Function

#End Region

        ''' <summary>
        ''' Represents ModbusType.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetModbusType() As ModbusTypes Implements IModbusMaster.GetModbusType
            ' This class always reports SerialRTU.
            Return ModbusTypes.SerialRTU
        End Function
    End Class
End Namespace

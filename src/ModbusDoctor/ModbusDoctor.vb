' Implements a Modbus TCP master and the settings object that creates it. A caller opens the
' socket with Connect, then passes a ModbusFrame to ExecuteRequest, which picks a handler by
' function code. Each handler writes the MBAP header into the frame, lets the frame append its
' request, sends it, polls for a reply, reads the reply in segments until its length field is met,
' and hands it to the frame for checking. The outcome is returned as a ModbusStatus, and a
' matching text is kept in _Message for GetLastMessage. Config keeps persisted settings in public
' fields, lazily builds one TcpMaster and one SerialMaster from them, and copies their current
' values back before saving to XML.
Imports System.Xml.Serialization
Imports System.Net.Sockets
Imports System.IO
Imports System.Threading
Imports System.ComponentModel
Imports System.Globalization
Imports App.Grid
Imports Localization

Namespace ModbusDoctor
''' <summary>
''' One instance owns one TcpClient and its NetworkStream, and requests run one at a time on the
''' caller's thread. Every handler overwrites _Message, so LastMessage always describes the latest
''' request or the latest port check.
''' </summary>
Public Class TcpMaster
    Implements IModbusMaster, IDisposable
#Region "Variables"
    ''' <summary>
    ''' Replaced on each Connect, and the older client is closed first. It stays Nothing until the
    ''' first Connect, and Connected reads that as not connected.
    ''' </summary>
    Private _objSocket As TcpClient
    ''' <summary>
    ''' Set only when Connect succeeds. All reads and writes go through it, so a handler called
    ''' before a successful Connect is stopped by the Connected check.
    ''' </summary>
    Private _objStream As NetworkStream
    Private _Message As String
    ''' <summary>
    ''' Written into bytes 0 and 1 of every request header. No code in this class assigns it.
    ''' </summary>
    Private _TransactionID As Short
    Private _ProtocolIdentifier As Short
    Private _AdresseIP As String
    ''' <summary>
    ''' Default port used by Modbus TCP. It applies when no port is given to the constructor.
    ''' </summary>
    Private _Port As Integer = 502
    ''' <summary>
    ''' Milliseconds. The same value bounds the connect wait in Connect and each polling wait in
    ''' DataAvailable.
    ''' </summary>
    Private _TimeOut As Integer = 1000
#End Region
#Region "TCP-IP Client"
    ''' <summary>
    ''' XmlSerializer, which Load uses, needs a parameterless constructor. This one leaves the
    ''' address unset until deserialization applies AdresseIP.
    ''' </summary>
    Protected Sub New()
    End Sub
    Friend Sub New(ByVal pIP As String)
        _AdresseIP = pIP
    End Sub
    Friend Sub New(ByVal pIP As String, ByVal pPort As Integer)
        _AdresseIP = pIP
        _Port = pPort
    End Sub
    Friend Function Connect() As Boolean Implements IModbusMaster.OpenPort
        Try
            ' Closes any earlier client first, so calling Connect again does not leave the
            ' previous socket open.
            If _objSocket IsNot Nothing Then _objSocket.Close()
            _objSocket = New TcpClient

            ' AdresseIP and NumPort are read here at connect time. A change made to them while
            ' disconnected takes effect on the next Connect.
            Dim connectResult As IAsyncResult = _
                 _objSocket.BeginConnect( _
                      AdresseIP, _
                      NumPort, _
                      Nothing, _
                      _objSocket)

            ' IsCompleted is also true when the attempt ended in failure, such as a refused
            ' connection. GetStream then throws on the unconnected client and the catch returns
            ' False. A client that failed or is still connecting after TimeOut is closed.
            connectResult.AsyncWaitHandle.WaitOne(TimeOut, False)
            If (connectResult.IsCompleted) Then
                _objStream = _objSocket.GetStream
                Return True
            Else
                _objSocket.Client.Close()
                Return False
            End If
        Catch ex As Exception
            _objSocket.Client.Close()
            Return False
        End Try
    End Function
    Friend Function Disconnect() As Boolean Implements IModbusMaster.ClosePort
        Try
            ' If Connect never succeeded, _objStream is Nothing. The resulting exception is caught
            ' and returns False. _objSocket is not reset here, so Connected then depends on the
            ' TcpClient's own state.
            _objStream.Close()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Starts from a master built on a default address. If the file is missing, or deserialization
    ''' throws, that default is returned, and the throw also shows a message box.
    ''' </summary>
    Friend Shared Function Load(ByVal url As String) As TcpMaster
        Dim leTcpMaster As New TcpMaster(StringTable.GetText10())
        Try
            If File.Exists(url) Then
                Using leStream As StreamReader = New StreamReader(url)
                    Dim serializer As XmlSerializer = New XmlSerializer(GetType(TcpMaster))
                    ' Deserialize returns Object. The assignment relies on an implicit conversion
                    ' to TcpMaster. Only public read/write properties (ProtocolIdentifier,
                    ' AdresseIP, NumPort, TimeOut) are restored.
                    leTcpMaster = serializer.Deserialize(leStream)
                End Using
            End If
        Catch ex As Exception
            MsgBox(StringTable.GetText234() & ex.Message, MsgBoxStyle.Critical, StringTable.GetText118())
        End Try
        Return leTcpMaster
    End Function
    ''' <summary>
    ''' Writes the same public read/write properties that Load restores. Any I/O or serialization
    ''' error is discarded silently, so the caller gets no sign of failure.
    ''' </summary>
    Friend Sub Save(ByVal url As String)
        Try
            Using aStream As StreamWriter = New StreamWriter(url)
                Dim serializer As XmlSerializer = New XmlSerializer(GetType(TcpMaster))
                serializer.Serialize(aStream, Me)
                aStream.Close()
            End Using
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Polls every 10 ms until the stream reports data or _TimeOut has elapsed. For example, with
    ''' TimeOut 1000 there are about 100 polls before it returns False. There is always at least one
    ''' 10 ms sleep, even when data is already waiting.
    ''' </summary>
    Private Function DataAvailable() As Boolean
        ' Look for incoming data.  
        Dim watch As New Stopwatch
        watch.Start()
        Do
            System.Threading.Thread.Sleep(10)
            If _objStream.DataAvailable Then
                Return True
            End If
        Loop While watch.ElapsedMilliseconds <= _TimeOut
        Return False
    End Function
    Private Function ReadFromStream() As Byte()
        ' A VB array bound is inclusive, so the buffer holds the Available count read here. Read
        ' fills only what is already buffered; while the MBAP length (bytes 4 and 5) counts more
        ' bytes than have arrived, the next segments are waited for and added.
        Dim incomingBytes(_objSocket.Available - 1) As Byte
        If _objSocket.Available > 0 Then
            _objStream.Read(incomingBytes, 0, incomingBytes.Length)
        End If
        ' Example: header bytes 4 and 5 are 0x00 and 0x07, so the full reply is 6 + 7 = 13 bytes.
        ' If only 8 bytes arrived at first, the loop waits and appends the rest. If no more
        ' arrives within TimeOut, the 8 bytes are returned as they are. A reply shorter than 6
        ' bytes is returned without waiting.
        While incomingBytes.Length >= 6 AndAlso incomingBytes.Length < 6 + incomingBytes(4) * 256 + incomingBytes(5) AndAlso DataAvailable()
            Dim received As Integer = incomingBytes.Length
            ' Grows the array by exactly the number of bytes now buffered, so the next Read fills
            ' only the new tail.
            ReDim Preserve incomingBytes(received + _objSocket.Available - 1)
            _objStream.Read(incomingBytes, received, incomingBytes.Length - received)
        End While
        Return incomingBytes
    End Function
    ''' <summary>
    ''' Sends the whole frame in one Write call. A broken connection throws here, and the caller's
    ''' catch reports that as ModbusStatus.Exception.
    ''' </summary>
    Private Sub WriteXmitToStream(ByVal pMessage As List(Of Byte))
        _objStream.Write(pMessage.ToArray, 0, pMessage.Count)
    End Sub
    <CLSCompliant(False)> _
    Friend Function ExecuteRequest(ByVal tMsg As ModbusFrame) As ModbusStatus Implements IModbusMaster.Execute
        ' Holding and input registers share one reader, as do coils and discrete inputs. Any other
        ' function code returns NotImplemented without touching the socket or _Message.
        Select Case tMsg.FunctionCode
            Case FunctionCodes.ReadHoldingRegister, FunctionCodes.ReadInputRegister
                Return ReadRegister(tMsg)
            Case FunctionCodes.WriteSingleRegister
                Return WriteSingleRegister(tMsg)
            Case FunctionCodes.WriteMultipleRegisters
                Return WriteMultipleRegister(tMsg)
            Case FunctionCodes.ReadCoils, FunctionCodes.ReadDiscreteInputs
                Return ReadCoilsDiscrets(tMsg)
            Case FunctionCodes.WriteSingleCoil
                Return WriteSingleCoils(tMsg)
            Case FunctionCodes.WriteMultipleCoils
                Return WriteMultipleCoils(tMsg)
            Case Else
                Return ModbusStatus.NotImplemented
        End Select
    End Function
    ''' <summary>
    ''' Returns PortNotAvailable before building anything when no connection is open. Otherwise, on
    ''' success, it copies the register bytes of the reply into tMsg.Data.Data.
    ''' </summary>
    Private Function ReadRegister(ByVal tMsg As ModbusFrame) As ModbusStatus
        If Connected = False Then
            _Message = StringTable.GetText240()
            Return ModbusStatus.PortNotAvailable
        End If
        Try
            tMsg.FrameBytes.Clear()
            ' Shifting a Short keeps its sign, so a negative identifier makes Convert.ToByte
            ' throw. The catch below then reports Exception.
            tMsg.FrameBytes.Add(Convert.ToByte(Me.TransactionIdentifier >> 8))
            tMsg.FrameBytes.Add(Convert.ToByte(Me.TransactionIdentifier And &HFF))
            tMsg.FrameBytes.Add(Convert.ToByte(ProtocolIdentifier >> 8))
            tMsg.FrameBytes.Add(Convert.ToByte(ProtocolIdentifier And &HFF))
            ' The length field is fixed at 6 and is not recomputed after BuildRequest, unlike in
            ' the write handlers.
            tMsg.FrameBytes.Add(&H0)
            tMsg.FrameBytes.Add(&H6)
            tMsg.BuildRequest()
            WriteXmitToStream(tMsg.FrameBytes)
            ' Nine bytes come before the data: the 6-byte MBAP header, then unit id, function code
            ' and byte count. Example: reading 10 registers gives 9 + 20 = 29, and 20 bytes are
            ' copied.
            Dim lenExpected As Integer = 9 + (tMsg.GetQuantity() * 2)
            If DataAvailable() Then
                tMsg.Response = ReadFromStream()
                Dim result As ModbusStatus = tMsg.CheckResponse(6)
                If result <> ModbusStatus.OK Then
                    _Message = tMsg.BytesToText(tMsg.Response)
                    Return result
                End If
                ' If the reply is shorter than lenExpected, or Data.Data is smaller than the
                ' count, Array.Copy throws, and the result becomes Exception rather than OK.
                Array.Copy(tMsg.Response, 9, tMsg.Data.Data, 0, lenExpected - 9)
                _Message = StringTable.GetText237()
                Return ModbusStatus.OK
            Else
                ' Even after a timeout, whatever bytes did arrive (possibly none) are read, so
                ' they are cleared from the stream and shown in the message text.
                tMsg.Response = ReadFromStream()
                _Message = tMsg.BytesToText(tMsg.Response)
                Return ModbusStatus.TimeOut
            End If
        Catch ex As Exception
            _Message = ex.Message
            Return ModbusStatus.Exception
        End Try
    End Function
    ''' <summary>
    ''' Same send, wait and check flow as ReadRegister. No data is copied back on success.
    ''' </summary>
    Private Function WriteMultipleRegister(ByVal tMsg As ModbusFrame) As ModbusStatus
        If Connected = False Then
            _Message = StringTable.GetText240()
            Return ModbusStatus.PortNotAvailable
        End If
        Try
            tMsg.FrameBytes.Clear()
            tMsg.FrameBytes.Add(Convert.ToByte(Me.TransactionIdentifier >> 8))
            tMsg.FrameBytes.Add(Convert.ToByte(Me.TransactionIdentifier And &HFF))
            tMsg.FrameBytes.Add(Convert.ToByte(ProtocolIdentifier >> 8))
            tMsg.FrameBytes.Add(Convert.ToByte(ProtocolIdentifier And &HFF))
            ' Length placeholder. The real value is only known after the builder has appended the
            ' request.
            tMsg.FrameBytes.Add(&H0)
            tMsg.FrameBytes.Add(&H0)
            tMsg.BuildWriteRegistersRequest()

            ' Everything after the first 6 header bytes is counted, big-endian. Example: a frame
            ' of 300 bytes gives 294, written as 0x01 and 0x26. A frame over 65541 bytes would
            ' make Convert.ToByte throw.
            Dim DataLen As Integer = tMsg.FrameBytes.Count - 6
            tMsg.FrameBytes(4) = Convert.ToByte(DataLen >> 8)
            tMsg.FrameBytes(5) = Convert.ToByte(DataLen And &HFF)
            WriteXmitToStream(tMsg.FrameBytes)
            If DataAvailable() Then
                tMsg.Response = ReadFromStream()
                Dim result As ModbusStatus = tMsg.CheckResponse(6)
                If result <> ModbusStatus.OK Then
                    _Message = tMsg.BytesToText(tMsg.Response)
                    Return result
                End If
                _Message = StringTable.GetText237()
                Return ModbusStatus.OK
            Else
                tMsg.Response = ReadFromStream()
                _Message = tMsg.BytesToText(tMsg.Response)
                Return ModbusStatus.TimeOut
            End If
        Catch ex As Exception
            _Message = ex.Message
            Return ModbusStatus.Exception
        End Try
    End Function
    ''' <summary>
    ''' Mirrors WriteMultipleRegister, with BuildWriteSingleRegisterRequest filling the frame. The
    ''' length field is patched the same way.
    ''' </summary>
    Private Function WriteSingleRegister(ByVal tMsg As ModbusFrame) As ModbusStatus
        If Connected = False Then
            _Message = StringTable.GetText240()
            Return ModbusStatus.PortNotAvailable
        End If
        Try
            tMsg.FrameBytes.Clear()
            tMsg.FrameBytes.Add(Convert.ToByte(Me.TransactionIdentifier >> 8))
            tMsg.FrameBytes.Add(Convert.ToByte(Me.TransactionIdentifier And &HFF))
            tMsg.FrameBytes.Add(Convert.ToByte(ProtocolIdentifier >> 8))
            tMsg.FrameBytes.Add(Convert.ToByte(ProtocolIdentifier And &HFF))
            tMsg.FrameBytes.Add(&H0)
            tMsg.FrameBytes.Add(&H0)
            tMsg.BuildWriteSingleRegisterRequest()
            Dim DataLen As Integer = tMsg.FrameBytes.Count - 6
            tMsg.FrameBytes(4) = Convert.ToByte(DataLen >> 8)
            tMsg.FrameBytes(5) = Convert.ToByte(DataLen And &HFF)

            WriteXmitToStream(tMsg.FrameBytes)
            If DataAvailable() Then
                tMsg.Response = ReadFromStream()
                Dim result As ModbusStatus = tMsg.CheckResponse(6)
                If result <> ModbusStatus.OK Then
                    _Message = tMsg.BytesToText(tMsg.Response)
                    Return result
                End If

                _Message = StringTable.GetText237()
                Return ModbusStatus.OK
            Else
                tMsg.Response = ReadFromStream()
                _Message = tMsg.BytesToText(tMsg.Response)
                Return ModbusStatus.TimeOut
            End If
        Catch ex As Exception
            _Message = ex.Message
            Return ModbusStatus.Exception
        End Try
    End Function
    ''' <summary>
    ''' Coil and discrete-input states come back packed eight to a byte, so the expected data length
    ''' is rounded up.
    ''' </summary>
    Private Function ReadCoilsDiscrets(ByVal tMsg As ModbusFrame) As ModbusStatus
        If Connected = False Then
            _Message = StringTable.GetText240()
            Return ModbusStatus.PortNotAvailable
        End If
        Try
            tMsg.FrameBytes.Clear()
            tMsg.FrameBytes.Add(Convert.ToByte(Me.TransactionIdentifier >> 8))
            tMsg.FrameBytes.Add(Convert.ToByte(Me.TransactionIdentifier And &HFF))
            tMsg.FrameBytes.Add(Convert.ToByte(ProtocolIdentifier >> 8))
            tMsg.FrameBytes.Add(Convert.ToByte(ProtocolIdentifier And &HFF))
            tMsg.FrameBytes.Add(&H0)
            tMsg.FrameBytes.Add(&H6)
            tMsg.BuildRequest()
            WriteXmitToStream(tMsg.FrameBytes)
            ' Example: quantity 10 gives 9 + 1 = 10, and since 10 Mod 8 is 2 it becomes 11. Two
            ' data bytes are then copied.
            Dim lenExpected As Integer = 9 + (tMsg.GetQuantity() \ 8)
            If (tMsg.GetQuantity() Mod 8) <> 0 Then
                lenExpected += 1
            End If
            If DataAvailable() Then
                tMsg.Response = ReadFromStream()
                Dim result As ModbusStatus = tMsg.CheckResponse(6)
                If result <> ModbusStatus.OK Then
                    _Message = tMsg.BytesToText(tMsg.Response)
                    Return result
                End If
                Array.Copy(tMsg.Response, 9, tMsg.Data.Data, 0, lenExpected - 9)
                _Message = StringTable.GetText237()
                Return ModbusStatus.OK
            Else
                tMsg.Response = ReadFromStream()
                _Message = tMsg.BytesToText(tMsg.Response)
                Return ModbusStatus.TimeOut
            End If
        Catch ex As Exception
            _Message = ex.Message
            Return ModbusStatus.Exception
        End Try
    End Function
    ''' <summary>
    ''' Same flow as the other write handlers, with BuildWriteCoilsRequest filling the frame.
    ''' </summary>
    Private Function WriteMultipleCoils(ByVal tMsg As ModbusFrame) As ModbusStatus
        If Connected = False Then
            _Message = StringTable.GetText240()
            Return ModbusStatus.PortNotAvailable
        End If
        Try
            tMsg.FrameBytes.Clear()
            tMsg.FrameBytes.Add(Convert.ToByte(Me.TransactionIdentifier >> 8))
            tMsg.FrameBytes.Add(Convert.ToByte(Me.TransactionIdentifier And &HFF))
            tMsg.FrameBytes.Add(Convert.ToByte(ProtocolIdentifier >> 8))
            tMsg.FrameBytes.Add(Convert.ToByte(ProtocolIdentifier And &HFF))
            tMsg.FrameBytes.Add(&H0)
            tMsg.FrameBytes.Add(&H0)
            tMsg.BuildWriteCoilsRequest()

            Dim DataLen As Integer = tMsg.FrameBytes.Count - 6
            tMsg.FrameBytes(4) = Convert.ToByte(DataLen >> 8)
            tMsg.FrameBytes(5) = Convert.ToByte(DataLen And &HFF)
            WriteXmitToStream(tMsg.FrameBytes)
            If DataAvailable() Then
                tMsg.Response = ReadFromStream()
                Dim result As ModbusStatus = tMsg.CheckResponse(6)
                If result <> ModbusStatus.OK Then
                    _Message = tMsg.BytesToText(tMsg.Response)
                    Return result
                End If
                _Message = StringTable.GetText237()
                Return ModbusStatus.OK
            Else
                tMsg.Response = ReadFromStream()
                _Message = tMsg.BytesToText(tMsg.Response)
                Return ModbusStatus.TimeOut
            End If
        Catch ex As Exception
            _Message = ex.Message
            Return ModbusStatus.Exception
        End Try
    End Function
    ''' <summary>
    ''' Same flow as the other write handlers, with BuildWriteSingleCoilRequest filling the frame.
    ''' </summary>
    Private Function WriteSingleCoils(ByVal tMsg As ModbusFrame) As ModbusStatus
        If Connected = False Then
            _Message = StringTable.GetText240()
            Return ModbusStatus.PortNotAvailable
        End If
        Try
            tMsg.FrameBytes.Clear()
            tMsg.FrameBytes.Add(Convert.ToByte(Me.TransactionIdentifier >> 8))
            tMsg.FrameBytes.Add(Convert.ToByte(Me.TransactionIdentifier And &HFF))
            tMsg.FrameBytes.Add(Convert.ToByte(ProtocolIdentifier >> 8))
            tMsg.FrameBytes.Add(Convert.ToByte(ProtocolIdentifier And &HFF))
            tMsg.FrameBytes.Add(&H0)
            tMsg.FrameBytes.Add(&H0)
            tMsg.BuildWriteSingleCoilRequest()
            Dim DataLen As Integer = tMsg.FrameBytes.Count - 6
            tMsg.FrameBytes(4) = Convert.ToByte(DataLen >> 8)
            tMsg.FrameBytes(5) = Convert.ToByte(DataLen And &HFF)
            WriteXmitToStream(tMsg.FrameBytes)
            If DataAvailable() Then
                tMsg.Response = ReadFromStream()
                Dim result As ModbusStatus = tMsg.CheckResponse(6)
                If result <> ModbusStatus.OK Then
                    _Message = tMsg.BytesToText(tMsg.Response)
                    Return result
                End If
                _Message = StringTable.GetText237()
                Return ModbusStatus.OK
            Else
                tMsg.Response = ReadFromStream()
                _Message = tMsg.BytesToText(tMsg.Response)
                Return ModbusStatus.TimeOut
            End If
        Catch ex As Exception
            _Message = ex.Message
            Return ModbusStatus.Exception
        End Try
    End Function
#End Region
#Region "Properties"
    <Browsable(False)> _
    Friend ReadOnly Property TransactionIdentifier As Short
        Get
            Return _TransactionID
        End Get
    End Property
    ''' <summary>
    ''' Sent as header bytes 2 and 3 of every request. It is a public read/write property, so
    ''' XmlSerializer saves and restores it.
    ''' </summary>
    <Browsable(False), DisplayName("Property Identifier")> _
    Public Property ProtocolIdentifier() As Short
        Get
            Return _ProtocolIdentifier
        End Get
        Set(ByVal value As Short)
            _ProtocolIdentifier = value
        End Set
    End Property
    <DisplayName("Adresse IP")> _
    Public Property AdresseIP() As String
        Get
            Return _AdresseIP
        End Get
        Set(ByVal value As String)
            ' Changes are ignored while connected, so the endpoint of a live connection never
            ' changes behind it.
            If Not Connected Then _AdresseIP = value
        End Set
    End Property
    Public Property NumPort() As Integer
        Get
            Return _Port
        End Get
        Set(ByVal value As Integer)
            ' Ignored while connected, as for AdresseIP.
            If Not Connected Then _Port = value
        End Set
    End Property
    ''' <summary>
    ''' Can change at any time. The new value applies to the next connect wait or polling loop.
    ''' </summary>
    Public Property TimeOut() As Integer
        Get
            Return _TimeOut
        End Get
        Set(ByVal value As Integer)
            _TimeOut = value
        End Set
    End Property
    <Browsable(False)> _
    Friend ReadOnly Property LastMessage() As String
        Get
            Return _Message
        End Get
    End Property
    Private Function GetLastMessage() As String Implements IModbusMaster.GetLastMessage
        Return Me.LastMessage
    End Function
    <Browsable(False)> _
    Friend ReadOnly Property ConnectionString() As String
        Get
            ' Joins the address and the port with a localized separator. The port is formatted
            ' with the current culture.
            Return AdresseIP & StringTable.GetText241() & NumPort.ToString(CultureInfo.CurrentCulture)
        End Get
    End Property
    Private Function GetSettingsSummary() As String Implements IModbusMaster.GetSettingsSummary
        Return Me.ConnectionString
    End Function
    ''' <summary>
    ''' False until Connect has created a client. After that it reflects TcpClient.Connected as of
    ''' the last socket operation, not a fresh check of the peer.
    ''' </summary>
    <Browsable(False)> _
    Friend ReadOnly Property Connected As Boolean
        Get
            If _objSocket Is Nothing Then
                Return False
            Else
                Return _objSocket.Connected
            End If
        End Get
    End Property
    Private Function IsPortOpen() As Boolean Implements IModbusMaster.IsPortOpen
        Return Me.Connected
    End Function
    <Browsable(False)> _
    Friend ReadOnly Property Address As String
        Get
            Return AdresseIP
        End Get
    End Property
    Private Function GetPortName() As String Implements IModbusMaster.GetPortName
        Return Me.Address
    End Function
    <Browsable(False)> _
    Friend ReadOnly Property ModbusType As ModbusTypes
        Get
            Return ModbusTypes.TcpIP
        End Get
    End Property
    Private Function GetModbusType() As ModbusTypes Implements IModbusMaster.GetModbusType
        Return Me.ModbusType
    End Function
#End Region
#Region "Implémentation du Disposable Pattern"
    Dim disposedValue As Boolean  'Pour trouver les appels redondants

    ''' <summary>
    ''' The disposing flag is not consulted, so both objects are closed whichever way this is
    ''' called. disposedValue makes later calls do nothing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            ' Libérer ici vos propres ressources partagées
            If Not IsNothing(_objSocket) Then _objSocket.Close()
            If Not IsNothing(_objStream) Then _objStream.Dispose()

        End If
        Me.disposedValue = True
    End Sub

    Friend Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Ne mettez pas de code ici. Placez ce code Dans l'overload
        '  Dispose(ByVal disposing as Boolean)
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
''' <summary>
''' Application settings saved as XML next to the executable. Only the public fields are serialized,
''' while the two cached masters are rebuilt from them on demand.
''' </summary>
<System.Reflection.Obfuscation(Feature:="renaming", ApplyToMembers:=True)> _
Public Class Config
    Public Enum ModbusTypes
        RTU = 0
        TCP = 1
    End Enum
    Public LicenceAgreement As Boolean
    ''' <summary>
    ''' This nested enum is separate from the ModbusTypes that TcpMaster returns, and its names
    ''' differ.
    ''' </summary>
    Public ModbusType As ModbusTypes = ModbusTypes.TCP
    Public IP As String = StringTable.GetText10()
    Public Port As Integer = 502
    ''' <summary>
    ''' Serial settings kept as an XML string, which SerialMaster.FromXml and ToXml convert.
    ''' </summary>
    Public RtuSettings As String = StringTable.GetText11()
    Public TimeOut As Integer = 1000
    Private _SerialMasterCourant As SerialMaster
    Private _TCPMasterCourant As TcpMaster

    ''' <summary>
    ''' Created once from RtuSettings on first use. Later edits to RtuSettings do not affect an
    ''' instance that already exists.
    ''' </summary>
    Friend Function SerialMasterCourant() As SerialMaster
        If _SerialMasterCourant Is Nothing Then
            _SerialMasterCourant = SerialMaster.FromXml(RtuSettings)
        End If
        Return _SerialMasterCourant
    End Function
    ''' <summary>
    ''' Created once from IP, Port and TimeOut on first use. After that, the master's own
    ''' properties, not these fields, are the live settings.
    ''' </summary>
    Friend Function TCPMasterCourant() As TcpMaster
        If _TCPMasterCourant Is Nothing Then
            _TCPMasterCourant = New TcpMaster(IP, Port)
            _TCPMasterCourant.TimeOut = TimeOut
        End If
        Return _TCPMasterCourant
    End Function
    ''' <summary>
    ''' Returns False on any I/O or serialization error and True otherwise.
    ''' </summary>
    Public Function Sauve() As Boolean
        Try
            Using writer As StreamWriter = New StreamWriter(Application.StartupPath & StringTable.GetText12())
                Dim ser As XmlSerializer = New XmlSerializer(GetType(Config))
                ' Copies the live master settings back into the fields before serializing, so
                ' edits made on the masters are persisted. These calls create both masters if they
                ' do not exist yet.
                IP = TCPMasterCourant.AdresseIP
                Port = TCPMasterCourant.NumPort
                TimeOut = TCPMasterCourant.TimeOut
                RtuSettings = SerialMasterCourant.ToXml
                ser.Serialize(writer, Me)
                writer.Close()
            End Using
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns the saved settings when the file exists and deserializes. A missing file, or any
    ''' error while reading, gives a new Config with its default values instead.
    ''' </summary>
    Public Shared Function Charge() As Config
        Try
            If File.Exists(Application.StartupPath & StringTable.GetText12()) Then
                Using reader As StreamReader = New StreamReader(Application.StartupPath & StringTable.GetText12())
                    Dim ser As XmlSerializer = New XmlSerializer(GetType(Config))
                    Return ser.Deserialize(reader)
                End Using
            End If
        Catch ex As Exception
        End Try
        Return New Config
    End Function
End Class
End Namespace

Imports System.IO
Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Threading.Tasks

''' <summary>
''' The masters' error paths on the wire: no connection, no answer, exception replies and a bad
''' CRC. RAW4 is the far end of the serial line COM4, where the test answers itself.
''' </summary>
Public Class MasterTests

    ''' <summary>
    ''' Builds a new request on each call that reads one holding register at address 0 from slave 1.
    ''' </summary>
    Private Shared Function Frame() As ModbusFrame
        Return New ModbusFrame(1, FunctionCodes.ReadHoldingRegister, 0, 1)
    End Function

    <Fact>
    Public Sub TcpErrorPaths()
        ' This master has not connected yet, so its first request returns PortNotAvailable with
        ' the message "Not connected.". The same master is connected to the slave on port 5020
        ' near the end of the test.
        Dim master As New TcpMaster("127.0.0.1", 5020) With {.TimeOut = 200}
        Assert.Equal(ModbusStatus.PortNotAvailable, master.ExecuteRequest(Frame()))
        Assert.Equal("Not connected.", master.LastMessage)
        ' Port 0 lets the system pick a free port. The listener is started but never accepts, so a
        ' connection completes through its queue while nothing is ever answered.
        Dim silent As New TcpListener(IPAddress.Loopback, 0)
        silent.Start()
        Dim closed As Integer = CType(silent.LocalEndpoint, IPEndPoint).Port
        ' The port one above the listener's is taken to have no listener, so Connect is refused
        ' and returns False.
        Using refused As New TcpMaster("127.0.0.1", closed + 1)
            Assert.False(refused.Connect())
        End Using
        ' Connect succeeds against the silent listener. No reply ever comes, so the request ends
        ' with TimeOut after 200 ms.
        Using mute As New TcpMaster("127.0.0.1", closed) With {.TimeOut = 200}
            Assert.True(mute.Connect())
            Assert.Equal(ModbusStatus.TimeOut, mute.ExecuteRequest(Frame()))
        End Using
        silent.Stop()
        ' A slave whose accept queue is full answers only after the time-out: the master gives up
        ' and stays unconnected.
        Dim busy As New TcpListener(IPAddress.Loopback, 0)
        busy.Start(1)
        Dim full As Integer = CType(busy.LocalEndpoint, IPEndPoint).Port
        ' The two filler clients are created before the master, so they take the queue's places
        ' ahead of it.
        Dim fillers As TcpClient() = {New TcpClient("127.0.0.1", full), New TcpClient("127.0.0.1", full)}
        Using late As New TcpMaster("127.0.0.1", full) With {.TimeOut = 200}
            Assert.False(late.Connect())
            ' The fillers are accepted only after Connect has already returned False. The 1.5 s
            ' sleep leaves time for the master's attempt to complete late, and the master must
            ' still report itself unconnected and refuse requests.
            busy.AcceptTcpClient().Close()
            busy.AcceptTcpClient().Close()
            Thread.Sleep(1500)
            Assert.False(late.Connected)
            Assert.Equal(ModbusStatus.PortNotAvailable, late.ExecuteRequest(Frame()))
        End Using
        busy.Stop()
        Assert.True(master.Connect())
        ' Input registers 99 and 100 are out of the slave's range, so it sends exception code 2,
        ' which maps to IllegalAddress.
        Dim outside As New ModbusFrame(1, FunctionCodes.ReadInputRegister, 99, 2)
        Assert.Equal(ModbusStatus.IllegalAddress, master.ExecuteRequest(outside))
        ' LastMessage holds the reply in hex: transaction 0, protocol 0, length 3, unit 1,
        ' function 0x84 (0x04 with the exception bit set) and code 2.
        Assert.StartsWith("00 00 00 00 00 03 01 84 02 ", master.LastMessage)
        Assert.True(master.Disconnect())
        Assert.False(master.Connected)
    End Sub

    <Fact>
    Public Sub TcpReplyInTwoSegments()
        Dim slave As New TcpListener(IPAddress.Loopback, 0)
        slave.Start()
        ' The slave sends the header, function 3 and byte count 4, then waits 100 ms before
        ' sending the four data bytes. The master must keep reading until the length announced in
        ' the header has arrived.
        Dim serving As Task = Task.Run(Sub()
                                           Using peer As TcpClient = slave.AcceptTcpClient()
                                               Dim request(11) As Byte
                                               ' The 12 request bytes are the 7-byte header plus
                                               ' function, address and quantity; they are read and
                                               ' not checked.
                                               peer.GetStream().Read(request, 0, 12)
                                               peer.GetStream().Write({0, 0, 0, 0, 0, 7, 1, 3, 4}, 0, 9)
                                               Thread.Sleep(100)
                                               peer.GetStream().Write({3, &HE8, 3, &HE9}, 0, 4)
                                           End Using
                                       End Sub)
        Using master As New TcpMaster("127.0.0.1", CType(slave.LocalEndpoint, IPEndPoint).Port)
            Assert.True(master.Connect())
            Dim reply As New ModbusFrame(1, FunctionCodes.ReadHoldingRegister, 0, 2)
            Assert.Equal(ModbusStatus.OK, master.ExecuteRequest(reply))
            ' Data bytes 03 E8 and 03 E9, read big-endian, give 1000 and 1001.
            Assert.Equal({1000S, 1001S}, {reply.Data.GetShort(0), reply.Data.GetShort(2)})
        End Using
        ' Wait surfaces any failure inside the serving task and ensures the slave side has
        ' finished before the listener stops.
        serving.Wait()
        slave.Stop()
    End Sub

    <Fact>
    Public Sub RtuErrorPaths()
        ' COM19 is expected to be absent, so OpenPort fails and Execute answers PortNotAvailable
        ' with a fixed message.
        Using missing As New SerialMaster("COM19", 19200, Parity.None, 8, StopBits.One, 200)
            Assert.False(missing.OpenPort())
            Assert.Equal(ModbusStatus.PortNotAvailable, missing.Execute(Frame()))
            Assert.Equal("Serial port not open.", missing.GetLastMessage())
        End Using
        Using master As New SerialMaster("COM4", 19200, Parity.None, 8, StopBits.One, 300)
            Assert.True(master.OpenPort())
            ' RAW4 is not open yet, so nothing answers this first request and it ends in TimeOut
            ' after 300 ms.
            Assert.Equal(ModbusStatus.TimeOut, master.Execute(Frame()))
            Using peer As New FileStream("RAW4", FileMode.Open, FileAccess.ReadWrite)
                ' Starts a request on a worker task and waits 100 ms so the master is already
                ' waiting for a reply. It then writes the given reply at RAW4 and returns the
                ' status the master reached; the request bytes are never read.
                Dim answer = Function(reply As List(Of Byte)) As ModbusStatus
                                 Dim request As Task(Of ModbusStatus) = Task.Run(Function() master.Execute(Frame()))
                                 Thread.Sleep(100)
                                 peer.Write(reply.ToArray(), 0, reply.Count)
                                 peer.Flush()
                                 Return request.Result
                             End Function
                ' Slave 1, function 3, byte count 2 and value 03 E8 are followed by two zero bytes
                ' where the CRC belongs, so the CRC check fails.
                Assert.Equal(ModbusStatus.InvalidCrc, answer(New List(Of Byte) From {1, 3, 2, 3, &HE8, 0, 0}))
                Assert.StartsWith("Invalid CRC, computed ", master.GetLastMessage())
                Dim exception As New List(Of Byte) From {1, &H83, 2}
                ' AppendCrc adds the two CRC bytes, so this exception reply (function 0x83, code
                ' 2) passes the CRC check and maps to IllegalAddress.
                Crc16.AppendCrc(exception)
                Assert.Equal(ModbusStatus.IllegalAddress, answer(exception))
                Dim good As New List(Of Byte) From {1, 3, 2, 3, &HE8}
                Crc16.AppendCrc(good)
                Assert.Equal(ModbusStatus.OK, answer(good))
                ' The good reply followed by one extra zero byte still returns OK.
                Assert.Equal(ModbusStatus.OK, answer(New List(Of Byte)(good.Concat({CByte(0)}))))
            End Using
            Assert.True(master.ClosePort())
            Assert.False(master.IsPortOpen())
        End Using
    End Sub

End Class

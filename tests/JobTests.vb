Imports System.Globalization

''' <summary>
''' One short test a job, through the main form and its controls, against the slave stand-in
''' (stubs/modbus_slave.py) on TCP port 5020 or on COM3.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' ModbusTypeComboBox index 0 selects RTU and index 1 selects TCP. Each switch is checked three
    ''' ways: the status label shows the new master's settings, Config.Charge reads back the saved
    ''' type, and PingToolButton is visible only for TCP.
    ''' </summary>
    <Fact>
    Public Sub ChoosingTheTransportChangesTheMasterSavesAndShowsPingForTcpOnly()
        Using main As FModbusDoctor = Start()
            main.ModbusTypeComboBox.SelectedIndex = 0
            ' The RTU summary is the port name, a space, then the line settings, so only the
            ' prefix is checked.
            Assert.StartsWith("COM1 19200", main.ConnectionStatusLabel.Text)
            Assert.Equal(Config.ModbusTypes.RTU, Config.Charge().ModbusType)
            Assert.False(main.PingToolButton.Visible)
            main.ModbusTypeComboBox.SelectedIndex = 1
            ' The TCP summary is the IP address, a colon and the port.
            Assert.Equal("127.0.0.1:502", main.ConnectionStatusLabel.Text)
            Assert.Equal(Config.ModbusTypes.TCP, Config.Charge().ModbusType)
            Assert.True(main.PingToolButton.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheSettingsPanelShowsAndSavesTheSettings()
        Using main As FModbusDoctor = Start()
            ' Opening the settings panel disables MainToolStrip. Closing it with BFermer must
            ' enable the strip again, show the new port 5020 in the label and save that port.
            main.ConnectButtonProperty.PerformClick()
            Assert.True(Panel(main).Visible)
            Assert.False(main.MainToolStrip.Enabled)
            DirectCast(Panel(main).SelectedObject, TcpMaster).NumPort = 5020
            Panel(main).BFermer.PerformClick()
            Assert.True(main.MainToolStrip.Enabled)
            Assert.Equal("127.0.0.1:5020", main.ConnectionStatusLabel.Text)
            Assert.Equal(5020, Config.Charge().Port)
        End Using
    End Sub

    ''' <summary>
    ''' This test runs once over TCP (False) and once over RTU (True). While connected, BConnect,
    ''' the transport choice and Bfr are disabled.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ConnectAndDisconnect(ByVal rtu As Boolean)
        Using main As FModbusDoctor = StartOn(rtu)
            main.BConnect.PerformClick()
            Assert.Equal("Connected.", main.LStatus.Text)
            Assert.False(main.BConnect.Enabled)
            Assert.False(main.ModbusTypeComboBox.Enabled)
            Assert.False(main.Bfr.Enabled)
            main.DisconnectButtonProperty.PerformClick()
            Assert.True(main.BConnect.Enabled)
            Assert.True(main.ModbusTypeComboBox.Enabled)
        End Using
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ReadTheFourFunctions(ByVal rtu As Boolean)
        Using main As FModbusDoctor = StartOn(rtu)
            main.BConnect.PerformClick()
            Assert.Equal({"1", "0", "0", "1", "0"}, Read(main, 0, "0", "5"))
            Assert.Equal({"0", "1", "0"}, Read(main, 1, "1", "3"))
            Assert.Equal({"1002", "1003"}, Read(main, 2, "2", "2"))
            Assert.Equal({"2007"}, Read(main, 3, "7", "1"))
            ' Cell (1, 0) shows the start address 7 of the last read.
            Assert.Equal("7", main.ValueGrid(1, 0).GetText())
            ' After four reads the status still says 1 and 1, so the counts cover only the last
            ' read.
            Assert.Equal("Requests: 1, answers: 1.", main.LStatus.Text)
            Assert.Equal(Color.Black, main.ValueGrid.ForeColor)
            main.DisconnectButtonProperty.PerformClick()
        End Using
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub ReadErrorsShowInTheStatus(ByVal rtu As Boolean)
        Using main As FModbusDoctor = StartOn(rtu)
            ' No connection exists yet and auto-connect is off, so this read ends with the
            ' closed-port status and red grid text.
            Read(main, 2, "0", "1")
            Assert.StartsWith("Port not available", main.LStatus.Text)
            Assert.Equal(Color.Red, main.ValueGrid.ForeColor)
            main.CkConnexionAuto.Checked = True
            ' With CkConnexionAuto checked, the read connects by itself. Register 99 draws an
            ' illegal data address reply.
            Read(main, 2, "99", "2")
            Assert.StartsWith("Illegal data address", main.LStatus.Text)
            Assert.Equal(Color.Red, main.LStatus.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub CyclicReadStopsOnTheStopButton()
        Using main As FModbusDoctor = StartOn(False)
            main.CkConnexionAuto.Checked = True
            main.CyclicCheckBox.Checked = True
            Assert.True(main.StopCycleButton.Enabled)
            Dim atStop As String = Nothing
            Dim started As Integer = Environment.TickCount
            ' The Tick handler runs while Read is still going, so the cycle must keep the message
            ' loop running. The 5000 ms cap stops the cycle even if the count never reaches 3; in
            ' that case the StartsWith check below fails.
            Dim stopper As New Timer With {.Interval = 20}
            AddHandler stopper.Tick, Sub()
                                         If main.LStatus.Text.StartsWith("Requests: 3,") OrElse Environment.TickCount - started > 5000 Then
                                             stopper.Stop()
                                             atStop = main.LStatus.Text
                                             main.StopCycleButton.PerformClick()
                                         End If
                                     End Sub
            stopper.Start()
            Read(main, 2, "0", "1")
            Assert.StartsWith("Requests: 3,", atStop)
            ' Stopping the cycle unchecks CyclicCheckBox and enables CadreBoutons again.
            Assert.False(main.CyclicCheckBox.Checked)
            Assert.True(main.CadreBoutons.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DisplayModesAndOptions()
        Using main As FModbusDoctor = StartOn(False)
            main.CkConnexionAuto.Checked = True
            ' Registers 10 and 11 hold 1010 (03F2) and 1011 (03F3).
            Read(main, 2, "10", "2")
            Dim shows = Function(mode As Integer) As String()
                            main.DisplayModeComboBox.SelectedIndex = mode
                            Return Values(main)
                        End Function
            ' Two registers at 16 bits each give 32 bit cells. Cells 8 to 15 hold F2 with the
            ' least significant bit first: 0,1,0,0,1,1,1,1.
            Assert.Equal(32, shows(0).Length)
            Assert.Equal({"0", "1", "0", "0", "1", "1", "1", "1"}, shows(0).Skip(8).Take(8))
            Assert.Equal({"3", "242", "3", "243"}, shows(1))
            Assert.Equal({"1010", "1011"}, shows(2))
            ' 1011 × 65536 + 1010 = 66257906, so by default the second register is the high word.
            Assert.Equal({"66257906"}, shows(3))
            main.LModeDecHex.SelectedIndex = 1
            Assert.Equal({"03F2h", "03F3h"}, shows(2))
            ' 000Bh is 11, one more than the typed start 10.
            Assert.Equal("000Bh", main.ValueGrid(2, 0).GetText())
            Assert.Equal({"03F303F2h"}, shows(3))
            main.CkInvOctets.Checked = True
            Assert.Equal({"F203h", "F303h"}, shows(2))
            main.LModeDecHex.SelectedIndex = 0
            main.CkNonSigné.Checked = True
            ' Swapped bytes give F203 and F303. Unsigned these are 61955 and 62211; signed, 61955
            ' − 65536 = −3581 and 62211 − 65536 = −3325.
            Assert.Equal({"61955", "62211"}, shows(2))
            main.CkNonSigné.Checked = False
            Assert.Equal({"-3581", "-3325"}, shows(2))
            main.CkInvOctets.Checked = False
            main.CkInvMots.Checked = True
            ' With the words swapped, 1010 × 65536 + 1011 = 66192371.
            Assert.Equal({"66192371"}, shows(3))
            ' The expected float comes from the little-endian bytes F3 03 F2 03 and is formatted
            ' with CurrentUICulture, so the check holds under either decimal separator.
            Assert.Equal({BitConverter.ToSingle({&HF3, &H3, &HF2, &H3}, 0).ToString(CultureInfo.CurrentUICulture)}, shows(4))
        End Using
    End Sub

End Class

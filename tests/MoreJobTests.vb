Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Writing, spying, the delay, ping, languages, the update check, grid editing and quitting.
''' </summary>
Public Class MoreJobTests

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub EditAndWriteRegistersAndCoils(ByVal rtu As Boolean)
        ' Each case runs twice, over TCP and over RTU. CkConnexionAuto is checked before any read
        ' or write.
        Using main As FModbusDoctor = StartOn(rtu)
            main.CkConnexionAuto.Checked = True
            ' In this test, index 2 of LFonctions reads registers, index 1 discrete inputs and
            ' index 0 coils.
            Read(main, 2, "20", "1")
            ' The edited value shows in the grid before any write. Reading register 20 again after
            ' WriteButton shows that the value reached the slave.
            EditRow(main, 1, "4321")
            Assert.Equal({"4321"}, Values(main))
            main.WriteButton.PerformClick()
            Assert.Equal({"4321"}, Read(main, 2, "20", "1"))
            ' Only row 2 is edited, so after the write register 21 must still read 1021 while
            ' register 22 reads -5.
            Read(main, 2, "21", "2")
            EditRow(main, 2, "-5")
            main.WriteButton.PerformClick()
            Assert.Equal({"1021", "-5"}, Read(main, 2, "21", "2"))
            ' Discrete inputs 40 to 47 (on when even) are written to coils 40 to 47, then input 50
            ' alone to coil 50.
            Read(main, 1, "40", "8")
            ' Switching to index 0 after reading discrete inputs makes WriteButton write the
            ' grid's bits to coils at the same addresses. This is done once for an eight-bit range
            ' and once for a one-bit range.
            main.LFonctions.SelectedIndex = 0
            main.WriteButton.PerformClick()
            Assert.Equal({"1", "0", "1", "0", "1", "0", "1", "0"}, Read(main, 0, "40", "8"))
            Read(main, 1, "50", "1")
            main.LFonctions.SelectedIndex = 0
            main.WriteButton.PerformClick()
            Assert.Equal({"1"}, Read(main, 0, "50", "1"))
        End Using
    End Sub

    <Fact>
    Public Sub EditDialogKeepsAFloatLeftAsShown()
        ' 7FC00001 is a NaN with a payload, shown as "NaN".
        Using dialog As New FEditValue(&H1US, &H7FC0US, True)
            ' The dialog gets the words 0001 and 7FC0. Pressing Enter in FloatBox without a change
            ' must still give exactly 7FC00001 from GetUInt(0).
            Press(dialog.FloatBox, Keys.Enter)
            Assert.Equal(&H7FC00001UI, dialog.EditValue.GetUInt(0))
        End Using
    End Sub

    <Fact>
    Public Sub SpyModeLogsRequestsAndReplies()
        Using main As FModbusDoctor = StartOn(False)
            main.CkConnexionAuto.Checked = True
            main.BModeEspion.PerformClick()
            ' Spy mode hides BInfos. Each request then logs a Tx row with the bytes sent and an Rx
            ' row with the bytes received.
            Assert.False(main.BInfos.Visible)
            Read(main, 2, "0", "1")
            Assert.Equal(2, main.InfoGrid.RowCount)
            ' The sent frame is transaction 0, protocol 0, length 6, unit 1, function 3, address
            ' 0, quantity 1.
            Assert.Equal({"Tx", "00 00 00 00 00 06 01 03 00 00 00 01 "}, {main.InfoGrid(0, 0).GetText(), main.InfoGrid(0, 1).GetText()})
            Assert.Equal("Rx", main.InfoGrid(1, 0).GetText())
            Assert.StartsWith("00 00 00 00 00 05 01 03 02 03 E8 ", main.InfoGrid(1, 1).GetText())
            ' Clearing the log empties its rows but must leave the current column as it was.
            main.InfoGrid.CurrentColumn = 1
            main.BEffaceEspion.PerformClick()
            Assert.Equal(0, main.InfoGrid.RowCount)
            Assert.Equal(1, main.InfoGrid.CurrentColumn)
            ' Register 30 read from slave 1, then written to slave 2 over the same range.
            Read(main, 2, "30", "1")
            Enter(main.TEsclave, "2")
            main.WriteButton.PerformClick()
            ' After the clear, the read of register 30 fills rows 0 and 1, so row 2 is the write.
            ' It goes to unit 2 with function 6, address 0x001E and value 0, the value just read
            ' from slave 1.
            Assert.Equal("00 00 00 00 00 06 02 06 00 1E 00 00 ", main.InfoGrid(2, 1).GetText())
            ' Leaving spy mode shows BInfos again and leaves BEffaceEspion disabled.
            main.BModeEspion.PerformClick()
            Assert.True(main.BInfos.Visible)
            Assert.False(main.BEffaceEspion.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CycleDelayKeepsOnlyAValueInRange()
        Using main As FModbusDoctor = Start()
            Dim offered As New List(Of String)
            For Each answer As String In {"250", "3600000", "-1", "abc", "", "0"}
                AnswerInputBox(answer, offered)
                main.BRegDelais.PerformClick()
            Next
            ' The first box offers 100 and 250 is accepted. The answers 3600000, -1, "abc", empty
            ' and 0 are all refused, so each later box still offers 250.
            Assert.Equal({"100", "250", "250", "250", "250", "250"}, offered)
        End Using
    End Sub

    <Fact>
    Public Sub PingTheHost()
        Using main As FModbusDoctor = Start()
            main.PingToolButton.PerformClick()
            Assert.Equal("Ping succeeded.", main.LStatus.Text)
            Assert.Equal(Color.Black, main.LStatus.ForeColor)
            ' A host name under the reserved .invalid domain cannot resolve, so the ping fails and
            ' the status turns red.
            Configure(main, Sub(m) DirectCast(m, TcpMaster).AdresseIP = "no-such-host.invalid")
            main.PingToolButton.PerformClick()
            Assert.Equal("Ping of no-such-host.invalid failed.", main.LStatus.Text)
            Assert.Equal(Color.Red, main.LStatus.ForeColor)
        End Using
    End Sub

    <Fact>
    Public Sub LanguageButtonsTranslateTheTexts()
        ' The language buttons may change the thread's UI culture, so the culture is restored in
        ' Finally for the tests that follow.
        Dim culture As Globalization.CultureInfo = Thread.CurrentThread.CurrentUICulture
        Try
            Using main As FModbusDoctor = Start()
                Dim cancel As String = Nothing
                main.Bfr.PerformClick()
                Assert.Equal({"Lire", "Paramètres", "Octets", "Fermer"}, {main.ReadButton.Text, main.ConnectButtonProperty.Text, CStr(main.DisplayModeComboBox.Items(1)), Panel(main).BFermer.Text})
                Assert.Equal("Adresse : 40001", main.LabAdr.Text)
                ' The French texts must also reach a dialog opened afterwards: the edit dialog for
                ' row 1 is read, then cancelled.
                WhenShown(Function(f) TypeOf f Is FEditValue, Sub(f)
                                                                 cancel = DirectCast(f, FEditValue).BAnnuler.Text
                                                                 DirectCast(f, FEditValue).BAnnuler.PerformClick()
                                                             End Sub)
                Raise(main.ValueGrid, "CellDoubleClicked", 1, 1, CellArea.Body)
                Assert.Equal("Annuler", cancel)
                main.Ben.PerformClick()
                Assert.Equal({"Read", "Settings", "Bytes", "Close"}, {main.ReadButton.Text, main.ConnectButtonProperty.Text, CStr(main.DisplayModeComboBox.Items(1)), Panel(main).BFermer.Text})
                Assert.Equal("Address: 40001", main.LabAdr.Text)
            End Using
        Finally
            Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub UpdateCheckComparesTheSiteVersion()
        ' version.json in the folder named by SITE_DIR is read here, and its content is written
        ' back in Finally.
        Dim site As String = Path.Combine(Environment.GetEnvironmentVariable("SITE_DIR"), "version.json")
        Dim offered As String = File.ReadAllText(site)
        Using main As FModbusDoctor = Start()
            ' Joins the thread held in the private field thLanceur, so whatever it started has
            ' ended before CheckUpgrade is called here.
            DirectCast(GetType(FModbusDoctor).GetField("thLanceur", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main), Thread).Join()
            ' ParseJSON returns each key's string value and accepts spaces around the colon.
            Dim info As Dictionary(Of String, String) = main.ParseJSON("{""version"": ""2.1.0.3"", ""name"" : ""x""}")
            Assert.Equal({"2.1.0.3", "x"}, {info("version"), info("name")})
            ' Calls CheckUpgrade, then toggles spy mode off and on again to return to the normal
            ' view before reading BUpdateDispo's visibility.
            Dim updateShown = Function() As Boolean
                                  main.CheckUpgrade()
                                  main.BModeEspion.PerformClick()
                                  main.BModeEspion.PerformClick()
                                  Return main.BUpdateDispo.Visible
                              End Function
            Assert.True(updateShown())
            Try
                ' Once the site offers the program's own assembly version, no update button may
                ' show.
                File.WriteAllText(site, "{""version"": """ & GetType(FModbusDoctor).Assembly.GetName().Version.ToString() & """}")
                Assert.False(updateShown())
            Finally
                File.WriteAllText(site, offered)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SiteLinkHandsTheAddressToTheBrowser()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim recorder As String = Path.Combine(folder, "browser")
        Dim record As String = Path.Combine(folder, "address")
        ' The script writes its first argument to a .part file and then renames it, so the polling
        ' loop never reads a half-written record.
        File.WriteAllText(recorder, "#!/bin/sh" & vbLf & "echo ""$1"" > " & record & ".part && mv " & record & ".part " & record & vbLf)
        Process.Start("chmod", "+x " & recorder).WaitForExit()
        Environment.SetEnvironmentVariable("BROWSER", recorder)
        Try
            Using main As FModbusDoctor = Start()
                ' Calls the protected OnClick through reflection, as a real click on LienTorveTro
                ' would.
                GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main.LienTorveTro, {EventArgs.Empty})
                Dim waited As Stopwatch = Stopwatch.StartNew()
                ' The browser runs as a separate process, so the test polls for the record for up
                ' to 5 s.
                While Not File.Exists(record) AndAlso waited.ElapsedMilliseconds < 5000
                    Thread.Sleep(50)
                End While
                Assert.Equal("http://127.0.0.1:8765/" & vbLf, File.ReadAllText(record))
                Assert.True(main.Visible)
            End Using
        Finally
            Environment.SetEnvironmentVariable("BROWSER", Nothing)
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub TypingInAGridCellAndScrolling()
        Using main As FModbusDoctor = Start()
            Dim grid As GridControl = main.ValueGrid
            Cursor.Position = grid.PointToScreen(New Point(4 + 90, 4 + 30))
            ' The cursor is placed where the mouse-down is reported, 94 by 34 in grid coordinates,
            ' and that press must select column 1 of row 1.
            grid.GetType().GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {New MouseEventArgs(MouseButtons.Left, 1, 94, 34, 0)})
            Assert.Equal(New Point(1, 1), New Point(grid.CurrentColumn, grid.CurrentRow))
            ' A typed character opens TEdit holding that character. Enter commits the edited text,
            ' while Escape drops it and the cell keeps 42.
            Type(grid, "4"c)
            Assert.True(grid.TEdit.Visible)
            Assert.Equal("4", grid.TEdit.Text)
            grid.TEdit.Text = "42"
            Type(grid.TEdit, ChrW(Keys.Enter))
            Assert.False(grid.TEdit.Visible)
            Assert.Equal("42", grid(1, 1).GetText())
            Type(grid, "7"c)
            Type(grid.TEdit, ChrW(Keys.Escape))
            Assert.False(grid.TEdit.Visible)
            Assert.Equal("42", grid(1, 1).GetText())
            ' After the length becomes 60 and TEsclave is emptied, moving the vertical scroll bar
            ' must put 1 back in TEsclave.
            Enter(main.TLongueur, "60")
            main.TEsclave.Text = ""
            grid.VScrollBar.Value = 5
            Assert.Equal("1", main.TEsclave.Text)
        End Using
    End Sub

    <Fact>
    Public Sub QuittingClosesTheConnection()
        Dim main As FModbusDoctor = StartOn(False)
        main.ConnectButtonProperty.PerformClick()
        ' The master is taken from the settings panel, so its connection can still be checked
        ' after the form has quit.
        Dim master As TcpMaster = DirectCast(Panel(main).SelectedObject, TcpMaster)
        Panel(main).BFermer.PerformClick()
        main.BConnect.PerformClick()
        Assert.True(master.Connected)
        main.QuitButtonProperty.PerformClick()
        Assert.False(main.Visible)
        Assert.False(master.Connected)
    End Sub

End Class

Namespace Localization
    ''' <summary>
    ''' The program's texts, names, formats and settings, each read through its own GetTextN.
    ''' </summary>
    Friend NotInheritable Class StringTable

        ''' <summary>BitBuffer.GetString: text returned when the address and length pass the end of the buffer</summary>
        Friend Shared Function GetText3() As String
            Return "Out of range"
        End Function

        ''' <summary>BitBuffer.GetBitString: text returned for a byte outside the buffer</summary>
        Friend Shared Function GetText4() As String
            Return "--------"
        End Function

        ''' <summary>BitBuffer.GetBitString: a clear bit</summary>
        Friend Shared Function GetText5() As String
            Return "0"
        End Function

        ''' <summary>BitBuffer.GetBitString: a set bit</summary>
        Friend Shared Function GetText6() As String
            Return "1"
        End Function

        ''' <summary>hexadecimal byte format (frames, edit dialog, tool bar fields in hexadecimal)</summary>
        Friend Shared Function GetText7() As String
            Return "X2"
        End Function

        ''' <summary>separator after each byte of ModbusFrame.BytesToText</summary>
        Friend Shared Function GetText8() As String
            Return " "
        End Function

        ''' <summary>pattern a serial port name must match (SerialCommon.SerialPortName)</summary>
        Friend Shared Function GetText9() As String
            Return "^COM[0-9]+$"
        End Function

        ''' <summary>default IP address of the TCP master</summary>
        Friend Shared Function GetText10() As String
            Return "127.0.0.1"
        End Function

        ''' <summary>default RTU settings of Config; empty, so SerialMaster.FromXml gives its own default</summary>
        Friend Shared Function GetText11() As String
            Return ""
        End Function

        ''' <summary>configuration file name, put after Application.StartupPath</summary>
        Friend Shared Function GetText12() As String
            Return "/Config.xml"
        End Function

        ''' <summary>name and resource key of CkNonSigné</summary>
        Friend Shared Function GetText66() As String
            Return "CkNonSigné"
        End Function

        ''' <summary>name and resource key of CkInvMots</summary>
        Friend Shared Function GetText67() As String
            Return "CkInvMots"
        End Function

        ''' <summary>name and resource key of CkInvOctets</summary>
        Friend Shared Function GetText68() As String
            Return "CkInvOctets"
        End Function

        ''' <summary>resource key of the main form itself</summary>
        Friend Shared Function GetText81() As String
            Return "$this"
        End Function

        ''' <summary>suffix written after a hexadecimal value</summary>
        Friend Shared Function GetText83() As String
            Return "h"
        End Function

        ''' <summary>hexadecimal 16-bit word format</summary>
        Friend Shared Function GetText84() As String
            Return "X4"
        End Function

        ''' <summary>hexadecimal 32-bit double word format</summary>
        Friend Shared Function GetText85() As String
            Return "X8"
        End Function

        ''' <summary>the empty string</summary>
        Friend Shared Function GetText86() As String
            Return ""
        End Function

        ''' <summary>hexadecimal suffix taken off typed numbers, and closing the CRC message</summary>
        Friend Shared Function GetText87() As String
            Return "h"
        End Function

        ''' <summary>put between the title and the version</summary>
        Friend Shared Function GetText88() As String
            Return " v"
        End Function

        ''' <summary>status after a successful exchange, before the request count</summary>
        Friend Shared Function GetText89() As String
            Return "Requests: "
        End Function

        ''' <summary>status after a successful exchange, before the answer count</summary>
        Friend Shared Function GetText90() As String
            Return ", answers: "
        End Function

        ''' <summary>status after a successful exchange, at the end</summary>
        Friend Shared Function GetText91() As String
            Return "."
        End Function

        ''' <summary>status when the port is closed</summary>
        Friend Shared Function GetText92() As String
            Return "Port not available: open the connection first."
        End Function

        ''' <summary>status of an exception</summary>
        Friend Shared Function GetText93() As String
            Return "Exception: "
        End Function

        ''' <summary>status of a bad CRC</summary>
        Friend Shared Function GetText94() As String
            Return "Invalid CRC: "
        End Function

        ''' <summary>status of exception code 2</summary>
        Friend Shared Function GetText95() As String
            Return "Illegal data address: "
        End Function

        ''' <summary>status of exception code 3 or an oversized reply</summary>
        Friend Shared Function GetText96() As String
            Return "Illegal data value: "
        End Function

        ''' <summary>status of a reply from another unit or too short</summary>
        Friend Shared Function GetText97() As String
            Return "Invalid answer: "
        End Function

        ''' <summary>status when no full reply came in time</summary>
        Friend Shared Function GetText98() As String
            Return "Time-out: "
        End Function

        ''' <summary>status of exception code 1</summary>
        Friend Shared Function GetText99() As String
            Return "Illegal function: "
        End Function

        ''' <summary>status of any other result, {0} being its name</summary>
        Friend Shared Function GetText100() As String
            Return "Error {0}: "
        End Function

        ''' <summary>format of the computed CRC</summary>
        Friend Shared Function GetText101() As String
            Return "X4"
        End Function

        ''' <summary>mark of a request in the spy log</summary>
        Friend Shared Function GetText102() As String
            Return "Tx"
        End Function

        ''' <summary>mark of a reply in the spy log</summary>
        Friend Shared Function GetText103() As String
            Return "Rx"
        End Function

        ''' <summary>group name of a value in the ParseJSON expression</summary>
        Friend Shared Function GetText112() As String
            Return "value"
        End Function

        ''' <summary>culture name of French</summary>
        Friend Shared Function GetText113() As String
            Return "fr-FR"
        End Function

        ''' <summary>French title of the grid: reference prefix and one-based address</summary>
        Friend Shared Function GetText114() As String
            Return "Adresse : {0}{1}"
        End Function

        ''' <summary>format of the one-based register number in the title</summary>
        Friend Shared Function GetText115() As String
            Return "0000"
        End Function

        ''' <summary>English title of the grid: reference prefix and one-based address</summary>
        Friend Shared Function GetText116() As String
            Return "Address: {0}{1}"
        End Function

        ''' <summary>message of an error during a read</summary>
        Friend Shared Function GetText117() As String
            Return "Read failed: "
        End Function

        ''' <summary>title of the error boxes</summary>
        Friend Shared Function GetText118() As String
            Return "Modbus"
        End Function

        ''' <summary>message of an error during a write</summary>
        Friend Shared Function GetText119() As String
            Return "Write failed: "
        End Function

        ''' <summary>name of the slave address field</summary>
        Friend Shared Function GetText120() As String
            Return "TEsclave"
        End Function

        ''' <summary>name of the first register field</summary>
        Friend Shared Function GetText121() As String
            Return "TRegistre"
        End Function

        ''' <summary>name of the quantity field</summary>
        Friend Shared Function GetText122() As String
            Return "TLongueur"
        End Function

        ''' <summary>where CheckUpgrade reads the newest version (the update site stand-in)</summary>
        Friend Shared Function GetText123() As String
            Return "http://127.0.0.1:8765/version.json"
        End Function

        ''' <summary>JSON key of the newest version</summary>
        Friend Shared Function GetText124() As String
            Return "version"
        End Function

        ''' <summary>expression ParseJSON reads each string member with</summary>
        Friend Shared Function GetText125() As String
            Return """(?<key>[^""]+)""\s*:\s*""(?<value>[^""]*)"""
        End Function

        ''' <summary>group name of a key in the ParseJSON expression</summary>
        Friend Shared Function GetText126() As String
            Return "key"
        End Function

        ''' <summary>status while connecting, before the settings</summary>
        Friend Shared Function GetText127() As String
            Return "Connecting to "
        End Function

        ''' <summary>status while connecting, after the settings</summary>
        Friend Shared Function GetText128() As String
            Return "..."
        End Function

        ''' <summary>status after a successful connection</summary>
        Friend Shared Function GetText129() As String
            Return "Connected."
        End Function

        ''' <summary>status after a failed connection</summary>
        Friend Shared Function GetText130() As String
            Return "Connection failed."
        End Function

        ''' <summary>label of the first item for coils and discrete inputs</summary>
        Friend Shared Function GetText131() As String
            Return "Bit"
        End Function

        ''' <summary>label of the first item for registers</summary>
        Friend Shared Function GetText132() As String
            Return "Register"
        End Function

        ''' <summary>name of the French button</summary>
        Friend Shared Function GetText133() As String
            Return "Bfr"
        End Function

        ''' <summary>culture name of English</summary>
        Friend Shared Function GetText134() As String
            Return "en-US"
        End Function

        ''' <summary>resource key of display mode 0</summary>
        Friend Shared Function GetText135() As String
            Return "DisplayModeComboBox.Items"
        End Function

        ''' <summary>resource key of display mode 1</summary>
        Friend Shared Function GetText136() As String
            Return "DisplayModeComboBox.Items1"
        End Function

        ''' <summary>resource key of display mode 2</summary>
        Friend Shared Function GetText137() As String
            Return "DisplayModeComboBox.Items2"
        End Function

        ''' <summary>resource key of display mode 3</summary>
        Friend Shared Function GetText138() As String
            Return "DisplayModeComboBox.Items3"
        End Function

        ''' <summary>resource key of display mode 4</summary>
        Friend Shared Function GetText139() As String
            Return "DisplayModeComboBox.Items4"
        End Function

        ''' <summary>name and resource key of DisplayModeComboBox</summary>
        Friend Shared Function GetText140() As String
            Return "DisplayModeComboBox"
        End Function

        ''' <summary>resource key of the settings panel's close button</summary>
        Friend Shared Function GetText141() As String
            Return "BFermer.Text"
        End Function

        ''' <summary>web site (the update site stand-in)</summary>
        Friend Shared Function GetText142() As String
            Return "http://127.0.0.1:8765/"
        End Function

        ''' <summary>status while pinging {0}</summary>
        Friend Shared Function GetText143() As String
            Return "Ping {0}..."
        End Function

        ''' <summary>status of an answered ping</summary>
        Friend Shared Function GetText144() As String
            Return "Ping succeeded."
        End Function

        ''' <summary>status of an unanswered ping</summary>
        Friend Shared Function GetText145() As String
            Return "Ping failed: no answer."
        End Function

        ''' <summary>status of a ping that could not be sent to {0}</summary>
        Friend Shared Function GetText146() As String
            Return "Ping of {0} failed."
        End Function

        ''' <summary>resource key of the cycle delay prompt</summary>
        Friend Shared Function GetText147() As String
            Return "DelayPrompt"
        End Function

        ''' <summary>resource key of the cycle delay prompt's title</summary>
        Friend Shared Function GetText148() As String
            Return "DelayTitle"
        End Function

        ''' <summary>name and resource key of MainToolStrip</summary>
        Friend Shared Function GetText149() As String
            Return "MainToolStrip"
        End Function

        ''' <summary>name and resource key of ConnectButtonProperty</summary>
        Friend Shared Function GetText150() As String
            Return "ConnectButtonProperty"
        End Function

        ''' <summary>name and resource key of ToolStripSeparator1</summary>
        Friend Shared Function GetText151() As String
            Return "ToolStripSeparator1"
        End Function

        ''' <summary>name and resource key of ModbusTypeComboBox</summary>
        Friend Shared Function GetText152() As String
            Return "ModbusTypeComboBox"
        End Function

        ''' <summary>resource key of ModbusTypeComboBox.Items</summary>
        Friend Shared Function GetText153() As String
            Return "ModbusTypeComboBox.Items"
        End Function

        ''' <summary>resource key of ModbusTypeComboBox.Items1</summary>
        Friend Shared Function GetText154() As String
            Return "ModbusTypeComboBox.Items1"
        End Function

        ''' <summary>name and resource key of ConnectionStatusLabel</summary>
        Friend Shared Function GetText155() As String
            Return "ConnectionStatusLabel"
        End Function

        ''' <summary>name and resource key of Sep8</summary>
        Friend Shared Function GetText156() As String
            Return "Sep8"
        End Function

        ''' <summary>name and resource key of BConnect</summary>
        Friend Shared Function GetText157() As String
            Return "BConnect"
        End Function

        ''' <summary>name and resource key of DisconnectButtonProperty</summary>
        Friend Shared Function GetText158() As String
            Return "DisconnectButtonProperty"
        End Function

        ''' <summary>name and resource key of QuitButtonProperty</summary>
        Friend Shared Function GetText159() As String
            Return "QuitButtonProperty"
        End Function

        ''' <summary>name and resource key of Sep9</summary>
        Friend Shared Function GetText160() As String
            Return "Sep9"
        End Function

        ''' <summary>name and resource key of Sep2</summary>
        Friend Shared Function GetText161() As String
            Return "Sep2"
        End Function

        ''' <summary>name and resource key of PingToolButton</summary>
        Friend Shared Function GetText162() As String
            Return "PingToolButton"
        End Function

        ''' <summary>name and resource key of SepPing</summary>
        Friend Shared Function GetText163() As String
            Return "SepPing"
        End Function

        ''' <summary>name and resource key of BarreTrame</summary>
        Friend Shared Function GetText164() As String
            Return "BarreTrame"
        End Function

        ''' <summary>name and resource key of LEsclave</summary>
        Friend Shared Function GetText165() As String
            Return "LEsclave"
        End Function

        ''' <summary>name and resource key of Sep4</summary>
        Friend Shared Function GetText166() As String
            Return "Sep4"
        End Function

        ''' <summary>name and resource key of LRegistre</summary>
        Friend Shared Function GetText167() As String
            Return "LRegistre"
        End Function

        ''' <summary>name and resource key of ToolStripSeparator3</summary>
        Friend Shared Function GetText168() As String
            Return "ToolStripSeparator3"
        End Function

        ''' <summary>name and resource key of LLongueur</summary>
        Friend Shared Function GetText169() As String
            Return "LLongueur"
        End Function

        ''' <summary>name and resource key of ToolStripSeparator2</summary>
        Friend Shared Function GetText170() As String
            Return "ToolStripSeparator2"
        End Function

        ''' <summary>name and resource key of LabType</summary>
        Friend Shared Function GetText171() As String
            Return "LabType"
        End Function

        ''' <summary>name and resource key of LFonctions</summary>
        Friend Shared Function GetText172() As String
            Return "LFonctions"
        End Function

        ''' <summary>resource key of LFonctions.Items</summary>
        Friend Shared Function GetText173() As String
            Return "LFonctions.Items"
        End Function

        ''' <summary>resource key of LFonctions.Items1</summary>
        Friend Shared Function GetText174() As String
            Return "LFonctions.Items1"
        End Function

        ''' <summary>resource key of LFonctions.Items2</summary>
        Friend Shared Function GetText175() As String
            Return "LFonctions.Items2"
        End Function

        ''' <summary>resource key of LFonctions.Items3</summary>
        Friend Shared Function GetText176() As String
            Return "LFonctions.Items3"
        End Function

        ''' <summary>name and resource key of Sep5</summary>
        Friend Shared Function GetText177() As String
            Return "Sep5"
        End Function

        ''' <summary>name and resource key of LabAdr</summary>
        Friend Shared Function GetText178() As String
            Return "LabAdr"
        End Function

        ''' <summary>name and resource key of Sep7</summary>
        Friend Shared Function GetText179() As String
            Return "Sep7"
        End Function

        ''' <summary>name and resource key of LMode</summary>
        Friend Shared Function GetText180() As String
            Return "LMode"
        End Function

        ''' <summary>name and resource key of LModeDecHex</summary>
        Friend Shared Function GetText181() As String
            Return "LModeDecHex"
        End Function

        ''' <summary>resource key of LModeDecHex.Items</summary>
        Friend Shared Function GetText182() As String
            Return "LModeDecHex.Items"
        End Function

        ''' <summary>resource key of LModeDecHex.Items1</summary>
        Friend Shared Function GetText183() As String
            Return "LModeDecHex.Items1"
        End Function

        ''' <summary>name and resource key of ReadButton</summary>
        Friend Shared Function GetText184() As String
            Return "ReadButton"
        End Function

        ''' <summary>name and resource key of Cadre</summary>
        Friend Shared Function GetText185() As String
            Return "Cadre"
        End Function

        ''' <summary>name and resource key of WriteButton</summary>
        Friend Shared Function GetText186() As String
            Return "WriteButton"
        End Function

        ''' <summary>name and resource key of CyclicCheckBox</summary>
        Friend Shared Function GetText187() As String
            Return "CyclicCheckBox"
        End Function

        ''' <summary>name and resource key of StopCycleButton</summary>
        Friend Shared Function GetText188() As String
            Return "StopCycleButton"
        End Function

        ''' <summary>name and resource key of LModeAff</summary>
        Friend Shared Function GetText189() As String
            Return "LModeAff"
        End Function

        ''' <summary>name and resource key of Cadre2</summary>
        Friend Shared Function GetText190() As String
            Return "Cadre2"
        End Function

        ''' <summary>name and resource key of LStatus</summary>
        Friend Shared Function GetText191() As String
            Return "LStatus"
        End Function

        ''' <summary>name and resource key of Cadre3</summary>
        Friend Shared Function GetText192() As String
            Return "Cadre3"
        End Function

        ''' <summary>name and resource key of CadreBoutons</summary>
        Friend Shared Function GetText193() As String
            Return "CadreBoutons"
        End Function

        ''' <summary>name and resource key of CkConnexionAuto</summary>
        Friend Shared Function GetText194() As String
            Return "CkConnexionAuto"
        End Function

        ''' <summary>name and resource key of Ben</summary>
        Friend Shared Function GetText195() As String
            Return "Ben"
        End Function

        ''' <summary>name and resource key of BInfos</summary>
        Friend Shared Function GetText196() As String
            Return "BInfos"
        End Function

        ''' <summary>name and resource key of LienTorveTro</summary>
        Friend Shared Function GetText197() As String
            Return "LienTorveTro"
        End Function

        ''' <summary>name and resource key of BRegDelais</summary>
        Friend Shared Function GetText198() As String
            Return "BRegDelais"
        End Function

        ''' <summary>name and resource key of BEffaceEspion</summary>
        Friend Shared Function GetText199() As String
            Return "BEffaceEspion"
        End Function

        ''' <summary>name and resource key of BModeEspion</summary>
        Friend Shared Function GetText200() As String
            Return "BModeEspion"
        End Function

        ''' <summary>name and resource key of LabModbusDoctor</summary>
        Friend Shared Function GetText201() As String
            Return "LabModbusDoctor"
        End Function

        ''' <summary>name and resource key of HSeparateur2</summary>
        Friend Shared Function GetText202() As String
            Return "HSeparateur2"
        End Function

        ''' <summary>name and resource key of HSeparateur1</summary>
        Friend Shared Function GetText203() As String
            Return "HSeparateur1"
        End Function

        ''' <summary>name and resource key of InfoGrid</summary>
        Friend Shared Function GetText204() As String
            Return "InfoGrid"
        End Function

        ''' <summary>name and resource key of ValueGrid</summary>
        Friend Shared Function GetText205() As String
            Return "ValueGrid"
        End Function

        ''' <summary>name and resource key of HSeparateur3</summary>
        Friend Shared Function GetText206() As String
            Return "HSeparateur3"
        End Function

        ''' <summary>name and resource key of BUpdateDispo</summary>
        Friend Shared Function GetText207() As String
            Return "BUpdateDispo"
        End Function

        ''' <summary>name of the main form</summary>
        Friend Shared Function GetText208() As String
            Return "FModbusDoctor"
        End Function

        ''' <summary>name of the grid's vertical scroll bar</summary>
        Friend Shared Function GetText221() As String
            Return "VScrollBar"
        End Function

        ''' <summary>name of the grid's horizontal scroll bar</summary>
        Friend Shared Function GetText222() As String
            Return "HScrollBar"
        End Function

        ''' <summary>name of the grid's edit box</summary>
        Friend Shared Function GetText223() As String
            Return "TEdit"
        End Function

        ''' <summary>name of the grid</summary>
        Friend Shared Function GetText224() As String
            Return "Grid"
        End Function

        ''' <summary>GridControl.Item outside the grid</summary>
        Friend Shared Function GetText225() As String
            Return "Cell index out of range."
        End Function

        ''' <summary>GridControl.GetColumn outside the grid</summary>
        Friend Shared Function GetText226() As String
            Return "Column index out of range."
        End Function

        ''' <summary>GridControl.GetRow outside the grid</summary>
        Friend Shared Function GetText227() As String
            Return "Row index out of range."
        End Function

        ''' <summary>message when a settings file cannot be read</summary>
        Friend Shared Function GetText234() As String
            Return "Settings could not be read: "
        End Function

        ''' <summary>SerialMaster's message when its port is closed</summary>
        Friend Shared Function GetText235() As String
            Return "Serial port not open."
        End Function

        ''' <summary>SerialMaster's message of a bad CRC, before the computed value</summary>
        Friend Shared Function GetText236() As String
            Return "Invalid CRC, computed "
        End Function

        ''' <summary>a master's message after a good exchange</summary>
        Friend Shared Function GetText237() As String
            Return "OK"
        End Function

        ''' <summary>between the serial port name and its line settings</summary>
        Friend Shared Function GetText238() As String
            Return " "
        End Function

        ''' <summary>between the serial line settings</summary>
        Friend Shared Function GetText239() As String
            Return ","
        End Function

        ''' <summary>TcpMaster's message when it is not connected</summary>
        Friend Shared Function GetText240() As String
            Return "Not connected."
        End Function

        ''' <summary>between the IP address and the port</summary>
        Friend Shared Function GetText241() As String
            Return ":"
        End Function

        ''' <summary>default format of the grid's numeric and date cells</summary>
        Friend Shared Function GetText242() As String
            Return "G"
        End Function

        ''' <summary>font of the grid cells</summary>
        Friend Shared Function GetText243() As String
            Return "Microsoft Sans Serif"
        End Function

        ''' <summary>the desktop's opener of addresses, where the shell can't open the site</summary>
        Friend Shared Function GetText244() As String
            Return "xdg-open"
        End Function
    End Class
End Namespace

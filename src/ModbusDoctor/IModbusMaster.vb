Imports App.Grid

Namespace ModbusDoctor
    ''' <summary>
    ''' What the main form asks of a master, over TCP (TcpMaster) or a serial line (SerialMaster).
    ''' </summary>
    Friend Interface IModbusMaster
        Function OpenPort() As Boolean
        Function ClosePort() As Boolean
        Function Execute(ByVal message As ModbusFrame) As ModbusStatus
        Function GetLastMessage() As String
        Function GetSettingsSummary() As String
        Function IsPortOpen() As Boolean
        Function GetPortName() As String
        Function GetModbusType() As ModbusTypes
    End Interface
End Namespace

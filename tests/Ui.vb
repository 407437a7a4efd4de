Imports System.IO
Imports System.Reflection

''' <summary>
''' What a user does with the program's windows: starts it behind the licence dialog, answers
''' modal dialogs, presses keys in a control and reads the grid.
''' </summary>
Friend Module Ui

    Friend ReadOnly ConfigFile As String = Application.StartupPath & "/Config.xml"

    ''' <summary>
    ''' Runs answer on the first visible form that fits, once a modal loop shows it.
    ''' </summary>
    Friend Function WhenShown(ByVal fits As Func(Of Form, Boolean), ByVal answer As Action(Of Form)) As Timer
        Dim timer As New Timer With {.Interval = 20}
        AddHandler timer.Tick, Sub()
                                   For Each shown As Form In Application.OpenForms
                                       If shown.Visible AndAlso fits(shown) Then
                                           timer.Stop()
                                           answer(shown)
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>
    ''' A first start: no saved configuration, so the licence dialog comes first and is accepted
    ''' with its own button.
    ''' </summary>
    Friend Function Start() As FModbusDoctor
        File.Delete(ConfigFile)
        Dim main As New FModbusDoctor
        WhenShown(Function(f) TypeOf f Is FLicence, Sub(f) DirectCast(f, FLicence).AcceptLicenceButton.PerformClick())
        main.Show()
        Application.DoEvents()
        Return main
    End Function

    Friend Function Panel(ByVal main As FModbusDoctor) As PropertyGridDialog
        Return main.Controls.OfType(Of PropertyGridDialog)().Single()
    End Function

    ''' <summary>
    ''' Opens the settings panel, changes the master there as the property grid would, and
    ''' closes it.
    ''' </summary>
    Friend Sub Configure(ByVal main As FModbusDoctor, ByVal change As Action(Of Object))
        main.ConnectButtonProperty.PerformClick()
        change(Panel(main).SelectedObject)
        Panel(main).BFermer.PerformClick()
    End Sub

    ''' <summary>
    ''' Start on TCP against the slave stand-in on port 5020, or on RTU against it on COM3.
    ''' </summary>
    Friend Function StartOn(ByVal rtu As Boolean) As FModbusDoctor
        Dim main As FModbusDoctor = Start()
        If rtu Then
            main.ModbusTypeComboBox.SelectedIndex = 0
            Configure(main, Sub(m)
                                DirectCast(m, SerialMaster).SerialPortName = "COM3"
                                DirectCast(m, SerialMaster).Parity = IO.Ports.Parity.None
                            End Sub)
        Else
            Configure(main, Sub(m) DirectCast(m, TcpMaster).NumPort = 5020)
        End If
        Return main
    End Function

    Friend Sub Press(ByVal target As Object, ByVal key As Keys)
        target.GetType().GetMethod("OnKeyDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {New KeyEventArgs(key)})
    End Sub

    Friend Sub Type(ByVal target As Control, ByVal c As Char)
        target.GetType().GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, {New KeyPressEventArgs(c)})
    End Sub

    ''' <summary>
    ''' Types text into a tool bar field and presses Enter.
    ''' </summary>
    Friend Sub Enter(ByVal field As ToolStripTextBox, ByVal text As String)
        field.Text = text
        Press(field.TextBox, Keys.Return)
    End Sub

    ''' <summary>
    ''' Raises a grid event as the grid's own mouse handling does.
    ''' </summary>
    Friend Sub Raise(ByVal grid As GridControl, ByVal name As String, ByVal ParamArray args As Object())
        Dim handler As [Delegate] = DirectCast(GetType(GridControl).GetField(name & "Event", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(grid), [Delegate])
        handler.DynamicInvoke(args)
    End Sub

    ''' <summary>
    ''' Column 1 of ValueGrid, below the title row.
    ''' </summary>
    Friend Function Values(ByVal main As FModbusDoctor) As String()
        Return Enumerable.Range(1, main.ValueGrid.RowCount - 1).Select(Function(r) main.ValueGrid(r, 1).GetText()).ToArray()
    End Function

    Friend Function Read(ByVal main As FModbusDoctor, ByVal fonction As Integer, ByVal first As String, ByVal count As String) As String()
        main.LFonctions.SelectedIndex = fonction
        Enter(main.TRegistre, first)
        Enter(main.TLongueur, count)
        main.ReadButton.PerformClick()
        Return Values(main)
    End Function

    ''' <summary>
    ''' Double-clicks a row of ValueGrid and types text as the first 16-bit word of the edit dialog.
    ''' </summary>
    Friend Sub EditRow(ByVal main As FModbusDoctor, ByVal row As Integer, ByVal text As String)
        WhenShown(Function(f) TypeOf f Is FEditValue, Sub(f)
                                                         Dim dialog As FEditValue = DirectCast(f, FEditValue)
                                                         dialog.Word16FirstBox.Text = text
                                                         Press(dialog.Word16FirstBox, Keys.Enter)
                                                         dialog.OkButton.PerformClick()
                                                     End Sub)
        Raise(main.ValueGrid, "CellDoubleClicked", row, 1, CellArea.Body)
    End Sub

    ''' <summary>
    ''' Answers the next input box: keeps the value it offered and types the answer.
    ''' </summary>
    Friend Sub AnswerInputBox(ByVal answer As String, ByVal offered As List(Of String))
        WhenShown(Function(f) Not TypeOf f Is FModbusDoctor, Sub(f)
                                                                 Dim box As TextBox = Descendants(f).OfType(Of TextBox)().Single()
                                                                 offered.Add(box.Text)
                                                                 box.Text = answer
                                                                 f.AcceptButton.PerformClick()
                                                             End Sub)
    End Sub

    Friend Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function

End Module

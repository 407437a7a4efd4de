Namespace ModbusDoctor
''' <summary>
''' Licence agreement: shown at the first start and by BInfos. Accepting answers OK and refusing
''' answers Cancel; FModbusDoctor.AfficheLicence saves the answer.
''' </summary>
Public Class FLicence
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LicenceBox is read-only, multiline and not a tab stop, so the text cannot be edited and
    ''' keyboard focus stays on the two buttons.
    ''' </summary>
    Friend WithEvents LicenceBox As New System.Windows.Forms.TextBox
    Friend WithEvents AcceptLicenceButton As New System.Windows.Forms.Button
    Friend WithEvents RefuseLicenceButton As New System.Windows.Forms.Button

    ''' <summary>
    ''' The constructor builds the whole dialog in code. Each button carries a DialogResult, so when
    ''' the form is shown with ShowDialog a click closes it and returns OK or Cancel without any
    ''' Click handler.
    ''' </summary>
    Public Sub New()
        ' Layout stays suspended while all three controls are placed. ResumeLayout(False) at the
        ' end lets it resume without forcing an immediate layout pass.
        Me.SuspendLayout()
        '
        'LicenceBox
        '
        Me.LicenceBox.Location = New System.Drawing.Point(8, 8)
        Me.LicenceBox.Multiline = True
        Me.LicenceBox.Name = "LicenceBox"
        Me.LicenceBox.ReadOnly = True
        Me.LicenceBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LicenceBox.Size = New System.Drawing.Size(424, 220)
        Me.LicenceBox.TabStop = False
        Me.LicenceBox.Text = "Licence agreement" & vbCrLf & vbCrLf & _
            "This program is a Modbus master test tool. You may install it and use it to test Modbus " & _
            "devices, and give unchanged copies of it to others free of charge." & vbCrLf & vbCrLf & _
            "The program is provided as is, without warranty of any kind. Reading or writing the " & _
            "coils and registers of a device may change how that device or the process it drives " & _
            "behaves; you alone are responsible for what you read and write. In no event shall the " & _
            "authors be liable for any damage arising from the use of this program." & vbCrLf & vbCrLf & _
            "Press Accept to agree to these terms and use the program, or Refuse to quit."
        '
        'AcceptLicenceButton
        '
        Me.AcceptLicenceButton.DialogResult = System.Windows.Forms.DialogResult.OK
        ' The buttons sit 8 pixels apart (256 + 84 = 340, and 348 − 340 = 8). Refuse ends at 432,
        ' the same right edge as LicenceBox (8 + 424), which leaves an 8 pixel margin inside the
        ' 440 wide client area.
        Me.AcceptLicenceButton.Location = New System.Drawing.Point(256, 236)
        Me.AcceptLicenceButton.Name = "AcceptLicenceButton"
        Me.AcceptLicenceButton.Size = New System.Drawing.Size(84, 26)
        Me.AcceptLicenceButton.Text = "Accept"
        '
        'RefuseLicenceButton
        '
        Me.RefuseLicenceButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.RefuseLicenceButton.Location = New System.Drawing.Point(348, 236)
        Me.RefuseLicenceButton.Name = "RefuseLicenceButton"
        Me.RefuseLicenceButton.Size = New System.Drawing.Size(84, 26)
        Me.RefuseLicenceButton.Text = "Refuse"
        '
        'FLicence
        '
        Me.AcceptButton = Me.AcceptLicenceButton
        ' With AcceptButton and CancelButton set, Enter gives OK and Escape gives Cancel, the same
        ' answers the clicks give.
        Me.CancelButton = Me.RefuseLicenceButton
        Me.ClientSize = New System.Drawing.Size(440, 270)
        Me.Controls.Add(Me.LicenceBox)
        Me.Controls.Add(Me.AcceptLicenceButton)
        Me.Controls.Add(Me.RefuseLicenceButton)
        ' A fixed border with no maximize or minimize box keeps the hand-placed layout at its set
        ' size.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FLicence"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Licence"
        Me.ResumeLayout(False)
    End Sub

End Class
End Namespace

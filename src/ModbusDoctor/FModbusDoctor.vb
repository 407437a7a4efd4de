' A Windows Forms front end for a Modbus master that reads or writes coils, discrete inputs and
' registers of one slave, and shows the frame data in ValueGrid in several number formats. Toolbar
' fields set the slave, first address and count; Lecture and Ecriture loop over LectureRegistres
' or EcritureRegistres, each of which sends trameMaitre through master and passes the status to
' TraiteReponse. After each exchange the data is redrawn by AfficheValeurs and, in spy mode, the
' request and reply are logged by AfficheEspion. The fields master, trameMaitre, compteurs, etat
' and TO_Associee are shared by all these steps. A background thread runs CheckUpgrade and sets
' NewVersionIsAvailable, which the error and spy handlers read to show the update button.
Imports System.Globalization
Imports System.Threading
Imports System.Net
Imports App.Grid
Imports Localization

Namespace ModbusDoctor

  Public Class FModbusDoctor

    ''' <summary>
    ''' Replaced in Form_Load by the loaded configuration; every later save goes through Sauve on
    ''' this instance.
    ''' </summary>
    Dim configuration As New Config
    ''' <summary>
    ''' Starts as the TCP master of a default configuration and is swapped by ModifieModeMaster for
    ''' the serial or TCP master of the current configuration, so every port call goes to whichever
    ''' protocol is selected.
    ''' </summary>
    Dim master As IModbusMaster = configuration.TCPMasterCourant()
    ''' <summary>
    ''' Frame of the last request: reads replace it, writes reuse it when slave, start and quantity
    ''' still match, and ValueGrid always shows its Data. The initial frame is slave 1, holding
    ''' registers, start 1, quantity 1.
    ''' </summary>
    Dim trameMaitre As New ModbusFrame(1, FunctionCodes.ReadHoldingRegister, 1, 1)
    ''' <summary>
    ''' Settings panel shown over the form; WithEvents lets ModeConnexion react to its
    ''' VisibleChanged.
    ''' </summary>
    Private WithEvents EditConf As New PropertyGridDialog

    ''' <summary>
    ''' Current request parameters, kept in range by ModifieParametre: slave 1 to 255, count at
    ''' least 1.
    ''' </summary>
    Dim adresseEsclave As Byte = 1
    Dim premierRegistre As UShort = 0
    Dim nombreRegistres As UShort = 1

    '==============================================================================
    ' COMPTEURS
    Dim etat As Boolean
    ''' <summary>
    ''' Index 0 counts requests sent and index 1 counts OK replies; both go back to 0 when a read or
    ''' write run ends or Stop is clicked.
    ''' </summary>
    Dim compteurs(1) As UInteger

    ''' <summary>
    ''' True while spy mode logs each exchange in InfoGrid; toggled only by ModifieModeEspion.
    ''' </summary>
    Dim espion As Boolean
    ''' <summary>
    ''' Receives a copy of the frame data on each OK reply and is cleared when a request parameter
    ''' changes.
    ''' </summary>
    Dim trameEspion As New BitBuffer(256)

    ''' <summary>
    ''' Minimum time in milliseconds from the start of one cyclic request to the next; 0 skips the
    ''' wait. ModifieTO only accepts 0 to 3599999.
    ''' </summary>
    Dim TO_Associee As Integer = 100
    ''' <summary>
    ''' InfoGrid's design-time background, saved so that leaving spy mode can restore it.
    ''' </summary>
    Dim imageErreur As Image
    ''' <summary>
    ''' Started once at the end of Form_Load; it runs CheckUpgrade off the UI thread so the web
    ''' request never blocks the form.
    ''' </summary>
    Dim thLanceur As New System.Threading.Thread(AddressOf Me.CheckUpgrade)

    ''' <summary>
    ''' Written by the upgrade thread and read on the UI thread; the update button shows only when
    ''' this is True and spy mode is off.
    ''' </summary>
    Dim NewVersionIsAvailable As Boolean

    '==============================================================================
    Sub New()
      ' Cet appel est requis par le concepteur.
      InitializeComponent()
    End Sub

    ''' <summary>
    ''' The combo box indices set here fire their SelectedIndexChanged handlers, which already
    ''' redraw with the initial frame before the configuration is loaded.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

      '==============================================================================
      ' Gestion de l'application
      Me.Text &= StringTable.GetText88() & My.Application.Info.Version.ToString(2)

      ' Mono lays a ToolStripTextBox out at its text box's preferred width, so the width from the
      ' resources is kept as the text box's minimum.
      For Each champ As ToolStripTextBox In New ToolStripTextBox() {Me.TEsclave, Me.TRegistre, Me.TLongueur}
        champ.TextBox.MinimumSize = champ.Size
      Next

      ' Decimal mode, 16-bit display and holding registers as defaults; SelectFonction may still
      ' adjust the display mode.
      Me.LModeDecHex.SelectedIndex = 0
      Me.DisplayModeComboBox.SelectedIndex = 2
      Me.LFonctions.SelectedIndex = 2

      ' Ouverture de la configuration
      Me.configuration = Config.Charge()

      ' Setting the index fires ModifieModeMaster when it changes, which picks master from the
      ' loaded configuration and saves it.
      Me.ModbusTypeComboBox.SelectedIndex = Me.configuration.ModbusType

      ' Affichage des valeurs
      Me.AfficheValeurs()

      ' Placed right under the toolbar and brought to front so that, once shown, it covers the
      ' grid rather than being laid out beside it.
      Me.EditConf.Location = New Point(0, Me.MainToolStrip.Bottom - 1)
      Me.EditConf.Visible = False
      Me.Controls.Add(Me.EditConf)
      Me.EditConf.BringToFront()

      ' Without a stored agreement the licence dialog opens at once; cancelling it ends the
      ' application from AfficheLicence.
      If Not Me.configuration.LicenceAgreement Then
        Me.BInfos.PerformClick()
      End If

      My.Forms.FLicence.StartPosition = FormStartPosition.CenterParent

      ' Kept before any spy mode change clears the background.
      imageErreur = Me.InfoGrid.BackgroundImage

      ' Started last so the check runs once the form is fully set up.
      thLanceur.Start()

    End Sub

    ''' <summary>
    ''' Closing the port on exit releases the serial port or socket whatever the connection mode.
    ''' </summary>
    Private Sub Form_Closing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

      ' Fermeture de la messagerie
      Me.master.ClosePort()

    End Sub

    '==============================================================================
    '=======  CORP DU PROGRAMME  ==================================================
    '==============================================================================
    Private Sub DisplayRegistres() Handles ValueGrid.Scrolled

      ' Definition de la base
      Dim Base As String = StringTable.GetText86()
      ' Fills the three toolbar fields from the stored request parameters in decimal or hex, with
      ' a suffix added in hex mode; it also runs when ValueGrid scrolls.
      If Me.LModeDecHex.SelectedIndex = 1 Then
        Base = StringTable.GetText7()
      End If

      ' Affichage dans la barre d'outil des trames de communication
      Me.TEsclave.Text = Me.adresseEsclave.ToString(Base) & IIf(Base = StringTable.GetText86(), StringTable.GetText86(), StringTable.GetText83()).ToString
      ' The same base and suffix logic as the slave field, so a hex value typed back is parsed by
      ' ModifieParametre with HexNumber.
      Me.TRegistre.Text = Me.premierRegistre.ToString(Base) & IIf(Base = StringTable.GetText86(), StringTable.GetText86(), StringTable.GetText83()).ToString
      Me.TLongueur.Text = Me.nombreRegistres.ToString(Base) & IIf(Base = StringTable.GetText86(), StringTable.GetText86(), StringTable.GetText83()).ToString

    End Sub


    ''' <summary>
    ''' Turns a master status into the status bar text and returns True only for OK, which the
    ''' callers store in etat to choose the grid colour. Each error case adds master's last message
    ''' to its own text.
    ''' </summary>
    Private Function TraiteReponse(ByVal reponse As ModbusStatus) As Boolean

      Select Case reponse
        Case ModbusStatus.OK

          ' Affichage bas
          Me.trameEspion = CType(Me.trameMaitre.Data.Clone, BitBuffer)

          ' Acroissement du compteur
          Me.compteurs(1) += 1
          ' Shows requests sent and replies received, e.g. 10 sent and 9 received after one failed
          ' poll.
          Me.LStatus.Text = StringTable.GetText89() & Me.compteurs(0).ToString & StringTable.GetText90() & Me.compteurs(1).ToString & StringTable.GetText91()
          Me.LStatus.ForeColor = Color.Black

          ' The OK path returns here, so the red colour and update button below apply only to
          ' failures.
          Return True

        Case ModbusStatus.PortNotAvailable

          Me.LStatus.Text = StringTable.GetText92()

        Case ModbusStatus.Exception

          Me.LStatus.Text = StringTable.GetText93() & master.GetLastMessage()

        Case ModbusStatus.InvalidCrc

          Me.LStatus.Text = StringTable.GetText94() & master.GetLastMessage()

        Case ModbusStatus.IllegalAddress

          Me.LStatus.Text = StringTable.GetText95() & master.GetLastMessage()

        Case ModbusStatus.IllegalDataValue

          Me.LStatus.Text = StringTable.GetText96() & master.GetLastMessage()

        Case ModbusStatus.InvalidAnswer

          Me.LStatus.Text = StringTable.GetText97() & master.GetLastMessage()

        Case ModbusStatus.TimeOut

          Me.LStatus.Text = StringTable.GetText98() & master.GetLastMessage()

        Case ModbusStatus.IllegalFunction

          Me.LStatus.Text = StringTable.GetText99() & master.GetLastMessage()

        ' Any other status prints its enum value through the format text.
        Case Else

          Me.LStatus.Text = String.Format(StringTable.GetText100(), reponse) & master.GetLastMessage()

      End Select

      ' Affichage de l'erreur
      Me.LStatus.ForeColor = Color.Red
      ' An error message refreshes the update button, since this is the one shown place where a
      ' failure updates the status area.
      Me.BUpdateDispo.Visible = Me.NewVersionIsAvailable And Not Me.espion
      Return False

    End Function


    ''' <summary>
    ''' Shows the frame data in ValueGrid: row 0 holds the titles, then one item a row in the
    ''' display mode, its address in column 0 and its value in column 1, read as FEditValue reads it.
    ''' </summary>
    Private Sub AfficheValeurs()

      ' Negative SelectedIndex (nothing selected) is treated as mode 0.
      Dim mode As Integer = Math.Max(Me.DisplayModeComboBox.SelectedIndex, 0)
      Dim hexa As Boolean = Me.LModeDecHex.SelectedIndex = 1
      Dim donnees As BitBuffer = Me.trameMaitre.Data
      ' Bits shown a row in each display mode, and bits of one addressed item: a coil or input is
      ' one bit, a register 16.
      Dim taille As Integer = New Integer() {1, 8, 16, 32, 32}(mode)
      ' LFonctions 0 and 1 are coil and input tables, 2 and 3 register tables.
      Dim tailleItem As Integer = If(Me.LFonctions.SelectedIndex < 2, 1, 16)
      ' Clamped to the bytes actually held. Ten coils in bit mode give 10 bits; three registers in
      ' 16-bit mode give 48 bits if Data holds at least 6 bytes.
      Dim bits As Integer = Math.Min(Me.nombreRegistres * tailleItem, donnees.NumOctets() * 8)

      Me.ValueGrid.RepaintEnabled = False
      ' One title row plus enough rows to cover every bit, rounding up: 48 bits at 16 a row give 1
      ' + 63 \ 16 = 4 rows, and 10 bits at 1 a row give 11.
      Me.ValueGrid.RowCount = 1 + (bits + taille - 1) \ taille
      Me.ValueGrid.GetColumn(0).SetWidth(80)
      Me.ValueGrid.GetColumn(1).SetWidth(Me.ValueGrid.Width - 108)
      Me.ValueGrid(0, 0).SetText(Me.LRegistre.Text)
      Me.ValueGrid(0, 1).SetText(Me.DisplayModeComboBox.Text)
      ' Black after a successful exchange, red after a failure or after a parameter change, which
      ' sets etat to False.
      Me.ValueGrid.ForeColor = Me.ColorMsg(Me.etat)

      For ligne As Integer = 1 To Me.ValueGrid.RowCount - 1
        ' Row 1 starts at bit 0; in 16-bit mode row 3 starts at bit 32, byte 4.
        Dim bit As Integer = (ligne - 1) * taille
        Dim octet As Integer = bit \ 8
        ' Address counts items, not bits: in 16-bit mode row 3 of a register table shows
        ' premierRegistre + 2; in bit mode row 10 of a coil table shows premierRegistre + 9.
        Dim adresse As Integer = Me.premierRegistre + bit \ tailleItem
        Dim valeur As String
        Select Case mode
          Case 0
            ' Bit mode takes one bit of the byte, lowest first: bit 9 is bit 1 of byte 1.
            valeur = ((donnees.GetByte(octet) >> (bit Mod 8)) And 1).ToString()
          Case 1
            If hexa Then
              valeur = donnees.GetByte(octet).ToString(StringTable.GetText7()) & StringTable.GetText83()
            Else
              valeur = donnees.GetByte(octet).ToString()
            End If
          Case 2
            If hexa Then
              ' The swap boxes are passed to the BitBuffer reader, so the same bytes give a
              ' different number when bytes or words are swapped.
              valeur = donnees.GetUShort(octet, Me.CkInvOctets.Checked).ToString(StringTable.GetText84()) & StringTable.GetText83()
            ElseIf Me.CkNonSigné.Checked Then
              valeur = donnees.GetUShort(octet, Me.CkInvOctets.Checked).ToString()
            Else
              valeur = donnees.GetShort(octet, Me.CkInvOctets.Checked).ToString()
            End If
          Case 3
            If hexa Then
              valeur = donnees.GetUInt(octet, Me.CkInvMots.Checked, Me.CkInvOctets.Checked).ToString(StringTable.GetText85()) & StringTable.GetText83()
            ElseIf Me.CkNonSigné.Checked Then
              valeur = donnees.GetUInt(octet, Me.CkInvMots.Checked, Me.CkInvOctets.Checked).ToString()
            Else
              valeur = donnees.GetInt(octet, Me.CkInvMots.Checked, Me.CkInvOctets.Checked).ToString()
            End If
          Case Else
            ' The float is always decimal, as in FEditValue.
            valeur = donnees.GetFloat(octet, Me.CkInvMots.Checked, Me.CkInvOctets.Checked).ToString(CultureInfo.CurrentUICulture)
        End Select
        ' The address column follows the same decimal or hex choice as the values.
        If hexa Then
          Me.ValueGrid(ligne, 0).SetText(adresse.ToString(StringTable.GetText84()) & StringTable.GetText83())
        Else
          Me.ValueGrid(ligne, 0).SetText(adresse.ToString())
        End If
        Me.ValueGrid(ligne, 1).SetText(valeur)
      Next

      Me.ValueGrid.RepaintEnabled = True

    End Sub

    ''' <summary>
    ''' Spy mode: logs in InfoGrid the request sent and the reply received, one row each behind its
    ''' mark, and brings the newest row into view.
    ''' </summary>
    Private Sub AfficheEspion()

      ' Columns are set up on first use, so clearing rows elsewhere keeps the layout.
      If Me.InfoGrid.ColumnCount = 0 Then
        Me.InfoGrid.ColumnCount = 2
        Me.InfoGrid.GetColumn(0).SetWidth(30)
        Me.InfoGrid.GetColumn(1).SetWidth(Me.InfoGrid.Width - 58)
      End If

      ' Two rows each exchange: the bytes of the request as sent, then the bytes of the response,
      ' both as text from the frame.
      Dim lignes As String(,) = {{StringTable.GetText102(), Me.trameMaitre.BytesToText(Me.trameMaitre.FrameBytes.ToArray())}, _
                                 {StringTable.GetText103(), Me.trameMaitre.BytesToText(Me.trameMaitre.Response)}}
      For i As Integer = 0 To 1
        Me.InfoGrid.AddRow()
        Me.InfoGrid(Me.InfoGrid.RowCount - 1, 0).SetText(lignes(i, 0))
        Me.InfoGrid(Me.InfoGrid.RowCount - 1, 1).SetText(lignes(i, 1))
      Next
      ' Moving the current row to the last entry scrolls the log to the newest exchange.
      Me.InfoGrid.CurrentRow = Me.InfoGrid.RowCount - 1

    End Sub

    '==============================================================================
    '====  MODIFICATION DES PARAMETRES  ===========================================
    '==============================================================================
    Private Sub ModeConnexion(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditConf.VisibleChanged

      ' The toolbar is disabled while the settings panel is open, so no request can run on a
      ' master being edited.
      Me.MainToolStrip.Enabled = Not Me.EditConf.Visible
      If Me.EditConf.Visible = True Then Exit Sub

      ' Closing the panel is the point where edited master settings are shown and saved.
      Me.ConnectionStatusLabel.Text = Me.master.GetSettingsSummary()
      Me.configuration.Sauve()

    End Sub

    ''' <summary>
    ''' Builds the address label from the function and the first address shown from 1, e.g.
    ''' premierRegistre 99 gives 100.
    ''' </summary>
    Private Sub DisplayTitle()

      Dim fonction As Integer = Me.LFonctions.SelectedIndex
      ' Index 2 (holding registers) is shown as 4; the other indices are shown as they are.
      If fonction = 2 Then fonction = 4

      ' The format text is chosen by the name of the UI culture so the label follows the selected
      ' language.
      If My.Application.UICulture.Name = StringTable.GetText113() Then
        Me.LabAdr.Text = String.Format(StringTable.GetText114(), fonction, (Me.premierRegistre + 1).ToString(StringTable.GetText115()))
      Else
        Me.LabAdr.Text = String.Format(StringTable.GetText116(), fonction, (Me.premierRegistre + 1).ToString(StringTable.GetText115()))
      End If

    End Sub

    '==============================================================================
    '====  LECTURES / ECRITURES DES REGISTRES  ====================================
    Private Sub LectureRegistres()

      ' Counted before sending, so failed requests also appear in the sent count.
      Me.compteurs(0) += 1

      ' Each read builds a fresh frame from the current parameters, so the reply data replaces
      ' whatever the grid held.
      Select Case Me.LFonctions.SelectedIndex
        Case 0
          Me.trameMaitre = New ModbusFrame(Me.adresseEsclave, FunctionCodes.ReadCoils, Me.premierRegistre, Me.nombreRegistres)
        Case 1
          Me.trameMaitre = New ModbusFrame(Me.adresseEsclave, FunctionCodes.ReadDiscreteInputs, Me.premierRegistre, Me.nombreRegistres)
        Case 2
          Me.trameMaitre = New ModbusFrame(Me.adresseEsclave, FunctionCodes.ReadHoldingRegister, Me.premierRegistre, Me.nombreRegistres)
        Case 3
          Me.trameMaitre = New ModbusFrame(Me.adresseEsclave, FunctionCodes.ReadInputRegister, Me.premierRegistre, Me.nombreRegistres)
        Case Else
          ' No function selected: nothing is sent and the counters keep the increment above.
          Return
      End Select

      Try
        Dim chrono As Stopwatch = Stopwatch.StartNew()
        Me.SuspendLayout()
        ' The layout is suspended only around the blocking exchange.
        Me.etat = Me.TraiteReponse(Me.master.Execute(Me.trameMaitre))
        Me.ResumeLayout()

        ' When minimised the grid is not redrawn; with no delay a 10 ms sleep keeps a cyclic run
        ' from spinning at full speed.
        If Me.WindowState = FormWindowState.Minimized Then
          If Me.TO_Associee = 0 Then Thread.Sleep(10)
        Else
          Me.AfficheValeurs()
          If Me.espion Then Me.AfficheEspion()
        End If

        ' Attente du délai associé
        While Me.TO_Associee > 0 And chrono.ElapsedMilliseconds < Me.TO_Associee And Me.CyclicCheckBox.Checked
          ' Pumping events here keeps the form responsive, so Stop or the cyclic box can end the
          ' wait before the delay runs out.
          Application.DoEvents()
          Thread.Sleep(10)
        End While

      Catch ex As Exception
        ' Any exception from the exchange or display stops a cyclic run so the error does not
        ' repeat on every pass.
        MsgBox(StringTable.GetText117() & ex.Message, MsgBoxStyle.Critical, StringTable.GetText118())
        Me.CyclicCheckBox.Checked = False
      End Try

    End Sub

    ''' <summary>
    ''' Sends trameMaitre as a write; if the parameters have not changed since the last read, the
    ''' values read and edited in the grid are the ones written back.
    ''' </summary>
    Private Sub EcritureRegistres()

      ' Counted before sending, like a read.
      Me.compteurs(0) += 1

      ' When the slave, address or quantity no longer matches the current frame, a new frame is
      ' built and the old data is carried over. The loop copies 65 four-byte values at offsets 0,
      ' 4, … 256, so values typed in the grid survive a change of range.
      If Me.trameMaitre.SlaveAddress <> Me.adresseEsclave OrElse Me.trameMaitre.StartAddress <> Me.premierRegistre OrElse Me.trameMaitre.GetQuantity() <> Me.nombreRegistres Then
        Dim trame As New ModbusFrame(Me.adresseEsclave, FunctionCodes.WriteMultipleRegisters, Me.premierRegistre, Me.nombreRegistres)
        For i As Integer = 0 To 64
          trame.Data.SetInt(Me.trameMaitre.Data.GetInt(i * 4), i * 4)
        Next
        Me.trameMaitre = trame
      End If

      ' The function code is chosen from the table and the count: one item uses the single write,
      ' more than one the multiple write.
      Select Case Me.LFonctions.SelectedIndex
        Case 0, 1
          If Me.nombreRegistres = 1 Then
            Me.trameMaitre.FunctionCode = FunctionCodes.WriteSingleCoil
          Else
            Me.trameMaitre.FunctionCode = FunctionCodes.WriteMultipleCoils
          End If
        Case 2, 3
          If Me.nombreRegistres = 1 Then
            Me.trameMaitre.FunctionCode = FunctionCodes.WriteSingleRegister
          Else
            Me.trameMaitre.FunctionCode = FunctionCodes.WriteMultipleRegisters
          End If
      End Select

      Try
        Dim chrono As Stopwatch = Stopwatch.StartNew()
        ' The same master call and status handling as a read; etat drives the grid colour.
        Me.etat = Me.TraiteReponse(Me.master.Execute(Me.trameMaitre))

        If Me.WindowState = FormWindowState.Minimized Then
          ' When minimised the pass waits a fixed 100 ms instead of redrawing.
          Thread.Sleep(100)
        Else
          Me.AfficheValeurs()
          If Me.espion Then Me.AfficheEspion()
        End If

        ' Attente du délai associé
        While Me.TO_Associee > 0 And chrono.ElapsedMilliseconds < Me.TO_Associee And Me.CyclicCheckBox.Checked
          ' Same responsive wait as for reads, so a cyclic write can be stopped during the delay.
          Application.DoEvents()
          Thread.Sleep(10)
        End While

      Catch ex As Exception
        MsgBox(StringTable.GetText119() & ex.Message, MsgBoxStyle.Critical, StringTable.GetText118())
        Me.CyclicCheckBox.Checked = False
      End Try

    End Sub

    ''' <summary>
    ''' Unchecking the cyclic box first lets a running Do loop end after its current pass.
    ''' </summary>
    Private Sub Quitter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitButtonProperty.Click
      Me.CyclicCheckBox.Checked = False
      Me.Close()
    End Sub

    '==============================================================================
    '====  MODIFICATION DES PARAMETRES  ===========================================
    Private Sub SelectFonction(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LFonctions.SelectedIndexChanged

      ' Coils and discrete inputs are shown bit by bit; write is enabled only for coils and
      ' holding registers.
      Select Case Me.LFonctions.SelectedIndex

        Case 0
          Me.ReadButton.Enabled = True
          Me.WriteButton.Enabled = True
          Me.LRegistre.Text = StringTable.GetText131()
          Me.DisplayModeComboBox.SelectedIndex = 0
        Case 1
          Me.ReadButton.Enabled = True
          ' Discrete inputs are read-only, so the write button is disabled.
          Me.WriteButton.Enabled = False
          Me.LRegistre.Text = StringTable.GetText131()
          Me.DisplayModeComboBox.SelectedIndex = 0
        Case 2
          Me.ReadButton.Enabled = True
          Me.WriteButton.Enabled = True
          Me.LRegistre.Text = StringTable.GetText132()
          ' Registers keep a wider display mode but leave bit mode for 16-bit; the index change
          ' fires SelectModeAffichage, which redraws.
          If Me.DisplayModeComboBox.SelectedIndex = 0 Then Me.DisplayModeComboBox.SelectedIndex = 2
        Case 3
          Me.ReadButton.Enabled = True
          Me.WriteButton.Enabled = False
          Me.LRegistre.Text = StringTable.GetText132()
          If Me.DisplayModeComboBox.SelectedIndex = 0 Then Me.DisplayModeComboBox.SelectedIndex = 2

      End Select

      Me.DisplayTitle()

    End Sub

    ''' <summary>
    ''' Runs for both the base and the display mode boxes, then refreshes the toolbar fields, grid
    ''' and title in that order.
    ''' </summary>
    Private Sub SelectModeAffichage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LModeDecHex.SelectedIndexChanged, DisplayModeComboBox.SelectedIndexChanged

      ' Word swap applies only to 32-bit modes 3 and 4; the unsigned box applies to the 16- and
      ' 32-bit integer modes 2 and 3. Byte swap is not changed here.
      Select Case Me.DisplayModeComboBox.SelectedIndex
        Case 0, 1
          Me.CkInvMots.Enabled = False
          Me.CkNonSigné.Enabled = False
        Case 2
          Me.CkInvMots.Enabled = False
          Me.CkNonSigné.Enabled = True
        Case 3
          Me.CkInvMots.Enabled = True
          Me.CkNonSigné.Enabled = True
        Case 4
          Me.CkInvMots.Enabled = True
          Me.CkNonSigné.Enabled = False
      End Select

      Me.DisplayRegistres()
      Me.AfficheValeurs()
      Me.DisplayTitle()

    End Sub

    ''' <summary>
    ''' Any of the three boxes only changes how the same bytes are decoded, so a redraw is enough.
    ''' </summary>
    Private Sub ModifieOptions(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CkInvOctets.CheckedChanged, CkInvMots.CheckedChanged, CkNonSigné.CheckedChanged
      Me.AfficheValeurs()
    End Sub

    '==============================================================================
    '====  LECTURES / ECRITURES  ==================================================
    Private Sub Lecture(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReadButton.Click

      ' The button frame and cyclic box are locked while the loop runs; only Stop, enabled by the
      ' checked box, can end a cyclic run.
      Me.CadreBoutons.Enabled = False
      Me.CyclicCheckBox.Enabled = False

      ' Do...Loop While runs at least one read; with the cyclic box checked it repeats until it is
      ' unchecked.
      Do
        ' Si la connexion doit être ouverte, mais qu'elle est fermée, on la rouvre.
        If Me.CkConnexionAuto.Checked AndAlso Not Me.master.IsPortOpen() Then
          Me.master.OpenPort()
        End If
        ' Lecture
        Me.LectureRegistres()
        ' Fermeture de la connexion automatique.
        If Me.CkConnexionAuto.Checked Then
          Me.master.ClosePort()
        End If
        Application.DoEvents()
      Loop While Me.CyclicCheckBox.Checked

      ' Counters restart for the next run once the loop has ended.
      Me.compteurs(0) = 0
      Me.compteurs(1) = 0

      Me.CadreBoutons.Enabled = True
      Me.CyclicCheckBox.Enabled = True

    End Sub

    ''' <summary>
    ''' Same loop as Lecture, with EcritureRegistres as the step; with automatic connection the port
    ''' is opened and closed around every pass.
    ''' </summary>
    Private Sub Ecriture(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WriteButton.Click

      Me.CadreBoutons.Enabled = False
      Me.CyclicCheckBox.Enabled = False

      Do
        ' Si la connexion doit être ouverte, mais qu'elle est fermée, on la rouvre.
        If Me.CkConnexionAuto.Checked AndAlso Not Me.master.IsPortOpen() Then
          Me.master.OpenPort()
        End If

        ' Ecriture
        Me.EcritureRegistres()
        ' Fermeture de la connexion automatique.
        If Me.CkConnexionAuto.Checked Then
          Me.master.ClosePort()
        End If
        Application.DoEvents()

      Loop While Me.CyclicCheckBox.Checked

      ' Counters restart for the next run once the loop has ended.
      Me.compteurs(0) = 0
      Me.compteurs(1) = 0

      Me.CadreBoutons.Enabled = True
      Me.CyclicCheckBox.Enabled = True

    End Sub

    '==============================================================================
    '====  MODIFICATION D'UN PARAMETRE  ===========================================
    Private Sub ModifieParametre(ByVal sender As Object)

      ' Shared by the three toolbar fields; the sender's name selects which parameter is parsed.
      Dim style As NumberStyles = NumberStyles.Integer
      Dim controle As ToolStripTextBox = CType(sender, ToolStripTextBox)

      ' Résolution du mode de lecture
      If Me.LModeDecHex.SelectedIndex = 1 Then style = NumberStyles.HexNumber

      ' Correction de la virgule
      controle.Text = controle.Text.Replace(StringTable.GetText87(), StringTable.GetText86())

      ' Lecture de l'adresse esclave
      Select Case controle.Name

        Case StringTable.GetText120()

          Dim adresse As Byte
          ' Invalid text or 0 gives slave 1, e.g. "0" becomes 1; Byte parsing already limits the
          ' value to 255.
          If Not Byte.TryParse(Me.TEsclave.Text, style, Nothing, adresse) OrElse adresse < 1 OrElse adresse > 255 Then
            Me.adresseEsclave = 1
          Else
            Me.adresseEsclave = adresse
          End If

        Case StringTable.GetText121()

          Dim premier As UShort
          ' Invalid text falls back to address 0.
          If Not UShort.TryParse(Me.TRegistre.Text, style, Nothing, premier) Then
            Me.premierRegistre = 0
          Else
            Me.premierRegistre = premier
          End If

        Case StringTable.GetText122()

          Dim nombre As UShort
          ' Invalid text or a count of 0 falls back to 1 item.
          If Not UShort.TryParse(Me.TLongueur.Text, style, Nothing, nombre) OrElse nombre < 1 Then
            Me.nombreRegistres = 1
          Else
            Me.nombreRegistres = nombre
          End If

      End Select

      ' Effacement de la table des données
      Me.trameMaitre.Data.Clear()
      ' Old values no longer match the new range, so both data buffers are emptied and the grid is
      ' shown in red until the next exchange.
      Me.trameEspion.Clear()


      ' Rafraichissement de l'affichage
      Me.etat = False
      ' Grid first, then the toolbar fields are rewritten in the current base, which normalises
      ' what was typed.
      Me.AfficheValeurs()
      Me.DisplayRegistres()

    End Sub

    ''' <summary>
    ''' Return applies the field; SuppressKeyPress keeps the key from reaching the text box.
    ''' </summary>
    Private Sub ValideParametre(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TEsclave.KeyDown, TRegistre.KeyDown, TLongueur.KeyDown
      If e.KeyCode = Keys.Return Then
        Me.ModifieParametre(sender)
        Me.DisplayTitle()
        ' Suppressing the key press also stops the text box from handling Return itself.
        e.SuppressKeyPress = True
      End If
    End Sub

    ''' <summary>
    ''' Leaving a field applies it as well, so a value typed without Return is not lost.
    ''' </summary>
    Private Sub QuitteParametre(ByVal sender As Object, ByVal e As System.EventArgs) Handles TEsclave.Leave, TRegistre.Leave, TLongueur.Leave
      Me.ModifieParametre(sender)
      Me.DisplayTitle()
    End Sub

    ''' <summary>
    ''' Unchecking the cyclic box ends the Do loop in Lecture or Ecriture after its current pass and
    ''' ends any delay wait at once.
    ''' </summary>
    Private Sub ArretCycle(ByVal sender As Object, ByVal e As System.EventArgs) Handles StopCycleButton.Click
      Me.CyclicCheckBox.Checked = False
      Me.CadreBoutons.Enabled = True
      Me.compteurs(0) = 0
      Me.compteurs(1) = 0
    End Sub

    ''' <summary>
    ''' Stop is usable only while a cyclic run is requested.
    ''' </summary>
    Private Sub ModifieCyclique(ByVal sender As Object, ByVal e As System.EventArgs) Handles CyclicCheckBox.CheckedChanged
      Me.StopCycleButton.Enabled = Me.CyclicCheckBox.Checked
    End Sub

    '==============================================================================
    '====  GESTION DES TOUCHES DE FONCTIONS  ======================================
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
      ' One message number with one WParam value sets the window back to Normal; every message,
      ' this one included, still goes to the base handler.
      If m.Msg = 134 AndAlso m.WParam.ToInt32() = 2097153 Then
        Me.WindowState = FormWindowState.Normal
      End If
      MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Black for success, red for failure; used for the grid text after each exchange.
    ''' </summary>
    Private Function ColorMsg(ByVal ok As Boolean) As Color
      If ok Then Return Color.Black
      Return Color.Red
    End Function

    ''' <summary>
    ''' Translate this control's interface from the selected culture.
    ''' </summary>
    ''' <param name="ctl">control to translate.</param>
    ''' <remarks></remarks>
    Private Sub Translate(ByVal ctl As Control)

      ' A new resource manager each call reads the strings of the current UI culture.
      Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(FModbusDoctor))

      ' Only an object whose exact type is ToolStrip takes the Items path, since its items are not
      ' child controls; any other control is walked through Controls recursively.
      If ctl.GetType() Is GetType(ToolStrip) Then
        For Each subCtl As ToolStripItem In DirectCast(ctl, ToolStrip).Items
          resources.ApplyResources(subCtl, subCtl.Name)
        Next
      Else
        For Each subCtl As Control In ctl.Controls
          resources.ApplyResources(subCtl, subCtl.Name)
          Me.Translate(subCtl)
        Next
      End If
    End Sub

    ''' <summary>
    ''' Any failure, from download, parsing, a missing key or a bad version string, is caught and
    ''' leaves the flag False.
    ''' </summary>
    Public Sub CheckUpgrade()
      Using webclient As New WebClient
        Try
          ' ServicePointManager is process-wide, so this protocol setting also applies to every
          ' later request of the application.
          ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
          Dim json As String = webclient.DownloadString(New Uri(StringTable.GetText123()))
          Dim JSONInfo As Dictionary(Of String, String) = ParseJSON(json)
          ' True only when the published version is strictly greater than the running assembly
          ' version.
          Me.NewVersionIsAvailable = New Version(JSONInfo(StringTable.GetText124())) > My.Application.Info.Version
          Return
        Catch err As Exception
        End Try
      End Using

      ' Reached only when the Try block threw, since success returns above.
      Me.NewVersionIsAvailable = False
    End Sub


    ''' <summary>
    ''' Each regex match gives one key and value from two named groups; the pattern comes from the
    ''' string table.
    ''' </summary>
    Public Function ParseJSON(ByVal s As String) As Dictionary(Of String, String)
      Dim pattern As New System.Text.RegularExpressions.Regex(StringTable.GetText125())
      Dim matches As System.Text.RegularExpressions.MatchCollection = pattern.Matches(s)
      Dim propertiesList As New Dictionary(Of String, String)

      For Each match As System.Text.RegularExpressions.Match In matches
        ' Dictionary.Add throws on a duplicate key; in CheckUpgrade that exception is caught and
        ' the flag stays False.
        propertiesList.Add(match.Groups(StringTable.GetText126()).Value, match.Groups(StringTable.GetText112()).Value)
      Next

      Return propertiesList
    End Function

    ''' <summary>
    ''' The property grid edits master directly; the panel's VisibleChanged then locks the toolbar,
    ''' and hiding it saves.
    ''' </summary>
    Private Sub ModifierLesParametres(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConnectButtonProperty.Click
      Me.EditConf.SelectedObject = master
      ' ModbusType 0 is the serial RTU mode, whose settings need the taller panel.
      If Me.configuration.ModbusType = 0 Then Me.EditConf.Size = New Size(237, 228) Else Me.EditConf.Size = New Size(237, 140)
      Me.EditConf.Visible = True
      Me.PingToolButton.Image = My.Resources.GammeDe
    End Sub

    ''' <summary>
    ''' Ouvre la connexion avec l'esclave.
    ''' </summary>
    Private Sub OuvreConnexion(ByVal sender As Object, ByVal e As System.EventArgs) Handles BConnect.Click

      Me.LStatus.ForeColor = Color.Black
      Me.LStatus.Text = StringTable.GetText127() & Me.master.GetSettingsSummary() & StringTable.GetText128()

      ' On success the connection settings, protocol and language buttons are locked so they
      ' cannot change under an open port.
      If Me.master.OpenPort() Then
        Me.BConnect.Enabled = False
        Me.ConnectButtonProperty.Enabled = False
        Me.DisconnectButtonProperty.Enabled = True
        Me.ModbusTypeComboBox.Enabled = False
        Me.Bfr.Enabled = False
        Me.Ben.Enabled = False
        Me.LStatus.Text = StringTable.GetText129()

      Else
        Me.LStatus.ForeColor = Color.Red
        Me.LStatus.Text = StringTable.GetText130()
      End If

    End Sub

    ''' <summary>
    ''' Buttons are restored only when the master reports that the port closed.
    ''' </summary>
    Private Sub FermeConnexion(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisconnectButtonProperty.Click

      If Me.master.ClosePort() Then
        ' StopCycleButton is enabled only while the cyclic box is checked, so this click stops a
        ' running cycle and has no effect otherwise.
        Me.StopCycleButton.PerformClick()

        Me.BConnect.Enabled = True
        Me.ConnectButtonProperty.Enabled = True
        Me.DisconnectButtonProperty.Enabled = False
        Me.ModbusTypeComboBox.Enabled = True
        Me.Bfr.Enabled = True
        Me.Ben.Enabled = True
      End If

    End Sub

    ''' <summary>
    ''' Index 0 selects the serial RTU master and index 1 the TCP master of the configuration; the
    ''' choice is saved at once.
    ''' </summary>
    Private Sub ModifieModeMaster(ByVal sender As Object, ByVal e As System.EventArgs) Handles ModbusTypeComboBox.SelectedIndexChanged

      Select Case Me.ModbusTypeComboBox.SelectedIndex
        Case 0
          Me.configuration.ModbusType = Config.ModbusTypes.RTU
          Me.master = Me.configuration.SerialMasterCourant()
        Case 1
          Me.configuration.ModbusType = Config.ModbusTypes.TCP
          Me.master = Me.configuration.TCPMasterCourant()
          Me.PingToolButton.Image = My.Resources.GammeDe
      End Select

      Me.configuration.Sauve()
      Me.ConnectionStatusLabel.Text = Me.master.GetSettingsSummary()
      ' Ping is offered only for TCP, where the configuration has an IP to test.
      Me.PingToolButton.Visible = Me.configuration.ModbusType = Config.ModbusTypes.TCP
      Me.SepPing.Visible = Me.PingToolButton.Visible

    End Sub

    '==============================================================================
    '====  GESTION DU MODE ESPION  ================================================
    Private Sub ModifieModeEspion(ByVal sender As Object, ByVal e As System.EventArgs) Handles BModeEspion.Click

      ' Entering spy mode hides the information panel items; leaving clears the log and restores
      ' them.
      Me.espion = Not Me.espion
      If Me.espion Then
        Me.InfoGrid.BackgroundImage = Nothing
        Me.BInfos.Visible = False
        Me.LienTorveTro.Visible = False
        Me.LabModbusDoctor.Visible = False
        Me.BModeEspion.BackColor = Color.LightBlue
        Me.BEffaceEspion.Enabled = True
      Else
        ' Clearing the rows also discards the whole log of the session.
        Me.InfoGrid.RowCount = 0
        Me.InfoGrid.BackgroundImage = Me.imageErreur
        Me.BInfos.Visible = True
        Me.LienTorveTro.Visible = True
        Me.LabModbusDoctor.Visible = True
        Me.BModeEspion.BackColor = SystemColors.ControlLight
        Me.BEffaceEspion.Enabled = False
      End If
      Me.BUpdateDispo.Visible = Me.NewVersionIsAvailable And Not Me.espion

    End Sub


    ''' <summary>
    ''' Empties the spy log; the columns stay in place.
    ''' </summary>
    Private Sub EffaceEspion(ByVal sender As Object, ByVal e As System.EventArgs) Handles BEffaceEspion.Click
      Me.InfoGrid.RowCount = 0
    End Sub

    ''' <summary>
    ''' Selects the appropriate language and translates.
    ''' </summary>
    ''' <param name="sender">object calling the handler.</param>
    ''' <param name="e">arguments associated to the sender.</param>
    Private Sub Language(ByVal sender As Object, ByVal e As EventArgs) _
      Handles Bfr.Click, Ben.Click

      ' The sender's name picks one culture, and every other sender gets the other one.
      Select Case DirectCast(sender, Control).Name
        Case StringTable.GetText133()
          Thread.CurrentThread.CurrentUICulture = New CultureInfo(StringTable.GetText113())
        Case Else
          Thread.CurrentThread.CurrentUICulture = New CultureInfo(StringTable.GetText134())
      End Select

      ' Note: do this before translating controls, as this
      ' will affect the size of the parent form and its
      ' child controls.
      Me.WindowState = FormWindowState.Normal
      ' The form is restored and shrunk to its minimum before translation, since applying
      ' resources resizes the form and its controls.
      Me.Size = Me.MinimumSize
      Me.BarreTrame.Visible = False

      ' Translate all the controls in this form.
      Me.Translate(Me)

      Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(FModbusDoctor))
      ' Combo box items are not reached by ApplyResources on the control, so they are reloaded
      ' from the resources of the new culture.
      Me.DisplayModeComboBox.Items.Clear()
      Me.DisplayModeComboBox.Items.AddRange(New Object() {resources.GetString(StringTable.GetText135()), resources.GetString(StringTable.GetText136()), _
                                                 resources.GetString(StringTable.GetText137()), resources.GetString(StringTable.GetText138()), _
                                                 resources.GetString(StringTable.GetText139())})

      resources.ApplyResources(Me.DisplayModeComboBox, StringTable.GetText140())
      Me.DisplayModeComboBox.SelectedIndex = 2

      ' Resets to holding registers, which in turn redraws through SelectFonction.
      Me.LFonctions.SelectedIndex = 2

      Me.InfoGrid.RowCount = 0

      ' PerformClick toggles spy mode, so this turns it off when it was on.
      If espion Then Me.BModeEspion.PerformClick()
      Me.BInfos.Visible = True
      Me.LienTorveTro.Visible = True

      Me.ConnectionStatusLabel.Text = Me.master.GetSettingsSummary()
      Me.AfficheValeurs()
      ' Ré-affichage de la barre des trames
      Me.BarreTrame.Visible = True


      ' Translate the close button of the configuration panel.
      resources = New System.ComponentModel.ComponentResourceManager(GetType(PropertyGridDialog))
      ' The panel's close button comes from PropertyGridDialog's own resources, not from this
      ' form's.
      Me.EditConf.BFermer.Text = resources.GetString(StringTable.GetText141())

      Me.DisplayTitle()

    End Sub

    ''' <summary>
    ''' Ouvre le site web.
    ''' </summary>
    ''' <param name="sender">application appelante.</param>
    ''' <param name="e">application appelée.</param>
    Private Sub LienTorveTro_Click(sender As Object, e As EventArgs) Handles LienTorveTro.Click
      Try
        Process.Start(StringTable.GetText142())
      Catch ex As System.ComponentModel.Win32Exception
        ' If the system cannot open the link directly, a named program is started with the link as
        ' its argument.
        Process.Start(StringTable.GetText244(), StringTable.GetText142())
      End Try
    End Sub

    ''' <summary>
    ''' Pings the configured IP and shows the result as the button image and status text.
    ''' </summary>
    Private Sub PingHote(ByVal sender As Object, ByVal e As System.EventArgs) Handles PingToolButton.Click

      Try
        ' affichage de l'hourglasse
        Me.PingToolButton.Image = My.Resources.GammeDe
        Me.LStatus.Text = String.Format(StringTable.GetText143(), Me.configuration.IP)
        Me.LStatus.ForeColor = Color.Black
        Me.PingToolButton.Invalidate()
        ' DoEvents repaints the button and status before the blocking Send.
        Application.DoEvents()
        ' Recherche
        Me.Cursor = Cursors.WaitCursor
        Using pinger As New System.Net.NetworkInformation.Ping()
          ' Any status other than Success is shown as a failure in red.
          If pinger.Send(Me.configuration.IP).Status = System.Net.NetworkInformation.IPStatus.Success Then
            ' La requete
            Me.PingToolButton.Image = My.Resources.GammeFr
            Me.LStatus.Text = StringTable.GetText144()
            Me.LStatus.ForeColor = Color.Black
          Else
            ' Erreur
            Me.PingToolButton.Image = My.Resources.GammeEn
            Me.LStatus.Text = StringTable.GetText145()
            Me.LStatus.ForeColor = Color.Red
          End If
        End Using
      Catch

        ' Exceptions, e.g. a host name that cannot be resolved, show a failure message with the
        ' configured IP.
        Me.PingToolButton.Image = My.Resources.GammeEn
        Me.LStatus.Text = String.Format(StringTable.GetText146(), Me.configuration.IP)
        Me.LStatus.ForeColor = Color.Red
      End Try

      ' Reached after both success and failure, so the wait cursor is always cleared.
      Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The agreement is saved on both outcomes, so the dialog returns at the next start after a
    ''' refusal.
    ''' </summary>
    Private Sub AfficheLicence(ByVal sender As Object, ByVal e As System.EventArgs) Handles BInfos.Click

      ' Affichage des informations
      Using licence As New FLicence
        ' Refusal saves False, closes the form, and End stops the application at once.
        If licence.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
          Me.configuration.LicenceAgreement = False
          Me.configuration.Sauve()
          Me.Close()
          End
        Else
          Me.configuration.LicenceAgreement = True
          Me.configuration.Sauve()
        End If
      End Using

    End Sub

    ''' <summary>
    ''' Change the time out value.
    ''' </summary>
    ''' <param name="sender">application appelante.</param>
    ''' <param name="e">application appelée.</param>
    Private Sub ModifieTO(sender As Object, e As EventArgs) Handles BRegDelais.Click
      ' Prompt and title come from the resources of the current culture, and the prompt starts
      ' with the current delay.
      Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(FModbusDoctor))
      Dim ValueStr As String = _
        InputBox(resources.GetString(StringTable.GetText147()), resources.GetString(StringTable.GetText148()), TO_Associee.ToString)
      Dim Value As Integer
      If ValueStr <> StringTable.GetText86() Then
        ' Non-numeric, negative or too large values leave the delay unchanged, e.g. 5000 is kept
        ' and -1 is ignored.
        If Integer.TryParse(ValueStr, Value) AndAlso (Value >= 0 And Value < 3600000) Then
          TO_Associee = Value
        End If
      End If
    End Sub


    ''' <summary>
    ''' Ouvre le site pour la mise à jour, appel de la fonction LienTorveTro_Click
    ''' </summary>
    ''' <param name="e">argument associé à l'evènement de saisie de l'utilisateur.</param>
    Private Sub OuvreMiseAJour(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BUpdateDispo.Click
      ' Both arguments are Nothing, which the link handler ignores.
      Me.LienTorveTro_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Ouvre la fenêtre d'édition de la valeur ciblée dans la grille.
    ''' </summary>
    ''' <param name="ligne">coordonnée de la ligne testée.</param>
    ''' <param name="colonne">coordonnée de la colonne testée.</param>
    ''' <param name="zone">zone de la grille cliquée.</param>
    Private Sub AfficheSaisieValeur(ligne As Integer, colonne As Integer, zone As CellArea) Handles ValueGrid.CellDoubleClicked
      ' Only register tables can be edited; coil and input tables ignore the double-click.
      If Me.LFonctions.SelectedIndex > 1 Then
        Dim deplacement As Integer
        Select Case Me.DisplayModeComboBox.SelectedIndex
          Case 0
            ' Row offsets in bytes: bit mode maps eight rows to one byte, 16-bit mode row 3 gives
            ' byte 4, 32-bit and float row 3 give byte 8.
            deplacement = (ligne - 1) \ 8
          Case 1
            deplacement = ligne - 1
          Case 2
            deplacement = (ligne - 1) * 2
          Case 3, 4
            deplacement = (ligne - 1) * 4
          Case Else
            Return
        End Select

        If deplacement >= 0 Then
          ' The dialog receives the two 16-bit words at the offset and a flag that is True for the
          ' 32-bit and float modes.
          Using fenetre As New FEditValue(Me.trameMaitre.Data.GetUShort(deplacement), Me.trameMaitre.Data.GetUShort(deplacement + 2), (Me.DisplayModeComboBox.SelectedIndex > 2))
            fenetre.UnsignedCheck.Checked = Me.CkNonSigné.Checked
            fenetre.SwapOctetsCheck.Checked = Me.CkInvOctets.Checked
            fenetre.SwapWordsCheck.Checked = Me.CkInvMots.Checked
            fenetre.HexCheck.Checked = Me.LModeDecHex.SelectedIndex = 1
            If fenetre.ShowDialog = System.Windows.Forms.DialogResult.OK Then
              Me.CkNonSigné.Checked = fenetre.UnsignedCheck.Checked
              Me.CkInvOctets.Checked = fenetre.SwapOctetsCheck.Checked
              Me.CkInvMots.Checked = fenetre.SwapWordsCheck.Checked
              If fenetre.HexCheck.Checked Then
                Me.LModeDecHex.SelectedIndex = 1
              Else
                Me.LModeDecHex.SelectedIndex = 0
              End If
              ' Four bytes are written back at the offset only when the edited value differs, and
              ' only then is the grid redrawn.
              If fenetre.EditValue.GetInt(0) <> Me.trameMaitre.Data.GetInt(deplacement) Then
                Me.trameMaitre.Data.SetInt(fenetre.EditValue.GetInt(0), deplacement)
                Me.AfficheValeurs()
              End If
            End If
          End Using
        End If
      End If
    End Sub

    ''' <summary>
    ''' Empêche la sélection de la première colonne de la grille.
    ''' </summary>
    ''' <param name="ligne">coordonnée de la ligne testée.</param>
    ''' <param name="colonne">coordonnée de la colonne testée.</param>
    Private Sub EmpecheColonneAdresse(ligne As Integer, colonne As Integer) Handles ValueGrid.SelectionChanged
      ' Keeps the current cell in the value column, since column 0 only shows addresses.
      If Me.ValueGrid.CurrentColumn = 0 Then
        Me.ValueGrid.CurrentColumn = 1
      End If
    End Sub

End Class

End Namespace

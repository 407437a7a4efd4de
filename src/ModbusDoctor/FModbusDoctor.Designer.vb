Imports App.Grid
Imports Localization

Namespace ModbusDoctor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FModbusDoctor
  Inherits System.Windows.Forms.Form

  'Form remplace la méthode Dispose pour nettoyer la liste des composants.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Requise par le Concepteur Windows Form
  Private components As System.ComponentModel.IContainer

  'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
  'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
  'Ne la modifiez pas à l'aide de l'éditeur de code.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FModbusDoctor))
    Me.MainToolStrip = New System.Windows.Forms.ToolStrip()
    Me.ConnectButtonProperty = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.ModbusTypeComboBox = New System.Windows.Forms.ToolStripComboBox()
    Me.ConnectionStatusLabel = New System.Windows.Forms.ToolStripLabel()
    Me.Sep8 = New System.Windows.Forms.ToolStripSeparator()
    Me.BConnect = New System.Windows.Forms.ToolStripButton()
    Me.DisconnectButtonProperty = New System.Windows.Forms.ToolStripButton()
    Me.QuitButtonProperty = New System.Windows.Forms.ToolStripButton()
    Me.Sep9 = New System.Windows.Forms.ToolStripSeparator()
    Me.Sep2 = New System.Windows.Forms.ToolStripSeparator()
    Me.PingToolButton = New System.Windows.Forms.ToolStripButton()
    Me.SepPing = New System.Windows.Forms.ToolStripSeparator()
    Me.BarreTrame = New System.Windows.Forms.ToolStrip()
    Me.LEsclave = New System.Windows.Forms.ToolStripLabel()
    Me.TEsclave = New System.Windows.Forms.ToolStripTextBox()
    Me.Sep4 = New System.Windows.Forms.ToolStripSeparator()
    Me.LRegistre = New System.Windows.Forms.ToolStripLabel()
    Me.TRegistre = New System.Windows.Forms.ToolStripTextBox()
    Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
    Me.LLongueur = New System.Windows.Forms.ToolStripLabel()
    Me.TLongueur = New System.Windows.Forms.ToolStripTextBox()
    Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
    Me.LabType = New System.Windows.Forms.ToolStripLabel()
    Me.LFonctions = New System.Windows.Forms.ToolStripComboBox()
    Me.Sep5 = New System.Windows.Forms.ToolStripSeparator()
    Me.LabAdr = New System.Windows.Forms.ToolStripLabel()
    Me.Sep7 = New System.Windows.Forms.ToolStripSeparator()
    Me.LMode = New System.Windows.Forms.ToolStripLabel()
    Me.LModeDecHex = New System.Windows.Forms.ToolStripComboBox()
    Me.ReadButton = New System.Windows.Forms.Button()
    Me.Cadre = New System.Windows.Forms.PictureBox()
    Me.WriteButton = New System.Windows.Forms.Button()
    Me.CyclicCheckBox = New System.Windows.Forms.CheckBox()
    Me.StopCycleButton = New System.Windows.Forms.Button()
    Me.CkInvOctets = New System.Windows.Forms.CheckBox()
    Me.CkInvMots = New System.Windows.Forms.CheckBox()
    Me.DisplayModeComboBox = New System.Windows.Forms.ComboBox()
    Me.LModeAff = New System.Windows.Forms.Label()
    Me.Cadre2 = New System.Windows.Forms.PictureBox()
    Me.LStatus = New System.Windows.Forms.Label()
    Me.Cadre3 = New System.Windows.Forms.PictureBox()
    Me.CadreBoutons = New System.Windows.Forms.Panel()
    Me.CkNonSigné = New System.Windows.Forms.CheckBox()
    Me.Timos = New System.Windows.Forms.Timer(Me.components)
    Me.CkConnexionAuto = New System.Windows.Forms.CheckBox()
    Me.Bfr = New System.Windows.Forms.Button()
    Me.Ben = New System.Windows.Forms.Button()
    Me.BInfos = New System.Windows.Forms.Button()
    Me.LienTorveTro = New System.Windows.Forms.LinkLabel()
    Me.BRegDelais = New System.Windows.Forms.Button()
    Me.BEffaceEspion = New System.Windows.Forms.Button()
    Me.BModeEspion = New System.Windows.Forms.Button()
    Me.LabModbusDoctor = New System.Windows.Forms.Label()
    Me.HSeparateur2 = New HSeparateur()
    Me.HSeparateur1 = New HSeparateur()
    Me.InfoGrid = New GridControl()
    Me.ValueGrid = New GridControl()
    Me.HSeparateur3 = New HSeparateur()
    Me.BUpdateDispo = New System.Windows.Forms.Button()
    Me.MainToolStrip.SuspendLayout()
    Me.BarreTrame.SuspendLayout()
    CType(Me.Cadre, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.Cadre2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.Cadre3, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.CadreBoutons.SuspendLayout()
    Me.SuspendLayout()
    '
    'MainToolStrip
    '
    resources.ApplyResources(Me.MainToolStrip, StringTable.GetText149())
    Me.MainToolStrip.BackColor = System.Drawing.Color.WhiteSmoke
    Me.MainToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.MainToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConnectButtonProperty, Me.ToolStripSeparator1, Me.ModbusTypeComboBox, Me.ConnectionStatusLabel, Me.Sep8, Me.BConnect, Me.DisconnectButtonProperty, Me.QuitButtonProperty, Me.Sep9, Me.Sep2, Me.PingToolButton, Me.SepPing})
    Me.MainToolStrip.Name = StringTable.GetText149()
    Me.MainToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
    '
    'ConnectButtonProperty
    '
    Me.ConnectButtonProperty.BackColor = System.Drawing.Color.WhiteSmoke
    resources.ApplyResources(Me.ConnectButtonProperty, StringTable.GetText150())
    Me.ConnectButtonProperty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.ConnectButtonProperty.Name = StringTable.GetText150()
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = StringTable.GetText151()
    resources.ApplyResources(Me.ToolStripSeparator1, StringTable.GetText151())
    '
    'ModbusTypeComboBox
    '
    resources.ApplyResources(Me.ModbusTypeComboBox, StringTable.GetText152())
    Me.ModbusTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ModbusTypeComboBox.Items.AddRange(New Object() {resources.GetString(StringTable.GetText153()), resources.GetString(StringTable.GetText154())})
    Me.ModbusTypeComboBox.Name = StringTable.GetText152()
    '
    'ConnectionStatusLabel
    '
    Me.ConnectionStatusLabel.BackColor = System.Drawing.Color.WhiteSmoke
    Me.ConnectionStatusLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    resources.ApplyResources(Me.ConnectionStatusLabel, StringTable.GetText155())
    Me.ConnectionStatusLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.ConnectionStatusLabel.Name = StringTable.GetText155()
    '
    'Sep8
    '
    Me.Sep8.Name = StringTable.GetText156()
    resources.ApplyResources(Me.Sep8, StringTable.GetText156())
    '
    'BConnect
    '
    Me.BConnect.BackColor = System.Drawing.Color.WhiteSmoke
    resources.ApplyResources(Me.BConnect, StringTable.GetText157())
    Me.BConnect.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.BConnect.Name = StringTable.GetText157()
    '
    'DisconnectButtonProperty
    '
    resources.ApplyResources(Me.DisconnectButtonProperty, StringTable.GetText158())
    Me.DisconnectButtonProperty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.DisconnectButtonProperty.Name = StringTable.GetText158()
    '
    'QuitButtonProperty
    '
    Me.QuitButtonProperty.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.QuitButtonProperty.BackColor = System.Drawing.Color.WhiteSmoke
    resources.ApplyResources(Me.QuitButtonProperty, StringTable.GetText159())
    Me.QuitButtonProperty.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.QuitButtonProperty.Name = StringTable.GetText159()
    '
    'Sep9
    '
    Me.Sep9.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.Sep9.Name = StringTable.GetText160()
    resources.ApplyResources(Me.Sep9, StringTable.GetText160())
    '
    'Sep2
    '
    Me.Sep2.Name = StringTable.GetText161()
    resources.ApplyResources(Me.Sep2, StringTable.GetText161())
    '
    'PingToolButton
    '
    Me.PingToolButton.BackColor = System.Drawing.Color.WhiteSmoke
    resources.ApplyResources(Me.PingToolButton, StringTable.GetText162())
    Me.PingToolButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.PingToolButton.Image = My.Resources.GammeDe
    Me.PingToolButton.Name = StringTable.GetText162()
    '
    'SepPing
    '
    Me.SepPing.Name = StringTable.GetText163()
    resources.ApplyResources(Me.SepPing, StringTable.GetText163())
    '
    'BarreTrame
    '
    resources.ApplyResources(Me.BarreTrame, StringTable.GetText164())
    Me.BarreTrame.BackColor = System.Drawing.Color.WhiteSmoke
    Me.BarreTrame.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.BarreTrame.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LEsclave, Me.TEsclave, Me.Sep4, Me.LRegistre, Me.TRegistre, Me.ToolStripSeparator3, Me.LLongueur, Me.TLongueur, Me.ToolStripSeparator2, Me.LabType, Me.LFonctions, Me.Sep5, Me.LabAdr, Me.Sep7, Me.LMode, Me.LModeDecHex})
    Me.BarreTrame.Name = StringTable.GetText164()
    Me.BarreTrame.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
    '
    'LEsclave
    '
    resources.ApplyResources(Me.LEsclave, StringTable.GetText165())
    Me.LEsclave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.LEsclave.Name = StringTable.GetText165()
    '
    'TEsclave
    '
    resources.ApplyResources(Me.TEsclave, StringTable.GetText120())
    Me.TEsclave.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.TEsclave.Name = StringTable.GetText120()
    '
    'Sep4
    '
    Me.Sep4.Name = StringTable.GetText166()
    resources.ApplyResources(Me.Sep4, StringTable.GetText166())
    '
    'LRegistre
    '
    resources.ApplyResources(Me.LRegistre, StringTable.GetText167())
    Me.LRegistre.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.LRegistre.Name = StringTable.GetText167()
    '
    'TRegistre
    '
    resources.ApplyResources(Me.TRegistre, StringTable.GetText121())
    Me.TRegistre.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.TRegistre.Name = StringTable.GetText121()
    '
    'ToolStripSeparator3
    '
    Me.ToolStripSeparator3.Name = StringTable.GetText168()
    resources.ApplyResources(Me.ToolStripSeparator3, StringTable.GetText168())
    '
    'LLongueur
    '
    resources.ApplyResources(Me.LLongueur, StringTable.GetText169())
    Me.LLongueur.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.LLongueur.Name = StringTable.GetText169()
    '
    'TLongueur
    '
    resources.ApplyResources(Me.TLongueur, StringTable.GetText122())
    Me.TLongueur.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.TLongueur.Name = StringTable.GetText122()
    '
    'ToolStripSeparator2
    '
    Me.ToolStripSeparator2.Name = StringTable.GetText170()
    resources.ApplyResources(Me.ToolStripSeparator2, StringTable.GetText170())
    '
    'LabType
    '
    resources.ApplyResources(Me.LabType, StringTable.GetText171())
    Me.LabType.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.LabType.Name = StringTable.GetText171()
    '
    'LFonctions
    '
    Me.LFonctions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    resources.ApplyResources(Me.LFonctions, StringTable.GetText172())
    Me.LFonctions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.LFonctions.Items.AddRange(New Object() {resources.GetString(StringTable.GetText173()), resources.GetString(StringTable.GetText174()), resources.GetString(StringTable.GetText175()), resources.GetString(StringTable.GetText176())})
    Me.LFonctions.Name = StringTable.GetText172()
    '
    'Sep5
    '
    Me.Sep5.Name = StringTable.GetText177()
    resources.ApplyResources(Me.Sep5, StringTable.GetText177())
    '
    'LabAdr
    '
    resources.ApplyResources(Me.LabAdr, StringTable.GetText178())
    Me.LabAdr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.LabAdr.Name = StringTable.GetText178()
    '
    'Sep7
    '
    Me.Sep7.Name = StringTable.GetText179()
    resources.ApplyResources(Me.Sep7, StringTable.GetText179())
    '
    'LMode
    '
    resources.ApplyResources(Me.LMode, StringTable.GetText180())
    Me.LMode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.LMode.Name = StringTable.GetText180()
    '
    'LModeDecHex
    '
    Me.LModeDecHex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    resources.ApplyResources(Me.LModeDecHex, StringTable.GetText181())
    Me.LModeDecHex.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.LModeDecHex.Items.AddRange(New Object() {resources.GetString(StringTable.GetText182()), resources.GetString(StringTable.GetText183())})
    Me.LModeDecHex.Name = StringTable.GetText181()
    Me.LModeDecHex.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
    '
    'ReadButton
    '
    Me.ReadButton.BackColor = System.Drawing.SystemColors.ControlLight
    resources.ApplyResources(Me.ReadButton, StringTable.GetText184())
    Me.ReadButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.ReadButton.Name = StringTable.GetText184()
    Me.ReadButton.UseVisualStyleBackColor = False
    '
    'Cadre
    '
    resources.ApplyResources(Me.Cadre, StringTable.GetText185())
    Me.Cadre.BackColor = System.Drawing.Color.WhiteSmoke
    Me.Cadre.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Cadre.Name = StringTable.GetText185()
    Me.Cadre.TabStop = False
    '
    'WriteButton
    '
    Me.WriteButton.BackColor = System.Drawing.SystemColors.ControlLight
    resources.ApplyResources(Me.WriteButton, StringTable.GetText186())
    Me.WriteButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.WriteButton.Name = StringTable.GetText186()
    Me.WriteButton.UseVisualStyleBackColor = False
    '
    'CyclicCheckBox
    '
    resources.ApplyResources(Me.CyclicCheckBox, StringTable.GetText187())
    Me.CyclicCheckBox.BackColor = System.Drawing.Color.WhiteSmoke
    Me.CyclicCheckBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.CyclicCheckBox.Name = StringTable.GetText187()
    Me.CyclicCheckBox.UseVisualStyleBackColor = False
    '
    'StopCycleButton
    '
    Me.StopCycleButton.BackColor = System.Drawing.SystemColors.ControlLight
    resources.ApplyResources(Me.StopCycleButton, StringTable.GetText188())
    Me.StopCycleButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.StopCycleButton.Name = StringTable.GetText188()
    Me.StopCycleButton.UseVisualStyleBackColor = False
    '
    'CkInvOctets
    '
    resources.ApplyResources(Me.CkInvOctets, StringTable.GetText68())
    Me.CkInvOctets.BackColor = System.Drawing.Color.WhiteSmoke
    Me.CkInvOctets.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.CkInvOctets.Name = StringTable.GetText68()
    Me.CkInvOctets.UseVisualStyleBackColor = False
    '
    'CkInvMots
    '
    resources.ApplyResources(Me.CkInvMots, StringTable.GetText67())
    Me.CkInvMots.BackColor = System.Drawing.Color.WhiteSmoke
    Me.CkInvMots.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.CkInvMots.Name = StringTable.GetText67()
    Me.CkInvMots.UseVisualStyleBackColor = False
    '
    'DisplayModeComboBox
    '
    Me.DisplayModeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    resources.ApplyResources(Me.DisplayModeComboBox, StringTable.GetText140())
    Me.DisplayModeComboBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.DisplayModeComboBox.FormattingEnabled = True
    Me.DisplayModeComboBox.Items.AddRange(New Object() {resources.GetString(StringTable.GetText135()), resources.GetString(StringTable.GetText136()), resources.GetString(StringTable.GetText137()), resources.GetString(StringTable.GetText138()), resources.GetString(StringTable.GetText139())})
    Me.DisplayModeComboBox.Name = StringTable.GetText140()
    '
    'LModeAff
    '
    resources.ApplyResources(Me.LModeAff, StringTable.GetText189())
    Me.LModeAff.BackColor = System.Drawing.Color.WhiteSmoke
    Me.LModeAff.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.LModeAff.Name = StringTable.GetText189()
    '
    'Cadre2
    '
    resources.ApplyResources(Me.Cadre2, StringTable.GetText190())
    Me.Cadre2.BackColor = System.Drawing.Color.WhiteSmoke
    Me.Cadre2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Cadre2.Name = StringTable.GetText190()
    Me.Cadre2.TabStop = False
    '
    'LStatus
    '
    resources.ApplyResources(Me.LStatus, StringTable.GetText191())
    Me.LStatus.BackColor = System.Drawing.Color.WhiteSmoke
    Me.LStatus.ForeColor = System.Drawing.SystemColors.Desktop
    Me.LStatus.Name = StringTable.GetText191()
    '
    'Cadre3
    '
    resources.ApplyResources(Me.Cadre3, StringTable.GetText192())
    Me.Cadre3.BackColor = System.Drawing.Color.WhiteSmoke
    Me.Cadre3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Cadre3.Name = StringTable.GetText192()
    Me.Cadre3.TabStop = False
    '
    'CadreBoutons
    '
    Me.CadreBoutons.BackColor = System.Drawing.Color.WhiteSmoke
    Me.CadreBoutons.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.CadreBoutons.Controls.Add(Me.ReadButton)
    Me.CadreBoutons.Controls.Add(Me.WriteButton)
    resources.ApplyResources(Me.CadreBoutons, StringTable.GetText193())
    Me.CadreBoutons.Name = StringTable.GetText193()
    '
    'CkNonSigné
    '
    resources.ApplyResources(Me.CkNonSigné, StringTable.GetText66())
    Me.CkNonSigné.BackColor = System.Drawing.Color.WhiteSmoke
    Me.CkNonSigné.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.CkNonSigné.Name = StringTable.GetText66()
    Me.CkNonSigné.UseVisualStyleBackColor = False
    '
    'CkConnexionAuto
    '
    resources.ApplyResources(Me.CkConnexionAuto, StringTable.GetText194())
    Me.CkConnexionAuto.BackColor = System.Drawing.Color.WhiteSmoke
    Me.CkConnexionAuto.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.CkConnexionAuto.Name = StringTable.GetText194()
    Me.CkConnexionAuto.UseVisualStyleBackColor = False
    '
    'Bfr
    '
    resources.ApplyResources(Me.Bfr, StringTable.GetText133())
    Me.Bfr.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Bfr.ForeColor = System.Drawing.SystemColors.Highlight
    Me.Bfr.Name = StringTable.GetText133()
    Me.Bfr.UseVisualStyleBackColor = False
    '
    'Ben
    '
    resources.ApplyResources(Me.Ben, StringTable.GetText195())
    Me.Ben.BackColor = System.Drawing.SystemColors.ControlLight
    Me.Ben.ForeColor = System.Drawing.SystemColors.Highlight
    Me.Ben.Name = StringTable.GetText195()
    Me.Ben.UseVisualStyleBackColor = False
    '
    'BInfos
    '
    resources.ApplyResources(Me.BInfos, StringTable.GetText196())
    Me.BInfos.BackColor = System.Drawing.Color.White
    Me.BInfos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.BInfos.Name = StringTable.GetText196()
    Me.BInfos.UseVisualStyleBackColor = False
    '
    'LienTorveTro
    '
    resources.ApplyResources(Me.LienTorveTro, StringTable.GetText197())
    Me.LienTorveTro.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.LienTorveTro.ForeColor = System.Drawing.SystemColors.GradientInactiveCaption
    Me.LienTorveTro.LinkColor = System.Drawing.Color.White
    Me.LienTorveTro.Name = StringTable.GetText197()
    Me.LienTorveTro.TabStop = True
    '
    'BRegDelais
    '
    Me.BRegDelais.BackColor = System.Drawing.SystemColors.ControlLight
    resources.ApplyResources(Me.BRegDelais, StringTable.GetText198())
    Me.BRegDelais.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.BRegDelais.Name = StringTable.GetText198()
    Me.BRegDelais.UseVisualStyleBackColor = False
    '
    'BEffaceEspion
    '
    Me.BEffaceEspion.BackColor = System.Drawing.SystemColors.ControlLight
    resources.ApplyResources(Me.BEffaceEspion, StringTable.GetText199())
    Me.BEffaceEspion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.BEffaceEspion.Name = StringTable.GetText199()
    Me.BEffaceEspion.UseVisualStyleBackColor = False
    '
    'BModeEspion
    '
    Me.BModeEspion.BackColor = System.Drawing.SystemColors.ControlLight
    resources.ApplyResources(Me.BModeEspion, StringTable.GetText200())
    Me.BModeEspion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.BModeEspion.Name = StringTable.GetText200()
    Me.BModeEspion.UseVisualStyleBackColor = False
    '
    'LabModbusDoctor
    '
    resources.ApplyResources(Me.LabModbusDoctor, StringTable.GetText201())
    Me.LabModbusDoctor.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.LabModbusDoctor.ForeColor = System.Drawing.Color.White
    Me.LabModbusDoctor.Name = StringTable.GetText201()
    '
    'HSeparateur2
    '
    resources.ApplyResources(Me.HSeparateur2, StringTable.GetText202())
    Me.HSeparateur2.Name = StringTable.GetText202()
    '
    'HSeparateur1
    '
    resources.ApplyResources(Me.HSeparateur1, StringTable.GetText203())
    Me.HSeparateur1.Name = StringTable.GetText203()
    '
    'InfoGrid
    '
    resources.ApplyResources(Me.InfoGrid, StringTable.GetText204())
    Me.InfoGrid.RepaintEnabled = True
    Me.InfoGrid.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
    Me.InfoGrid.DefaultBackColor = System.Drawing.Color.Lavender
    Me.InfoGrid.ColumnCount = 0
    Me.InfoGrid.CurrentColumn = 0
    Me.InfoGrid.CurrentRow = 0
    Me.InfoGrid.AllowEditing = False
    Me.InfoGrid.LabelBackColor = System.Drawing.SystemColors.Control
    Me.InfoGrid.FrozenColumnCount = 0
    Me.InfoGrid.LabelTextColor = System.Drawing.Color.Black
    Me.InfoGrid.FrozenRowCount = 0
    Me.InfoGrid.Style = GridLines.Both
    Me.InfoGrid.GridColor = System.Drawing.Color.Lavender
    Me.InfoGrid.Name = StringTable.GetText204()
    Me.InfoGrid.AllowResize = False
    Me.InfoGrid.RowCount = 0
    Me.InfoGrid.SelectedBackColor = System.Drawing.Color.Black
    Me.InfoGrid.SelectionAppearance = SelectionColors.Inverted
    Me.InfoGrid.SelectedTextColor = System.Drawing.Color.White
    Me.InfoGrid.SelectionMode = GridSelectionMode.None
    Me.InfoGrid.ScrollBars = GridScrollBars.Both
    '
    'ValueGrid
    '
    resources.ApplyResources(Me.ValueGrid, StringTable.GetText205())
    Me.ValueGrid.RepaintEnabled = True
    Me.ValueGrid.BackColor = System.Drawing.Color.WhiteSmoke
    Me.ValueGrid.DefaultBackColor = System.Drawing.Color.White
    Me.ValueGrid.ColumnCount = 2
    Me.ValueGrid.CurrentColumn = 0
    Me.ValueGrid.CurrentRow = 0
    Me.ValueGrid.AllowEditing = True
    Me.ValueGrid.LabelBackColor = System.Drawing.SystemColors.ControlLight
    Me.ValueGrid.FrozenColumnCount = 1
    Me.ValueGrid.LabelTextColor = System.Drawing.Color.Black
    Me.ValueGrid.FrozenRowCount = 1
    Me.ValueGrid.Style = GridLines.Both
    Me.ValueGrid.GridColor = System.Drawing.Color.Gray
    Me.ValueGrid.Name = StringTable.GetText205()
    Me.ValueGrid.AllowResize = False
    Me.ValueGrid.RowCount = 1
    Me.ValueGrid.SelectedBackColor = System.Drawing.Color.LightSteelBlue
    Me.ValueGrid.SelectionAppearance = SelectionColors.Custom
    Me.ValueGrid.SelectedTextColor = System.Drawing.Color.White
    Me.ValueGrid.SelectionMode = GridSelectionMode.Cell
    Me.ValueGrid.ScrollBars = GridScrollBars.Vertical
    '
    'HSeparateur3
    '
    resources.ApplyResources(Me.HSeparateur3, StringTable.GetText206())
    Me.HSeparateur3.Name = StringTable.GetText206()
    '
    'BUpdateDispo
    '
    Me.BUpdateDispo.BackColor = System.Drawing.Color.White
    resources.ApplyResources(Me.BUpdateDispo, StringTable.GetText207())
    Me.BUpdateDispo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.BUpdateDispo.Name = StringTable.GetText207()
    Me.BUpdateDispo.UseVisualStyleBackColor = False
    '
    'FModbusDoctor
    '
    resources.ApplyResources(Me, StringTable.GetText81())
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.WhiteSmoke
    Me.Controls.Add(Me.BUpdateDispo)
    Me.Controls.Add(Me.LabModbusDoctor)
    Me.Controls.Add(Me.HSeparateur2)
    Me.Controls.Add(Me.HSeparateur1)
    Me.Controls.Add(Me.BEffaceEspion)
    Me.Controls.Add(Me.BModeEspion)
    Me.Controls.Add(Me.BRegDelais)
    Me.Controls.Add(Me.LienTorveTro)
    Me.Controls.Add(Me.BInfos)
    Me.Controls.Add(Me.Ben)
    Me.Controls.Add(Me.Bfr)
    Me.Controls.Add(Me.InfoGrid)
    Me.Controls.Add(Me.CkConnexionAuto)
    Me.Controls.Add(Me.CkNonSigné)
    Me.Controls.Add(Me.CadreBoutons)
    Me.Controls.Add(Me.Cadre3)
    Me.Controls.Add(Me.ValueGrid)
    Me.Controls.Add(Me.LStatus)
    Me.Controls.Add(Me.Cadre2)
    Me.Controls.Add(Me.LModeAff)
    Me.Controls.Add(Me.DisplayModeComboBox)
    Me.Controls.Add(Me.CkInvMots)
    Me.Controls.Add(Me.CkInvOctets)
    Me.Controls.Add(Me.StopCycleButton)
    Me.Controls.Add(Me.HSeparateur3)
    Me.Controls.Add(Me.CyclicCheckBox)
    Me.Controls.Add(Me.Cadre)
    Me.Controls.Add(Me.BarreTrame)
    Me.Controls.Add(Me.MainToolStrip)
    Me.ForeColor = System.Drawing.SystemColors.Highlight
    Me.Name = StringTable.GetText208()
    Me.MainToolStrip.ResumeLayout(False)
    Me.MainToolStrip.PerformLayout()
    Me.BarreTrame.ResumeLayout(False)
    Me.BarreTrame.PerformLayout()
    CType(Me.Cadre, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.Cadre2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.Cadre3, System.ComponentModel.ISupportInitialize).EndInit()
    Me.CadreBoutons.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents MainToolStrip As System.Windows.Forms.ToolStrip
  Friend WithEvents ConnectionStatusLabel As System.Windows.Forms.ToolStripLabel
  Friend WithEvents ConnectButtonProperty As System.Windows.Forms.ToolStripButton
  Friend WithEvents BConnect As System.Windows.Forms.ToolStripButton
  Friend WithEvents DisconnectButtonProperty As System.Windows.Forms.ToolStripButton
  Friend WithEvents SepPing As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents QuitButtonProperty As System.Windows.Forms.ToolStripButton
  Friend WithEvents BarreTrame As System.Windows.Forms.ToolStrip
  Friend WithEvents LEsclave As System.Windows.Forms.ToolStripLabel
  Friend WithEvents TEsclave As System.Windows.Forms.ToolStripTextBox
  Friend WithEvents Sep4 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents LRegistre As System.Windows.Forms.ToolStripLabel
  Friend WithEvents TRegistre As System.Windows.Forms.ToolStripTextBox
  Friend WithEvents Sep5 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents LLongueur As System.Windows.Forms.ToolStripLabel
  Friend WithEvents TLongueur As System.Windows.Forms.ToolStripTextBox
  Friend WithEvents LModeDecHex As System.Windows.Forms.ToolStripComboBox
  Friend WithEvents LMode As System.Windows.Forms.ToolStripLabel
  Friend WithEvents ReadButton As System.Windows.Forms.Button
  Friend WithEvents Cadre As System.Windows.Forms.PictureBox
  Friend WithEvents WriteButton As System.Windows.Forms.Button
  Friend WithEvents CyclicCheckBox As System.Windows.Forms.CheckBox
  Friend WithEvents HSeparateur3 As HSeparateur
  Friend WithEvents StopCycleButton As System.Windows.Forms.Button
  Friend WithEvents CkInvOctets As System.Windows.Forms.CheckBox
  Friend WithEvents CkInvMots As System.Windows.Forms.CheckBox
  Friend WithEvents DisplayModeComboBox As System.Windows.Forms.ComboBox
  Friend WithEvents LModeAff As System.Windows.Forms.Label
  Friend WithEvents Cadre2 As System.Windows.Forms.PictureBox
  Friend WithEvents LStatus As System.Windows.Forms.Label
  Friend WithEvents ValueGrid As GridControl
  Friend WithEvents Cadre3 As System.Windows.Forms.PictureBox
  Friend WithEvents LabType As System.Windows.Forms.ToolStripLabel
  Friend WithEvents LFonctions As System.Windows.Forms.ToolStripComboBox
  Friend WithEvents Sep7 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents CadreBoutons As System.Windows.Forms.Panel
  Friend WithEvents CkNonSigné As System.Windows.Forms.CheckBox
  Friend WithEvents Timos As System.Windows.Forms.Timer
  Friend WithEvents Sep8 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents ModbusTypeComboBox As System.Windows.Forms.ToolStripComboBox
  Friend WithEvents Sep9 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents CkConnexionAuto As System.Windows.Forms.CheckBox
  Friend WithEvents InfoGrid As GridControl
  Friend WithEvents Bfr As System.Windows.Forms.Button
  Friend WithEvents Ben As System.Windows.Forms.Button
  Friend WithEvents BInfos As System.Windows.Forms.Button
  Friend WithEvents LienTorveTro As System.Windows.Forms.LinkLabel
  Friend WithEvents BRegDelais As System.Windows.Forms.Button
  Friend WithEvents BEffaceEspion As System.Windows.Forms.Button
  Friend WithEvents BModeEspion As System.Windows.Forms.Button
  Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents HSeparateur1 As HSeparateur
  Friend WithEvents HSeparateur2 As HSeparateur
  Friend WithEvents LabModbusDoctor As System.Windows.Forms.Label
  Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents LabAdr As System.Windows.Forms.ToolStripLabel
  Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents BUpdateDispo As System.Windows.Forms.Button
  Friend WithEvents Sep2 As System.Windows.Forms.ToolStripSeparator
  Friend WithEvents PingToolButton As System.Windows.Forms.ToolStripButton
End Class
End Namespace

Namespace ModbusDoctor
Partial Class FEditValue
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FEditValue))
        Me.BitFrame = New System.Windows.Forms.GroupBox
        Me.Bit0Check = New System.Windows.Forms.CheckBox
        Me.Bit1Check = New System.Windows.Forms.CheckBox
        Me.Bit2Check = New System.Windows.Forms.CheckBox
        Me.Bit3Check = New System.Windows.Forms.CheckBox
        Me.Bit4Check = New System.Windows.Forms.CheckBox
        Me.Bit5Check = New System.Windows.Forms.CheckBox
        Me.Bit6Check = New System.Windows.Forms.CheckBox
        Me.Bit7Check = New System.Windows.Forms.CheckBox
        Me.Bit8Check = New System.Windows.Forms.CheckBox
        Me.Bit9Check = New System.Windows.Forms.CheckBox
        Me.Bit10Check = New System.Windows.Forms.CheckBox
        Me.Bit11Check = New System.Windows.Forms.CheckBox
        Me.Bit12Check = New System.Windows.Forms.CheckBox
        Me.Bit13Check = New System.Windows.Forms.CheckBox
        Me.Bit14Check = New System.Windows.Forms.CheckBox
        Me.Bit15Check = New System.Windows.Forms.CheckBox
        Me.Bit16Check = New System.Windows.Forms.CheckBox
        Me.Bit17Check = New System.Windows.Forms.CheckBox
        Me.Bit18Check = New System.Windows.Forms.CheckBox
        Me.Bit19Check = New System.Windows.Forms.CheckBox
        Me.Bit20Check = New System.Windows.Forms.CheckBox
        Me.Bit21Check = New System.Windows.Forms.CheckBox
        Me.Bit22Check = New System.Windows.Forms.CheckBox
        Me.Bit23Check = New System.Windows.Forms.CheckBox
        Me.Bit24Check = New System.Windows.Forms.CheckBox
        Me.Bit25Check = New System.Windows.Forms.CheckBox
        Me.Bit26Check = New System.Windows.Forms.CheckBox
        Me.Bit27Check = New System.Windows.Forms.CheckBox
        Me.Bit28Check = New System.Windows.Forms.CheckBox
        Me.Bit29Check = New System.Windows.Forms.CheckBox
        Me.Bit30Check = New System.Windows.Forms.CheckBox
        Me.Bit31Check = New System.Windows.Forms.CheckBox
        Me.OkButton = New System.Windows.Forms.Button
        Me.Caption10Label = New System.Windows.Forms.Label
        Me.Caption9Label = New System.Windows.Forms.Label
        Me.Caption1Label = New System.Windows.Forms.Label
        Me.Caption13Label = New System.Windows.Forms.Label
        Me.Octet4Box = New System.Windows.Forms.TextBox
        Me.Octet3Box = New System.Windows.Forms.TextBox
        Me.Octet2Box = New System.Windows.Forms.TextBox
        Me.Octet1Box = New System.Windows.Forms.TextBox
        Me.Ascii4Box = New System.Windows.Forms.TextBox
        Me.Ascii3Box = New System.Windows.Forms.TextBox
        Me.Ascii2Box = New System.Windows.Forms.TextBox
        Me.Ascii1Box = New System.Windows.Forms.TextBox
        Me.FloatBox = New System.Windows.Forms.TextBox
        Me.Word16FirstBox = New System.Windows.Forms.TextBox
        Me.Word32Box = New System.Windows.Forms.TextBox
        Me.BAnnuler = New System.Windows.Forms.Button
        Me.OctetsGroup = New System.Windows.Forms.GroupBox
        Me.Caption2Label = New System.Windows.Forms.Label
        Me.HexCheck = New System.Windows.Forms.CheckBox
        Me.UnsignedCheck = New System.Windows.Forms.CheckBox
        Me.SwapWordsCheck = New System.Windows.Forms.CheckBox
        Me.SwapOctetsCheck = New System.Windows.Forms.CheckBox
        Me.Word16HighBox = New System.Windows.Forms.TextBox
        Me.DetailGroup = New System.Windows.Forms.GroupBox
        Me.FloatLabel = New System.Windows.Forms.Label
        Me.Word32Label = New System.Windows.Forms.Label
        Me.Word16Label = New System.Windows.Forms.Label
        Me.Caption15Label = New System.Windows.Forms.Label
        Me.Caption14Label = New System.Windows.Forms.Label
        Me.Binary4Box = New System.Windows.Forms.TextBox
        Me.Binary3Box = New System.Windows.Forms.TextBox
        Me.Binary2Box = New System.Windows.Forms.TextBox
        Me.Binary1Box = New System.Windows.Forms.TextBox
        Me.Caption11Label = New System.Windows.Forms.Label
        Me.BitFrame.SuspendLayout()
        Me.OctetsGroup.SuspendLayout()
        Me.DetailGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'BitFrame
        '
        resources.ApplyResources(Me.BitFrame, "CadreBit")
        Me.BitFrame.Controls.Add(Me.Bit0Check)
        Me.BitFrame.Controls.Add(Me.Bit1Check)
        Me.BitFrame.Controls.Add(Me.Bit2Check)
        Me.BitFrame.Controls.Add(Me.Bit3Check)
        Me.BitFrame.Controls.Add(Me.Bit4Check)
        Me.BitFrame.Controls.Add(Me.Bit5Check)
        Me.BitFrame.Controls.Add(Me.Bit6Check)
        Me.BitFrame.Controls.Add(Me.Bit7Check)
        Me.BitFrame.Controls.Add(Me.Bit8Check)
        Me.BitFrame.Controls.Add(Me.Bit9Check)
        Me.BitFrame.Controls.Add(Me.Bit10Check)
        Me.BitFrame.Controls.Add(Me.Bit11Check)
        Me.BitFrame.Controls.Add(Me.Bit12Check)
        Me.BitFrame.Controls.Add(Me.Bit13Check)
        Me.BitFrame.Controls.Add(Me.Bit14Check)
        Me.BitFrame.Controls.Add(Me.Bit15Check)
        Me.BitFrame.Controls.Add(Me.Bit16Check)
        Me.BitFrame.Controls.Add(Me.Bit17Check)
        Me.BitFrame.Controls.Add(Me.Bit18Check)
        Me.BitFrame.Controls.Add(Me.Bit19Check)
        Me.BitFrame.Controls.Add(Me.Bit20Check)
        Me.BitFrame.Controls.Add(Me.Bit21Check)
        Me.BitFrame.Controls.Add(Me.Bit22Check)
        Me.BitFrame.Controls.Add(Me.Bit23Check)
        Me.BitFrame.Controls.Add(Me.Bit24Check)
        Me.BitFrame.Controls.Add(Me.Bit25Check)
        Me.BitFrame.Controls.Add(Me.Bit26Check)
        Me.BitFrame.Controls.Add(Me.Bit27Check)
        Me.BitFrame.Controls.Add(Me.Bit28Check)
        Me.BitFrame.Controls.Add(Me.Bit29Check)
        Me.BitFrame.Controls.Add(Me.Bit30Check)
        Me.BitFrame.Controls.Add(Me.Bit31Check)
        Me.BitFrame.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.BitFrame.Name = "CadreBit"
        Me.BitFrame.TabStop = False
        '
        'Bit0Check
        '
        resources.ApplyResources(Me.Bit0Check, "B0")
        Me.Bit0Check.Name = "B0"
        '
        'Bit1Check
        '
        resources.ApplyResources(Me.Bit1Check, "B1")
        Me.Bit1Check.Name = "B1"
        '
        'Bit2Check
        '
        resources.ApplyResources(Me.Bit2Check, "B2")
        Me.Bit2Check.Name = "B2"
        '
        'Bit3Check
        '
        resources.ApplyResources(Me.Bit3Check, "B3")
        Me.Bit3Check.Name = "B3"
        '
        'Bit4Check
        '
        resources.ApplyResources(Me.Bit4Check, "B4")
        Me.Bit4Check.Name = "B4"
        '
        'Bit5Check
        '
        resources.ApplyResources(Me.Bit5Check, "B5")
        Me.Bit5Check.Name = "B5"
        '
        'Bit6Check
        '
        resources.ApplyResources(Me.Bit6Check, "B6")
        Me.Bit6Check.Name = "B6"
        '
        'Bit7Check
        '
        resources.ApplyResources(Me.Bit7Check, "B7")
        Me.Bit7Check.Name = "B7"
        '
        'Bit8Check
        '
        resources.ApplyResources(Me.Bit8Check, "B8")
        Me.Bit8Check.Name = "B8"
        '
        'Bit9Check
        '
        resources.ApplyResources(Me.Bit9Check, "B9")
        Me.Bit9Check.Name = "B9"
        '
        'Bit10Check
        '
        resources.ApplyResources(Me.Bit10Check, "B10")
        Me.Bit10Check.Name = "B10"
        '
        'Bit11Check
        '
        resources.ApplyResources(Me.Bit11Check, "B11")
        Me.Bit11Check.Name = "B11"
        '
        'Bit12Check
        '
        resources.ApplyResources(Me.Bit12Check, "B12")
        Me.Bit12Check.Name = "B12"
        '
        'Bit13Check
        '
        resources.ApplyResources(Me.Bit13Check, "B13")
        Me.Bit13Check.Name = "B13"
        '
        'Bit14Check
        '
        resources.ApplyResources(Me.Bit14Check, "B14")
        Me.Bit14Check.Name = "B14"
        '
        'Bit15Check
        '
        resources.ApplyResources(Me.Bit15Check, "B15")
        Me.Bit15Check.Name = "B15"
        '
        'Bit16Check
        '
        resources.ApplyResources(Me.Bit16Check, "B16")
        Me.Bit16Check.Name = "B16"
        '
        'Bit17Check
        '
        resources.ApplyResources(Me.Bit17Check, "B17")
        Me.Bit17Check.Name = "B17"
        '
        'Bit18Check
        '
        resources.ApplyResources(Me.Bit18Check, "B18")
        Me.Bit18Check.Name = "B18"
        '
        'Bit19Check
        '
        resources.ApplyResources(Me.Bit19Check, "B19")
        Me.Bit19Check.Name = "B19"
        '
        'Bit20Check
        '
        resources.ApplyResources(Me.Bit20Check, "B20")
        Me.Bit20Check.Name = "B20"
        '
        'Bit21Check
        '
        resources.ApplyResources(Me.Bit21Check, "B21")
        Me.Bit21Check.Name = "B21"
        '
        'Bit22Check
        '
        resources.ApplyResources(Me.Bit22Check, "B22")
        Me.Bit22Check.Name = "B22"
        '
        'Bit23Check
        '
        resources.ApplyResources(Me.Bit23Check, "B23")
        Me.Bit23Check.Name = "B23"
        '
        'Bit24Check
        '
        resources.ApplyResources(Me.Bit24Check, "B24")
        Me.Bit24Check.Name = "B24"
        '
        'Bit25Check
        '
        resources.ApplyResources(Me.Bit25Check, "B25")
        Me.Bit25Check.Name = "B25"
        '
        'Bit26Check
        '
        resources.ApplyResources(Me.Bit26Check, "B26")
        Me.Bit26Check.Name = "B26"
        '
        'Bit27Check
        '
        resources.ApplyResources(Me.Bit27Check, "B27")
        Me.Bit27Check.Name = "B27"
        '
        'Bit28Check
        '
        resources.ApplyResources(Me.Bit28Check, "B28")
        Me.Bit28Check.Name = "B28"
        '
        'Bit29Check
        '
        resources.ApplyResources(Me.Bit29Check, "B29")
        Me.Bit29Check.Name = "B29"
        '
        'Bit30Check
        '
        resources.ApplyResources(Me.Bit30Check, "B30")
        Me.Bit30Check.Name = "B30"
        '
        'Bit31Check
        '
        resources.ApplyResources(Me.Bit31Check, "B31")
        Me.Bit31Check.Name = "B31"
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "Bok")
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OkButton.Name = "Bok"
        '
        'Caption10Label
        '
        Me.Caption10Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Caption10Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Caption10Label, "Label10")
        Me.Caption10Label.ForeColor = System.Drawing.Color.White
        Me.Caption10Label.Name = "Label10"
        '
        'Caption9Label
        '
        Me.Caption9Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Caption9Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Caption9Label, "Label9")
        Me.Caption9Label.ForeColor = System.Drawing.Color.White
        Me.Caption9Label.Name = "Label9"
        '
        'Caption1Label
        '
        Me.Caption1Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Caption1Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Caption1Label, "Label1")
        Me.Caption1Label.ForeColor = System.Drawing.Color.White
        Me.Caption1Label.Name = "Label1"
        '
        'Caption13Label
        '
        Me.Caption13Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Caption13Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Caption13Label, "Label13")
        Me.Caption13Label.ForeColor = System.Drawing.Color.White
        Me.Caption13Label.Name = "Label13"
        '
        'Octet4Box
        '
        resources.ApplyResources(Me.Octet4Box, "Octet4")
        Me.Octet4Box.Name = "Octet4"
        '
        'Octet3Box
        '
        resources.ApplyResources(Me.Octet3Box, "Octet3")
        Me.Octet3Box.Name = "Octet3"
        '
        'Octet2Box
        '
        resources.ApplyResources(Me.Octet2Box, "Octet2")
        Me.Octet2Box.Name = "Octet2"
        '
        'Octet1Box
        '
        resources.ApplyResources(Me.Octet1Box, "Octet1")
        Me.Octet1Box.Name = "Octet1"
        '
        'Ascii4Box
        '
        resources.ApplyResources(Me.Ascii4Box, "A4")
        Me.Ascii4Box.Name = "A4"
        '
        'Ascii3Box
        '
        resources.ApplyResources(Me.Ascii3Box, "A3")
        Me.Ascii3Box.Name = "A3"
        '
        'Ascii2Box
        '
        resources.ApplyResources(Me.Ascii2Box, "A2")
        Me.Ascii2Box.Name = "A2"
        '
        'Ascii1Box
        '
        resources.ApplyResources(Me.Ascii1Box, "A1")
        Me.Ascii1Box.Name = "A1"
        '
        'FloatBox
        '
        resources.ApplyResources(Me.FloatBox, "Flottant")
        Me.FloatBox.Name = "Flottant"
        '
        'Word16FirstBox
        '
        resources.ApplyResources(Me.Word16FirstBox, "Mot16_1")
        Me.Word16FirstBox.Name = "Mot16_1"
        '
        'Word32Box
        '
        resources.ApplyResources(Me.Word32Box, "Mot32")
        Me.Word32Box.Name = "Mot32"
        '
        'BAnnuler
        '
        resources.ApplyResources(Me.BAnnuler, "BAnnuler")
        Me.BAnnuler.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BAnnuler.Name = "BAnnuler"
        '
        'OctetsGroup
        '
        resources.ApplyResources(Me.OctetsGroup, "GroupBox1")
        Me.OctetsGroup.Controls.Add(Me.Caption2Label)
        Me.OctetsGroup.Controls.Add(Me.HexCheck)
        Me.OctetsGroup.Controls.Add(Me.UnsignedCheck)
        Me.OctetsGroup.Controls.Add(Me.SwapWordsCheck)
        Me.OctetsGroup.Controls.Add(Me.SwapOctetsCheck)
        Me.OctetsGroup.Name = "GroupBox1"
        Me.OctetsGroup.TabStop = False
        '
        'Caption2Label
        '
        Me.Caption2Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Caption2Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Caption2Label, "Label2")
        Me.Caption2Label.ForeColor = System.Drawing.Color.White
        Me.Caption2Label.Name = "Label2"
        '
        'HexCheck
        '
        resources.ApplyResources(Me.HexCheck, "CkHexa")
        Me.HexCheck.BackColor = System.Drawing.Color.Transparent
        Me.HexCheck.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.HexCheck.Name = "CkHexa"
        Me.HexCheck.UseVisualStyleBackColor = False
        '
        'UnsignedCheck
        '
        resources.ApplyResources(Me.UnsignedCheck, "CkNonSigné")
        Me.UnsignedCheck.BackColor = System.Drawing.Color.Transparent
        Me.UnsignedCheck.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.UnsignedCheck.Name = "CkNonSigné"
        Me.UnsignedCheck.UseVisualStyleBackColor = False
        '
        'SwapWordsCheck
        '
        resources.ApplyResources(Me.SwapWordsCheck, "CkInvMots")
        Me.SwapWordsCheck.BackColor = System.Drawing.Color.Transparent
        Me.SwapWordsCheck.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.SwapWordsCheck.Name = "CkInvMots"
        Me.SwapWordsCheck.UseVisualStyleBackColor = False
        '
        'SwapOctetsCheck
        '
        resources.ApplyResources(Me.SwapOctetsCheck, "CkInvOctets")
        Me.SwapOctetsCheck.BackColor = System.Drawing.Color.Transparent
        Me.SwapOctetsCheck.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.SwapOctetsCheck.Name = "CkInvOctets"
        Me.SwapOctetsCheck.UseVisualStyleBackColor = False
        '
        'Word16HighBox
        '
        resources.ApplyResources(Me.Word16HighBox, "Mot16_2")
        Me.Word16HighBox.Name = "Mot16_2"
        '
        'DetailGroup
        '
        Me.DetailGroup.Controls.Add(Me.Caption10Label)
        Me.DetailGroup.Controls.Add(Me.FloatLabel)
        Me.DetailGroup.Controls.Add(Me.Caption9Label)
        Me.DetailGroup.Controls.Add(Me.Word32Label)
        Me.DetailGroup.Controls.Add(Me.Caption1Label)
        Me.DetailGroup.Controls.Add(Me.Word16Label)
        Me.DetailGroup.Controls.Add(Me.Caption13Label)
        Me.DetailGroup.Controls.Add(Me.Caption15Label)
        Me.DetailGroup.Controls.Add(Me.Caption14Label)
        Me.DetailGroup.Controls.Add(Me.FloatBox)
        Me.DetailGroup.Controls.Add(Me.Binary4Box)
        Me.DetailGroup.Controls.Add(Me.Word16HighBox)
        Me.DetailGroup.Controls.Add(Me.Binary3Box)
        Me.DetailGroup.Controls.Add(Me.Word32Box)
        Me.DetailGroup.Controls.Add(Me.Octet4Box)
        Me.DetailGroup.Controls.Add(Me.Word16FirstBox)
        Me.DetailGroup.Controls.Add(Me.Binary2Box)
        Me.DetailGroup.Controls.Add(Me.Octet3Box)
        Me.DetailGroup.Controls.Add(Me.Ascii4Box)
        Me.DetailGroup.Controls.Add(Me.Octet2Box)
        Me.DetailGroup.Controls.Add(Me.Binary1Box)
        Me.DetailGroup.Controls.Add(Me.Octet1Box)
        Me.DetailGroup.Controls.Add(Me.Ascii3Box)
        Me.DetailGroup.Controls.Add(Me.Ascii2Box)
        Me.DetailGroup.Controls.Add(Me.Ascii1Box)
        Me.DetailGroup.Controls.Add(Me.Caption11Label)
        resources.ApplyResources(Me.DetailGroup, "CadreDétail")
        Me.DetailGroup.Name = "CadreDétail"
        Me.DetailGroup.TabStop = False
        '
        'FloatLabel
        '
        Me.FloatLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.FloatLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.FloatLabel, "LFloat")
        Me.FloatLabel.ForeColor = System.Drawing.Color.White
        Me.FloatLabel.Name = "LFloat"
        '
        'Word32Label
        '
        Me.Word32Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Word32Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Word32Label, "LWord32")
        Me.Word32Label.ForeColor = System.Drawing.Color.White
        Me.Word32Label.Name = "LWord32"
        '
        'Word16Label
        '
        Me.Word16Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Word16Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Word16Label, "LWord16")
        Me.Word16Label.ForeColor = System.Drawing.Color.White
        Me.Word16Label.Name = "LWord16"
        '
        'Caption15Label
        '
        Me.Caption15Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Caption15Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Caption15Label, "Label15")
        Me.Caption15Label.ForeColor = System.Drawing.Color.White
        Me.Caption15Label.Name = "Label15"
        '
        'Caption14Label
        '
        Me.Caption14Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Caption14Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Caption14Label, "Label14")
        Me.Caption14Label.ForeColor = System.Drawing.Color.White
        Me.Caption14Label.Name = "Label14"
        '
        'Binary4Box
        '
        Me.Binary4Box.BackColor = System.Drawing.Color.White
        Me.Binary4Box.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        resources.ApplyResources(Me.Binary4Box, "Bin4")
        Me.Binary4Box.Name = "Bin4"
        Me.Binary4Box.ReadOnly = True
        '
        'Binary3Box
        '
        Me.Binary3Box.BackColor = System.Drawing.Color.White
        Me.Binary3Box.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        resources.ApplyResources(Me.Binary3Box, "Bin3")
        Me.Binary3Box.Name = "Bin3"
        Me.Binary3Box.ReadOnly = True
        '
        'Binary2Box
        '
        Me.Binary2Box.BackColor = System.Drawing.Color.White
        Me.Binary2Box.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        resources.ApplyResources(Me.Binary2Box, "Bin2")
        Me.Binary2Box.Name = "Bin2"
        Me.Binary2Box.ReadOnly = True
        '
        'Binary1Box
        '
        Me.Binary1Box.BackColor = System.Drawing.Color.White
        Me.Binary1Box.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        resources.ApplyResources(Me.Binary1Box, "Bin1")
        Me.Binary1Box.Name = "Bin1"
        Me.Binary1Box.ReadOnly = True
        '
        'Caption11Label
        '
        Me.Caption11Label.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(51, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.Caption11Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Caption11Label, "Label11")
        Me.Caption11Label.ForeColor = System.Drawing.Color.White
        Me.Caption11Label.Name = "Label11"
        '
        'FEditValue
        '
        resources.ApplyResources(Me, "$this")
        Me.ControlBox = False
        Me.Controls.Add(Me.BAnnuler)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.BitFrame)
        Me.Controls.Add(Me.DetailGroup)
        Me.Controls.Add(Me.OctetsGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FEditValue"
        Me.ShowInTaskbar = False
        Me.BitFrame.ResumeLayout(False)
        Me.OctetsGroup.ResumeLayout(False)
        Me.OctetsGroup.PerformLayout()
        Me.DetailGroup.ResumeLayout(False)
        Me.DetailGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BitFrame As System.Windows.Forms.GroupBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents Ascii1Box As System.Windows.Forms.TextBox
    Friend WithEvents Ascii2Box As System.Windows.Forms.TextBox
    Friend WithEvents Ascii4Box As System.Windows.Forms.TextBox
    Friend WithEvents Ascii3Box As System.Windows.Forms.TextBox
    Friend WithEvents Bit31Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit30Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit27Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit28Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit29Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit21Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit22Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit23Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit24Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit25Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit26Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit17Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit18Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit19Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit20Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit16Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit0Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit1Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit2Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit3Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit4Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit5Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit6Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit7Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit8Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit9Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit10Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit11Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit12Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit13Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit14Check As System.Windows.Forms.CheckBox
    Friend WithEvents Bit15Check As System.Windows.Forms.CheckBox
    Friend WithEvents Word32Box As System.Windows.Forms.TextBox
    Friend WithEvents Word16FirstBox As System.Windows.Forms.TextBox
    Friend WithEvents FloatBox As System.Windows.Forms.TextBox
    Friend WithEvents BAnnuler As System.Windows.Forms.Button
    Friend WithEvents Octet1Box As System.Windows.Forms.TextBox
    Friend WithEvents OctetsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Octet4Box As System.Windows.Forms.TextBox
    Friend WithEvents Octet3Box As System.Windows.Forms.TextBox
    Friend WithEvents Octet2Box As System.Windows.Forms.TextBox
    Friend WithEvents Word16HighBox As System.Windows.Forms.TextBox
    Friend WithEvents UnsignedCheck As System.Windows.Forms.CheckBox
    Friend WithEvents SwapWordsCheck As System.Windows.Forms.CheckBox
    Friend WithEvents SwapOctetsCheck As System.Windows.Forms.CheckBox
    Friend WithEvents Caption13Label As System.Windows.Forms.Label
    Friend WithEvents Caption10Label As System.Windows.Forms.Label
    Friend WithEvents Caption9Label As System.Windows.Forms.Label
    Friend WithEvents Caption1Label As System.Windows.Forms.Label
    Friend WithEvents HexCheck As System.Windows.Forms.CheckBox
    Friend WithEvents DetailGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Binary1Box As System.Windows.Forms.TextBox
    Friend WithEvents Caption11Label As System.Windows.Forms.Label
    Friend WithEvents Word16Label As System.Windows.Forms.Label
    Friend WithEvents Caption15Label As System.Windows.Forms.Label
    Friend WithEvents Caption14Label As System.Windows.Forms.Label
    Friend WithEvents Binary4Box As System.Windows.Forms.TextBox
    Friend WithEvents Binary3Box As System.Windows.Forms.TextBox
    Friend WithEvents Binary2Box As System.Windows.Forms.TextBox
    Friend WithEvents FloatLabel As System.Windows.Forms.Label
    Friend WithEvents Word32Label As System.Windows.Forms.Label
    Friend WithEvents Caption2Label As System.Windows.Forms.Label

End Class
End Namespace

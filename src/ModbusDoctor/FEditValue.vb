' Edits one or two 16-bit register words as a four-byte buffer, shown at once as bytes, 16-bit and
' 32-bit integers, a float, ASCII characters, bit strings and 32 bit checkboxes. The constructor
' loads the words into EditValue, and Refresher writes every view from it. Each editor parses only
' its own box back into EditValue and then calls Refresher, so all the other views follow. The
' unsigned, hex, word-swap and byte-swap checkboxes change only how the bytes are read and
' written, never the stored bytes. The NoEvent flag is shared by the handlers so that text and
' checkbox changes made by Refresher are not taken as user edits.
Imports System.Globalization

Namespace ModbusDoctor
''' <summary>
''' Dialog whose result is the EditValue buffer; with a single word the upper two bytes stay in the
''' buffer, but their editors are disabled.
''' </summary>
Public Class FEditValue
    '#######################################################################################
    ' DECLARATION DES VARIABLES
    '#######################################################################################

    Friend EditValue As New App.Grid.BitBuffer(4)
    ''' <summary>
    ''' True while Refresher is writing to the controls; the bit, focus and key handlers return at
    ''' once while it is set, and Refresher itself will not re-enter.
    ''' </summary>
    Dim NoEvent As Boolean = False

    ''' <summary>
    ''' Kept private so the form can only be built with the words to edit.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Sub New(ByVal mot1 As UShort, ByVal mot2 As UShort, ByVal doubleMot As Boolean)
        InitializeComponent()
        ' Word one fills bytes 0 and 1 and word two bytes 2 and 3; mot2 is stored even when
        ' doubleMot is False, so the upper half keeps whatever was passed.
        EditValue.SetUShort(mot1, 0)
        EditValue.SetUShort(mot2, 2)
        ' For a single word the upper bit-string boxes are only grayed, while the other upper-half
        ' editors below are disabled.
        If Not doubleMot Then
            Binary3Box.BackColor = Color.FromKnownColor(KnownColor.Control)
            Binary4Box.BackColor = Color.FromKnownColor(KnownColor.Control)
        End If
        Ascii3Box.Enabled = doubleMot
        Ascii4Box.Enabled = doubleMot
        Octet3Box.Enabled = doubleMot
        Octet4Box.Enabled = doubleMot
        Word16HighBox.Enabled = doubleMot
        Word32Box.Enabled = doubleMot
        FloatBox.Enabled = doubleMot
        Word32Label.Enabled = doubleMot
        FloatLabel.Enabled = doubleMot
        ' BitFrame.Controls index i stands for bit i Mod 8 of byte i \ 8 (see Bit_CheckedChanged),
        ' so indexes 16 to 31 are the bits of bytes 2 and 3.
        For i = 16 To 31
            CType(BitFrame.Controls(i), CheckBox).Enabled = doubleMot
        Next
        ' Fills every view from the loaded bytes before the form is shown.
        Refresher()
    End Sub

    Private Sub DisableChecks(ByVal checks As CheckBox())
        For Each cb As CheckBox In checks
            cb.Enabled = False
        Next
    End Sub

    Private Sub Refresher()
        ' Setting Text and Checked below raises the change events; the flag makes those handlers
        ' return, so a half-updated bit frame is never read back into EditValue.
        If NoEvent Then Exit Sub
        NoEvent = True
        Dim mask As UInteger
        ' Hex mode shows the words unsigned whatever UnsignedCheck says; the signed readings are
        ' used only in decimal mode.
        If HexCheck.Checked Then
            Octet1Box.Text = EditValue.GetByte(0).ToString(Localization.StringTable.GetText7()) & Localization.StringTable.GetText83()
            Octet2Box.Text = EditValue.GetByte(1).ToString(Localization.StringTable.GetText7()) & Localization.StringTable.GetText83()
            Octet3Box.Text = EditValue.GetByte(2).ToString(Localization.StringTable.GetText7()) & Localization.StringTable.GetText83()
            Octet4Box.Text = EditValue.GetByte(3).ToString(Localization.StringTable.GetText7()) & Localization.StringTable.GetText83()
            Word16FirstBox.Text = EditValue.GetUShort(0, SwapOctetsCheck.Checked).ToString(Localization.StringTable.GetText84()) & Localization.StringTable.GetText83()
            Word16HighBox.Text = EditValue.GetUShort(2, SwapOctetsCheck.Checked).ToString(Localization.StringTable.GetText84()) & Localization.StringTable.GetText83()
            Word32Box.Text = EditValue.GetUInt(0, SwapWordsCheck.Checked, SwapOctetsCheck.Checked).ToString(Localization.StringTable.GetText85()) & Localization.StringTable.GetText83()
        Else
            Octet1Box.Text = EditValue.GetByte(0).ToString()
            Octet2Box.Text = EditValue.GetByte(1).ToString()
            Octet3Box.Text = EditValue.GetByte(2).ToString()
            Octet4Box.Text = EditValue.GetByte(3).ToString()
            If UnsignedCheck.Checked Then
                Word16FirstBox.Text = EditValue.GetUShort(0, SwapOctetsCheck.Checked).ToString()
                Word16HighBox.Text = EditValue.GetUShort(2, SwapOctetsCheck.Checked).ToString()
                Word32Box.Text = EditValue.GetUInt(0, SwapWordsCheck.Checked, SwapOctetsCheck.Checked).ToString()
            Else
                Word16FirstBox.Text = EditValue.GetShort(0, SwapOctetsCheck.Checked).ToString()
                Word16HighBox.Text = EditValue.GetShort(2, SwapOctetsCheck.Checked).ToString()
                Word32Box.Text = EditValue.GetInt(0, SwapWordsCheck.Checked, SwapOctetsCheck.Checked).ToString()
            End If
        End If
        ' The float is shown in every mode, formatted with the same culture LostFocusFloat uses to
        ' parse it.
        FloatBox.Text = EditValue.GetFloat(0, SwapWordsCheck.Checked, SwapOctetsCheck.Checked).ToString(CultureInfo.CurrentUICulture)
        ' Each ASCII box shows the character for its byte, whatever the byte value.
        Ascii1Box.Text = Chr(EditValue.GetByte(0))
        Ascii2Box.Text = Chr(EditValue.GetByte(1))
        Ascii3Box.Text = Chr(EditValue.GetByte(2))
        Ascii4Box.Text = Chr(EditValue.GetByte(3))
        Binary1Box.Text = EditValue.GetBitString(0)
        Binary2Box.Text = EditValue.GetBitString(1)
        Binary3Box.Text = EditValue.GetBitString(2)
        Binary4Box.Text = EditValue.GetBitString(3)
        ' The mask walks bits 0 to 31 of the value and checks control i when bit i is set; since
        ' Bit_CheckedChanged treats control i as bit i Mod 8 of byte i \ 8, the flags passed to
        ' GetUInt here must give that same order whatever the swap checkboxes say.
        mask = 1
        For i = 0 To 31
            CType(BitFrame.Controls(i), CheckBox).Checked = (EditValue.GetUInt(0, False, True) And mask) <> 0
            mask <<= 1
        Next
        NoEvent = False
    End Sub

    '#######################################################################################
    ' EVENTS
    '#######################################################################################

    Private Sub bok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        ' EditValue is Friend, so the last committed bytes stay readable after the form closes.
        Me.Close()
    End Sub

    Private Sub bAnnuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAnnuler.Click
        ' Nothing is undone here; each edit was already written to EditValue when it was
        ' committed.
        Me.Close()
    End Sub

    Private Sub Bit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    Bit0Check.CheckedChanged, Bit1Check.CheckedChanged, Bit2Check.CheckedChanged, Bit3Check.CheckedChanged, _
    Bit4Check.CheckedChanged, Bit5Check.CheckedChanged, Bit6Check.CheckedChanged, Bit7Check.CheckedChanged, _
    Bit8Check.CheckedChanged, Bit9Check.CheckedChanged, Bit10Check.CheckedChanged, Bit11Check.CheckedChanged, _
    Bit12Check.CheckedChanged, Bit13Check.CheckedChanged, Bit14Check.CheckedChanged, Bit15Check.CheckedChanged, _
    Bit16Check.CheckedChanged, Bit17Check.CheckedChanged, Bit18Check.CheckedChanged, Bit19Check.CheckedChanged, _
    Bit20Check.CheckedChanged, Bit21Check.CheckedChanged, Bit22Check.CheckedChanged, Bit23Check.CheckedChanged, _
    Bit24Check.CheckedChanged, Bit25Check.CheckedChanged, Bit26Check.CheckedChanged, Bit27Check.CheckedChanged, _
    Bit28Check.CheckedChanged, Bit29Check.CheckedChanged, Bit30Check.CheckedChanged, Bit31Check.CheckedChanged
        ' Ignored while Refresher sets the boxes; otherwise each single Checked change would
        ' rebuild the bytes from a partly updated frame.
        If NoEvent Then Exit Sub
        Dim b As Byte
        ' Builds byte 0 from controls 7 down to 0, shifting left each time so that control 7 ends
        ' up as the high bit; for example, controls 0 and 2 checked give 00000101 = 5.
        For i = 0 To 7
            b = b << 1
            If CType(BitFrame.Controls(7 - i), CheckBox).Checked Then
                b = b + 1
            End If
        Next
        EditValue.SetByte(b, 0)
        b = 0
        ' Byte 1 comes from controls 15 down to 8, and bytes 2 and 3 follow the same way; all four
        ' bytes are rebuilt on every change before Refresher updates the other views.
        For i = 0 To 7
            b = b << 1
            If CType(BitFrame.Controls(15 - i), CheckBox).Checked Then
                b = b + 1
            End If
        Next
        EditValue.SetByte(b, 1)
        b = 0
        For i = 0 To 7
            b = b << 1
            If CType(BitFrame.Controls(23 - i), CheckBox).Checked Then
                b = b + 1
            End If
        Next
        EditValue.SetByte(b, 2)
        b = 0
        For i = 0 To 7
            b = b << 1
            If CType(BitFrame.Controls(31 - i), CheckBox).Checked Then
                b = b + 1
            End If
        Next
        EditValue.SetByte(b, 3)
        Refresher()
    End Sub

    ''' <summary>
    ''' Asc gives the code of the first character only, so extra characters are ignored; Asc would
    ''' throw on an empty string, hence the Len check, and text equal to the GetText86 string also
    ''' leaves the byte as it was.
    ''' </summary>
    Private Sub LostFocusAscii(ByVal sender As Object)
        Dim lb As TextBox
        lb = CType(sender, TextBox)
        Select Case lb.Name
            Case "A1"
                If Len(Ascii1Box.Text) > 0 AndAlso Ascii1Box.Text <> Localization.StringTable.GetText86() Then
                    EditValue.SetByte(CByte(Asc(Ascii1Box.Text)), 0)
                End If
            Case "A2"
                If Len(Ascii2Box.Text) > 0 AndAlso Ascii2Box.Text <> Localization.StringTable.GetText86() Then
                    EditValue.SetByte(CByte(Asc(Ascii2Box.Text)), 1)
                End If
            Case "A3"
                If Len(Ascii3Box.Text) > 0 AndAlso Ascii3Box.Text <> Localization.StringTable.GetText86() Then
                    EditValue.SetByte(CByte(Asc(Ascii3Box.Text)), 2)
                End If
            Case "A4"
                If Len(Ascii4Box.Text) > 0 AndAlso Ascii4Box.Text <> Localization.StringTable.GetText86() Then
                    EditValue.SetByte(CByte(Asc(Ascii4Box.Text)), 3)
                End If
        End Select
        ' Rewrites each box with a single character, so text that was not stored is replaced by
        ' the byte's current character.
        Refresher()
    End Sub

    ''' <summary>
    ''' A failed parse, such as 300 in decimal or a non-hex digit in hex mode, leaves the byte
    ''' unchanged, and Refresher then puts the current value back in the box.
    ''' </summary>
    Private Sub LostFocusByte(ByVal sender As Object)
        Dim nb As TextBox = CType(sender, TextBox)
        Dim b As Byte
        Dim style As NumberStyles = NumberStyles.Integer
        If HexCheck.Checked Then
            style = NumberStyles.HexNumber
        End If
        ' Text matching GetText87 is replaced with GetText86 before parsing, and this cleaned text
        ' is written back to the box that was edited.
        nb.Text = nb.Text.Replace(Localization.StringTable.GetText87(), Localization.StringTable.GetText86())
        Select Case nb.Name
            Case "Octet1"
                If Byte.TryParse(Octet1Box.Text, style, Nothing, b) Then
                    EditValue.SetByte(b, 0)
                End If
            Case "Octet2"
                If Byte.TryParse(Octet2Box.Text, style, Nothing, b) Then
                    EditValue.SetByte(b, 1)
                End If
            Case "Octet3"
                If Byte.TryParse(Octet3Box.Text, style, Nothing, b) Then
                    EditValue.SetByte(b, 2)
                End If
            Case "Octet4"
                If Byte.TryParse(Octet4Box.Text, style, Nothing, b) Then
                    EditValue.SetByte(b, 3)
                End If
        End Select
        Refresher()
    End Sub

    ''' <summary>
    ''' In hex mode with UnsignedCheck clear the text is parsed as a signed short, so FFFF gives -1,
    ''' which is the same two bytes as unsigned 65535.
    ''' </summary>
    Private Sub LostFocusMot16(ByVal sender As Object)
        Dim nb As TextBox = CType(sender, TextBox)
        Dim m As UInt16
        Dim s As Short
        Dim style As NumberStyles = NumberStyles.Integer
        If HexCheck.Checked Then
            style = NumberStyles.HexNumber
        End If
        nb.Text = nb.Text.Replace(Localization.StringTable.GetText87(), Localization.StringTable.GetText86())
        Select Case nb.Name
            Case "Mot16_1"
                If UnsignedCheck.Checked Then
                    If UInt16.TryParse(Word16FirstBox.Text, style, Nothing, m) Then
                        ' The byte-swap flag is passed so that the word is stored in the same byte
                        ' order Refresher reads it with.
                        EditValue.SetUShort(m, 0, SwapOctetsCheck.Checked)
                    End If
                Else
                    If Short.TryParse(Word16FirstBox.Text, style, Nothing, s) Then
                        EditValue.SetShort(s, 0, SwapOctetsCheck.Checked)
                    End If
                End If
            Case "Mot16_2"
                If UnsignedCheck.Checked Then
                    If UInt16.TryParse(Word16HighBox.Text, style, Nothing, m) Then
                        EditValue.SetUShort(m, 2, SwapOctetsCheck.Checked)
                    End If
                Else
                    If Short.TryParse(Word16HighBox.Text, style, Nothing, s) Then
                        EditValue.SetShort(s, 2, SwapOctetsCheck.Checked)
                    End If
                End If
        End Select
        Refresher()
    End Sub

    ''' <summary>
    ''' Same parse-and-store as the 16-bit editors, but over all four bytes with both swap flags; if
    ''' the parse fails the old bytes stay and Refresher restores the box.
    ''' </summary>
    Private Sub LostFocusMot32()
        Dim u32 As UInt32
        Dim i32 As Int32
        Dim style As NumberStyles = NumberStyles.Integer
        If HexCheck.Checked Then
            style = NumberStyles.HexNumber
        End If
        Word32Box.Text = Word32Box.Text.Replace(Localization.StringTable.GetText87(), Localization.StringTable.GetText86())
        If UnsignedCheck.Checked Then
            If UInt32.TryParse(Word32Box.Text, style, Nothing, u32) Then
                EditValue.SetUInt(u32, 0, SwapWordsCheck.Checked, SwapOctetsCheck.Checked)
            End If
        Else
            If Int32.TryParse(Word32Box.Text, style, Nothing, i32) Then
                EditValue.SetInt(i32, 0, SwapWordsCheck.Checked, SwapOctetsCheck.Checked)
            End If
        End If
        Refresher()
    End Sub

    Private Sub LostFocusFloat()
        Dim f As Single
        ' The same culture formats FloatBox in Refresher. Text left as Refresher wrote it is not
        ' parsed back, since a NaN or a rounded value would not give the same four bytes again.
        Dim ci As CultureInfo = CultureInfo.CurrentUICulture
        If FloatBox.Text <> EditValue.GetFloat(0, SwapWordsCheck.Checked, SwapOctetsCheck.Checked).ToString(ci) AndAlso Single.TryParse(FloatBox.Text, NumberStyles.Float, ci, f) Then
            EditValue.SetFloat(f, 0, SwapWordsCheck.Checked, SwapOctetsCheck.Checked)
        End If
        Refresher()
    End Sub

    ''' <summary>
    ''' Only the reading of the bytes changes here: EditValue is untouched and every box is
    ''' rewritten in the new format.
    ''' </summary>
    Private Sub cb_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    UnsignedCheck.CheckStateChanged, SwapWordsCheck.CheckStateChanged, SwapOctetsCheck.CheckStateChanged, HexCheck.CheckStateChanged
        Refresher()
    End Sub

    Private Sub LostFocused(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    Ascii1Box.LostFocus, Ascii2Box.LostFocus, Ascii3Box.LostFocus, Ascii4Box.LostFocus, _
    Octet1Box.LostFocus, Octet2Box.LostFocus, Octet3Box.LostFocus, Octet4Box.LostFocus, _
    Word16FirstBox.LostFocus, Word16HighBox.LostFocus, Word32Box.LostFocus, FloatBox.LostFocus
        ' Focus changes that happen while Refresher runs are ignored.
        If NoEvent Then Exit Sub
        ' Dispatch goes by the controls' Name values (A1, Octet1, Mot16_1, Mot32, Flottant), not
        ' by their field names, so a Name changed in the designer stops that box from committing,
        ' with no error raised.
        Select Case CType(sender, Control).Name
            Case "A1", "A2", "A3", "A4"
                LostFocusAscii(sender)
            Case "Octet1", "Octet2", "Octet3", "Octet4"
                LostFocusByte(sender)
            Case "Mot16_1", "Mot16_2"
                LostFocusMot16(sender)
            Case "Mot32"
                LostFocusMot32()
            Case "Flottant"
                LostFocusFloat()
        End Select
    End Sub

    Private Sub TextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
    Ascii1Box.KeyDown, Ascii2Box.KeyDown, Ascii3Box.KeyDown, Ascii4Box.KeyDown, _
    Octet1Box.KeyDown, Octet2Box.KeyDown, Octet3Box.KeyDown, Octet4Box.KeyDown, _
    Word16FirstBox.KeyDown, Word16HighBox.KeyDown, Word32Box.KeyDown, FloatBox.KeyDown
        If NoEvent Then Exit Sub
        ' Enter commits the box without leaving it; the later LostFocus commits again and reparses
        ' the text Refresher wrote.
        If e.KeyCode = Keys.Enter Then
            Select Case CType(sender, Control).Name
                Case "A1", "A2", "A3", "A4"
                    LostFocusAscii(sender)
                Case "Octet1", "Octet2", "Octet3", "Octet4"
                    LostFocusByte(sender)
                Case "Mot16_1", "Mot16_2"
                    LostFocusMot16(sender)
                Case "Mot32"
                    LostFocusMot32()
                Case "Flottant"
                    LostFocusFloat()
            End Select
        End If
    End Sub

End Class
End Namespace

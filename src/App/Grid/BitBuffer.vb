' Holds a byte array, Data, and reads or writes bits, bytes, 16-bit and 32-bit integers, singles
' and encoded text at byte addresses in it. Multi-byte values pass through a 4-byte scratch array
' that the explicitly laid-out fields all see, so bytes copied in one order come out as the other
' type. The endian and swapWord flags choose which Data byte goes into which scratch slot. Each
' Get has a matching Set with the inverse byte mapping, and the shorter overloads pass False for
' the flags they omit. Reads past the end return zero or a fixed text, and writes past the end are
' dropped, except in SetString.
Imports System.Runtime.InteropServices
Imports System.Text

Namespace App.Grid

    ' .NET Compact Framework 1.0 has no support for marshalling System.Single as UINT32,
    ' so we define a single byte array with an Explicit Layout,
    ' and we overlap data with the byte() we need.
    ' It works fine for the 4 bytes overlap, but does not work with more than 4 bytes,
    ' so we keep 4 bytes for single manipulations but switch to 1 byte per byte when we need more bytes.
    <StructLayout(LayoutKind.Explicit)> _
    <CLSCompliant(False)> _
    Friend Class BitBuffer
        Implements ICloneable

        ''' <summary>
        ''' The six scratch fields share offset 0, so they hold one reference: the last one the
        ''' constructor assigns. Bytes placed in bArray are read back through sArray, uArray,
        ''' siArray, uiArray or fArray as one value, and the reverse for writes. Each accessor fills
        ''' and reads this scratch within a single call, so calls on one instance must not overlap.
        ''' </summary>
        <FieldOffset(0)> Private fArray() As Single
        <FieldOffset(0)> Private sArray() As Integer
        <FieldOffset(0)> Private uArray() As UInteger
        <FieldOffset(0)> Private siArray() As Short
        <FieldOffset(0)> Private uiArray() As UShort
        <FieldOffset(0)> Private bArray() As Byte

        ''' <summary>
        ''' Backing storage; every ad argument below is a byte index into it.
        ''' </summary>
        <FieldOffset(8)> Friend Data() As Byte

        ''' <summary>
        ''' Data is never shorter than 4 bytes: size 2 gives 4 bytes, size 10 gives 10.
        ''' </summary>
        Friend Sub New(ByVal size As Integer)
            fArray = New Single(0) {}
            sArray = New Integer(0) {}
            uArray = New UInteger(0) {}
            siArray = New Short(1) {}
            uiArray = New UShort(1) {}
            ' bArray is assigned last, so the overlapped fields all end up on this 4-byte array;
            ' reordering these assignments would leave a different array as the shared scratch.
            bArray = New Byte(3) {}
            If size > 4 Then
                Data = New Byte(size - 1) {}
            Else
                Data = New Byte(3) {}
            End If
        End Sub

        ''' <summary>
        ''' Zeros every byte in place; the length and the array reference stay the same.
        ''' </summary>
        Friend Sub Clear()
            For i As Integer = 0 To Data.Length - 1
                Data(i) = 0
            Next
        End Sub

        ''' <summary>
        ''' Same value as NumOctets; at least 4 after construction.
        ''' </summary>
        Friend ReadOnly Property GetLength() As Integer
            Get
                Return Data.Length
            End Get
        End Property

        ''' <summary>
        ''' Count of bytes the buffer holds.
        ''' </summary>
        Friend Function NumOctets() As Integer
            Return Data.Length
        End Function

        ''' <summary>
        ''' Uses the default endian False, the same default that SetBit(value, ad) uses.
        ''' </summary>
        Friend Function GetBit(ByVal bit As Integer) As Boolean
            Return GetBit(bit, False)
        End Function

        ''' <summary>
        ''' Bits are numbered within 16-bit words read through GetUShort, so endian picks which byte
        ''' of the word holds bits 0 to 7. A bit at or past Data.Length * 8 reads as False.
        ''' </summary>
        Friend Function GetBit(ByVal bit As Integer, ByVal endian As Boolean) As Boolean
            If bit >= Data.Length * 8 Then
                Return False
            Else
                Dim word As Integer = bit \ 16
                ' The shift works out to bit mod 16. For bit 19, 19 / 16 * 16 is 19.0, CInt gives
                ' 19, minus 16 leaves 3, so the mask is 8 and it is tested against the word at
                ' byte 2.
                Dim mask As Integer = 1 << (CInt(bit / 16 * 16) - bit \ 16 * 16)
                Return (GetUShort(word * 2, endian) And mask) <> 0
            End If
        End Function

        ''' <summary>
        ''' An address at or past the end reads as 0 instead of throwing.
        ''' </summary>
        Friend Function GetByte(ByVal ad As Integer) As Byte
            If ad >= Data.Length Then
                Return 0
            Else
                Return Data(ad)
            End If
        End Function

        Friend Function GetShort(ByVal ad As Integer) As Short
            Return GetShort(ad, False)
        End Function

        ''' <summary>
        ''' Needs two bytes, so ad must be below Data.Length - 1 or the result is 0. With endian
        ''' True, Data's bytes keep the host's memory order. With False they are swapped, so on a
        ''' little-endian host Data(ad) is the high byte.
        ''' </summary>
        Friend Function GetShort(ByVal ad As Integer, ByVal endian As Boolean) As Short
            If ad >= Data.Length - 1 Then
                Return 0
            Else
                If endian Then
                    bArray(0) = Data(ad)
                    bArray(1) = Data(ad + 1)
                Else
                    bArray(0) = Data(ad + 1)
                    bArray(1) = Data(ad)
                End If
                ' siArray(0) overlaps bArray(0) and bArray(1), so the two copied bytes are read as
                ' one signed 16-bit value.
                Return siArray(0)
            End If
        End Function

        <CLSCompliant(False)> _
        Friend Function GetUShort(ByVal ad As Integer) As UShort
            Return GetUShort(ad, False)
        End Function

        ''' <summary>
        ''' Same byte mapping and bounds as GetShort, read through uiArray as an unsigned value.
        ''' </summary>
        <CLSCompliant(False)> _
        Friend Function GetUShort(ByVal ad As Integer, ByVal endian As Boolean) As UShort
            If ad >= Data.Length - 1 Then
                Return 0
            Else
                If endian Then
                    bArray(0) = Data(ad)
                    bArray(1) = Data(ad + 1)
                Else
                    bArray(0) = Data(ad + 1)
                    bArray(1) = Data(ad)
                End If
                Return uiArray(0)
            End If
        End Function

        Friend Function GetInt(ByVal ad As Integer) As Integer
            Return GetInt(ad, False)
        End Function

        Friend Function GetInt(ByVal ad As Integer, ByVal endian As Boolean) As Integer
            Return GetInt(ad, endian, False)
        End Function

        ''' <summary>
        ''' Needs four bytes, so ad must be below Data.Length - 3 or the result is 0. The flags give
        ''' four mappings from Data to host memory order: both False swaps the bytes in each 16-bit
        ''' pair, endian alone reverses all four, swapWord alone copies them straight, and both swap
        ''' the two pairs.
        ''' </summary>
        Friend Function GetInt(ByVal ad As Integer, ByVal endian As Boolean, ByVal swapWord As Boolean) As Integer
            If ad >= Data.Length - 3 Then
                Return 0
            Else
                If swapWord Then
                    If endian Then
                        bArray(0) = Data(ad + 2)
                        bArray(1) = Data(ad + 3)
                        bArray(2) = Data(ad)
                        bArray(3) = Data(ad + 1)
                    Else
                        bArray(0) = Data(ad)
                        bArray(1) = Data(ad + 1)
                        bArray(2) = Data(ad + 2)
                        bArray(3) = Data(ad + 3)
                    End If
                ElseIf endian Then
                    bArray(0) = Data(ad + 3)
                    bArray(1) = Data(ad + 2)
                    bArray(2) = Data(ad + 1)
                    bArray(3) = Data(ad)
                Else
                    ' Example with Data 12 34 56 78 at ad: scratch becomes 34 12 78 56, which on a
                    ' little-endian host reads as &H56781234.
                    bArray(0) = Data(ad + 1)
                    bArray(1) = Data(ad)
                    bArray(2) = Data(ad + 3)
                    bArray(3) = Data(ad + 2)
                End If
                Return sArray(0)
            End If
        End Function

        <CLSCompliant(False)> _
        Friend Function GetUInt(ByVal ad As Integer) As UInteger
            Return GetUInt(ad, False)
        End Function

        <CLSCompliant(False)> _
        Friend Function GetUInt(ByVal ad As Integer, ByVal endian As Boolean) As UInteger
            Return GetUInt(ad, endian, False)
        End Function

        ''' <summary>
        ''' Same byte mapping and bounds as GetInt, read through uArray as an unsigned value.
        ''' </summary>
        <CLSCompliant(False)> _
        Friend Function GetUInt(ByVal ad As Integer, ByVal endian As Boolean, ByVal swapWord As Boolean) As UInteger
            If ad >= Data.Length - 3 Then
                Return 0UI
            Else
                If swapWord Then
                    If endian Then
                        bArray(0) = Data(ad + 2)
                        bArray(1) = Data(ad + 3)
                        bArray(2) = Data(ad)
                        bArray(3) = Data(ad + 1)
                    Else
                        bArray(0) = Data(ad)
                        bArray(1) = Data(ad + 1)
                        bArray(2) = Data(ad + 2)
                        bArray(3) = Data(ad + 3)
                    End If
                ElseIf endian Then
                    bArray(0) = Data(ad + 3)
                    bArray(1) = Data(ad + 2)
                    bArray(2) = Data(ad + 1)
                    bArray(3) = Data(ad)
                Else
                    bArray(0) = Data(ad + 1)
                    bArray(1) = Data(ad)
                    bArray(2) = Data(ad + 3)
                    bArray(3) = Data(ad + 2)
                End If
                Return uArray(0)
            End If
        End Function

        Friend Function GetFloat(ByVal ad As Integer) As Single
            Return GetFloat(ad, False)
        End Function

        Friend Function GetFloat(ByVal ad As Integer, ByVal endian As Boolean) As Single
            Return GetFloat(ad, endian, False)
        End Function

        ''' <summary>
        ''' Same byte mapping and bounds as GetInt; the four bytes are reinterpreted as an IEEE
        ''' single through fArray rather than converted.
        ''' </summary>
        Friend Function GetFloat(ByVal ad As Integer, ByVal endian As Boolean, ByVal swapWord As Boolean) As Single
            If ad >= Data.Length - 3 Then
                Return 0.0F
            Else
                If swapWord Then
                    If endian Then
                        bArray(0) = Data(ad + 2)
                        bArray(1) = Data(ad + 3)
                        bArray(2) = Data(ad)
                        bArray(3) = Data(ad + 1)
                    Else
                        bArray(0) = Data(ad)
                        bArray(1) = Data(ad + 1)
                        bArray(2) = Data(ad + 2)
                        bArray(3) = Data(ad + 3)
                    End If
                ElseIf endian Then
                    bArray(0) = Data(ad + 3)
                    bArray(1) = Data(ad + 2)
                    bArray(2) = Data(ad + 1)
                    bArray(3) = Data(ad)
                Else
                    bArray(0) = Data(ad + 1)
                    bArray(1) = Data(ad)
                    bArray(2) = Data(ad + 3)
                    bArray(3) = Data(ad + 2)
                End If
                Return fArray(0)
            End If
        End Function

        ''' <summary>
        ''' Returns a fixed text instead of throwing when ad + length passes the end of Data. Within
        ''' each 4-byte group, swapWord alone swaps the bytes of each 16-bit pair, swapByte alone
        ''' swaps the two pairs, and both reverse the group. With ad 0 this is the inverse of
        ''' SetString. A last group that passes the end of Data reads zeros there.
        ''' </summary>
        Friend Function GetString(ByVal ad As Integer, ByVal length As Integer, ByVal kind As EncodingKind, Optional ByVal swapByte As Boolean = False, Optional ByVal swapWord As Boolean = False) As String
            ' The whole span ad to ad + length must lie inside Data; otherwise the fixed text from
            ' GetText3 comes back.
            If ad + length > Data.Length Then
                Return Localization.StringTable.GetText3()
            Else
                Dim textEncoding As Encoding = Nothing
                ' Holds length + 5 bytes, so the last 4-byte group of the loop, which can reach
                ' index length + 2, always fits.
                Dim stbuffer(length + 4) As Byte
                Dim endIndex As Integer
                ' Copies 4 bytes per step even when length is not a multiple of 4; GetByte turns
                ' reads past Data's end into zeros.
                For i As Integer = 0 To length - 1 Step 4
                    If swapWord Then
                        If swapByte Then
                            stbuffer(i) = GetByte(ad + i + 3)
                            stbuffer(i + 1) = GetByte(ad + i + 2)
                            stbuffer(i + 2) = GetByte(ad + i + 1)
                            stbuffer(i + 3) = GetByte(ad + i)
                        Else
                            stbuffer(i) = GetByte(ad + i + 1)
                            stbuffer(i + 1) = GetByte(ad + i)
                            stbuffer(i + 2) = GetByte(ad + i + 3)
                            stbuffer(i + 3) = GetByte(ad + i + 2)
                        End If
                    ElseIf swapByte Then
                        stbuffer(i) = GetByte(ad + i + 2)
                        stbuffer(i + 1) = GetByte(ad + i + 3)
                        stbuffer(i + 2) = GetByte(ad + i)
                        stbuffer(i + 3) = GetByte(ad + i + 1)
                    Else
                        stbuffer(i) = GetByte(ad + i)
                        stbuffer(i + 1) = GetByte(ad + i + 1)
                        stbuffer(i + 2) = GetByte(ad + i + 2)
                        stbuffer(i + 3) = GetByte(ad + i + 3)
                    End If
                Next
                Select Case kind
                    Case EncodingKind.Ascii
                        textEncoding = Encoding.ASCII
                    Case EncodingKind.Utf7
                        textEncoding = Encoding.UTF7
                    Case EncodingKind.Utf8
                        textEncoding = Encoding.UTF8
                    Case EncodingKind.Unicode
                        textEncoding = Encoding.Unicode
                    Case EncodingKind.Utf32
                        textEncoding = Encoding.UTF32
                End Select
                ' Stays -1 when no terminator is found, and then all length bytes are decoded.
                endIndex = -1
                ' For Unicode and UTF-32 the text ends at the first character whose two or four
                ' bytes are all zero. Other encodings end at the first zero byte.
                If kind = EncodingKind.Utf32 Or kind = EncodingKind.Unicode Then
                    Dim width As Integer = If(kind = EncodingKind.Utf32, 4, 2)
                    ' The last start index is length - width, so a partial character at the tail
                    ' is never tested. Example Unicode, length 6, bytes 41 00 42 00 00 00: the
                    ' zero pair at index 4 ends the text and "AB" is returned.
                    For i As Integer = 0 To length - width Step width
                        ' For width 2 the third and fourth tests repeat the first two, so each
                        ' width checks exactly the bytes of one character.
                        If stbuffer(i) = 0 And stbuffer(i + 1) = 0 And stbuffer(i + width - 2) = 0 And stbuffer(i + width - 1) = 0 Then
                            endIndex = i
                            Exit For
                        End If
                    Next
                Else
                    For i As Integer = 0 To length - 1
                        If stbuffer(i) = 0 Then
                            endIndex = i
                            Exit For
                        End If
                    Next
                End If
                ' endIndex counts bytes before the terminator, and it is passed as the byte count
                ' to decode.
                If endIndex <> -1 Then
                    Return textEncoding.GetString(stbuffer, 0, endIndex)
                Else
                    Return textEncoding.GetString(stbuffer, 0, length)
                End If
            End If
        End Function

        Friend Sub SetBit(ByVal value As Boolean, ByVal ad As Integer)
            SetBit(value, ad, False)
        End Sub

        ''' <summary>
        ''' Reads the 16-bit word holding the bit, changes one bit, and writes the word back with
        ''' the same endian, so the other 15 bits keep their values. A bit at or past Data.Length *
        ''' 8 is ignored.
        ''' </summary>
        Friend Sub SetBit(ByVal value As Boolean, ByVal ad As Integer, ByVal endian As Boolean)
            If ad < Data.Length * 8 Then
                Dim word As Integer = ad \ 16
                ' Gives bit mod 16, as in GetBit; ad 3 gives word 0 and mask 8.
                Dim mask As Integer = 1 << (CInt(ad / 16 * 16) - ad \ 16 * 16)
                If value Then
                    mask = mask Or GetUShort(word * 2, endian)
                Else
                    ' Not mask sets the high bits of the Integer too, but the And with a 16-bit
                    ' word keeps the result within UShort range for the CUShort below.
                    mask = (Not mask) And GetUShort(word * 2, endian)
                End If
                SetUShort(CUShort(mask), word * 2, endian)
            End If
        End Sub

        ''' <summary>
        ''' Out-of-range addresses are ignored rather than raising an error.
        ''' </summary>
        Friend Sub SetByte(ByVal value As Byte, ByVal ad As Integer)
            If ad < Data.Length Then
                Data(ad) = value
            End If
        End Sub

        Friend Sub SetShort(ByVal value As Short, ByVal ad As Integer)
            SetShort(value, ad, False)
        End Sub

        ''' <summary>
        ''' Inverse of GetShort with the same endian: the value goes into siArray(0), and its two
        ''' bytes are copied out in the order GetShort copies them in. A pair that would run past
        ''' the end is not written.
        ''' </summary>
        Friend Sub SetShort(ByVal value As Short, ByVal ad As Integer, ByVal endian As Boolean)
            If ad < Data.Length - 1 Then
                siArray(0) = value
                If endian Then
                    Data(ad) = bArray(0)
                    Data(ad + 1) = bArray(1)
                Else
                    Data(ad) = bArray(1)
                    Data(ad + 1) = bArray(0)
                End If
            End If
        End Sub

        Friend Sub SetUShort(ByVal value As UShort, ByVal ad As Integer)
            SetUShort(value, ad, False)
        End Sub

        Friend Sub SetUShort(ByVal value As UShort, ByVal ad As Integer, ByVal endian As Boolean)
            If ad < Data.Length - 1 Then
                uiArray(0) = value
                If endian Then
                    Data(ad) = bArray(0)
                    Data(ad + 1) = bArray(1)
                Else
                    Data(ad) = bArray(1)
                    Data(ad + 1) = bArray(0)
                End If
            End If
        End Sub

        Friend Sub SetInt(ByVal value As Integer, ByVal ad As Integer)
            SetInt(value, ad, False)
        End Sub

        Friend Sub SetInt(ByVal value As Integer, ByVal ad As Integer, ByVal endian As Boolean)
            SetInt(value, ad, endian, False)
        End Sub

        ''' <summary>
        ''' Each branch inverts the matching branch of GetInt, so SetInt then GetInt with the same
        ''' flags returns the value. Writes that would pass the end of Data are skipped.
        ''' </summary>
        Friend Sub SetInt(ByVal value As Integer, ByVal ad As Integer, ByVal endian As Boolean, ByVal swapWord As Boolean)
            If ad < Data.Length - 3 Then
                sArray(0) = value
                If swapWord Then
                    If endian Then
                        Data(ad + 2) = bArray(0)
                        Data(ad + 3) = bArray(1)
                        Data(ad) = bArray(2)
                        Data(ad + 1) = bArray(3)
                    Else
                        Data(ad) = bArray(0)
                        Data(ad + 1) = bArray(1)
                        Data(ad + 2) = bArray(2)
                        Data(ad + 3) = bArray(3)
                    End If
                ElseIf endian Then
                    Data(ad + 3) = bArray(0)
                    Data(ad + 2) = bArray(1)
                    Data(ad + 1) = bArray(2)
                    Data(ad) = bArray(3)
                Else
                    ' Default mapping: the value &H56781234 on a little-endian host leaves 12 34
                    ' 56 78 at ad.
                    Data(ad + 1) = bArray(0)
                    Data(ad) = bArray(1)
                    Data(ad + 3) = bArray(2)
                    Data(ad + 2) = bArray(3)
                End If
            End If
        End Sub

        <CLSCompliant(False)> _
        Friend Sub SetUInt(ByVal value As UInteger, ByVal ad As Integer)
            SetUInt(value, ad, False)
        End Sub

        <CLSCompliant(False)> _
        Friend Sub SetUInt(ByVal value As UInteger, ByVal ad As Integer, ByVal endian As Boolean)
            SetUInt(value, ad, endian, False)
        End Sub

        ''' <summary>
        ''' Same mapping and bounds as SetInt, filled through uArray.
        ''' </summary>
        <CLSCompliant(False)> _
        Friend Sub SetUInt(ByVal value As UInteger, ByVal ad As Integer, ByVal endian As Boolean, ByVal swapWord As Boolean)
            If ad < Data.Length - 3 Then
                uArray(0) = value
                If swapWord Then
                    If endian Then
                        Data(ad + 2) = bArray(0)
                        Data(ad + 3) = bArray(1)
                        Data(ad) = bArray(2)
                        Data(ad + 1) = bArray(3)
                    Else
                        Data(ad) = bArray(0)
                        Data(ad + 1) = bArray(1)
                        Data(ad + 2) = bArray(2)
                        Data(ad + 3) = bArray(3)
                    End If
                ElseIf endian Then
                    Data(ad + 3) = bArray(0)
                    Data(ad + 2) = bArray(1)
                    Data(ad + 1) = bArray(2)
                    Data(ad) = bArray(3)
                Else
                    Data(ad + 1) = bArray(0)
                    Data(ad) = bArray(1)
                    Data(ad + 3) = bArray(2)
                    Data(ad + 2) = bArray(3)
                End If
            End If
        End Sub

        Friend Sub SetFloat(ByVal value As Single, ByVal ad As Integer)
            SetFloat(value, ad, False)
        End Sub

        Friend Sub SetFloat(ByVal value As Single, ByVal ad As Integer, ByVal endian As Boolean)
            SetFloat(value, ad, endian, False)
        End Sub

        ''' <summary>
        ''' Same mapping and bounds as SetInt; the single's raw bytes go in through fArray, so
        ''' GetFloat with the same flags gives back the same bits.
        ''' </summary>
        Friend Sub SetFloat(ByVal value As Single, ByVal ad As Integer, ByVal endian As Boolean, ByVal swapWord As Boolean)
            If ad < Data.Length - 3 Then
                fArray(0) = value
                If swapWord Then
                    If endian Then
                        Data(ad + 2) = bArray(0)
                        Data(ad + 3) = bArray(1)
                        Data(ad) = bArray(2)
                        Data(ad + 1) = bArray(3)
                    Else
                        Data(ad) = bArray(0)
                        Data(ad + 1) = bArray(1)
                        Data(ad + 2) = bArray(2)
                        Data(ad + 3) = bArray(3)
                    End If
                ElseIf endian Then
                    Data(ad + 3) = bArray(0)
                    Data(ad + 2) = bArray(1)
                    Data(ad + 1) = bArray(2)
                    Data(ad) = bArray(3)
                Else
                    Data(ad + 1) = bArray(0)
                    Data(ad) = bArray(1)
                    Data(ad + 3) = bArray(2)
                    Data(ad + 2) = bArray(3)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Always writes from Data(0), and there is no bounds check against Data. Data must hold
        ''' the encoded length rounded up to a multiple of 4, or the write throws
        ''' IndexOutOfRangeException. No terminator is added beyond that group, so the bytes after
        ''' it keep their old values.
        ''' </summary>
        Friend Sub SetString(ByVal value As String, ByVal kind As EncodingKind, Optional ByVal swapByte As Boolean = False, Optional ByVal swapWord As Boolean = False)
            Dim textEncoding As Encoding = Nothing
            Dim bytes() As Byte
            Select Case kind
                Case EncodingKind.Ascii
                    textEncoding = Encoding.ASCII
                Case EncodingKind.Utf7
                    textEncoding = Encoding.UTF7
                Case EncodingKind.Utf8
                    textEncoding = Encoding.UTF8
                Case EncodingKind.Unicode
                    textEncoding = Encoding.Unicode
                Case EncodingKind.Utf32
                    textEncoding = Encoding.UTF32
            End Select
            bytes = textEncoding.GetBytes(value)
            ' At most 255 encoded bytes are written; a longer text is cut at that byte count,
            ' which can split a multi-byte character.
            Dim length As Integer = If(bytes.Length < 256, bytes.Length, 255)
            ' Pads with zero bytes so the last 4-byte group never reads past the array. Example:
            ' "AB" in ASCII gives 41 42, padded, so Data(0..3) becomes 41 42 00 00.
            ReDim Preserve bytes(bytes.Length + 4)
            For i As Integer = 0 To length - 1 Step 4
                If swapWord Then
                    If swapByte Then
                        Data(i + 3) = bytes(i)
                        Data(i + 2) = bytes(i + 1)
                        Data(i + 1) = bytes(i + 2)
                        Data(i) = bytes(i + 3)
                    Else
                        Data(i + 1) = bytes(i)
                        Data(i) = bytes(i + 1)
                        Data(i + 3) = bytes(i + 2)
                        Data(i + 2) = bytes(i + 3)
                    End If
                ElseIf swapByte Then
                    Data(i + 2) = bytes(i)
                    Data(i + 3) = bytes(i + 1)
                    Data(i) = bytes(i + 2)
                    Data(i + 1) = bytes(i + 3)
                Else
                    Data(i) = bytes(i)
                    Data(i + 1) = bytes(i + 1)
                    Data(i + 2) = bytes(i + 2)
                    Data(i + 3) = bytes(i + 3)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Builds one character per bit of a single byte. The byte's highest bit ends up first,
        ''' since each lower bit is inserted at the front before the next higher one.
        ''' </summary>
        Friend Function GetBitString(ByVal ad As Integer) As String
            If ad >= Data.Length Then
                Return Localization.StringTable.GetText4()
            Else
                Dim sb As New StringBuilder()
                For i As Integer = 0 To 7
                    ' The text from GetText5 stands for a clear bit and the text from GetText6 for
                    ' a set bit; an address past the end returns GetText4 instead.
                    If ((Data(ad) >> i) And 1) = 0 Then
                        sb.Insert(0, Localization.StringTable.GetText5())
                    Else
                        sb.Insert(0, Localization.StringTable.GetText6())
                    End If
                Next
                Return sb.ToString()
            End If
        End Function

        'Implement ICloneable function
        Friend Function Clone() As Object Implements ICloneable.Clone
            ' The copy gets its own Data of the same length (at least 4, so the constructor keeps
            ' it) and its own scratch arrays, so changes to one buffer do not reach the other.
            Dim copy As New BitBuffer(Data.Length)
            Data.CopyTo(copy.Data, 0)
            Return copy
        End Function

        ''' <summary>
        ''' Picks the System.Text.Encoding used by GetString and SetString; Unicode and Utf32 also
        ''' switch GetString to searching for a zero character instead of a zero byte.
        ''' </summary>
        Friend Enum EncodingKind As Integer
            Ascii = 0
            Utf7 = 1
            Utf8 = 2
            Unicode = 3
            Utf32 = 4
        End Enum
    End Class

End Namespace

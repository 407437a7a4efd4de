Namespace App.Grid
    ''' <summary>
    ''' CLS Compliant class that implements static methods to Write/Check the CRC16.
    ''' Only for CLS-compliant code internal use.
    ''' </summary>
    Friend Class Crc16

        ''' <summary>
        ''' Used to avoid creating instances of this class.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub New()
        End Sub

#Region "Methods"

        ''' <summary>
        ''' holds the computed Crc value.
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared crcValue As Integer

        ''' <summary>
        ''' Calculates Crc value for a buffer given a starting position and a length.
        ''' </summary>
        ''' <param name="message">Byte array to Calculate crc value</param>
        ''' <param name="start">the starting position. Must be greater than zero</param>
        ''' <param name="length">The lenght of the buffer to process. Must be greater than zero</param>
        ''' <remarks>You can check the result using the method IsValidCrc</remarks>
        Private Shared Sub ComputeCrc(ByVal message As Byte(), ByVal start As Integer, ByVal length As Integer)
            ' The result is left in a shared field. GetCrc returns whatever the latest AppendCrc
            ' or IsValidCrc from any caller computed, so it has to be read before the next CRC
            ' call.
            crcValue = &HFFFF           'Crc value is loaded with FFFF.
            ' The loop reads message(start) through message(start + length - 1). A shorter array
            ' throws IndexOutOfRangeException.
            For index As Integer = 0 To length - 1
                crcValue = (crcValue Xor message(index + start))
                For bit As Integer = 0 To 7
                    ' This is the reflected form of the CRC-16 used by Modbus RTU: shift right,
                    ' and XOR with 0xA001 when the bit shifted out was 1.
                    If (crcValue And &H1) = 1 Then
                        crcValue = crcValue >> 1
                        crcValue = crcValue Xor &HA001
                    Else
                        crcValue = crcValue >> 1
                    End If
                Next
            Next
        End Sub

        ''' <summary>
        ''' Calculates and adds the Crc value to the message.
        ''' </summary>
        ''' <param name="message">Byte array to add the value of the Crc</param>
        ''' <remarks>You can check the result using the method IsValidCrc</remarks>
        Friend Shared Sub AppendCrc(ByVal message As List(Of Byte))
            ComputeCrc(message.ToArray(), 0, message.Count)                       'Calculates crc for the given array
            ' The CRC is appended low byte first, which is the reverse of the address and quantity
            ' fields. For example, a CRC of 0x0A84 is sent as 0x84 and then 0x0A.
            message.Add(System.Convert.ToByte(GetCrc() And &HFF))   'Adds the lowest byte
            message.Add(System.Convert.ToByte(GetCrc() >> 8))                'Adds the highest byte
        End Sub

        ''' <summary>
        ''' Checks the last byte of the given message as a Crc and returns True if the calculated value of the message is equal to the last calculated
        ''' </summary>
        ''' <param name="message">Byte array contaning the message and the Crc value in the last position of the array</param>
        ''' <param name="length">represents the lenght of the message including the 2 bytes of the Crc Value</param>
        ''' <returns>true if the calculated value is equal to the crc value given in the message</returns>
        ''' <remarks></remarks>
        Friend Shared Function IsValidCrc(ByVal message As Byte(), ByVal length As Integer) As Boolean
            'Controllo se il messaggio ha il numero di byte specificato
            If length > message.Length Then
                Return False
            End If

            ' The received CRC is rebuilt from the last two bytes within length, low byte first.
            ' For example, 0x84 followed by 0x0A gives 0x0A84. Any bytes past length are ignored.
            Dim receivedCrc As UShort = message(length - 2) + (Convert.ToUInt16(message(length - 1)) << 8)
            ' This overwrites the shared value. After the call, GetCrc returns the CRC computed
            ' over the reply, not the one the reply carried.
            ComputeCrc(message, 0, length - 2)           'Calcola l'Crc del messaggio

            'Controlla se Crc è uguale alla somma ricevuta
            Return receivedCrc = GetCrc()
        End Function

        ''' <summary>
        ''' Returns the calculated Crc value
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Shared Function GetCrc() As Integer
            Return crcValue
        End Function

#End Region

    End Class

End Namespace

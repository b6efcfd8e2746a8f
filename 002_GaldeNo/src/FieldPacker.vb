''' <summary>
''' Converts between a string array of fields indexed 0 to 129 and one flat message string made of a
''' four-character type, one or two bitmaps and the present fields in ascending index order. The
''' constructor fills two lookup tables of length-prefix digit counts and fixed widths, and only
''' Pack reads them, for indexes 0 to 128. Unpack repeats the same widths inline, so changing one
''' field's layout means changing both places. Pack derives both bitmaps from which entries are
''' non-null and stores them in the caller's array before writing fields. Unpack walks the message
''' with one cursor and uses HexToBinary to turn each bitmap into a marker string that selects the
''' fields to read.
''' </summary>
Public NotInheritable Class FieldPacker

    'Digitos del prefijo de longitud de cada campo variable
    Private prefixDigits(129) As Integer
    'Longitud de cada campo fijo (negativo = alfanumerico con espacios)
    Private fixedLengths(129) As Integer

    ''' <summary>
    ''' Fills the two tables read by Pack; any index never assigned stays 0. Across indexes 0 to
    ''' 128, each index gets a value in exactly one of the two tables, so Pack's loop always takes
    ''' either the prefixed branch or a fixed branch with a non-zero width. Index 129 is set in
    ''' neither table, and Pack never writes it as a field.
    ''' </summary>
    Public Sub New()
        ' Each value is how many decimal digits the length takes when written in front of a
        ' variable field. For example, 2 means a 5-character value goes out as 05 followed by the
        ' value. Unpack's blocks use the same digit counts, such as 2 for field 2 and 3 for field
        ' 36.
        prefixDigits(2) = 2
        prefixDigits(32) = 2
        prefixDigits(33) = 2
        prefixDigits(34) = 2
        prefixDigits(35) = 2
        ' Index 36 is the first field in the primary range whose length prefix has three digits,
        ' which allows up to 999 characters.
        prefixDigits(36) = 3
        prefixDigits(44) = 2
        prefixDigits(45) = 2
        prefixDigits(46) = 3
        prefixDigits(47) = 3
        prefixDigits(48) = 3
        prefixDigits(54) = 3
        prefixDigits(55) = 3
        prefixDigits(56) = 3
        prefixDigits(57) = 3
        prefixDigits(58) = 3
        prefixDigits(59) = 3
        ' Index 60 has a one-digit prefix, so its value can be at most 9 characters long if Unpack
        ' is to read it back correctly.
        prefixDigits(60) = 1
        prefixDigits(61) = 3
        prefixDigits(62) = 3
        prefixDigits(63) = 3
        prefixDigits(72) = 3
        prefixDigits(99) = 2
        prefixDigits(100) = 2
        prefixDigits(102) = 2
        prefixDigits(103) = 2
        prefixDigits(104) = 3
        prefixDigits(105) = 3
        prefixDigits(106) = 3
        prefixDigits(107) = 3
        prefixDigits(108) = 3
        prefixDigits(109) = 3
        prefixDigits(110) = 3
        prefixDigits(111) = 3
        prefixDigits(112) = 3
        ' Index 113 uses a two-digit prefix even though the indexes on either side of it use three
        ' digits; Unpack's block for field 113 matches this.
        prefixDigits(113) = 2
        prefixDigits(114) = 3
        prefixDigits(115) = 3
        prefixDigits(116) = 3
        prefixDigits(117) = 3
        prefixDigits(118) = 3
        prefixDigits(119) = 3
        prefixDigits(120) = 3
        prefixDigits(121) = 3
        prefixDigits(122) = 3
        prefixDigits(123) = 3
        prefixDigits(124) = 3
        prefixDigits(125) = 2
        ' Index 126 is the other single-digit prefix, so its value is also limited to 9
        ' characters.
        prefixDigits(126) = 1
        prefixDigits(127) = 3
        ' Widths for fixed fields. A positive value pads with leading zeros and keeps the
        ' rightmost characters. A negative value pads with trailing spaces and keeps the leftmost
        ' characters. In both cases Math.Abs of the value is the exact number of characters
        ' written. Indexes 0 and 1 are the two 16-character bitmap slots.
        fixedLengths(0) = 16
        fixedLengths(1) = 16
        fixedLengths(3) = 6
        fixedLengths(4) = 12
        fixedLengths(5) = 12
        fixedLengths(6) = 12
        fixedLengths(7) = 10
        fixedLengths(8) = 8
        fixedLengths(9) = 8
        fixedLengths(10) = 8
        fixedLengths(11) = 6
        fixedLengths(12) = 6
        fixedLengths(13) = 4
        fixedLengths(14) = 4
        fixedLengths(15) = 4
        fixedLengths(16) = 4
        fixedLengths(17) = 4
        fixedLengths(18) = 4
        fixedLengths(19) = 3
        fixedLengths(20) = 3
        fixedLengths(21) = 3
        fixedLengths(22) = 3
        fixedLengths(23) = 3
        fixedLengths(24) = 3
        fixedLengths(25) = 2
        fixedLengths(26) = 2
        ' Index 27 is the narrowest fixed field at one character; any longer value loses all but
        ' its last character.
        fixedLengths(27) = 1
        fixedLengths(28) = 8
        fixedLengths(29) = 8
        fixedLengths(30) = 8
        fixedLengths(31) = 8
        ' Negative widths start here. Unpack reads these fields at the absolute width, for example
        ' 12 characters for index 37, and keeps the space padding that Pack added.
        fixedLengths(37) = -12
        fixedLengths(38) = -6
        fixedLengths(39) = -2
        fixedLengths(40) = -3
        fixedLengths(41) = -16
        fixedLengths(42) = -15
        fixedLengths(43) = -40
        fixedLengths(49) = -3
        fixedLengths(50) = -3
        fixedLengths(51) = -3
        fixedLengths(52) = -16
        ' Index 53 is a positive 18, so Pack pads it with leading zeros, while fields 49 to 52
        ' next to it are padded with trailing spaces.
        fixedLengths(53) = 18
        fixedLengths(64) = -4
        fixedLengths(65) = -16
        ' Indexes 66 to 71 and 73 to 90 are positive, so Pack pads them with leading zeros and
        ' keeps their rightmost digits.
        fixedLengths(66) = 1
        fixedLengths(67) = 2
        fixedLengths(68) = 3
        fixedLengths(69) = 3
        fixedLengths(70) = 3
        fixedLengths(71) = 4
        fixedLengths(73) = 6
        fixedLengths(74) = 10
        fixedLengths(75) = 10
        fixedLengths(76) = 10
        fixedLengths(77) = 10
        fixedLengths(78) = 10
        fixedLengths(79) = 10
        fixedLengths(80) = 10
        fixedLengths(81) = 10
        fixedLengths(82) = 12
        fixedLengths(83) = 12
        fixedLengths(84) = 12
        fixedLengths(85) = 12
        fixedLengths(86) = 15
        fixedLengths(87) = 15
        fixedLengths(88) = 15
        fixedLengths(89) = 15
        fixedLengths(90) = 42
        ' Index 91 is one character, padded with a space, so Pack keeps only the first character
        ' of any longer value.
        fixedLengths(91) = -1
        fixedLengths(92) = 2
        fixedLengths(93) = 5
        fixedLengths(94) = -7
        fixedLengths(95) = -42
        fixedLengths(96) = -8
        fixedLengths(97) = 16
        fixedLengths(98) = -25
        fixedLengths(101) = -17
        ' Index 128 is the last field Pack writes and is 16 characters wide, which matches the
        ' final block of Unpack.
        fixedLengths(128) = -16
    End Sub

    ''' <summary>
    ''' Builds the message as messageType followed by each non-null entry of fields from index 0 to
    ''' 128, in ascending order. The array must have at least 129 elements because indexes up to 128
    ''' are read. It is also changed: indexes 0 and 1 are overwritten with the computed bitmaps, and
    ''' index 1 may be set to Nothing, so any caller values there are discarded. Index 129 is never
    ''' read. Pack does not check messageType's length, although Unpack expects exactly four
    ''' characters before the bitmap.
    ''' </summary>
    Public Function Pack(ByVal fields As String(), ByVal messageType As String) As String
        ' The Bits strings hold one marker character per field position; the Bitmap strings hold
        ' the 16-character formatted form built from them.
        Dim primaryBitmap, secondaryBitmap, primaryBits, secondaryBits As String
        Dim result As String = messageType

        primaryBits = String.Empty
        ' Adds 63 markers for fields 2 to 64, one per index. Present (non-null) entries get one
        ' resolved marker and absent entries the other. Field 1's marker is added later, once the
        ' secondary set is known.
        For primaryIndex As Integer = 2 To 64
            If fields(primaryIndex) IsNot Nothing Then
                ' This same resolved string is what Unpack compares each bitmap character against
                ' to decide that a field is present.
                primaryBits &= StringTable.ResolveString(18811711)
            Else
                primaryBits &= StringTable.ResolveString(18812020)
            End If
        Next

        secondaryBits = String.Empty
        ' Adds 64 markers for fields 65 to 128. This string is built before the primary bitmap is
        ' finished because it decides field 1's marker.
        For secondaryIndex As Integer = 65 To 128
            If fields(secondaryIndex) IsNot Nothing Then
                secondaryBits &= StringTable.ResolveString(18811711)
            Else
                secondaryBits &= StringTable.ResolveString(18812020)
            End If
        Next

        ' The first marker of the primary bitmap records whether a secondary bitmap follows. When
        ' secondaryBits equals the resolved reference string, the absent marker is prepended;
        ' otherwise the present marker is. Either way primaryBits becomes 64 characters long, and
        ' Unpack reads exactly this first position to decide whether to read slot 1.
        If secondaryBits = StringTable.ResolveString(18837299) Then
            primaryBits = StringTable.ResolveString(18812020) & primaryBits
        Else
            primaryBits = StringTable.ResolveString(18811711) & primaryBits
        End If

        ' Convert.ToInt64 with base 2 parses the 64-character marker string and throws
        ' FormatException if any marker is not a binary digit. A 64-digit string whose first digit
        ' is set parses to a negative Int64 instead of overflowing. The number is then rendered
        ' with the resolved format string.
        primaryBitmap = String.Format(StringTable.ResolveString(18837498), Convert.ToInt64(primaryBits, 2))
        ' PadLeft restores the leading zeros that number formatting drops. For example, a
        ' 13-character formatted result gains three zeros. PadLeft never shortens a string, so the
        ' 16-character width holds only while the format produces at most 16 characters.
        primaryBitmap = primaryBitmap.PadLeft(16, "0"c)
        ' Storing the bitmap in slot 0 lets the loop below write it right after messageType
        ' through the ordinary fixed-width branch, with width 16.
        fields(0) = primaryBitmap

        ' The secondary bitmap is computed the same way from its own 64 markers, whether or not
        ' any of them mark a present field.
        secondaryBitmap = String.Format(StringTable.ResolveString(18837498), Convert.ToInt64(secondaryBits, 2))
        secondaryBitmap = secondaryBitmap.PadLeft(16, "0"c)
        ' Slot 1 is always written here first; the next test decides whether it survives.
        fields(1) = secondaryBitmap

        ' When the formatted secondary bitmap equals the resolved reference string, slot 1 is
        ' cleared so the loop skips it and no secondary bitmap is written. Unpack learns this from
        ' the first primary marker, so this test and the earlier test on secondaryBits must agree
        ' for the message to parse.
        If secondaryBitmap = StringTable.ResolveString(18837383) Then
            fields(1) = Nothing
        End If

        ' Writes present fields in ascending index order, the same order Unpack reads them. Absent
        ' entries add nothing, and their absence is recorded only in the bitmaps.
        For fieldIndex As Integer = 0 To 128
            ' Only Nothing marks a field absent. An empty string is still written: as all padding
            ' for a fixed field, or with a zero length prefix such as 00 for a variable one.
            If fields(fieldIndex) IsNot Nothing Then
                ' A prefix digit count below 1 means the field has no length prefix and is written
                ' at the table's fixed width.
                If prefixDigits(fieldIndex) < 1 Then
                    If fixedLengths(fieldIndex) < 0 Then
                        ' Negative width: pad with trailing spaces up to the width, then keep the
                        ' first width characters. Short values are padded and long ones lose their
                        ' tail. For example, width -6 turns AB into AB plus four spaces, and
                        ' ABCDEFGH into ABCDEF.
                        Dim paddedText As String = fields(fieldIndex).PadRight(Math.Abs(fixedLengths(fieldIndex)), " "c)
                        Dim fieldText As String = paddedText.Substring(0, Math.Abs(fixedLengths(fieldIndex)))
                        result &= fieldText
                    Else
                        ' Positive width: pad with leading zeros, then keep the last width
                        ' characters, so long values lose their leading characters. For example,
                        ' width 6 turns 42 into 000042 and 12345678 into 345678. The bitmaps in
                        ' slots 0 and 1 go through this branch with width 16.
                        Dim paddedText As String = fields(fieldIndex).PadLeft(fixedLengths(fieldIndex), "0"c)
                        Dim fieldText As String = paddedText.Substring(paddedText.Length - Math.Abs(fixedLengths(fieldIndex)), Math.Abs(fixedLengths(fieldIndex)))
                        result &= fieldText
                    End If
                Else
                    ' Variable field: the written length is the value's character count, padded on
                    ' the left with zeros to the table's digit count. For example, a 7-character
                    ' value with 3 digits becomes 007 followed by the value.
                    Dim lengthText As String = fields(fieldIndex).Length.ToString()
                    ' PadLeft never truncates. A value whose length needs more digits than the
                    ' prefix allows, such as 100 characters under a 2-digit prefix, gets the
                    ' longer prefix 100, while Unpack still reads only the table's digit count.
                    Dim lengthPrefix As String = lengthText.PadLeft(prefixDigits(fieldIndex), "0"c)
                    result = result & lengthPrefix & fields(fieldIndex)
                End If
            End If
        Next

        ' The returned text is not checked against the widths Unpack will read. The caller's array
        ' keeps the bitmaps written into slots 0 and 1.
        Return result
    End Function

    ''' <summary>
    ''' Splits a message in the layout Pack writes into a 130-slot array indexed like Pack's input.
    ''' The message type goes in slot 129 and the bitmaps in slots 0 and 1. Fields whose marker is
    ''' not the present marker stay Nothing. Values are returned exactly as they appear, including
    ''' zero or space padding. A read past the end of the message, a non-numeric length prefix or an
    ''' unrecognized bitmap character raises an exception from Substring or Convert.ToInt16 instead
    ''' of returning a partial array.
    ''' </summary>
    Public Function Unpack(ByVal message As String) As String()
        Dim bitmapOffset As Integer
        Dim fields(129) As String
        Dim primaryBits As String = String.Empty
        Dim secondaryBits As String = String.Empty
        Dim fieldNumber, prefixLength As Integer
        Dim messageType As String
        Dim fieldLength As Integer
        ' position holds the start of the previous item and fieldLength its length. Every block
        ' below first advances position by fieldLength, so the cursor always trails one item
        ' behind and the blocks must run in ascending field order.
        Dim position As Integer = 0

        ' The message type takes characters 0 to 3 and goes in slot 129, outside the range Pack
        ' writes, so passing this array back to Pack does not write it as a field.
        fieldLength = 4
        messageType = message.Substring(position, fieldLength)
        fieldNumber = 129
        fields(fieldNumber) = messageType
        position = position + fieldLength
        ' The primary bitmap takes characters 4 to 19. After this, position is 4 and fieldLength
        ' is 16, so the next present item starts at 4 + 16 = 20.
        fieldLength = 16
        fields(0) = message.Substring(position, fieldLength)
        ' The expanded marker string is indexed from zero: the marker at index k-1 describes field
        ' k.
        primaryBits = HexToBinary(fields(0))

        fieldNumber = 1
        ' The first marker says whether a secondary bitmap follows; the comparison uses the same
        ' resolved string that Pack adds for present fields. If the bitmap is present, it takes
        ' characters 20 to 35 and its expansion drives fields 65 to 128. If not, secondaryBits
        ' stays empty and the early return below skips the secondary section.
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 16
            fields(fieldNumber) = message.Substring(position, fieldLength)
            secondaryBits = HexToBinary(fields(fieldNumber))
        End If
        fieldNumber = 2
        ' Variable field with a 2-digit prefix. The cursor moves past the previous item, the
        ' prefix is parsed, the cursor moves past the prefix, and fieldLength becomes the data
        ' length so the next block skips the data. Trace with both bitmaps present: position 20 +
        ' 16 = 36, the prefix at 36-37 reads 16, the data is at 38-53, and field 3 would start at
        ' 38 + 16 = 54.
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            ' Convert.ToInt16 throws FormatException when the prefix text is not a number; a
            ' prefix of at most three digits cannot exceed the Int16 range.
            fieldLength = Convert.ToInt16(message.Substring(position, 2))
            position = position + 2
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 3
        ' Fixed fields only move the cursor past the previous item and read a constant width. That
        ' width must equal the absolute value of Pack's fixedLengths entry, here 6, or every later
        ' field is misaligned.
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 6
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 4
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            ' Fields 4, 5 and 6 are each 12 characters, zero-padded on the left by Pack, and are
            ' returned with those zeros.
            fieldLength = 12
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 5
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 12
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 6
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 12
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 7
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            ' Field 7 is 10 characters. When field 1 is absent, the cursor offsets differ by 16
            ' from the trace above, because the secondary bitmap was not skipped.
            fieldLength = 10
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 8
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 8
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 9
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 8
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 10
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 8
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 11
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 6
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 12
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 6
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 13
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 4
            ' Fields 13 to 18 are 4 characters each. Only present fields move the cursor, so a run
            ' of absent fields costs no characters.
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 14
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 4
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 15
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 4
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 16
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 4
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 17
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 4
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 18
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 4
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 19
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 20
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 21
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 22
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 23
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 24
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 25
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 2
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 26
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 2
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 27
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 1
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 28
        ' Fields 28 to 31 are 8 characters each; after field 31, the variable fields 32 to 36
        ' follow.
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 8
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 29
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 8
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 30
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 8
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 31
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 8
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 32
        ' Fields 32 to 34 pass the literal 2 as the prefix width instead of going through
        ' prefixLength; the effect is the same as the prefixLength blocks from field 35 on.
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = Convert.ToInt16(message.Substring(position, 2))
            position = position + 2
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 33
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = Convert.ToInt16(message.Substring(position, 2))
            position = position + 2
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 34
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = Convert.ToInt16(message.Substring(position, 2))
            position = position + 2
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 35
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            ' From here on, the prefix width goes through prefixLength, which matters only inside
            ' the current block.
            prefixLength = 2
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 36
        ' First 3-digit prefix in the primary set. A 123-character value is preceded by 123: this
        ' block moves the cursor 3 characters, and the next present field moves it the remaining
        ' 123.
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 37
        ' Pack pads field 37 with spaces (width -12), but here it is read as 12 raw characters and
        ' the trailing spaces are kept.
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 12
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 38
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 6
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 39
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 2
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 40
        ' Field 40 is 3 characters, space-padded on the right by Pack.
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 41
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            ' Field 41 is 16 characters and field 42 is 15, both padded with spaces on the right
            ' by Pack.
            position = position + fieldLength
            fieldLength = 16
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 42
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 15
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 43
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            ' Field 43 is the widest fixed field in the primary set at 40 characters.
            fieldLength = 40
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 44
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            ' Fields 44 and 45 return to 2-digit prefixes, and fields 46 to 48 use 3-digit
            ' prefixes.
            prefixLength = 2
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 45
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 2
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 46
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 47
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 48
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 49
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            ' Fields 49 to 51 are 3 characters each, followed by field 52 at 16.
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 50
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 51
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 52
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 16
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 53
        ' Field 53 is 18 characters, padded with leading zeros by Pack.
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 18
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 54
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            ' Fields 54 to 59 and 61 to 63 share a 3-digit prefix; field 60 between them differs.
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 55
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 56
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 57
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 58
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 59
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 60
        ' Single-digit prefix: only one character is parsed, so the data can be at most 9
        ' characters.
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 1
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 61
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 62
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 63
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 64
        ' Field 64 is the last field governed by the primary bitmap. Its marker sits at index 63,
        ' the final position primaryBits must have.
        If primaryBits.Substring(fieldNumber - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 4
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If

        ' No secondary bitmap was read because the first primary marker was not the present
        ' marker, so fields 65 to 128 stay Nothing.
        If secondaryBits = String.Empty Then
            Return fields
        End If
        ' A secondary bitmap whose marker string equals the resolved reference string also ends
        ' parsing here, leaving fields 65 to 128 Nothing even if more text follows.
        If secondaryBits = StringTable.ResolveString(18837299) Then
            Return fields
        End If

        ' Secondary markers are indexed from field 65, so field N uses index N - 64 - 1. For
        ' example, field 65 uses 0 and field 128 uses 63. position and fieldLength carry on from
        ' the last primary item read.
        bitmapOffset = 64
        fieldNumber = 65
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 16
            ' Field 65 is 16 characters; Pack pads it with spaces on the right (width -16).
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 66
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 1
            ' Fields 66 to 71 are short fixed fields of 1 to 4 characters, each padded with
            ' leading zeros by Pack.
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 67
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 2
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 68
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 69
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 70
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 3
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 71
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 4
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 72
        ' Field 72 is the only length-prefixed field between 65 and 98, and it uses a 3-digit
        ' prefix.
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 73
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 6
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 74
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            ' Fields 74 to 81 are 10 characters each and fields 82 to 85 are 12 characters, all
            ' padded with leading zeros.
            fieldLength = 10
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 75
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 10
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 76
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 10
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 77
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 10
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 78
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 10
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 79
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 10
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 80
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 10
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 81
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 10
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 82
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 12
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 83
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 12
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 84
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 12
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 85
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 12
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 86
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            ' Fields 86 to 89 are 15 characters each.
            fieldLength = 15
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 87
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 15
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 88
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 15
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 89
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 15
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 90
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            ' Fields 90 and 95 are each 42 characters. Pack pads 90 with leading zeros and 95 with
            ' trailing spaces.
            position = position + fieldLength
            fieldLength = 42
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 91
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 1
            ' Field 91 is a single character, padded with a space by Pack.
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 92
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 2
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 93
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 5
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 94
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 7
            ' Field 94 is 7 characters and field 96 is 8, both padded with spaces.
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 95
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 42
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 96
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 8
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 97
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 16
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 98
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 25
            ' Field 98 is 25 characters; after it come the variable fields 99 and 100 with 2-digit
            ' prefixes.
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 99
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 2
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 100
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 2
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 101
        ' Field 101 is fixed at 17 characters, between the prefixed fields 100 and 102.
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 17
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 102
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 2
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 103
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 2
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 104
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            ' Fields 104 to 112 and 114 to 124 use 3-digit prefixes, so a long run of present
            ' fields here is read with the same steps: prefix, then data.
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 105
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 106
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 107
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 108
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 109
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 110
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 111
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 112
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 113
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            ' Field 113 uses a 2-digit prefix even though its neighbors use 3 digits, matching
            ' prefixDigits(113).
            prefixLength = 2
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 114
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 115
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 116
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 117
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 118
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 119
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 120
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 121
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 122
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 123
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 124
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 125
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            ' Field 125 uses a 2-digit prefix, so its data can be at most 99 characters.
            prefixLength = 2
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 126
        ' Another single-digit prefix, which limits field 126 to at most 9 characters.
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 1
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 127
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            prefixLength = 3
            ' Field 127 is the last variable field; its data length again becomes the step to the
            ' next field.
            fieldLength = Convert.ToInt16(message.Substring(position, prefixLength))
            position = position + prefixLength
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If
        fieldNumber = 128
        ' Field 128 is the last slot and is fixed at 16 characters. Nothing after it is examined,
        ' so any extra characters at the end of the message are ignored.
        If secondaryBits.Substring(fieldNumber - bitmapOffset - 1, 1) = StringTable.ResolveString(18811711) Then
            position = position + fieldLength
            fieldLength = 16
            fields(fieldNumber) = message.Substring(position, fieldLength)
        End If

        ' Slots for fields absent from the bitmaps are Nothing; slots 0, 1 and 129 hold the raw
        ' bitmaps and message type.
        Return fields
    End Function

    ''' <summary>
    ''' Expands exactly the first 16 characters of hexText, one at a time, into the group
    ''' HexDigitToBinary returns for each, and concatenates the groups. Text shorter than 16
    ''' characters makes Substring throw, and characters past 16 are ignored. Unpack later reads
    ''' marker positions up to 63, so the combined result must be at least 64 characters long.
    ''' </summary>
    Private Function HexToBinary(ByVal hexText As String) As String
        Dim bits As String = String.Empty
        For index As Integer = 0 To 15
            bits &= HexDigitToBinary(hexText.Substring(index, 1))
        Next
        Return bits
    End Function

    ''' <summary>
    ''' Maps one character to its marker group through 16 Select Case arms, each comparing against a
    ''' resolved string. The first arm whose resolved value equals digit wins. A character that
    ''' matches no arm returns the empty string, which shortens the expanded bitmap and makes
    ''' Unpack's later marker lookups fail with an out-of-range index.
    ''' </summary>
    Private Function HexDigitToBinary(ByVal digit As String) As String
        Dim bits As String = String.Empty
        Select Case digit
            ' The first two arms test against the same resolved strings that Pack uses as its
            ' absent and present markers.
            Case StringTable.ResolveString(18812020)
                bits = StringTable.ResolveString(18837406)
            Case StringTable.ResolveString(18811711)
                bits = StringTable.ResolveString(18837413)
            Case StringTable.ResolveString(18811908)
                bits = StringTable.ResolveString(18837424)
            Case StringTable.ResolveString(18812028)
                bits = StringTable.ResolveString(18837439)
            Case StringTable.ResolveString(18830128)
                bits = StringTable.ResolveString(18837066)
            Case StringTable.ResolveString(18811557)
                bits = StringTable.ResolveString(18837073)
            Case StringTable.ResolveString(18817684)
                bits = StringTable.ResolveString(18837084)
            Case StringTable.ResolveString(18817692)
                bits = StringTable.ResolveString(18837099)
            Case StringTable.ResolveString(18811549)
                bits = StringTable.ResolveString(18837110)
            Case StringTable.ResolveString(18828336)
                bits = StringTable.ResolveString(18837117)
            Case StringTable.ResolveString(18837000)
                bits = StringTable.ResolveString(18837008)
            Case StringTable.ResolveString(18837023)
                bits = StringTable.ResolveString(18837031)
            Case StringTable.ResolveString(18837042)
                bits = StringTable.ResolveString(18837050)
            Case StringTable.ResolveString(18817676)
                bits = StringTable.ResolveString(18837185)
            Case StringTable.ResolveString(18837196)
                bits = StringTable.ResolveString(18837204)
            Case StringTable.ResolveString(18837219)
                bits = StringTable.ResolveString(18837227)
        End Select
        Return bits
    End Function

End Class

Imports System.Text

''' <summary>
''' Named byte values for the ASCII control codes 0 to 31, plus space and DEL, for building or
''' checking byte streams without literal numbers.
''' </summary>
Public Class ASCII
    Public Const A_NUL As Byte = 0
    Public Const A_SOH As Byte = 1
    Public Const A_STX As Byte = 2
    Public Const A_ETX As Byte = 3
    Public Const A_EOT As Byte = 4
    Public Const A_ENQ As Byte = 5
    Public Const A_ACK As Byte = 6
    Public Const A_BEL As Byte = 7
    Public Const A_BS As Byte = 8
    Public Const A_HT As Byte = 9
    Public Const A_LF As Byte = 10
    Public Const A_VT As Byte = 11
    Public Const A_FF As Byte = 12
    Public Const A_CR As Byte = 13
    Public Const A_SO As Byte = 14
    Public Const A_SI As Byte = 15
    Public Const A_DLE As Byte = 16
    Public Const A_DC1 As Byte = 17
    Public Const A_DC2 As Byte = 18
    Public Const A_DC3 As Byte = 19
    Public Const A_DC4 As Byte = 20
    Public Const A_NAK As Byte = 21
    Public Const A_SYN As Byte = 22
    Public Const A_ETB As Byte = 23
    Public Const A_CAN As Byte = 24
    Public Const A_EM As Byte = 25
    Public Const A_SUB As Byte = 26
    Public Const A_ESC As Byte = 27
    Public Const A_FS As Byte = 28
    Public Const A_GS As Byte = 29
    Public Const A_RS As Byte = 30
    Public Const A_US As Byte = 31
    Public Const A_SPACE As Byte = 32
    Public Const A_DEL As Byte = 127
End Class

''' <summary>
''' Stateless helpers for rounding, hex text conversion and single-bit work on bytes and byte
''' arrays; the methods only call each other and keep no fields.
''' </summary>
Public Class BitAndByteFunctions
    Public Enum EndianEnum As Integer
        Big = 0
        Little = 1
    End Enum

    Public Sub New()
        ' Nothing to do
    End Sub

    ''' <summary>
    ''' Math.Round uses banker's rounding, so halves go to the even multiple: 25 with Significance
    ''' 10 gives 2.5, then 2, then 20, while 35 gives 40. A Significance of zero makes the quotient
    ''' infinite or NaN, and CInt then throws.
    ''' </summary>
    Public Function RoundToSignificance(ByVal Number As Integer, ByVal Significance As Integer) As Integer

        Dim TempNumber As Double
        Dim TempInt As Integer

        TempNumber = CDbl(Number) / CDbl(Significance)
        TempNumber = Math.Round(TempNumber, 0)
        TempInt = CInt(TempNumber * Significance)
        Return TempInt

    End Function

    ''' <summary>
    ''' Maps 0 to 9 onto '0' to '9'. Values above 9 skip the seven characters between '9' and 'A':
    ''' 11 gives &amp;H3B, which is over &amp;H39, so it becomes &amp;H42, 'B'. Values above 15
    ''' carry on past 'F', and values above 207 overflow CByte and throw.
    ''' </summary>
    Public Function ToAscii(ByVal Value As Byte) As Byte

        ToAscii = CByte(Value + &H30)
        If ToAscii > &H39 Then ToAscii = CByte(ToAscii + 7)

    End Function

    ''' <summary>
    ''' Negative values come out as two's-complement digits. For example, -1 gives
    ''' "FFFFFFFFFFFFFFFF", so it is padded with F only when NrDigits is over 16.
    ''' </summary>
    Public Function Dec2Hex(ByVal Value As Long, Optional ByVal NrDigits As Integer = -1) As String

        Dim HexStr As String

        HexStr = Convert.ToString(Value, 16).ToUpper()
        ' If NrDigits is given, only the last NrDigits digits are kept. 255 with 4 gives "00FF",
        ' and 4096 with 2 gives "00". With the default of -1, the string keeps its natural length.
        If NrDigits > 0 Then
            If (NrDigits < HexStr.Length) Then
                HexStr = HexStr.Substring(HexStr.Length - NrDigits)
            ElseIf NrDigits > HexStr.Length Then
                If (Value >= 0) Then
                    HexStr = HexStr.PadLeft(NrDigits, "0"c)
                Else
                    HexStr = HexStr.PadLeft(NrDigits, "F"c)
                End If
            End If
        End If

        Return HexStr

    End Function

    Public Function Hex2Int64(ByVal Value As String) As Long
        Return (Convert.ToInt64(Value, 16))
    End Function

    Public Function Hex2Int32(ByVal Value As String) As Integer
        Return (Convert.ToInt32(Value, 16))
    End Function

    Public Function Hex2Byte(ByVal Value As String) As Byte
        Return (Convert.ToByte(Value, 16))
    End Function

    ''' <summary>
    ''' Reads two characters per byte from the left. With an odd length, the last character is
    ''' parsed alone, so "ABC" gives {&amp;HAB, &amp;H0C}. An empty string gives an empty array. A
    ''' non-hex pair throws a FormatException.
    ''' </summary>
    Public Function HexString2ByteArray(ByVal StringIn As String) As Byte()

        Dim TempArray() As Byte
        Dim ParseIndex, ArrayIndex As Integer

        ReDim TempArray(-1)
        ArrayIndex = 0
        ' Mid is 1-based, so ParseIndex walks 1, 3, 5, and so on. The array grows by one element
        ' per pair.
        For ParseIndex = 1 To StringIn.Length Step 2
            ReDim Preserve TempArray(ArrayIndex)
            TempArray(ArrayIndex) = Hex2Byte(Mid(StringIn, ParseIndex, 2))
            ArrayIndex += 1
        Next ParseIndex
        Return TempArray

    End Function

    ''' <summary>
    ''' Four hex digits per Short. Base-16 parsing accepts the full 16-bit pattern, so "FFFF" gives
    ''' -1 rather than throwing.
    ''' </summary>
    Public Function HexString2WordArray(ByVal StringIn As String) As Short()

        Dim WordArray() As Short
        Dim ArrayIndex, longIndex As Integer

        ReDim WordArray(-1)
        ArrayIndex = 0
        For longIndex = 1 To StringIn.Length Step 4
            ReDim Preserve WordArray(ArrayIndex)
            WordArray(ArrayIndex) = Convert.ToInt16(Mid(StringIn, longIndex, 4), 16)
            ArrayIndex += 1
        Next longIndex
        Return (WordArray)

    End Function

    ''' <summary>
    ''' The input must be a four-digit word. The low byte goes first, so "1234" gives {&amp;H34,
    ''' &amp;H12}. ByteArrayToHexWord reverses this.
    ''' </summary>
    Public Function HexWordToByteArray(ByVal StringIn As String) As Byte()

        Dim ByteArray() As Byte
        ReDim ByteArray(1)
        ByteArray(0) = 0
        ByteArray(1) = 0
        ByteArray(0) = Hex2Byte(Mid(StringIn, 3, 2))
        ByteArray(1) = Hex2Byte(Mid(StringIn, 1, 2))
        Return ByteArray

    End Function

    Public Function ByteArrayToHexWord(ByVal ByteArray() As Byte) As String

        Dim TempString As String

        ' Element 1 is written as the high byte: {&H34, &H12} gives "1234". The array must hold at
        ' least two elements.
        TempString = Dec2Hex(ByteArray(1), 2) & Dec2Hex(ByteArray(0), 2)
        Return TempString

    End Function

    ''' <summary>
    ''' Bits are numbered from 0, the least significant, to 7. Any other bit number tests as False.
    ''' </summary>
    Public Function BitTestInByte(ByVal Bit As Integer, ByVal TheByte As Byte) _
        As Boolean

        BitTestInByte = True
        If Bit < 0 Or Bit > 7 Then Return False
        ' Math.Pow(2, Bit) builds the one-bit mask, for example &H08 for bit 3.
        If (TheByte And CByte(Math.Pow(2.0#, CDbl(Bit)))) = 0 Then _
        BitTestInByte = False

    End Function

    ''' <summary>
    ''' Bits run through the array byte by byte, low bit first. Bit 10 is bit 2 of element 1. A bit
    ''' past the end of the array returns False.
    ''' </summary>
    Public Function BitTestInByteArray(ByVal Bit As Integer, _
        ByVal ByteArray() As Byte) As Boolean

        Dim ByteNr, LocalBit As Integer

        BitTestInByteArray = False
        ByteNr = Bit \ 8

        ' Exit if not in range
        If ByteNr >= ByteArray.Length Then Exit Function

        LocalBit = Bit - (ByteNr * 8)
        Return BitTestInByte(LocalBit, ByteArray(ByteNr))

    End Function

    ''' <summary>
    ''' Clears or sets the bit in place, using the same numbering as BitTestInByteArray. A bit past
    ''' the end leaves the array unchanged.
    ''' </summary>
    Public Sub BitSetInByteArray(ByVal Bit As Integer, _
        ByRef ByteArray() As Byte, ByVal NewState As Boolean)

        Dim ByteNr, LocalBit As Integer

        ByteNr = Bit \ 8

        ' Exit if not in range
        If ByteNr >= ByteArray.Length Then Exit Sub

        LocalBit = Bit - (ByteNr * 8)
        If NewState = True Then
            ByteArray(ByteNr) = BitSetInByte(LocalBit, ByteArray(ByteNr))
        Else
            ByteArray(ByteNr) = BitClearInByte(LocalBit, ByteArray(ByteNr))
        End If

    End Sub

    ''' <summary>
    ''' This method, BitSetInByte and BitClearInByte return the byte unchanged for a bit number
    ''' outside 0 to 7.
    ''' </summary>
    Public Function BitToggleInByte(ByVal Bit As Integer, _
        ByVal TheByte As Byte) As Byte

        If Bit < 0 Or Bit > 7 Then Return (TheByte)
        Return (TheByte Xor CByte(Math.Pow(2.0#, CDbl(Bit))))

    End Function

    Public Function BitSetInByte(ByVal Bit As Integer, ByVal TheByte As Byte) As Byte

        If Bit < 0 Or Bit > 7 Then Return (TheByte)
        Return (TheByte Or CByte(Math.Pow(2.0#, CDbl(Bit))))

    End Function

    Public Function BitClearInByte(ByVal Bit As Integer, _
        ByVal TheByte As Byte) As Byte

        If Bit < 0 Or Bit > 7 Then Return (TheByte)
        ' Not of the mask keeps every bit except the target one. For bit 3, the byte is ANDed with
        ' &HF7.
        Return (TheByte And (Not CByte(Math.Pow(2.0#, CDbl(Bit)))))

    End Function

    ''' <summary>
    ''' Location is a zero-based character offset, not a byte index, so byte n of the hex text is at
    ''' Location 2n. With "0A1B", Location 2 reads "1B" and gives 27.
    ''' </summary>
    Public Function GetHexStringByteAt(ByVal Location As Integer, _
        ByVal TextByteArray As String) As Integer

        Return (Hex2Int32(Mid(TextByteArray, Location + 1, 2)))

    End Function

    ''' <summary>
    ''' UnicodeEncoding gives UTF-16 little-endian with two bytes per character and no byte-order
    ''' mark. "A" gives {&amp;H41, &amp;H00}.
    ''' </summary>
    Public Function String2ByteArray(ByVal StringIn As String) As Byte()

        Dim Encoder As System.Text.UnicodeEncoding
        Dim RetValue() As Byte

        Encoder = New System.Text.UnicodeEncoding
        RetValue = Encoder.GetBytes(StringIn)
        Return RetValue

    End Function

    ' Convert a Byte array to Hex string explicitly for humans
    Public Function ByteArray2HexString( _
            ByVal ByteArray() As Byte, _
            Optional ByVal Endian As BitAndByteFunctions.EndianEnum = EndianEnum.Big) _
        As String

        Dim OutString As String, BaItem As Integer

        OutString = ""
        ' Big writes element 0 first and Little writes the last element first. {&H12, &H34} gives
        ' "1234" or "3412". Right with a "00" prefix pads single digits, so 10 becomes "0A".
        Select Case Endian

            Case EndianEnum.Big
                For BaItem = 0 To ByteArray.Length - 1
                    OutString += Microsoft.VisualBasic.Right( _
                                "00" & Convert.ToString(ByteArray(BaItem), 16).ToUpper(), 2)
                Next

            Case EndianEnum.Little
                For BaItem = ByteArray.Length - 1 To 0 Step -1
                    OutString += Microsoft.VisualBasic.Right( _
                                "00" & Convert.ToString(ByteArray(BaItem), 16).ToUpper(), 2)
                Next

        End Select

        Return OutString

    End Function

End Class

''' <summary>
''' Growable byte array with a count of used bytes for writing and a separate read pointer,
''' m_OutPtr, for sequential reads. Appends write at m_Used. The Get methods read from m_OutPtr and
''' never change m_Used.
''' </summary>
Public Class ByteBuffer

    ' Endian type can optionally be specified for functions
    ' that simply add a byte without specifying the endian.
    ' This handles some microprocessors that have internal
    ' bytestreams in a different order to normal. 
    Public Enum EndianStyle As Integer
        LittleEndian = 0
        BigEndian = 1
    End Enum

    ''' <summary>
    ''' Number of valid bytes at the front of m_Buffer. This is also where the next Append writes.
    ''' </summary>
    Private m_Used As Integer
    ''' <summary>
    ''' Capacity used by the growth checks. ReDim m_Buffer(m_Size) creates m_Size + 1 elements, so
    ''' the array is always one element longer than this value until Compact.
    ''' </summary>
    Private m_Size As Integer
    ''' <summary>
    ''' Step used by Extend. It must be positive, or the While loops that call Extend never end.
    ''' </summary>
    Private m_GrowBy As Integer
    Private m_Buffer() As Byte = {}
    ''' <summary>
    ''' Read position for GetByte, GetWord and GetLong. Only Clear and the pointer methods reset or
    ''' move it otherwise.
    ''' </summary>
    Private m_OutPtr As Integer = 0

    Public Sub New()
        ' Start with 256 bytes, grow by 256
        m_Used = 0
        m_Size = 256
        m_GrowBy = 256
        ReDim m_Buffer(m_Size)
    End Sub

    Public Sub New(ByVal InitialSize As Integer)
        'Start with InitialSize, once extended, grow by 1024
        m_Used = 0
        m_Size = InitialSize
        m_GrowBy = 1024
        ReDim m_Buffer(m_Size)
    End Sub

    Public Sub New(ByVal InitialSize As Integer, ByVal GrowBy As Integer)
        m_Used = 0
        m_Size = InitialSize
        m_GrowBy = GrowBy
        ReDim m_Buffer(InitialSize)
    End Sub

    ''' <summary>
    ''' With MinimumSize set, the copy is compacted to exactly its used bytes.
    ''' </summary>
    Public Function MakeCopy(ByVal MinimumSize As Boolean) As ByteBuffer

        Dim RetValue As ByteBuffer
        RetValue = Me.MakeCopy()
        If MinimumSize Then RetValue.Compact()
        Return RetValue

    End Function

    ''' <summary>
    ''' Copies the whole capacity, including bytes past Used, and then sets the copy's used count to
    ''' match. The copy grows by 1024, whatever this buffer's step is, and its read pointer starts
    ''' at 0.
    ''' </summary>
    Public Function MakeCopy() As ByteBuffer

        Dim NewBuffer As ByteBuffer
        NewBuffer = New ByteBuffer(m_Size)
        NewBuffer.Append(m_Buffer, m_Size)
        NewBuffer.SetUsed(Used())
        Return NewBuffer

    End Function

    ' Clear the ByteBuffer, 
    ' Optionally, Erase all bytes to zero
    Public Sub Clear()

        ' Capacity and old contents stay. Only the counts reset, so the next Append overwrites
        ' from index 0.
        m_Used = 0
        m_OutPtr = 0

    End Sub
    Public Sub Clear(ByVal EraseAll As Boolean)

        Dim Ctr As Integer

        m_Used = 0
        m_OutPtr = 0
        ' The erase covers the whole array, not just the used part.
        If EraseAll Then
            ' Erase all bytes to zero
            For Ctr = 0 To m_Buffer.Length - 1
                m_Buffer(Ctr) = 0
            Next Ctr
        End If

    End Sub

    ' Return the Size of the Buffer
    Public Function Size() As Integer

        Return (m_Size)

    End Function

    ' Return the Number of Used Bytes
    Public Function Used() As Integer

        Return (m_Used)

    End Function

    ' Set the Number of Bytes Used
    Public Sub SetUsed(ByVal NewUsed As Integer)

        ' No range check is made. MakeCopy relies on this to match the copy's count to the source.
        m_Used = NewUsed

    End Sub

    ' Return the Data() Array
    Public Function Data() As Byte()

        ' Returns the internal array itself, which is longer than Used(). Callers must limit reads
        ' to Used(), and any writes go straight into the buffer.
        Return (m_Buffer)

    End Function

    ' Release unused space in the buffer
    Public Sub Compact()

        ' Leaves exactly m_Used elements, or an empty array when nothing is used. The next Append
        ' then finds m_Used = m_Size and extends.
        ReDim Preserve m_Buffer(m_Used - 1)
        m_Size = m_Used

    End Sub

    ' Insert a byte in the buffer
    Public Sub InsertAt(ByVal Index As Integer, ByVal Value As Byte, _
                        ByVal Endian As EndianStyle)

        ' Index must lie between 0 and m_Used. Array.Copy handles the overlapping shift, moving
        ' bytes Index to m_Used - 1 up by one before the new byte is stored.
        While (m_Used + 1 > m_Size)
            Extend()
        End While

        Array.Copy(m_Buffer, Index, m_Buffer, Index + 1, m_Used - Index)
        m_Used = m_Used + 1
        m_Buffer(Index) = Value

    End Sub

    ' T  insert a 16 bit integer into the buffer
    Public Sub InsertWordAt(ByVal Index As Integer, ByVal Value As Integer, _
                            ByVal Endian As EndianStyle)

        ' Makes room for two bytes, then shifts the tail up by two so the word fits at Index and
        ' Index + 1.
        While (m_Used + 2 > m_Size)
            Extend()
        End While

        Array.Copy(m_Buffer, Index, m_Buffer, Index + 2, m_Used - Index)
        m_Used = m_Used + 2
        ' Only the low 16 bits are kept. &H1234 is stored as 12 34 big-endian or 34 12
        ' little-endian.
        If (Endian = EndianStyle.BigEndian) Then
            ' Handle Big-Endian Orders
            m_Buffer(Index) = CByte((Value \ 256) And 255)
            m_Buffer(Index + 1) = CByte(Value And 255)
        Else
            ' Handle Little-Endian Orders
            m_Buffer(Index) = CByte(Value And 255)
            m_Buffer(Index + 1) = CByte((Value \ 256) And 255)
        End If

    End Sub

    ' Append a Byte to the Buffer
    Public Sub Append(ByVal Value As Byte)

        ' Copy Value to the Internal Buffer
        ' 08/02/97
        If (m_Used = m_Size) Then Extend()
        ' Grows only when full. This relies on the array having at least m_Size elements.
        m_Buffer(m_Used) = Value
        m_Used = m_Used + 1

    End Sub

    ' Append a Byte to the Buffer
    ' (An alternate way to say: ByteBuffer.Append(((Integer) BitAnd((Value),(255))))
    Public Sub AppendAsByte(ByVal Value As Integer)

        ' Copy Value to the Internal Buffer
        ' 08/02/97
        Me.Append(CByte(Value And 255))

    End Sub

    ' Append a Character to the Buffer
    Public Sub Append(ByVal Value As Char)

        ' Copy Value to the Internal Buffer
        ' 08/02/97
        If (m_Used = m_Size) Then Extend()
        ' Asc gives the character's code in the system ANSI code page. CByte throws if that code
        ' is above 255.
        m_Buffer(m_Used) = CByte(Asc(Value))
        m_Used = m_Used + 1

    End Sub

    ' Append a String to the Buffer
    Public Sub Append(ByVal Value As String)

        Dim ValueCtr As Integer
        ' Append Each Character in the String
        While (m_Used + Value.Length > m_Size)
            Extend()
        End While
        For ValueCtr = 1 To Value.Length
            m_Buffer(m_Used) = CByte(Asc(Mid(Value, ValueCtr, 1)))
            m_Used = m_Used + 1
        Next ValueCtr

    End Sub

    ' Append a Byte Array of Length Length to the Buffer
    Public Sub Append(ByVal Value() As Byte, ByVal Length As Integer)

        ' Copies only the first Length bytes of Value. Value must hold at least that many.
        While (m_Used + Length > m_Size)
            Extend()
        End While
        Array.Copy(Value, 0, m_Buffer, m_Used, Length)
        m_Used = m_Used + Length

    End Sub

    ' Append a ByteBuffer to the Buffer
    Public Sub Append(ByVal Value As ByteBuffer)

        Dim requiredSize As Integer
        ' Only the other buffer's used bytes are copied. Capacity is raised to the exact total
        ' first, so the Append below finds enough room.
        If Value.Used() > 0 Then

            ' Copy Value to the Internal Buffer
            ' 08/02/97

            requiredSize = (m_Used + Value.Used())
            If (requiredSize > m_Size) Then ExtendTo(requiredSize)
            Append(Value.Data(), Value.Used())

        End If

    End Sub

    ' Append a Word to the Buffer
    Public Sub AppendWord(ByVal Value As Integer, ByVal Endian As EndianStyle)

        ' Copy Value to the Internal Buffer
        If (Endian = EndianStyle.BigEndian) Then
            ' Handle Big-Endian Orders
            Me.Append(CByte((Value \ 256) And 255))
            Me.Append(CByte(Value And 255))
        Else
            ' Handle Little-Endian Orders
            Me.Append(CByte(Value And 255))
            Me.Append(CByte((Value \ 256) And 255))
        End If

    End Sub

    ' Append a Long to the Buffer
    Public Sub AppendLong(ByVal Value As Long, ByVal Endian As EndianStyle)

        ' Copy Value to the Internal Buffer
        If (Endian = EndianStyle.BigEndian) Then
            ' Handle Big-Endian Orders
            Me.Append(CByte((Value >> 24) And 255))
            Me.Append(CByte((Value >> 16) And 255))
            Me.Append(CByte((Value >> 8) And 255))
            Me.Append(CByte(Value And 255))
        Else
            ' Handle Little-Endian Orders
            Me.Append(CByte(Value And 255))
            Me.Append(CByte((Value >> 8) And 255))
            Me.Append(CByte((Value >> 16) And 255))
            Me.Append(CByte((Value >> 24) And 255))
        End If

    End Sub

    ' Insure that there is enough space to fit SpaceRequired.
    Public Sub MakeSpace(ByVal SpaceRequired As Integer)

        Dim requiredSize As Integer
        requiredSize = (m_Used + SpaceRequired)
        If (requiredSize > m_Size) Then ExtendTo(requiredSize)

    End Sub

    ' Extend The Buffer by m_GrowBy
    Private Sub Extend()

        m_Size = m_Size + m_GrowBy
        ' ReDim Preserve keeps the existing bytes. New elements start at zero.
        ReDim Preserve m_Buffer(m_Size)

    End Sub

    ' Extend The Buffer To NewSize
    '     Size is Recalculated
    '     Appropriately
    Private Sub ExtendTo(ByVal NewSize As Integer)

        m_Size = NewSize
        ReDim Preserve m_Buffer(NewSize)

    End Sub

    ''' <summary>
    ''' Used bytes as two-digit uppercase hex separated by single spaces, such as "0A FF". It
    ''' returns an empty string when nothing is used.
    ''' </summary>
    Public Function ToString() As String

        Dim ByteIndex As Integer
        Dim OutString As String = ""

        ' Dump out the buffer as hex
        For ByteIndex = 0 To m_Used - 1
            OutString = OutString + Microsoft.VisualBasic.Right("00" & _
                Convert.ToString(m_Buffer(ByteIndex), 16).ToUpper(), 2)
            If ByteIndex <> m_Used - 1 Then
                OutString = OutString + " "
            End If
        Next ByteIndex
        Return (OutString)

    End Function

    ''' <summary>
    ''' Same as ToString but with no separators, such as "0AFF". FromHexString reads this form back.
    ''' </summary>
    Public Function ToHexString() As String

        Dim ByteIndex As Integer
        Dim OutString As String = ""

        ' Dump out the buffer as hex
        For ByteIndex = 0 To m_Used - 1
            OutString = OutString + Microsoft.VisualBasic.Right("00" & _
                Convert.ToString(m_Buffer(ByteIndex), 16).ToUpper, 2)
        Next ByteIndex
        Return (OutString)

    End Function

    ''' <summary>
    ''' Appends to the existing contents rather than replacing them. An odd trailing digit is
    ''' dropped, so "ABC" appends only &amp;HAB.
    ''' </summary>
    Public Sub FromHexString(ByVal Value As String)

        Dim longIndex As Integer
        Dim TempString As String = ""

        For longIndex = 1 To (Value.Length) Step 2
            If longIndex + 1 > Value.Length Then Exit For
            TempString = Mid(Value, longIndex, 2)
            Append(Convert.ToByte(TempString, 16))
        Next longIndex

    End Sub

    Public Sub ResetOutPointer()

        m_OutPtr = 0

    End Sub

    ''' <summary>
    ''' No bounds check is made. A pointer past the used bytes makes the Get methods return 0.
    ''' </summary>
    Public Sub SetPointer(ByVal NewValue As Integer)

        m_OutPtr = NewValue

    End Sub

    Public Function GetPointer() As Integer

        Return (m_OutPtr)

    End Function

    ''' <summary>
    ''' Past the last used byte, it returns 0, the value of Nothing for Byte, and leaves the pointer
    ''' alone. Callers compare GetPointer with Used to tell this from a stored zero.
    ''' </summary>
    Public Function GetByte() As Byte

        Dim ReturnData As Byte

        If (m_OutPtr > (m_Used - 1)) Then Return (Nothing)
        ReturnData = m_Buffer(m_OutPtr)
        m_OutPtr = m_OutPtr + 1
        Return (ReturnData)

    End Function

    ''' <summary>
    ''' Random access that neither reads nor moves the read pointer.
    ''' </summary>
    Public Function GetByteAt(ByVal Index As Integer) As Byte

        If (Index > (m_Used - 1)) Then Return (Nothing)
        Return (m_Buffer(Index))

    End Function

    ' Access the Contents of an Index into the Array
    Public Function GetWord(ByVal Endian As EndianStyle) As Integer

        Dim ReturnData As Integer

        ' Needs two used bytes from the pointer on. Otherwise it returns 0 without moving the
        ' pointer.
        If (m_OutPtr > (m_Used - 2)) Then Return (Nothing)
        ' Bytes 12 34 give 4660 (&H1234) big-endian or 13330 (&H3412) little-endian. The mask
        ' keeps the result between 0 and 65535.
        If (Endian = EndianStyle.BigEndian) Then
            ' Handle & Return Big-Endian Orders
            ReturnData = (m_Buffer(m_OutPtr) * 256) + (m_Buffer(m_OutPtr + 1))
        Else
            ' Handle & Return Little-Endian Orders
            ReturnData = (CInt(m_Buffer(m_OutPtr))) + (CInt(m_Buffer(m_OutPtr + 1) * 256))
        End If
        m_OutPtr = m_OutPtr + 2
        Return ReturnData And 65535

    End Function

    ' Access the Contents of an Index into the Array
    Public Function GetLong(ByVal Endian As EndianStyle) As Integer

        Dim b3, b2, b1, b0 As Integer

        ' Needs four used bytes, so the four GetByte calls below cannot run past the end. Each
        ' call advances the pointer by one.
        If (m_OutPtr > (m_Used - 4)) Then Return (Nothing)
        If (Endian = EndianStyle.BigEndian) Then
            ' Handle Big-Endian Orders
            b3 = GetByte()
            b2 = GetByte()
            b1 = GetByte()
            b0 = GetByte()
        Else
            ' Handle Little-Endian Orders
            b0 = GetByte()
            b1 = GetByte()
            b2 = GetByte()
            b3 = GetByte()
        End If
        ' Bytes 01 02 03 04 big-endian give 16909060. When the top byte is &H80 or more, the
        ' Integer result is negative.
        Return (((b3) << 24) + ((b2) << 16) + ((b1) << 8) + (b0))

    End Function

End Class

''' <summary>
''' Collects error messages until Clear. IsError reports whether any have been set since then.
''' </summary>
<Serializable()> _
Public Class ErrorObject

    Private m_LastError As StringBuilder = New StringBuilder
    Private m_IsError As Boolean = False

    Public Sub Clear()
        m_LastError.Length = 0
        m_IsError = False
    End Sub

    ''' <summary>
    ''' Each message ends with a line break. A message added after earlier text gets one more break
    ''' first, leaving a blank line between messages.
    ''' </summary>
    Public Sub SetError(ByVal ErrTxt As String)
        If m_LastError.Length > 0 Then m_LastError.Append(vbCrLf)
        m_LastError.Append(ErrTxt).Append(vbCrLf)
        m_IsError = True
    End Sub

    ''' <summary>
    ''' The two texts are stored as one message with a blank line between them.
    ''' </summary>
    Public Sub SetError(ByVal ErrTxt1 As String, ByVal ErrTxt2 As String)
        If m_LastError.Length > 0 Then m_LastError.Append(vbCrLf)
        m_LastError.Append(ErrTxt1).Append(vbCrLf)
        m_LastError.Append(vbCrLf)
        m_LastError.Append(ErrTxt2).Append(vbCrLf)
        m_IsError = True
    End Sub

    Public ReadOnly Property IsError() As Boolean
        Get
            Return m_IsError
        End Get
    End Property

    Public Overloads Function ToString() As String
        Return m_LastError.ToString
    End Function

End Class

''' <summary>
''' Splits the path text held in FullPath into folder, file name, extension and drive parts by
''' searching for separators. Each property recomputes its result on every read.
''' </summary>
Public Class PathSplitter

    Private m_FullPath As String

    Public Property FullPath() As String
        Get
            Return m_FullPath
        End Get
        Set(ByVal Value As String)
            m_FullPath = Value
        End Set
    End Property

    Default Public ReadOnly Property Filename(ByVal WithExtension As Boolean) As String
        Get
            Dim PointPos As Integer
            Dim TempString As String

            ' Takes the text after the last backslash. With no backslash, InStrRev returns 0, so
            ' the whole string is used.
            TempString = Mid(m_FullPath, InStrRev(m_FullPath, "\", -1, CompareMethod.Text) + 1)
            ' The name is cut at its first dot, so "a.tar.gz" gives "a", while Extension gives the
            ' text after the last dot.
            If WithExtension = False Then
                PointPos = InStr(TempString, ".")
                If PointPos > 0 Then
                    TempString = Mid(TempString, 1, PointPos - 1)
                End If
            End If
            Return TempString
        End Get
    End Property

    ReadOnly Property Extension(ByVal WithDot As Boolean) As String
        Get
            Dim DotOffset As Integer = 1
            If WithDot Then DotOffset = 0
            Dim DotPos As Integer
            ' Only a dot in the file name counts; one in a folder name gives no extension.
            DotPos = InStr(Mid(m_FullPath, Path(True).Length + 1), ".")
            If DotPos > 0 Then
                ' The extension starts after the last dot in the path: "C:\d\a.tar.gz" gives "gz",
                ' or ".gz" with WithDot.
                Return Mid(m_FullPath, InStrRev(m_FullPath, ".", -1, CompareMethod.Text) + DotOffset)
            Else
                Return ""
            End If
        End Get
    End Property

    ReadOnly Property Path(Optional ByVal WithSlash As Boolean = False) As String
        Get
            Dim SlashOffset As Integer = 1
            If WithSlash Then SlashOffset = 0
            Dim TempString As String
            ' "C:\dir\f.txt" gives "C:\dir", or "C:\dir\" with the slash. Without any backslash,
            ' WithSlash = False asks Mid for length -1, which throws.
            ' A forward slash, as in the paths Mono gives, also counts as a separator here.
            TempString = Mid(m_FullPath, 1, Math.Max(InStrRev(m_FullPath, "\"), InStrRev(m_FullPath, "/")) - SlashOffset)
            Return TempString
        End Get
    End Property

    ReadOnly Property Drive(ByVal WithSlash As Boolean) As String
        Get
            Dim SlashOffset As Integer = 1
            If WithSlash Then SlashOffset = 0
            ' Text before the first backslash: "C:\dir\f" gives "C:", or "C:\" with WithSlash.
            ' With no backslash and WithSlash False, Mid is given length -1 and throws.
            Return Mid(m_FullPath, 1, InStr(m_FullPath, "\", CompareMethod.Text) - SlashOffset)
        End Get
    End Property

    ReadOnly Property DriveLetter(ByVal WithColon As Boolean) As String
        Get
            Dim ColonOffset As Integer = 1
            If WithColon Then ColonOffset = 0
            ' "C:\dir" gives "C", or "C:" with WithColon. This fails the same way as Drive when
            ' there is no colon.
            Return Mid(m_FullPath, 1, InStr(m_FullPath, ":", CompareMethod.Text) - ColonOffset)
        End Get
    End Property

End Class

Public Class PerfTimer
    ' PerfTimer is a high-performace timer
    ' implemented with a Win32 API.

    Public Declare Function QueryPerformanceCounter Lib "Kernel32" ( _
        ByRef X As Long) As Short

    Public Declare Function QueryPerformanceFrequency Lib "Kernel32" ( _
        ByRef X As Long) As Short

    ' Internal Objects
    Private m_Start As Long
    Private m_End As Long
    ''' <summary>
    ''' Ticks per second, read on each Start. Every elapsed value divides by it.
    ''' </summary>
    Private m_Freq As Long
    ''' <summary>
    ''' Ticks spent by one back-to-back counter call, measured once in the constructor and
    ''' subtracted from every elapsed time.
    ''' </summary>
    Private m_Overhead As Long
    Private m_Running As Boolean

    Public Sub New()
        ' Get an initial time so some internal time overhead
        ' is set up. This internal overhead is calculated and
        ' stored so it can be subtracted when the timer object
        ' is created and during stream operations. This helps
        ' in creating highly acurate time calculations.
        m_Running = False
        ' Both calls must succeed. Each reading failure throws PerfTimerException, and Start can
        ' throw it too.
        If QueryPerformanceCounter(m_Start) = 0 Then
            Throw New PerfTimerException
        End If
        If QueryPerformanceCounter(m_End) = 0 Then
            Throw New PerfTimerException
        End If
        ' Calculate Overhead
        m_Overhead = m_End - m_Start
        ' Start the Timer
        Start()
    End Sub

    ReadOnly Property IsRunning() As Boolean
        ' Return IsRunning Flag
        Get
            IsRunning = m_Running
        End Get
    End Property

    ''' <summary>
    ''' Only clears the flag. No end time is taken, so ElapsedTime keeps reading the live counter
    ''' until Done is called.
    ''' </summary>
    Public Sub [Stop]()
        ' Set Stop The Timer (Purely OOP)
        m_Running = False
    End Sub

    Public Sub Start()
        ' Start can be called to restart the timer
        ' in the event the objectis used again after
        ' elapsed time has been calculated.
        QueryPerformanceFrequency(m_Freq)
        ' Resetting m_End lets ElapsedTime tell a running timer from a finished one.
        m_End = 0
        If QueryPerformanceCounter(m_Start) = 0 Then
            Throw New PerfTimerException
        End If
        m_Running = True
    End Sub

    ''' <summary>
    ''' Fixes the end time, so later ElapsedTime calls return the same value until Start is called
    ''' again.
    ''' </summary>
    Public Function Done() As Double
        If QueryPerformanceCounter(m_End) = 0 Then
            Throw New PerfTimerException
        End If
        Return ElapsedTime()
    End Function

    ''' <summary>
    ''' In seconds. For example, with a frequency of 10,000,000, a start of 1,000, an end of 26,000
    ''' and no overhead, it gives 0.0025.
    ''' </summary>
    Public Function ElapsedTime() As Double
        Dim TempEndTime As Long
        If m_End = 0 Then
            If QueryPerformanceCounter(TempEndTime) = 0 Then
                Throw New PerfTimerException
            End If
            Return (TempEndTime - m_Start - m_Overhead) / m_Freq
        Else
            Return (m_End - m_Start - m_Overhead) / m_Freq
        End If
    End Function

    ''' <summary>
    ''' Takes an end time first if there is none, so the timer stops. 0.0025 seconds gives "2500uS",
    ''' with whole microseconds truncated by Int.
    ''' </summary>
    Public Function ElapsedAsString() As String
        If m_End = 0 Then
            Done()
        End If
        Return Int(Me.ElapsedTime() * 1000000) & "uS"
    End Function

    Public Function ElapsedAsStringMs() As String
        If m_End = 0 Then
            Done()
        End If
        ' Whole microseconds are divided by 1000, so 0.0025 seconds gives "2.5mS".
        Return (Int(Me.ElapsedTime() * 1000000) / 1000) & "mS"
    End Function

End Class

''' <summary>
''' Raised when a counter reading fails. It always reports the same fixed message.
''' </summary>
Public Class PerfTimerException
    Inherits Global.System.ApplicationException

    Public Overrides ReadOnly Property Message() As String
        Get
            Return "PerfTimer: QueryPerformanceCounter[Kernel32] returned 0"
        End Get
    End Property

End Class

Imports System.IO
Imports BRARANIX.Utilities

Public Class UtilityTests

    <Fact>
    Public Sub StringManipulatorJobs()
        Dim S As New StringManipulator
        ' GetPath keeps everything up to the last separator and ends with a backslash, even for a
        ' slash path: "/usr/app.exe" gives "/usr\".
        Assert.Equal("C:\dir\", S.GetPath("C:\dir\file.tar.gz"))
        Assert.Equal("/usr\", S.GetPath("/usr/app.exe"))
        ' GetName drops the directory and only the last extension, so "file.tar.gz" gives
        ' "file.tar".
        Assert.Equal("file.tar", S.GetName("C:\dir\file.tar.gz"))
        Assert.Equal(".gz", S.GetExtension("file.tar.gz"))
        Assert.Equal("file.tar", S.RemoveExtension("file.tar.gz"))
        ' A dot in a directory name is not an extension: a last part with no dot gives an empty
        ' extension and is left whole.
        Assert.Equal("", S.GetExtension("C:\my.dir\file"))
        Assert.Equal("C:\my.dir\file", S.RemoveExtension("C:\my.dir\file"))
        Assert.Equal("file.tar.gz", S.GetFullName("C:\dir\file.tar.gz"))

        Assert.Equal("Titan", S.Capitalize("titan"))
        Assert.True(S.IsCapitalized("Titan"))
        Assert.True(S.IsLower("titan 1"))
        Assert.False(S.IsUpper("TiTAN"))
        Assert.Equal("tITAN", S.SwapCases("Titan"))
        Assert.Equal("aBcD", S.AlternateCases("abcd"))
        Assert.True(S.IsAlternateCases("aBcD"))
        Assert.True(S.IsMixedCases("aBc"))
        Assert.False(S.IsMixedCases("abc"))

        ' CountTotal ignores case, so "AB" is found three times in "abABab".
        Assert.Equal(3, S.CountTotal("abABab", "AB"))
        Assert.Equal(2, S.CountTotal("xabab", "ab"))
        Assert.Equal("Ttn sgn", S.RemoveVowels("Titan sign"))
        Assert.False(S.HasVowels("xyz"))
        Assert.True(S.IsSpaces("   "))
        Assert.True(S.IsNumeric("0123"))
        Assert.False(S.IsNumeric("12a"))
        Assert.True(S.HasNumbers("ab1"))
        Assert.True(S.IsAlphaNumberic("ab12"))
        Assert.False(S.IsAlphaNumberic("ab-12"))
        Assert.True(S.IsLetters("abc"))

        ' True, True gives capitals each followed by a dot and a space, and False, False gives
        ' lower case with no spaces. The double space in "titan  led" adds no empty initial.
        Assert.Equal("T. L. S.", S.Initials("titan led sign", True, True))
        Assert.Equal("t.l.s.", S.Initials("titan led sign", False, False))
        Assert.Equal("T.L.", S.Initials("titan  led", True, False))
        Assert.Equal("Titan Led Sign", S.Title("titan led sign"))
        Assert.Equal("Titan", S.Title("titan"))
        ' Title keeps runs of spaces as they are, and IsTitle accepts them.
        Assert.Equal("Titan  Led", S.Title("titan  led"))
        Assert.True(S.IsTitle("Titan  Led"))
        Assert.True(S.IsTitle("Titan Led"))
        Assert.False(S.IsTitle("Titan led"))
        Assert.True(S.IsEmailAddress("sign@titan.com"))
        Assert.False(S.IsEmailAddress("sign.titan.com"))
        Assert.Equal({1, 3}, S.IndexesOf("abab", "b"))
        ' Four characters of mixed kinds score 30, against 12 for four lower-case letters.
        Assert.Equal(30, S.PasswordStrength("aB3$"))
        Assert.Equal(12, S.PasswordStrength("abcd"))
        ' CharRight counts from the right starting at 0, so 1 gives "c". CharMid("abcd", 1, 2)
        ' gives "d", the character at index 3.
        Assert.Equal("c"c, S.CharRight("abcd", 1))
        Assert.Equal("d"c, S.CharMid("abcd", 1, 2))
        ' The separator goes only between characters, whatever its length, and an empty string
        ' stays empty.
        Assert.Equal("a-b-c", S.InsertSeparator("abc", "-"))
        Assert.Equal("a--b--c", S.InsertSeparator("abc", "--"))
        Assert.Equal("", S.InsertSeparator("", "-"))
        ' Groups of the given size are counted from the left, so five characters taken in twos end
        ' with a single "e".
        Assert.Equal("ab:cd:e", S.InsertSeparatorEvery("abcde", ":", 2))
        Assert.Equal("ab::cd::e", S.InsertSeparatorEvery("abcde", "::", 2))
        Assert.Equal("ab|cd", S.InsertSeparatorAt("abcd", "|", 2))
        ' Both results fit taking the smaller position as the start index and the larger, capped
        ' at the length, as the end: (3, 1) takes indexes 1 up to 3, giving "bc", and (2, 10)
        ' takes 2 up to 4, giving "cd".
        Assert.Equal("bc", S.Substring("abcd", 3, 1))
        Assert.Equal("cd", S.Substring("abcd", 2, 10))
        Assert.Equal("dcba", S.Reverse("abcd"))
        ' Split breaks on spaces but keeps a quoted run as one item without its quotes. With True
        ' the quotes are kept and the space inside them splits too.
        Assert.Equal({"a", "b c", "d"}, S.Split("a ""b c"" d"))
        Assert.Equal({"a", "b", "c"}, S.Split("a ""b"" c"))
        Assert.Equal({"a", """b", "c""", "d"}, S.Split("a ""b c"" d", True))
    End Sub

    <Fact>
    Public Sub StringCryptorRoundTripsWithKeyAndVector()
        Dim C As New StringCryptor
        C.Key = "secret"
        C.InitialisationVector = "vector"
        Dim Sealed As String = C.Encrypt("Titan sign")
        ' The sealed text is upper-case hex in whole groups of 16 digits, which is whole 8-byte
        ' blocks.
        Assert.Matches("^([0-9A-F]{16})+$", Sealed)
        Assert.Equal("Titan sign", C.Decrypt(Sealed))
        Dim Other As New StringCryptor
        ' A new instance with no key set gives a different text, yet it still decrypts its own
        ' output.
        Assert.NotEqual(Sealed, Other.Encrypt("Titan sign"))
        Assert.Equal("Titan sign", Other.Decrypt(Other.Encrypt("Titan sign")))
        ' Without a key of its own, each instance has a different one.
        Assert.NotEqual(Other.Encrypt("Titan sign"), New StringCryptor().Encrypt("Titan sign"))
        ' A key and vector with non-ASCII characters still round trip.
        C.Key = "Schlüssel"
        C.InitialisationVector = "Vektör"
        Assert.Equal("Titan sign", C.Decrypt(C.Encrypt("Titan sign")))
    End Sub

    <Fact>
    Public Sub StringStackPushesPopsAndJoinsWithDots()
        Dim St As New StringStack
        ' ToString joins the items from the bottom up, each followed by a dot; an empty stack
        ' gives an empty string.
        Assert.Equal("", St.ToString())
        St.Push("Msg")
        St.Push("1")
        Assert.Equal("1", St.Peek())
        Assert.Equal("Msg.1.", St.ToString())
        Assert.Equal("1", St.Pop())
        Assert.Equal("Msg", St.Pop())
        ' Popping an empty stack returns an empty string instead of failing.
        Assert.Equal("", St.Pop())
        Assert.True(St.IsEmpty())
    End Sub

    <Fact>
    Public Sub BitAndByteFunctionsConvertAndTestBits()
        Dim B As New BitAndByteFunctions
        Assert.Equal("00FF", B.Dec2Hex(255, 4))
        ' Dec2Hex keeps only the given number of lowest digits: &H12345 in four digits is "2345",
        ' and -1 is "FFFF".
        Assert.Equal("2345", B.Dec2Hex(&H12345, 4))
        Assert.Equal("FFFF", B.Dec2Hex(-1, 4))
        Assert.Equal(31, B.Hex2Int32("1F"))
        Assert.Equal(&H1FFFFFFFFL, B.Hex2Int64("1FFFFFFFF"))
        Assert.Equal(CByte(&HAB), B.Hex2Byte("ab"))
        ' An odd trailing digit becomes a byte of its own, so "ABC" gives AB and then 0C.
        Assert.Equal(New Byte() {&HAB, &HC}, B.HexString2ByteArray("ABC"))
        Assert.Equal(New Short() {&H1234, -1}, B.HexString2WordArray("1234FFFF"))
        ' Hex words go to and from byte arrays low byte first.
        Assert.Equal(New Byte() {&H34, &H12}, B.HexWordToByteArray("1234"))
        Assert.Equal("1234", B.ByteArrayToHexWord({&H34, &H12}))
        Assert.Equal("3412", B.ByteArray2HexString({&H12, &H34}, BitAndByteFunctions.EndianEnum.Little))
        Assert.Equal("1234", B.ByteArray2HexString({&H12, &H34}))
        Assert.Equal(CByte(Asc("B")), B.ToAscii(11))
        ' 25 rounded to a significance of 10 gives 20, not 30.
        Assert.Equal(20, B.RoundToSignificance(25, 10))
        ' Each character takes two bytes, low byte first.
        Assert.Equal(New Byte() {&H41, 0}, B.String2ByteArray("A"))
        ' The position counts hex digits, so 2 in "1A2C" reads "2C".
        Assert.Equal(&H2C, B.GetHexStringByteAt(2, "1A2C"))

        ' Bits are numbered 0 to 7 from the low end. Bit 8 is outside a byte, so it tests false.
        Assert.True(B.BitTestInByte(3, &H8))
        Assert.False(B.BitTestInByte(8, &HFF))
        Assert.Equal(CByte(&H9), B.BitSetInByte(0, &H8))
        Assert.Equal(CByte(&H1), B.BitClearInByte(3, &H9))
        Assert.Equal(CByte(&H0), B.BitToggleInByte(3, &H8))
        Dim Bytes() As Byte = {0, 0}
        ' Bit 10 is in byte 10 \ 8 = 1 at bit 10 Mod 8 = 2, so that byte becomes 4. Bit 16 lies
        ' past the two bytes and tests false.
        B.BitSetInByteArray(10, Bytes, True)
        Assert.Equal(New Byte() {0, 4}, Bytes)
        Assert.True(B.BitTestInByteArray(10, Bytes))
        Assert.False(B.BitTestInByteArray(16, Bytes))
        B.BitSetInByteArray(10, Bytes, False)
        Assert.Equal(New Byte() {0, 0}, Bytes)
    End Sub

    <Fact>
    Public Sub ByteBufferAppendsInsertsAndReadsWithEndianChoice()
        Dim Buf As New ByteBuffer(2, 2)
        Buf.Append(ASCII.A_STX)
        Buf.Append("AB")
        Buf.AppendWord(&H1234, ByteBuffer.EndianStyle.BigEndian)
        Buf.AppendLong(&H12345678, ByteBuffer.EndianStyle.LittleEndian)
        ' AppendAsByte keeps only the low byte, so &H1FF adds FF.
        Buf.AppendAsByte(&H1FF)
        Assert.Equal("02 41 42 12 34 78 56 34 12 FF", Buf.ToString())
        ' InsertAt(1) puts EE after the STX, and InsertWordAt(0) in little-endian order puts CD AB
        ' in front, giving 13 bytes.
        Buf.InsertAt(1, &HEE, ByteBuffer.EndianStyle.BigEndian)
        Buf.InsertWordAt(0, &HABCD, ByteBuffer.EndianStyle.LittleEndian)
        Assert.Equal("CDAB02EE414212347856341" & "2FF", Buf.ToHexString())
        ' The five-digit text adds two bytes, taking the count from 13 to 15; the earlier bytes
        ' stay in place.
        Buf.FromHexString("0A0B0")
        Assert.Equal(15, Buf.Used())

        ' Reads start at pointer 0 and move it forward: the little-endian word CD AB is &HABCD,
        ' and the next byte is the STX.
        Assert.Equal(&HABCD, Buf.GetWord(ByteBuffer.EndianStyle.LittleEndian))
        Assert.Equal(CByte(2), Buf.GetByte())
        Buf.SetPointer(8)
        ' Index 8 holds 78 56 34 12, which reads little-endian as &H12345678. GetByteAt reads
        ' index 3 without moving the pointer.
        Assert.Equal(&H12345678, Buf.GetLong(ByteBuffer.EndianStyle.LittleEndian))
        Assert.Equal(CByte(&HEE), Buf.GetByteAt(3))
        Buf.SetPointer(14)
        ' Only one byte remains from index 14, so the word read gives 0 and the pointer stays at
        ' 14.
        Assert.Equal(0, Buf.GetWord(ByteBuffer.EndianStyle.BigEndian))
        Assert.Equal(14, Buf.GetPointer())

        Dim Copy As ByteBuffer = Buf.MakeCopy(True)
        Assert.Equal(Buf.ToHexString(), Copy.ToHexString())
        ' The copy's size matches the 15 bytes in use.
        Assert.Equal(15, Copy.Size())
        Dim Joined As New ByteBuffer
        Joined.Append(Buf)
        Joined.Append("C"c)
        Assert.Equal(16, Joined.Used())
        ' Clear(True) empties the buffer and also zeroes its storage.
        Joined.Clear(True)
        Assert.Equal(0, Joined.Used())
        Assert.Equal(0, Joined.Data()(0))
    End Sub

    <Fact>
    Public Sub ErrorObjectCollectsMessages()
        Dim E As New ErrorObject
        Assert.False(E.IsError)
        E.SetError("A")
        E.SetError("B", "in C")
        Assert.True(E.IsError)
        ' Each message is followed by a blank line, and the second argument goes on its own line
        ' after that.
        Assert.Equal("A" & vbCrLf & vbCrLf & "B" & vbCrLf & vbCrLf & "in C" & vbCrLf, E.ToString())
        E.Clear()
        Assert.False(E.IsError)
        Assert.Equal("", E.ToString())
    End Sub

    <Fact>
    Public Sub PathSplitterGivesTheParts()
        Dim P As New PathSplitter
        P.FullPath = "C:\dir\file.tar.gz"
        ' The default member with True gives the file name with its extension.
        Assert.Equal("file.tar.gz", P(True))
        Assert.Equal("file", P.Filename(False))
        Assert.Equal("gz", P.Extension(False))
        Assert.Equal(".gz", P.Extension(True))
        ' True adds a trailing separator to Path and Drive, and a colon to DriveLetter.
        Assert.Equal("C:\dir", P.Path())
        Assert.Equal("C:\dir\", P.Path(True))
        Assert.Equal("C:", P.Drive(False))
        Assert.Equal("C:\", P.Drive(True))
        Assert.Equal("C", P.DriveLetter(False))
        Assert.Equal("C:", P.DriveLetter(True))
        P.FullPath = "/opt/titan/TitanManager.exe"
        Assert.Equal("/opt/titan", P.Path())
        P.FullPath = "C:\my.dir\file"
        Assert.Equal("", P.Extension(False))
    End Sub

    <Fact>
    Public Sub PerfTimerMeasuresASleep()
        Dim T As New PerfTimer
        Threading.Thread.Sleep(200)
        ' Done stops the timer and returns seconds, so a 200 ms sleep reads at least 0.2.
        ' ElapsedTime then returns the same value, and the text form is whole microseconds
        ' followed by "uS".
        Dim Elapsed As Double = T.Done()
        Assert.InRange(Elapsed, 0.2, 5.0)
        Assert.Equal(Elapsed, T.ElapsedTime())
        Assert.Matches("^\d+uS$", T.ElapsedAsString())
        ' Start restarts the timing from zero.
        T.Start()
        Assert.True(T.IsRunning)
        Assert.InRange(T.ElapsedTime(), 0.0, 0.2)
    End Sub
End Class

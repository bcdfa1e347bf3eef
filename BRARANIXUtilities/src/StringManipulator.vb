Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Collections

Public Class StringManipulator
#Region "File"
    ''' <summary>
    ''' The path is everything before the last "\" or "/", always ended with "\": "a/b/c.txt" gives
    ''' "a/b\", and a name with no separator gives "".
    ''' </summary>
    Public Function GetPath(Full As String) As String
        For i As Integer = Full.Length - 1 To 0 Step -1 'We permanently need full path, so we go backwards in the string
            If Full.Substring(i, 1) = "\" OrElse Full.Substring(i, 1) = "/" Then Return Full.Substring(0, i) & "\"
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The path is cut off and then the last extension: "C:\dir\file.tar.gz" gives "file.tar".
    ''' </summary>
    Public Function GetName(Full As String) As String
        Dim begin As Integer = GetPath(Full).Length
        Return RemoveExtension(Full.Substring(begin))
    End Function

    Public Function GetExtension(Full As String) As String
        ' Only the file name is searched: a dot in a folder name is no extension.
        For i As Integer = Full.Length - 1 To GetPath(Full).Length Step -1
            ' The scan runs back from the end, so the first hit is the last dot in the name:
            ' "file.tar.gz" gives ".gz", and ".gitignore" is all extension.
            Dim found As Integer = Full.IndexOf(".", i)
            If found > -1 Then Return Full.Substring(found)
        Next
        Return ""
    End Function

    Public Function RemoveExtension(Full As String) As String
        ' Since GetExtension returns a tail of Full, cutting its length from the end removes it
        ' exactly.
        Dim count As Integer = Full.Length - GetExtension(Full).Length
        Return Full.Substring(0, count)
    End Function

    ''' <summary>
    ''' Unlike GetName, the extension is kept here.
    ''' </summary>
    Public Function GetFullName(Full As String) As String
        Dim beginName As Integer = GetPath(Full).Length
        Return Full.Substring(beginName)
    End Function
#End Region

#Region "Character cases"
    ''' <summary>
    ''' An empty string makes Substring throw.
    ''' </summary>
    Public Function Capitalize([String] As String) As String
        If [String].Length = 1 Then Return [String].ToUpper
        Return [String].Substring(0, 1).ToUpper & [String].Substring(1)
    End Function

    Public Function IsCapitalized([String] As String) As Boolean
        ' Only the first character is compared with its upper-case form, so a string that starts
        ' with a digit or a space counts as capitalized.
        Return AscW([String].Substring(0, 1)) = AscW([String].Substring(0, 1).ToUpper)
    End Function

    Public Function IsLower([String] As String) As Boolean
        ' Characters with no case are equal to their lower form and pass, so "abc 1" is lower, and
        ' an empty string gives True.
        For i As Integer = 0 To [String].Length - 1
            If AscW([String].Substring(i, 1)) <> AscW([String].Substring(i, 1).ToLower) Then Return False
        Next
        Return True
    End Function

    Public Function IsUpper([String] As String) As Boolean
        ' As in IsLower, characters with no case pass, so "ABC 1" gives True. Callers passing one
        ' character get True for every digit or symbol.
        For i As Integer = 0 To [String].Length - 1
            If AscW([String].Substring(i, 1)) <> AscW([String].Substring(i, 1).ToUpper) Then Return False
        Next
        Return True
    End Function

    Public Function SwapCases([String] As String) As String
        Dim result As New StringBuilder()
        For i As Integer = 0 To [String].Length - 1
            ' Characters with no case count as upper here, and ToLower leaves them unchanged.
            If IsUpper([String].Substring(i, 1)) Then
                result.Append([String].Substring(i, 1).ToLower)
            Else
                result.Append([String].Substring(i, 1).ToUpper)
            End If
        Next
        Return result.ToString
    End Function

    ''' <summary>
    ''' The first character is kept as it is, and the rest alternate starting with the opposite
    ''' case: "hello" gives "hElLo" and "Hello" gives "HeLlO".
    ''' </summary>
    Public Function AlternateCases([String] As String) As String
        If [String].Length = 1 Then Return [String]
        Dim upper As Boolean = Not IsUpper([String].Substring(0, 1))
        Dim result As New StringBuilder([String].Substring(0, 1))
        For i As Integer = 1 To [String].Length - 1
            If upper Then
                result.Append([String].Substring(i, 1).ToUpper)
            Else
                result.Append([String].Substring(i, 1).ToLower)
            End If
            upper = Not upper
        Next
        Return result.ToString
    End Function

    Public Function IsAlternateCases([String] As String) As Boolean
        If [String].Length = 1 Then Return False
        ' This checks the pattern AlternateCases makes: "hElLo" passes. Non-letters count as
        ' upper, so "a1b" also passes.
        Dim first As Boolean = Not IsUpper([String].Substring(0, 1))
        For i As Integer = 1 To [String].Length - 1
            If first Then
                If Not IsUpper([String].Substring(i, 1)) Then Return False
            Else
                If IsUpper([String].Substring(i, 1)) Then Return False
            End If
            first = Not first
        Next
        Return True
    End Function

    Public Function IsMixedCases([String] As String) As Boolean
        Dim firstL As Boolean  'we got first letter, if uppercase it will be True, else False
        For i As Integer = 0 To [String].Length - 1
            ' The case of the first ASCII letter is what the later letters are compared against.
            If IsLetters([String].Substring(i, 1)) Then
                firstL = IsUpper([String].Substring(i, 1))
                Exit For
            End If
        Next
        If [String].Length = 1 Then Return False
        ' Any later letter of the other case makes the string mixed, so "Ab" and "aB" both give
        ' True. Strings with no letters, or with all letters of one case, give False.
        For i As Integer = 1 To [String].Length - 1
            If IsUpper([String].Substring(i, 1)) <> firstL AndAlso IsLetters([String].Substring(i, 1)) Then Return True
        Next
        Return False
    End Function
#End Region

    Public Function CountTotal([String] As String, Chars As String) As Integer
        Dim count As Integer
        ' Every position is tried; a match moves on past itself, so matches do not overlap.
        For i As Integer = 0 To [String].Length - 1
            ' Comparison ignores case, so "AaAa" counted for "aa" gives 2.
            If i + Chars.Length <= [String].Length AndAlso String.Compare([String].Substring(i, Chars.Length), Chars, True) = 0 Then count += 1 : i += Chars.Length - 1
        Next
        Return count
    End Function

    Public Function RemoveVowels([String] As String) As String
        Dim ts As New StringBuilder
        For i As Integer = 0 To [String].Length - 1
            ' Only a, e, i, o and u in either case are removed; "y" and accented letters stay.
            If String.Compare([String].Substring(i, 1), "a", True) <> 0 AndAlso
                String.Compare([String].Substring(i, 1), "e", True) <> 0 AndAlso
                String.Compare([String].Substring(i, 1), "i", True) <> 0 AndAlso
                String.Compare([String].Substring(i, 1), "o", True) <> 0 AndAlso
                String.Compare([String].Substring(i, 1), "u", True) <> 0 Then
                ts.Append([String].Substring(i, 1))
            End If
        Next
        Return ts.ToString
    End Function

    Public Function HasVowels([String] As String) As Boolean
        For i As Integer = 0 To [String].Length - 1
            If String.Compare([String].Substring(i, 1), "a", True) = 0 OrElse
                String.Compare([String].Substring(i, 1), "e", True) = 0 OrElse
                String.Compare([String].Substring(i, 1), "i", True) = 0 OrElse
                String.Compare([String].Substring(i, 1), "o", True) = 0 OrElse
                String.Compare([String].Substring(i, 1), "u", True) = 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function IsSpaces([String] As String) As Boolean
        For i As Integer = 0 To [String].Length - 1
            ' Only code 32 counts, so tabs fail, and an empty string gives True.
            If AscW([String].Substring(i, 1)) <> 32 Then Return False
        Next
        Return True
    End Function

    Public Function IsNumeric([String] As String) As Boolean
        For i As Integer = 0 To [String].Length - 1
            ' Only ASCII 0–9 pass: signs and decimal points fail, and an empty string gives True.
            If AscW([String].Substring(i, 1)) < 48 OrElse AscW([String].Substring(i, 1)) > 57 Then Return False
        Next
        Return True
    End Function

    Public Function HasNumbers([String] As String) As Boolean
        ' \d matches any Unicode decimal digit, which is wider than the ASCII range IsNumeric
        ' checks.
        Return Text.RegularExpressions.Regex.IsMatch([String], "\d+")
    End Function

    Public Function IsAlphaNumberic([String] As String) As Boolean
        For i As Integer = 0 To [String].Length - 1
            ' A character passes if it is an ASCII digit, A–Z (65–90) or a–z (97–122), so an empty
            ' string gives True.
            If Not Me.IsNumeric([String].Substring(i, 1)) AndAlso (AscW([String].Substring(i, 1)) < 65 OrElse
                                                              AscW([String].Substring(i, 1)) > 90) AndAlso
                                                              (AscW([String].Substring(i, 1)) < 97 OrElse
                                                              AscW([String].Substring(i, 1)) > 122) _
                Then Return False
        Next
        Return True
    End Function

    Public Function IsLetters([String] As String) As Boolean
        ' For one character this means an ASCII letter. A longer string passes if it is
        ' alphanumeric and not all digits, so "a1" gives True and "" gives False.
        If Me.IsAlphaNumberic([String]) AndAlso Not Me.IsNumeric([String]) Then Return True
        Return False
    End Function

    Public Function Initials([String] As String, Capitalize As Boolean, ReturnSeparator As Boolean, Optional Separator As String = " ") As String
        ' Each word is replaced by its first letter and a dot. "john ronald tolkien" gives
        ' "J.R.T.", or "J. R. T." when ReturnSeparator is True.
        Dim Chars() As String = [String].Split(Separator)
        For i As Integer = 0 To Chars.Length - 1
            ' Two separators in a row leave an empty word, which has no initial.
            If Chars(i).Length = 0 Then Continue For
            If Capitalize Then
                Chars(i) = Chars(i).Substring(0, 1).ToUpper & "."
            Else
                Chars(i) = Chars(i).Substring(0, 1) & "."
            End If
        Next
        If ReturnSeparator Then Return String.Join(Separator, Chars)
        Return String.Join("", Chars)
    End Function

    Public Function Title([String] As String, Optional Separator As String = " ") As String
        Dim result As String = ""
        If [String].Length > 0 Then
            Dim Chars() As String = [String].Split(Separator)
            For i As Integer = 0 To Chars.Length - 1
                ' Empty or one-character words are simply upper-cased. In longer words only the
                ' first letter changes, so "hello wORLD" gives "Hello WORLD".
                If Chars(i).Length <= 1 Then
                    Chars(i) = Chars(i).ToUpper
                Else
                    Chars(i) = Chars(i).Substring(0, 1).ToUpper & Chars(i).Substring(1)
                End If
            Next
            result = String.Join(Separator, Chars)
        End If
        Return result
    End Function

    Public Function IsTitle([String] As String, Optional Separator As String = " ") As Boolean
        ' A string without the separator is not checked and gives True, even "hello". A word whose
        ' first character has no case passes.
        If [String].IndexOf(Separator) > -1 Then
            Dim Chars() As String = [String].Split(Separator)
            For i As Integer = 0 To Chars.Length - 1
                If Chars(i).Length > 0 AndAlso AscW(Chars(i).Substring(0, 1)) <> AscW(Chars(i).Substring(0, 1).ToUpper) Then Return False
            Next
        End If
        Return True
    End Function

    Public Function IsEmailAddress([String] As String) As Boolean
        If [String].IndexOf("@") > -1 Then
            For i As Integer = [String].Length - 1 To 0 Step -1
                If [String].Substring(i, 1) = "." AndAlso [String].Length - i <= 4 Then Return True
            Next
        End If
        Return False
    End Function

    Public Function IndexesOf([String] As String, [Char] As String) As Integer()
        Dim result() As Integer
        Dim temp As New ArrayList()
        For i As Integer = 0 To [String].Length - 1
            ' Each character is compared with the whole of [Char], so a [Char] longer than one
            ' character never matches. With no match, ReDim to -1 gives an empty array.
            If [String].Substring(i, 1) = [Char] Then temp.Add(i)
        Next
        ReDim result(temp.Count - 1)
        temp.CopyTo(result)
        temp.Clear()
        Return result
    End Function

    Public Function PasswordStrength([String] As String) As Integer

        'Compunded done by the string's length, 
        'numbers, letters and symbols add up to the result.


        Dim strength As Double
        ' Each character is worth 3 points, and up to three multipliers follow, each applied at
        ' most once.
        strength = [String].Length * 3
        Dim hasUpper As Boolean
        Dim hasLower As Boolean
        For i As Integer = 0 To [String].Length - 1
            If AscW([String].Substring(i, 1)) >= 65 AndAlso AscW([String].Substring(i, 1)) <= 90 Then
                hasUpper = True
            End If
        Next
        For i As Integer = 0 To [String].Length - 1
            If AscW([String].Substring(i, 1)) >= 97 And AscW([String].Substring(i, 1)) <= 122 Then
                hasLower = True
            End If
        Next

        ' Both ASCII cases present multiplies the score by 1.2. A digit gives 1.4, but only when
        ' some ASCII letter is present.
        If hasUpper And hasLower Then strength *= 1.2
        For i As Integer = 0 To [String].Length - 1
            If AscW([String].Substring(i, 1)) >= 48 And AscW([String].Substring(i, 1)) <= 57 Then
                If Not (hasUpper Or hasLower) Then
                    Exit For
                Else
                    strength *= 1.4
                    Exit For
                End If
            End If
        Next

        For i As Integer = 0 To [String].Length - 1
            ' A symbol is a code up to 47 (space included), from 123 up (non-ASCII included), or
            ' 58–64. The characters [ \ ] ^ _ ` count as none of these.
            If AscW([String].Substring(i, 1)) <= 47 Or
                    AscW([String].Substring(i, 1)) >= 123 Or
                        (AscW([String].Substring(i, 1)) >= 58 And AscW([String].Substring(i, 1)) <= 64) Then
                strength *= 1.5
                Exit For
            End If
        Next
        If strength > 100 Then strength = 100
        ' The capped Double is rounded to Integer on return. "Abc12!" gives 18 × 1.2 × 1.4 × 1.5 =
        ' 45.36, returned as 45.
        Return strength
    End Function

    Public Function CharRight([String] As String, Position As Integer) As Char
        ' Position counts back from the end starting at 0: ("abc", 0) gives "c".
        Return [String].Substring([String].Length - Position - 1, 1)
    End Function
    Public Function CharMid([String] As String, Position As Integer, Start As Integer) As Char
        ' Past the end, this returns Nothing, which as a Char is ChrW(0).
        If Start + Position < [String].Length Then Return [String].Substring(Start + Position, 1)
        Return Nothing
    End Function

    Public Function InsertSeparator([String] As String, Separator As String) As String
        Dim ts As New StringBuilder
        For i As Integer = 0 To [String].Length - 1
            ts.Append([String].Substring(i, 1) & Separator)
        Next
        ' One trailing separator is cut off, so "abc" with "-" gives "a-b-c", and an empty string
        ' gives "".
        Return ts.ToString.Substring(0, Math.Max(0, ts.Length - Separator.Length))
    End Function
    Public Function InsertSeparatorEvery([String] As String, Separator As String, Count As Integer) As String
        Dim ts As New StringBuilder
        ' The last group may be short: "abcdefg" with "-" every 3 gives "abc-def-g".
        For i As Integer = 0 To [String].Length - 1 Step Count
            If i + Count <= [String].Length Then
                ts.Append([String].Substring(i, Count) & Separator)
            Else
                ts.Append([String].Substring(i) & Separator)
            End If
        Next
        Return ts.ToString.Substring(0, Math.Max(0, ts.Length - Separator.Length))
    End Function
    Public Function InsertSeparatorAt([String] As String, Separator As String, Position As Integer) As String
        Return [String].Substring(0, Position) & Separator & [String].Substring(Position)
    End Function

    Public Function Substring([String] As String, Start As Integer, [End] As Integer) As String
        ' The bounds are swapped in place with XOR. [End] is exclusive, so ("hello", 4, 1) becomes
        ' (1, 4) and gives "ell". Only [End] is clipped to the length.
        If Start > [End] Then
            Start = Start Xor [End]
            [End] = Start Xor [End]
            Start = Start Xor [End]
        End If
        If [End] > [String].Length Then [End] = [String].Length
        Return [String].Substring(Start, [End] - Start)
    End Function

    Public Function Reverse([String] As String) As String
        Dim result As New StringBuilder
        For i As Integer = [String].Length - 1 To 0 Step -1
            result.Append([String].Substring(i, 1))
        Next
        Return result.ToString
    End Function

    Public Function [Split]([String] As String, Optional DontAccountQuotes As Boolean = False, Optional Separator As String = " ") As String()
        Dim temp As ArrayList
        Dim result() As String

        ' Quotes stay in the words here.
        If DontAccountQuotes Then Return [String].Split(Separator)

        Dim words() As String = [String].Split(Separator)
        temp = New ArrayList ' Used as a ArrayList to store temporal items
        Dim OneSplit As ArrayList ' Used as a ArrayList to store temporal items until it turns into one
        Dim joined() As String

        For i As Integer = 0 To words.Length - 1
            'If starts with ", i keep adding elements until i find another that ends with " (this word is ""some thing"")
            If words(i).StartsWith("""") Then
                OneSplit = New ArrayList
                ' The opening quote is dropped first, so a one-word quote such as "a" gives a.
                words(i) = words(i).Substring(1)
                For k As Integer = i To words.Length - 1
                    ' Every word taken into the quote is passed over by the outer loop, also when
                    ' the quote never closes.
                    i = k
                    If words(k).EndsWith("""") Then
                        OneSplit.Add(words(k).Substring(0, words(k).Length - 1))
                        Exit For
                    ElseIf words(k).StartsWith("""") Then
                        words(k) = words(k).Substring(1)
                    End If
                    OneSplit.Add(words(k))
                Next
                ReDim joined(OneSplit.Count - 1)
                OneSplit.CopyTo(joined)
                If OneSplit.Count <> 0 Then temp.Add(String.Join(Separator, joined))
                OneSplit.Clear()
                joined = Nothing
            Else ' i just move the current position to the ArrayList
                temp.Add(words(i))
            End If
        Next

        ReDim result(temp.Count - 1)
        temp.CopyTo(result)
        temp.Clear()
        Return result
    End Function
End Class

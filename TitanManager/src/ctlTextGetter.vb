''' <summary>
''' Edits one line of sign text in a rich text box and converts it to and from an encoded string.
''' The string is a justification digit, then a display-mode digit, then the text with inline "~c"
''' colour codes and "~f" flash codes. FromEncodedText splits off the two digits and hands the rest
''' to FromFormattedText, which rebuilds the coloured runs; FormatControls then highlights the
''' matching buttons. ToEncodedText goes the other way through ToFormattedText. Each sign colour is
''' one of six Color fields set in the constructor, and the decoder and encoder both compare box
''' colours against those fields.
''' </summary>
Public Class ctlTextGetter
    ''' <summary>
    ''' Protocol digit for justification: "0" is left, "1" centre and "2" right. FormatControls
    ''' rewrites it from m_Justify, and ToEncodedText writes it as the first character.
    ''' </summary>
    Private m_Justification As String = "1"
    Private m_DMode As String = "1"
    ''' <summary>
    ''' Enum forms of the two digits. These drive the button highlighting, and FormatControls
    ''' derives the digit fields from them.
    ''' </summary>
    Private m_Justify As VT_Justify = VT_Justify.Centre
    Private m_DisplayMode As VT_Mode = VT_Mode.Fixed
    Private m_FntFC As Drawing.Text.PrivateFontCollection

    ''' <summary>
    ''' GDI call that installs font data from memory for this process only; its last argument
    ''' receives the number of fonts added.
    ''' </summary>
    Private Declare Auto Function AddFontMemResourceEx Lib "Gdi32.dll" _
    (ByVal PbFont As IntPtr, _
     ByVal CbFont As Integer, _
     ByVal Pdv As Integer, _
     ByRef PcFonts As Integer) As IntPtr

    ''' <summary>
    ''' Reads the embedded TTF into a byte array and copies it to unmanaged memory. That memory is
    ''' registered with both a GDI+ PrivateFontCollection and GDI, and a Font of the given point
    ''' size is built from the collection's first family. Each call allocates and registers a fresh
    ''' copy.
    ''' </summary>
    Public Function LoadFont(ByVal Size As Single) As System.Drawing.Font
        Dim FontName As String
        FontName = Reflection.Assembly.GetExecutingAssembly().GetName().Name.ToString()

        Dim myStream As IO.Stream
        Dim ThisFont As Drawing.Text.PrivateFontCollection
        ThisFont = New Drawing.Text.PrivateFontCollection()

        myStream = System.Reflection.Assembly.GetExecutingAssembly() _
            .GetManifestResourceStream("TitanManager.DotMatrix.ttf")

        Dim fontData() As Byte = _
            New Byte(CInt(myStream.Length)) {}

        myStream.Read(fontData, 0, CInt(myStream.Length))

        ' SizeOf(Byte) is 1, so this allocates exactly fontData.Length bytes.
        Dim fontPtr As IntPtr = _
            System.Runtime.InteropServices. _
                Marshal.AllocHGlobal( _
                    Runtime.InteropServices. _
                        Marshal.SizeOf(GetType(Byte)) * fontData.Length)

        System.Runtime.InteropServices.Marshal.Copy(fontData, 0, fontPtr, fontData.Length)

        ThisFont.AddMemoryFont(fontPtr, fontData.Length)
        ' The collection must outlive the fonts made from it, so the control keeps it.
        m_FntFC = ThisFont

        ' Receives the installed font count; the value is not read afterwards.
        Dim dummy As Integer = 1
        AddFontMemResourceEx(fontPtr, _
            fontData.Length, _
            0, _
            dummy)

        ' GDI+ reads the font from this memory for as long as the collection lives, so it is
        ' freed only when the control goes.
        AddHandler Disposed, Sub() System.Runtime.InteropServices.Marshal.FreeHGlobal(fontPtr)

        ' Takes the first family in the collection; the Size argument is in points, the Font
        ' constructor's default unit.
        Return New Font(ThisFont.Families(0), Size)

    End Function

    ''' <summary>
    ''' Sets the dot-matrix font, turns off word auto-selection and drag-and-drop, and attaches the
    ''' colour menu. Typing, pasting and that menu remain as the ways to change the text and its
    ''' colours.
    ''' </summary>
    Public Sub Init()
        rtbInput.Font = LoadFont(20.25)
        rtbInput.AutoWordSelection = False
        rtbInput.EnableAutoDragDrop = False
        rtbInput.ContextMenuStrip = cmuColor
    End Sub

    Private InTimer As Boolean = False
    Private m_FlashState As Boolean = False
    Private m_RedSolidColor As Drawing.Color = New Drawing.Color
    Private m_GreenSolidColor As Drawing.Color = New Drawing.Color
    Private m_YellowSolidColor As Drawing.Color = New Drawing.Color
    Private m_RedFlashColor As Drawing.Color = New Drawing.Color
    Private m_GreenFlashColor As Drawing.Color = New Drawing.Color
    Private m_YellowFlashColor As Drawing.Color = New Drawing.Color

    Private Enum TitanColors
        Red
        Green
        Yellow
    End Enum


    'Initialise the control
    Private Sub ctlTextGetter_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Runs after the constructor, so the sign colours are already set when the default red is
        ' applied below.
        Init()
        rtbInput.Font = LoadFont(20.25)
        ' Colouring a select-all makes red solid the colour of any existing text and of text typed
        ' at the caret, which sits at the start once the selection is collapsed.
        rtbInput.SelectAll()
        rtbInput.SelectionColor = m_RedSolidColor
        rtbInput.SelectionLength = 0
    End Sub

    'Ignore return characters when directly typing in control
    Private Sub rtbInput_KeyDown(sender As Object, e As KeyEventArgs) Handles rtbInput.KeyDown
        ' Enter is swallowed because a sign line holds no line break; breaks that arrive by
        ' pasting are removed in TextChanged.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
        End If
    End Sub

    ' A line holds no line break. Mono's Copy ends its rich text in a paragraph mark, so a paste
    ' (menu or Ctrl+V) brings one along; it is taken out here, keeping the pasted colours. A tilde
    ' is taken out too: the sign reads every "~" as the start of a code, so it cannot be text.
    Private Sub rtbInput_TextChanged(sender As Object, e As EventArgs) Handles rtbInput.TextChanged
        ' Only the first unwanted character is removed per call. The removal changes Text and
        ' raises this handler again, which removes the next one, until none remain. Deleting
        ' through the selection leaves the colours of the surrounding text as they were.
        Dim I As Integer = rtbInput.Text.IndexOfAny({ControlChars.Cr, ControlChars.Lf, "~"c})
        If I >= 0 Then
            rtbInput.Select(I, 1)
            rtbInput.SelectedText = ""
        End If
    End Sub

    'Load from Titan protocol text
    Public Sub FromEncodedText(ET As String)
        ' Defaults for a string shorter than two characters: centre, fixed, and an empty text that
        ' clears the box.
        m_Justification = "1"
        m_DMode = "1"
        Dim PureText As String = ""
        If ET.Length >= 2 Then
            ' Mid is 1-based, so position 1 is justification and 2 is display mode. For example,
            ' "21~c1HI" gives right, fixed and the text "~c1HI".
            m_Justification = Mid(ET, 1, 1)
            m_DMode = Mid(ET, 2, 1)
            PureText = ET.Remove(0, 2)
        End If


        ' A digit outside 0 to 2 leaves the enum at its previous value. FormatControls then
        ' rewrites the digit from the enum, so an unknown "9" is replaced by whatever was set
        ' before.
        If m_Justification = "0" Then
            m_Justify = VT_Justify.Left
        ElseIf m_Justification = "1" Then
            m_Justify = VT_Justify.Centre
        ElseIf m_Justification = "2" Then
            m_Justify = VT_Justify.Right
        End If

        If m_DMode = "0" Then
            m_DisplayMode = VT_Mode.RotateLeft
        ElseIf m_DMode = "1" Then
            m_DisplayMode = VT_Mode.Fixed
        ElseIf m_DMode = "2" Then
            m_DisplayMode = VT_Mode.RotateRight
        End If

        ' Text first, then the buttons; FormatControls also normalises the two digits that
        ' ToEncodedText will write.
        FromFormattedText(PureText)
        FormatControls()

    End Sub

    'Prepare Titan output protocol text

    Public Function ToEncodedText() As String


        Dim RetVal As String = ""
        ' An empty box encodes as an empty string, with no justification or mode digits.
        If rtbInput.TextLength = 0 Then
            ToEncodedText = RetVal
        Else
            RetVal += m_Justification
            RetVal += m_DMode
            RetVal += ToFormattedText()
            ToEncodedText = RetVal
        End If

    End Function

    Public Enum VT_Mode
        RotateLeft
        Fixed
        RotateRight
    End Enum

    ''' <summary>
    ''' Rebuilds the box from text with inline codes. Characters are appended uncoloured, and colour
    ''' is applied when the next code arrives: the run from StartPos to the end gets LastColor, and
    ''' StartPos moves to the end. For example, with "AB~c1CD", AB is appended and "~c1" colours AB
    ''' red solid and sets green solid. CD is then appended, and the step after the loop colours CD
    ''' green.
    ''' </summary>
    Public Sub FromFormattedText(Value As String)
        Dim I As Integer
        Dim CurChar As String = ""
        ' Starting colour is red solid, matching an empty box after Load.
        Dim LastColor As Color = m_RedSolidColor

        ' Clearing the box and recolouring the empty selection makes text appended before the
        ' first code start out red solid.
        rtbInput.Clear()
        rtbInput.SelectAll()
        rtbInput.SelectionColor = m_RedSolidColor
        rtbInput.SelectionLength = 0

        Dim FlashState = False
        Dim StartPos As Integer = 0


        For I = 0 To Value.Length - 1
            CurChar = Value.Substring(I, 1)
            ' Each "~" consumes the following character as the code letter; a letter other than
            ' "c" or "f" drops both characters.
            If CurChar = "~" Then
                I += 1
                CurChar = Value.Substring(I, 1)
                ' "~c" followed by 0, 1 or 2 picks red, green or yellow, in the flash variant when
                ' "~f1" is in force.
                If CurChar = "c" Then
                    If rtbInput.TextLength > 0 Then
                        rtbInput.SelectionStart = StartPos
                        rtbInput.SelectionLength = rtbInput.TextLength - StartPos
                        rtbInput.SelectionColor = LastColor
                        StartPos = rtbInput.TextLength
                    End If
                    I += 1
                    CurChar = Value.Substring(I, 1)
                    If CurChar = "0" Then
                        If FlashState Then
                            LastColor = m_RedFlashColor
                        Else
                            LastColor = m_RedSolidColor
                        End If

                    ElseIf CurChar = "1" Then
                        If FlashState Then
                            LastColor = m_GreenFlashColor
                        Else
                            LastColor = m_GreenSolidColor
                        End If

                    ElseIf CurChar = "2" Then
                        If FlashState Then
                            LastColor = m_YellowFlashColor
                        Else
                            LastColor = m_YellowSolidColor
                        End If
                    Else
                        ' Any other character after "~c" is kept as text and takes the current
                        ' colour.
                        rtbInput.AppendText(CurChar)
                    End If
                ElseIf CurChar = "f" Then
                    ' "~f0" turns flashing off and any other digit turns it on. The run before the
                    ' code is coloured first, so it keeps its old flash state.
                    I += 1
                    CurChar = Value.Substring(I, 1)
                    If CurChar = "0" Then
                        FlashState = False
                    Else
                        FlashState = True
                    End If
                    If rtbInput.TextLength > 0 Then
                        rtbInput.SelectionStart = StartPos
                        rtbInput.SelectionLength = rtbInput.TextLength - StartPos
                        rtbInput.SelectionColor = LastColor
                        StartPos = rtbInput.TextLength
                    End If
                    ' Switches the current colour to its flash or solid twin. So "~f1" alone after
                    ' red text makes the following text red flash without a fresh "~c".
                    If FlashState Then
                        If LastColor = m_RedSolidColor Then
                            LastColor = m_RedFlashColor
                        End If
                        If LastColor = m_GreenSolidColor Then
                            LastColor = m_GreenFlashColor
                        End If
                        If LastColor = m_YellowSolidColor Then
                            LastColor = m_YellowFlashColor
                        End If

                    Else
                        If LastColor = m_RedFlashColor Then
                            LastColor = m_RedSolidColor
                        End If
                        If LastColor = m_GreenFlashColor Then
                            LastColor = m_GreenSolidColor
                        End If
                        If LastColor = m_YellowFlashColor Then
                            LastColor = m_YellowSolidColor
                        End If

                    End If
                End If
            Else
                rtbInput.AppendText(CurChar)
            End If
        Next
        ' Colours the trailing run, which no later code has closed.
        If rtbInput.TextLength > 0 Then
            rtbInput.SelectionStart = StartPos
            rtbInput.SelectionLength = rtbInput.TextLength - StartPos
            rtbInput.SelectionColor = LastColor
            StartPos = rtbInput.TextLength
        End If
        ' Leaves nothing selected.
        rtbInput.SelectionLength = 0

    End Sub

    ''' <summary>
    ''' Encodes the box as text with inline codes, walking each character and writing codes only
    ''' where its colour differs from the previous one. A change of flash state writes "~f0" or
    ''' "~f1" first, then "~c" and a digit, unless only the flash state changed on the same hue. For
    ''' example, red solid "A" then red flash "B" gives "~c0A~f1B", and green solid followed by red
    ''' flash gives "~f1~c0". A colour outside the six gets no colour code, so on decoding it takes
    ''' the colour before it.
    ''' </summary>
    Public Function ToFormattedText() As String
        Dim I As Integer
        Dim CurChar As String = ""
        ' DeepPink is not a sign colour, so a first character in a sign colour always differs from
        ' it and gets a colour code.
        Dim LastColor As Color = Color.DeepPink
        Dim FlashState As Boolean = False
        Dim LastFlash As Boolean = False
        ' Walking a copy leaves the caret and selection in rtbInput untouched.
        Dim DComp As New RichTextBox
        DComp.Rtf = rtbInput.Rtf
        ' Mono's copy ends in an extra newline and hands colours back as plain ARGB values, so the
        ' walk covers rtbInput's own length and each colour is matched to a sign colour by value.
        For I = 0 To rtbInput.TextLength - 1
            DComp.SelectionStart = I
            DComp.SelectionLength = 1
            Dim SelColor As Color = DComp.SelectionColor
            ' Color equality also compares whether a colour is a named one. A value read back from
            ' RTF would therefore not equal Color.DarkRed even with the same ARGB, so swapping in
            ' the field lets the comparisons below match.
            For Each SignColor As Color In {m_RedSolidColor, m_GreenSolidColor, m_YellowSolidColor, m_RedFlashColor, m_GreenFlashColor, m_YellowFlashColor}
                If SignColor.ToArgb() = SelColor.ToArgb() Then SelColor = SignColor
            Next
            If SelColor <> LastColor Then
                ' LastFlash and FlashState record whether the previous and current colours are
                ' flash variants; a flash code is written only when they differ.
                If LastColor = m_RedFlashColor OrElse LastColor = m_GreenFlashColor OrElse LastColor = m_YellowFlashColor Then
                    LastFlash = True
                Else
                    LastFlash = False
                End If
                If SelColor = m_RedFlashColor OrElse SelColor = m_GreenFlashColor OrElse SelColor = m_YellowFlashColor Then
                    FlashState = True
                Else
                    FlashState = False
                End If
                If LastFlash <> FlashState Then
                    If LastFlash AndAlso FlashState = False Then
                        CurChar += "~f0"
                    ElseIf LastFlash = False AndAlso FlashState = True Then
                        CurChar += "~f1"
                    End If
                End If

                ' The "Not LastColor" tests skip the colour code when only the flash twin changed,
                ' because the decoder already switches the colour on "~f".
                If SelColor = m_RedSolidColor AndAlso Not LastColor = m_RedFlashColor Then
                    CurChar += "~c0"
                ElseIf SelColor = m_GreenSolidColor AndAlso Not LastColor = m_GreenFlashColor Then
                    CurChar += "~c1"
                ElseIf SelColor = m_YellowSolidColor AndAlso Not LastColor = m_YellowFlashColor Then
                    CurChar += "~c2"
                ElseIf SelColor = m_RedFlashColor AndAlso Not LastColor = m_RedSolidColor Then
                    CurChar += "~c0"
                ElseIf SelColor = m_GreenFlashColor AndAlso Not LastColor = m_GreenSolidColor Then
                    CurChar += "~c1"
                ElseIf SelColor = m_YellowFlashColor AndAlso Not LastColor = m_YellowSolidColor Then
                    CurChar += "~c2"
                End If
                LastColor = SelColor
            End If
            ' SelectedText is the single selected character, appended after any codes.
            CurChar += DComp.SelectedText
        Next
        DComp.Dispose()
        Return CurChar
    End Function

    Public Function ToPlainText() As String
        ToPlainText = rtbInput.Text
    End Function

    Private Sub cmuSelectAll_Click(sender As Object, e As EventArgs) Handles cmuSelectAll.Click
        rtbInput.SelectAll()
    End Sub

    Private Sub cmuCut_Click(sender As Object, e As EventArgs) Handles cmuCut.Click
        rtbInput.Cut()
    End Sub

    Private Sub cmuCopy_Click(sender As Object, e As EventArgs) Handles cmuCopy.Click
        rtbInput.Copy()
    End Sub

    Private Sub cmuPaste_Click(sender As Object, e As EventArgs) Handles cmuPaste.Click
        rtbInput.Paste()
    End Sub

    Private Sub cmuRed_Click(sender As Object, e As EventArgs) Handles cmuRed.Click
        ' Colour menu items act only on a non-empty selection and then collapse it, leaving the
        ' caret at the selection start. The five handlers below follow the same pattern with their
        ' own colour.
        If rtbInput.SelectionLength > 0 Then
            rtbInput.SelectionColor = m_RedSolidColor
            rtbInput.SelectionLength = 0
        End If

    End Sub

    Private Sub cmuGreen_Click(sender As Object, e As EventArgs) Handles cmuGreen.Click
        If rtbInput.SelectionLength > 0 Then
            rtbInput.SelectionColor = m_GreenSolidColor
            rtbInput.SelectionLength = 0
        End If

    End Sub

    Private Sub cmuYellow_Click(sender As Object, e As EventArgs) Handles cmuYellow.Click
        If rtbInput.SelectionLength > 0 Then
            rtbInput.SelectionColor = m_YellowSolidColor
            rtbInput.SelectionLength = 0
        End If

    End Sub

    Private Sub cmuRedFlash_Click(sender As Object, e As EventArgs) Handles cmuRedFlash.Click
        If rtbInput.SelectionLength > 0 Then
            rtbInput.SelectionColor = m_RedFlashColor
            rtbInput.SelectionLength = 0
        End If
    End Sub

    Private Sub cmuGreenFlash_Click(sender As Object, e As EventArgs) Handles cmuGreenFlash.Click
        If rtbInput.SelectionLength > 0 Then
            rtbInput.SelectionColor = m_GreenFlashColor
            rtbInput.SelectionLength = 0
        End If
    End Sub

    Private Sub cmuYellowFlash_Click(sender As Object, e As EventArgs) Handles cmuYellowFlash.Click
        If rtbInput.SelectionLength > 0 Then
            rtbInput.SelectionColor = m_YellowFlashColor
            rtbInput.SelectionLength = 0
        End If
    End Sub

    Private Sub btnTL_RotLeft_Click(sender As Object, e As EventArgs) Handles btnTL_RotLeft.Click
        ' Each mode and justification button sets one enum and lets FormatControls refresh the
        ' highlight and the digit.
        m_DisplayMode = VT_Mode.RotateLeft
        FormatControls()
    End Sub

    Private Sub btnTL_Fixed_Click(sender As Object, e As EventArgs) Handles btnTL_Fixed.Click
        m_DisplayMode = VT_Mode.Fixed
        FormatControls()
    End Sub

    Private Sub btnTL_RotRight_Click(sender As Object, e As EventArgs) Handles btnTL_RotRight.Click
        m_DisplayMode = VT_Mode.RotateRight
        FormatControls()
    End Sub

    Private Sub btnBL_LeftJustify_Click(sender As Object, e As EventArgs) Handles btnTL_LeftJustify.Click
        m_Justify = VT_Justify.Left
        FormatControls()
    End Sub

    Private Sub btnBL_Centre_Click(sender As Object, e As EventArgs) Handles btnTL_Centre.Click
        m_Justify = VT_Justify.Centre
        FormatControls()
    End Sub

    Private Sub btnBL_RightJustify_Click(sender As Object, e As EventArgs) Handles btnTL_RightJustify.Click
        m_Justify = VT_Justify.Right
        FormatControls()
    End Sub

    ''' <summary>
    ''' Highlights the active mode button and the active justification button with ActiveCaption and
    ''' resets the other two in each group. It also rewrites m_DMode and m_Justification from the
    ''' enums: RotateLeft, Fixed and RotateRight give "0", "1" and "2", and so do Left, Centre and
    ''' Right.
    ''' </summary>
    Private Sub FormatControls()
        Select Case m_DisplayMode
            Case VT_Mode.RotateLeft
                btnTL_RotLeft.BackColor = SystemColors.ActiveCaption
                btnTL_RotRight.BackColor = SystemColors.Control
                btnTL_Fixed.BackColor = SystemColors.Control
                m_DMode = "0"
            Case VT_Mode.Fixed
                btnTL_RotLeft.BackColor = SystemColors.Control
                btnTL_RotRight.BackColor = SystemColors.Control
                btnTL_Fixed.BackColor = SystemColors.ActiveCaption
                m_DMode = "1"
            Case VT_Mode.RotateRight
                btnTL_RotLeft.BackColor = SystemColors.Control
                btnTL_RotRight.BackColor = SystemColors.ActiveCaption
                btnTL_Fixed.BackColor = SystemColors.Control
                m_DMode = "2"
        End Select
        Select Case m_Justify
            Case VT_Justify.Left
                btnTL_LeftJustify.BackColor = SystemColors.ActiveCaption
                btnTL_Centre.BackColor = SystemColors.Control
                btnTL_RightJustify.BackColor = SystemColors.Control
                m_Justification = "0"
            Case VT_Justify.Centre
                btnTL_LeftJustify.BackColor = SystemColors.Control
                btnTL_Centre.BackColor = SystemColors.ActiveCaption
                btnTL_RightJustify.BackColor = SystemColors.Control
                m_Justification = "1"
            Case VT_Justify.Right
                btnTL_LeftJustify.BackColor = SystemColors.Control
                btnTL_Centre.BackColor = SystemColors.Control
                btnTL_RightJustify.BackColor = SystemColors.ActiveCaption
                m_Justification = "2"
        End Select
    End Sub

    Public Enum VT_Justify
        Left
        Centre
        Right
    End Enum

    ''' <summary>
    ''' Sets the six sign colours after InitializeComponent and before Load runs. The decoder and
    ''' encoder compare against these fields, so changing a value here changes the colour its code
    ''' maps to.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        DoubleBuffered = True
        ' Add any initialization after the InitializeComponent() call.
        m_RedSolidColor = Color.DarkRed
        m_GreenSolidColor = Color.DarkGreen
        m_YellowSolidColor = Color.DarkOrange
        m_RedFlashColor = Color.OrangeRed
        m_GreenFlashColor = Color.LawnGreen
        m_YellowFlashColor = Color.Gold

    End Sub
End Class

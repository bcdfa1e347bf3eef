''' <summary>
''' A user control that shows up to four text boxes and sets how many are visible, and at what font
''' size, from two stored settings: a format and a pixel height. PixelHeight only records a height;
''' all layout work happens in the Format setter, which reads the stored height. Callers therefore
''' set PixelHeight first and then Format. Every font it builds copies the font family from the
''' first box, so all four boxes end up in that family. Formats other than 0 and 1, and heights
''' outside the handled set, change nothing visible.
''' </summary>
Public Class ctlMode0

    ''' <summary>
    ''' Formats other than 0 and 1, including this starting value, are only stored; the Format
    ''' setter leaves line visibility and fonts untouched for them.
    ''' </summary>
    Private m_Format As Integer = 128
    ''' <summary>
    ''' Zero means the pixel height is unspecified, which shows all four lines.
    ''' </summary>
    Private m_Pixels As Integer = 0

    ''' <summary>
    ''' Setting this only stores the height and does not refresh the text boxes. Set it before
    ''' Format, or set Format again afterwards, for a new height to take effect.
    ''' </summary>
    Public Property PixelHeight As Integer
        Get
            Return m_Pixels
        End Get
        Set(value As Integer)
            ' Any integer is accepted. For example, 12 is stored, but a later Format assignment
            ' then matches no height branch and leaves the boxes unchanged.
            m_Pixels = value
        End Set
    End Property

    ''' <summary>
    ''' Applies the layout for the current pixel height each time it is set. Heights other than 0,
    ''' 8, 16, 24 and 32 leave the boxes as they were.
    ''' </summary>
    Public Property Format As Integer
        Get
            Return m_Format
        End Get
        Set(value As Integer)
            ' The value is stored before any branch runs, so the getter returns the new format
            ' even when the setter changes nothing on screen.
            m_Format = value
            ' The layout is chosen in two steps: first by format, then by the stored pixel height.
            ' Each height branch sets visibility and font for all four boxes, so the result does
            ' not depend on what an earlier call left behind.
            Select Case m_Format
                Case 0
                    ' Each branch shows one box per 8 pixels of height: 8 shows one box, 16 shows
                    ' two, 24 shows three and 32 shows four. A height of 0 is treated like 32.
                    If m_Pixels = 0 Then
                        Me.tbxLine1.Visible = True
                        Me.tbxLine2.Visible = True
                        Me.tbxLine3.Visible = True
                        Me.tbxLine4.Visible = True
                        ' Each new font takes its family from tbxLine1's current font. The size is
                        ' 8.25 points in every format 0 branch, so this also shrinks a 20-point
                        ' first line left by an earlier format 1 call back to normal size.
                        Me.tbxLine1.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine2.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine3.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine4.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                    ElseIf m_Pixels = 8 Then
                        ' With a height of 8, only the first box stays visible. The hidden boxes
                        ' still get fonts, so all four boxes are in a known state if a later call
                        ' shows them again.
                        Me.tbxLine1.Visible = True
                        Me.tbxLine2.Visible = False
                        Me.tbxLine3.Visible = False
                        Me.tbxLine4.Visible = False
                        Me.tbxLine1.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine2.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine3.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine4.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                    ElseIf m_Pixels = 16 Then
                        Me.tbxLine1.Visible = True
                        Me.tbxLine2.Visible = True
                        Me.tbxLine3.Visible = False
                        Me.tbxLine4.Visible = False
                        Me.tbxLine1.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine2.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine3.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine4.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                    ElseIf m_Pixels = 24 Then
                        Me.tbxLine1.Visible = True
                        Me.tbxLine2.Visible = True
                        Me.tbxLine3.Visible = True
                        Me.tbxLine4.Visible = False
                        Me.tbxLine1.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine2.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine3.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine4.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                    ElseIf m_Pixels = 32 Then
                        Me.tbxLine1.Visible = True
                        Me.tbxLine2.Visible = True
                        Me.tbxLine3.Visible = True
                        Me.tbxLine4.Visible = True
                        Me.tbxLine1.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine2.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine3.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine4.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                    End If
                ' This matches format 0 except when the pixel height is 0.
                Case 1
                    ' With a height of 0, this is the only case in the setter that gives the boxes
                    ' different sizes. For example, Format 1 with PixelHeight 0 shows all four
                    ' boxes, with a large first line over three small ones.
                    If m_Pixels = 0 Then
                        Me.tbxLine1.Visible = True
                        Me.tbxLine2.Visible = True
                        Me.tbxLine3.Visible = True
                        Me.tbxLine4.Visible = True
                        ' The first box is enlarged to 20 points. The next three lines read
                        ' tbxLine1.Font.FontFamily after this reassignment, but the family is the
                        ' same one the new font was built from, so the other boxes still get the
                        ' original family.
                        Me.tbxLine1.Font = New Font(tbxLine1.Font.FontFamily, 20, FontStyle.Regular)
                        Me.tbxLine2.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine3.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine4.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                    ElseIf m_Pixels = 8 Then
                        ' From here on, each branch matches format 0 for the same height. For
                        ' example, PixelHeight 24 with Format 1 shows three 8.25-point boxes and
                        ' hides the fourth, exactly as Format 0 does.
                        Me.tbxLine1.Visible = True
                        Me.tbxLine2.Visible = False
                        Me.tbxLine3.Visible = False
                        Me.tbxLine4.Visible = False
                        Me.tbxLine1.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine2.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine3.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine4.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                    ElseIf m_Pixels = 16 Then
                        Me.tbxLine1.Visible = True
                        Me.tbxLine2.Visible = True
                        Me.tbxLine3.Visible = False
                        Me.tbxLine4.Visible = False
                        Me.tbxLine1.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine2.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine3.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine4.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                    ElseIf m_Pixels = 24 Then
                        Me.tbxLine1.Visible = True
                        Me.tbxLine2.Visible = True
                        Me.tbxLine3.Visible = True
                        Me.tbxLine4.Visible = False
                        Me.tbxLine1.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine2.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine3.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine4.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                    ElseIf m_Pixels = 32 Then
                        Me.tbxLine1.Visible = True
                        Me.tbxLine2.Visible = True
                        Me.tbxLine3.Visible = True
                        Me.tbxLine4.Visible = True
                        Me.tbxLine1.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine2.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine3.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                        Me.tbxLine4.Font = New Font(tbxLine1.Font.FontFamily, 8.25, FontStyle.Regular)
                    End If
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The starting format of 128 is not applied when the control loads. The boxes keep their
    ''' designer settings until Format is first assigned.
    ''' </summary>
    Private Sub ctlMode0_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub
End Class

''' <summary>
''' Edits one text message in a dialog: a format chosen with nine buttons, a timer, a next-message
''' ID and up to four lines of encoded text. Callers load values with one of the SetParams overloads
''' before showing the dialog. On the first Activated event the format buttons are highlighted, and
''' the stored full text is split on "~n" into the four TextGetter controls. Clicking a format
''' button updates m_SelectedFormat and enables or disables the control groups. After OK,
''' UpdateMessage writes the edits into a TextMessage, or GetParams returns them as strings.
''' </summary>
Public Class frmEditMessage
    ''' <summary>
    ''' Maps format index to hex byte text: index 0 is "FF" (off) and index n is &amp;H80 plus n-1.
    ''' m_SelectedFormat indexes both this array and m_FormatButtons, so the two must stay in the
    ''' same order.
    ''' </summary>
    Private m_Formats() As String = {"FF", "80", "81", "82", "83", "84", "85", "86", "87"}
    Private m_DisplayWidth As Integer = 0
    Private m_DisplayHeight As Integer = 0
    Private m_FormatButtons As New List(Of Button)
    Private m_SelectedFormat As Integer = 0

    Private m_EncodedFullText As String = ""
    Private m_EncodedLineText() As String = {"", "", "", ""} 'Line 1, 2, 3 and 4, for display purposes
    ''' <summary>
    ''' Activated fires each time the form regains focus, so this flag limits the load from
    ''' m_EncodedFullText to the first time. It is never set back to True, so showing the same
    ''' instance again keeps the controls' current contents.
    ''' </summary>
    Private m_FirstActivation As Boolean = True 'To prevent problems when dialog closes and reopens

    ''' <summary>
    ''' The fixed first entry lets the user pick ID 0. UpdateMessage reads the text before the first
    ''' comma as the ID, so each entry in L should start with its numeric ID and a comma.
    ''' </summary>
    Public Sub SetNextMsgList(L() As String)
        cboNextMsg.Items.Clear()
        cboNextMsg.Items.Add("0, No Next Message")
        For I = 0 To L.Length - 1
            cboNextMsg.Items.Add(L(I))
        Next

    End Sub
    Private Sub SplitEncodedFullText(FT As String)
        ' Clearing all four slots first means a text with fewer parts leaves the later lines empty
        ' instead of keeping earlier values.
        m_EncodedLineText(0) = ""
        m_EncodedLineText(1) = ""
        m_EncodedLineText(2) = ""
        m_EncodedLineText(3) = ""
        ' CompareMethod.Text makes "~N" a separator as well. The text can hold at most three
        ' separators, because only four slots exist to receive the parts.
        Dim D() As String = Split(FT, "~n", -1, CompareMethod.Text)

        For I = 0 To D.Length - 1
            m_EncodedLineText(I) = D(I)
        Next

    End Sub

    Private Sub frmEditMessage_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        If m_FirstActivation = True Then
            m_FirstActivation = False

            ' m_FormatButtons is already filled here, because Load runs before the first
            ' activation.
            SetControls(m_SelectedFormat)

            'Split the encoded full text into 4 encoded lines
            SplitEncodedFullText(m_EncodedFullText)
            'Convert the lines to text using the device characters and load into text getter controls
            TextGetter1.FromEncodedText(m_EncodedLineText(0))
            TextGetter2.FromEncodedText(m_EncodedLineText(1))
            TextGetter3.FromEncodedText(m_EncodedLineText(2))
            TextGetter4.FromEncodedText(m_EncodedLineText(3))
        End If
    End Sub

    Private Sub frmEditMessage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The buttons are added in m_Formats order, so a button's list index is its format index.
        m_FormatButtons.Clear()
        m_FormatButtons.Add(btnFmt_Off)
        m_FormatButtons.Add(btnFmt_1)
        m_FormatButtons.Add(btnFmt_2)
        m_FormatButtons.Add(btnFmt_3)
        m_FormatButtons.Add(btnFmt_4)
        m_FormatButtons.Add(btnFmt_5)
        m_FormatButtons.Add(btnFmt_6)
        m_FormatButtons.Add(btnFmt_7)
        m_FormatButtons.Add(btnFmt_8)
    End Sub

    Public Sub SetDisplayBounds(X As Integer, Y As Integer)
        m_DisplayWidth = X
        m_DisplayHeight = Y
        ' A width of zero or less is shown as an unknown size. The values are only stored and
        ' displayed.
        If X > 0 Then
            tssBounds.Text = "Connected Display is " & m_DisplayWidth &
                " x " & m_DisplayHeight
        Else
            tssBounds.Text = "Connected Display size is unavailable"
        End If
    End Sub

    ''' <summary>
    ''' Format &amp;HFF maps to index 0. Any other value keeps its low seven bits and adds one, so
    ''' &amp;H83 gives 3 + 1 = 4, which is btnFmt_4 and m_Formats(4) = "83". Only low bits 0 to 7
    ''' give an index inside the nine entries.
    ''' </summary>
    Public Sub SetParams(ByRef TM As TextMessage)
        'Gather the formats and text and build into fields
        'prepare the fields
        tbxTimer.Text = CStr(TM.MessageTimer)
        cboNextMsg.Text = CStr(TM.NextMessageID)
        m_EncodedFullText = TM.EncodedText


        If TM.Format = &HFF Then
            m_SelectedFormat = 0
        Else
            m_SelectedFormat = (TM.Format And &H7F) + 1
        End If
    End Sub

    Public Sub UpdateMessage(ByRef TM As TextMessage)
        'Update the message
        'convert the format value into hex byte
        TM.Format = CByte("&H" & m_Formats(m_SelectedFormat))

        ' CInt and CByte throw on non-numeric text. CByte also limits the next-message ID to 0
        ' through 255.
        TM.MessageTimer = CInt(tbxTimer.Text)
        ' A list entry such as "5, Intro" splits at the comma, and its first part trims to 5.
        ' Typed text without a comma is converted whole.
        If InStr(cboNextMsg.Text, ",", CompareMethod.Binary) > 0 Then
            'Selected from the list
            Dim A() As String = Split(cboNextMsg.Text, ",", -1, CompareMethod.Binary)
            TM.NextMessageID = CByte(Trim(A(0)))
        Else
            'or entered in the box
            TM.NextMessageID = CByte(Trim(cboNextMsg.Text))
        End If

        Dim L1, L2, L3, L4 As String

        L1 = TextGetter1.ToEncodedText
        L2 = TextGetter2.ToEncodedText
        L3 = TextGetter3.ToEncodedText
        L4 = TextGetter4.ToEncodedText

        Dim LineFill As Integer = 0
        If L1.Length > 0 Then LineFill += 1
        If L2.Length > 0 Then LineFill += 2
        If L3.Length > 0 Then LineFill += 4
        If L4.Length > 0 Then LineFill += 8


        Select Case LineFill
            Case 0 '0000
                TM.EncodedText = ""

            Case 1 '0001
                TM.EncodedText = L1

            Case 2 '0010
                TM.EncodedText = "11~n" & L2

            Case 3 '0011
                TM.EncodedText = L1 & "~n" & L2

            Case 4 '0100
                TM.EncodedText = "11~n11~n" & L3

            Case 5 '0101
                TM.EncodedText = L1 & "~n11~n" & L3

            Case 6 '0110
                TM.EncodedText = "11~n" & L2 & "~n" & L3

            Case 7 '0111
                TM.EncodedText = L1 & "~n" & L2 & "~n" & L3

            Case 8 '1000
                TM.EncodedText = "11~n11~n11~n" & L4

            Case 9 '1001
                TM.EncodedText = L1 & "~n11~n11~n" & L4

            Case 10 '1010
                TM.EncodedText = "11~n" & L2 & "~n11~n" & L4

            Case 11 '1011
                TM.EncodedText = L1 & "~n" & L2 & "~n11~n" & L4

            Case 12 '1100
                TM.EncodedText = "11~n11~n" & L3 & "~n" & L4

            Case 13 '1101
                TM.EncodedText = L1 & "~n11~n" & L3 & "~n" & L4

            Case 14 '1110
                TM.EncodedText = "11~n" & L2 & "~n" & L3 & "~n" & L4

            Case 15 '1111
                TM.EncodedText = L1 & "~n" & L2 & "~n" & L3 & "~n" & L4

            Case Else
                TM.EncodedText = ""
        End Select


    End Sub

    ''' <summary>
    ''' Only the last character of Fmt is checked. "F" maps to index 0, and a digit d maps to d + 1,
    ''' so "83" gives 4. Any other character makes CInt throw.
    ''' </summary>
    Public Sub SetParams(Fmt As String, Tmr As String, NextMsg As String, MsgText As String)

        tbxTimer.Text = Tmr
        cboNextMsg.Text = NextMsg
        m_EncodedFullText = MsgText

        'Look for a hex digit at the end of the format string
        Dim S As String = Microsoft.VisualBasic.Right(Fmt, 1)
        If S = "F" Then
            m_SelectedFormat = 0
        Else
            m_SelectedFormat = CInt(S) + 1
        End If

    End Sub

    ''' <summary>
    ''' Unlike UpdateMessage, this joins all four lines with "~n" even when they are empty. The
    ''' result always has three separators and reads back into four lines through
    ''' SplitEncodedFullText.
    ''' </summary>
    Public Sub GetParams(ByRef Fmt As String, ByRef Tmr As String, ByRef NextMsg As String, ByRef MsgText As String)
        Fmt = m_Formats(m_SelectedFormat)
        Tmr = tbxTimer.Text
        NextMsg = cboNextMsg.Text

        Dim L1, L2, L3, L4 As String

        L1 = TextGetter1.ToEncodedText
        L2 = TextGetter2.ToEncodedText
        L3 = TextGetter3.ToEncodedText
        L4 = TextGetter4.ToEncodedText

        MsgText = L1 & "~n" & L2 & "~n" & L3 & "~n" & L4
    End Sub


    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Setting DialogResult on a form shown with ShowDialog closes it and returns this value to
        ' the caller.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' All nine format handlers pass the clicked button to SetFormatButtons.
    ''' </summary>
    Private Sub btnFmt_Off_Click(sender As Object, e As EventArgs) Handles btnFmt_Off.Click
        SetFormatButtons(sender)
    End Sub

    Private Sub btnFmt_1_Click(sender As Object, e As EventArgs) Handles btnFmt_1.Click
        SetFormatButtons(sender)
    End Sub

    Private Sub btnFmt_2_Click(sender As Object, e As EventArgs) Handles btnFmt_2.Click
        SetFormatButtons(sender)
    End Sub

    Private Sub btnFmt_3_Click(sender As Object, e As EventArgs) Handles btnFmt_3.Click
        SetFormatButtons(sender)
    End Sub

    Private Sub btnFmt_4_Click(sender As Object, e As EventArgs) Handles btnFmt_4.Click
        SetFormatButtons(sender)
    End Sub

    Private Sub btnFmt_5_Click(sender As Object, e As EventArgs) Handles btnFmt_5.Click
        SetFormatButtons(sender)
    End Sub

    Private Sub btnFmt_6_Click(sender As Object, e As EventArgs) Handles btnFmt_6.Click
        SetFormatButtons(sender)
    End Sub

    Private Sub btnFmt_7_Click(sender As Object, e As EventArgs) Handles btnFmt_7.Click
        SetFormatButtons(sender)
    End Sub

    Private Sub btnFmt_8_Click(sender As Object, e As EventArgs) Handles btnFmt_8.Click
        SetFormatButtons(sender)
    End Sub

    Private Sub SetFormatButtons(Sender As Button)
        ' The format index is the clicked button's position in m_FormatButtons. A sender not in
        ' the list gives -1 and falls back to Off.
        m_SelectedFormat = m_FormatButtons.IndexOf(Sender)
        If m_SelectedFormat = -1 Then m_SelectedFormat = 0
        SetControls(m_SelectedFormat)
    End Sub
    ''' <summary>
    ''' Colours the selected button black and the rest with the default control colour. Off, index
    ''' 0, also disables the parameter group.
    ''' </summary>
    Private Sub SetControls(Fmt As Integer)
        'Set buttons
        For I = 0 To m_FormatButtons.Count - 1
            If I = Fmt Then
                m_FormatButtons(I).BackColor = Color.Black
            Else
                m_FormatButtons(I).BackColor = SystemColors.Control
            End If
        Next

        'If Format is Off, disable other controls
        If Fmt = 0 Then
            gbxParams.Enabled = False
        Else
            gbxParams.Enabled = True
        End If

        'Enable/disable lines
        Select Case Fmt
            Case 0
                gbxLine1.Enabled = False
                gbxLine2.Enabled = False
                gbxLine3.Enabled = False
                gbxLine4.Enabled = False
            Case 1
                gbxLine1.Enabled = True
                gbxLine2.Enabled = True
                gbxLine3.Enabled = True
                gbxLine4.Enabled = True
            Case 2
                gbxLine1.Enabled = True
                gbxLine2.Enabled = True
                gbxLine3.Enabled = True
                gbxLine4.Enabled = False
            Case 3
                gbxLine1.Enabled = True
                gbxLine2.Enabled = True
                gbxLine3.Enabled = True
                gbxLine4.Enabled = False
            Case 4
                gbxLine1.Enabled = True
                gbxLine2.Enabled = True
                gbxLine3.Enabled = False
                gbxLine4.Enabled = False
            Case 5
                gbxLine1.Enabled = True
                gbxLine2.Enabled = True
                gbxLine3.Enabled = False
                gbxLine4.Enabled = False
            Case 6
                gbxLine1.Enabled = True
                gbxLine2.Enabled = True
                gbxLine3.Enabled = True
                gbxLine4.Enabled = False
            Case 7
                gbxLine1.Enabled = True
                gbxLine2.Enabled = True
                gbxLine3.Enabled = False
                gbxLine4.Enabled = False
            Case 8
                gbxLine1.Enabled = True
                gbxLine2.Enabled = False
                gbxLine3.Enabled = False
                gbxLine4.Enabled = False
        End Select
    End Sub
End Class

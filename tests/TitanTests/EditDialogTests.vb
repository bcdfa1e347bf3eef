Imports TitanManager

''' <summary>
''' The edit dialog as cmuEditMessage_Click drives it: SetParams, SetNextMsgList, SetDisplayBounds,
''' shown modal, then UpdateMessage after OK.
''' </summary>
Public Class EditDialogTests

    ''' <summary>
    ''' Drives the dialog the way the class summary describes and returns its result. OnShown runs
    ''' from the answerer's 50 ms timer while the dialog is modal, and it must close the dialog with
    ''' btnOK or btnCancel. M is changed only through UpdateMessage after OK, so a cancelled edit
    ''' leaves it as it was.
    ''' </summary>
    Private Function Edit(ByVal M As TextMessage, ByVal OnShown As Action(Of frmEditMessage)) As DialogResult
        ' Like cmuEditMessage_Click, the dialog is left to the garbage collector rather than disposed.
        Dim D As New frmEditMessage
        Using Boxes As New ModalAnswerer(OnDialog:=Sub(F)
                                                                                 ' Ticks on which the dialog's private
                                                                                 ' m_FirstActivation field still reads True are
                                                                                 ' skipped, so OnShown acts only after that flag has
                                                                                 ' been cleared.
                                                                                 If GetField(F, "m_FirstActivation") Then Exit Sub
                                                                                 OnShown(DirectCast(F, frmEditMessage))
                                                                             End Sub)
            D.SetParams(M)
            ' The next-message list has the single entry "2, SECOND", which is the text
            ' EmptyFirstLineBeforeAFilledOneIsWrittenAsFill puts into cboNextMsg to choose ID 2.
            D.SetNextMsgList({"2, SECOND"})
            D.SetDisplayBounds(192, 16)
            D.ShowDialog()
            ' A message box raised during the edit, or the answerer's "Dialog left open" cancel
            ' after 20 s, would appear in Texts and fail the test here.
            Assert.Empty(Boxes.Texts)
            If D.DialogResult = DialogResult.OK Then D.UpdateMessage(M)
            Return D.DialogResult
        End Using
    End Function

    <Fact>
    Public Sub ColouredFlashingJustifiedLinesComeBackExactly()
        ' Two lines split by ~n, with ~c and ~f codes between the visible letters. After OK the
        ' plain text must read ABCD and EFGH, and the encoded string must come back identical,
        ' with no code dropped or moved.
        Dim Text As String = "01~c1AB~f1~c2CD~n21~c0EF~f1GH"
        Dim M As New TextMessage With {.MessageID = 1, .Format = &H81, .MessageTimer = 5, .NextMessageID = 2, .EncodedText = Text}
        Dim Shown As String = ""
        Edit(M, Sub(D)
                    Shown = D.TextGetter1.ToPlainText() & "/" & D.TextGetter2.ToPlainText()
                    D.btnOK.PerformClick()
                End Sub)
        Assert.Equal("ABCD/EFGH", Shown)
        ' Format, timer and next ID pass through unchanged as well.
        Assert.Equal(Text, M.EncodedText)
        Assert.Equal(&H81, M.Format)
        Assert.Equal(5, M.MessageTimer)
        Assert.Equal(2, M.NextMessageID)
    End Sub

    <Fact>
    Public Sub EmptyFirstLineBeforeAFilledOneIsWrittenAsFill()
        Dim M As New TextMessage With {.Format = &H80, .EncodedText = "11~c0ONE"}
        Edit(M, Sub(D)
                    D.TextGetter2.FromEncodedText(D.TextGetter1.ToEncodedText())
                    D.TextGetter1.FromEncodedText("")
                    D.cboNextMsg.Text = "2, SECOND"
                    D.btnOK.PerformClick()
                End Sub)
        ' The empty first line is kept as "11" with no text before ~n, so ONE stays on the second
        ' line instead of moving up.
        Assert.Equal("11~n11~c0ONE", M.EncodedText)
        Assert.Equal(2, M.NextMessageID)
    End Sub

    <Fact>
    Public Sub OffFormatDisablesTheLinesAndFormatButtonsChooseTheFormat()
        Dim M As New TextMessage With {.Format = &HFF, .EncodedText = ""}
        Dim LinesEnabled As Boolean = True
        Edit(M, Sub(D)
                    ' Read before any click: with format &HFF, neither line group nor gbxParams is
                    ' enabled.
                    LinesEnabled = D.gbxLine1.Enabled OrElse D.gbxLine4.Enabled OrElse D.gbxParams.Enabled
                    D.btnFmt_8.PerformClick()
                    Assert.True(D.gbxLine1.Enabled)
                    Assert.False(D.gbxLine2.Enabled)
                    D.btnOK.PerformClick()
                End Sub)
        Assert.False(LinesEnabled)
        Assert.Equal(&H87, M.Format)
    End Sub

    <Fact>
    Public Sub CancelLeavesTheMessageAsItWas()
        Dim M As New TextMessage With {.Format = &H80, .MessageTimer = 3, .EncodedText = "11~c0KEEP"}
        Dim Result As DialogResult = Edit(M, Sub(D)
                                                 ' These edits are made and then thrown away by
                                                 ' Cancel.
                                                 D.TextGetter1.FromEncodedText("11~c1GONE")
                                                 D.tbxTimer.Text = "9"
                                                 D.btnCancel.PerformClick()
                                             End Sub)
        Assert.Equal(DialogResult.Cancel, Result)
        Assert.Equal("11~c0KEEP", M.EncodedText)
        Assert.Equal(3, M.MessageTimer)
    End Sub
    <Fact>
    Public Sub CopyAndPasteBetweenLinesBringsNoLineBreak()
        Dim M As New TextMessage With {.Format = &H80, .EncodedText = "11~c0HELLO~n01~c1WORLD"}
        Edit(M, Sub(D)
                    D.TextGetter1.rtbInput.Select(0, 5)
                    D.TextGetter1.cmuCopy.PerformClick()
                    D.TextGetter3.rtbInput.Select(0, 0)
                    D.TextGetter3.cmuPaste.PerformClick()
                    D.btnOK.PerformClick()
                End Sub)
        Assert.Equal("11~c0HELLO~n01~c1WORLD~n11~c0HELLO", M.EncodedText)
    End Sub

    <Fact>
    Public Sub ATildeTypedIntoALineIsLeftOut()
        Dim M As New TextMessage With {.Format = &H80, .EncodedText = "11~c0AB"}
        Edit(M, Sub(D)
                    D.TextGetter1.rtbInput.Select(2, 0)
                    ' Typing "~C" after "AB" stores only C, because the tilde, which starts a code
                    ' in the encoding, is dropped.
                    D.TextGetter1.rtbInput.SelectedText = "~C"
                    D.btnOK.PerformClick()
                End Sub)
        Assert.Equal("11~c0ABC", M.EncodedText)
    End Sub
End Class

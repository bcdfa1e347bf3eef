Imports System.IO
Imports TitanManager

Public Class MessageStoreTests

    <Fact>
    Public Sub ToFileThenFromFileGivesBackTheMessagesUnchanged()
        ' The constructor argument is the number of messages created up front (the last check of
        ' the next test shows 3 giving 3), so 0 starts an empty store.
        Dim Store As New MessageStore(0)
        ' The encoded text holds doubled quote characters, which must come back character for
        ' character after the file round trip.
        Store.Add(New TextMessage With {.MessageID = 3, .Format = &H81, .MessageTimer = 12, .NextMessageID = 5, .EncodedText = "11~c0SAY ""HI"""})
        Store.Add(New TextMessage With {.MessageID = 5, .Format = &HFF, .EncodedText = ""})
        Dim FileName As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".vmp")
        Store.ToFile(FileName)

        Dim Loaded As New MessageStore(0)
        ' This message is in the store before loading, which shows that FromFile replaces the list
        ' rather than adding to it: the count is 2 and message 9 is gone.
        Loaded.Add(New TextMessage With {.MessageID = 9})
        Loaded.FromFile(FileName)
        Assert.Equal(2, Loaded.BaseList.Count)
        Dim M As TextMessage = Loaded.TextMessage(3)
        Assert.Equal(&H81, M.Format)
        Assert.Equal(12, M.MessageTimer)
        Assert.Equal(5, M.NextMessageID)
        Assert.Equal("11~c0SAY ""HI""", M.EncodedText)
        Assert.Equal(255, Loaded.TextMessage(5).Format)
        ' MsgIndex is the position in BaseList: message 5 was added second, so its index is 1, and
        ' an id that is not present gives -1.
        Assert.Equal(1, Loaded.MsgIndex(5))
        Assert.Equal(-1, Loaded.MsgIndex(9))
        ' Messages read from a file start with their change flags cleared.
        Assert.True(Loaded.BaseList.All(Function(T) Not T.DataChanged))
    End Sub

    <Fact>
    Public Sub InfoIsNotAMessageAndChangeFlagsCoverEveryMessage()
        Dim Map As New BRARANIX.Utilities.VarMap
        Map.Set("Info.Version", "1")
        ' Top-level maps with numeric labels become messages in label order; the Info map and the
        ' plain label Loose do not.
        Map.Set("0.MessageID", "1")
        Map.Set("1.MessageID", "2")
        Map.Set("Loose", "x")
        Dim Store As New MessageStore(0)
        Store.FromMap(Map)
        Assert.Equal({1, 2}, Store.BaseList.Select(Function(T) T.MessageID).ToArray())
        Assert.False(Store.BaseList(0).DataChanged)

        Store.SetAllChangeFlags()
        Assert.True(Store.BaseList.All(Function(T) T.DataChanged))
        Store.ClearAllChangeFlags()
        Assert.True(Store.BaseList.All(Function(T) Not T.DataChanged))
        ' Assigning EncodedText sets that message's change flag by itself.
        Store.BaseList(1).EncodedText = "11~c0X"
        Assert.True(Store.BaseList(1).DataChanged)

        ' Asking for an id that is not stored gives a fresh blank message with MessageID 0, and
        ' that message is not added to BaseList.
        Dim Blank As TextMessage = Store.TextMessage(42)
        Assert.Equal(0, Blank.MessageID)
        Assert.DoesNotContain(Blank, Store.BaseList)
        Assert.Equal(3, New MessageStore(3).BaseList.Count)
    End Sub
End Class

Public Class CtlMode0Tests

    <Fact>
    Public Sub PixelHeightAndFormatChooseTheVisibleLinesAndFonts()
        Using Host As New Form, C As New ctlMode0
            Host.Controls.Add(C)
            Host.Show()
            ' Builds a four-digit string with one digit per line box, 1 where the box is visible.
            Dim Visible = Function() String.Join("", {C.tbxLine1, C.tbxLine2, C.tbxLine3, C.tbxLine4}.Select(Function(T) If(T.Visible, "1", "0")))
            C.PixelHeight = 16
            C.Format = 0
            Assert.Equal("1100", Visible())
            ' Changing PixelHeight alone leaves the boxes as they were; the layout is only redone
            ' when Format is assigned, as the next check shows.
            C.PixelHeight = 24
            Assert.Equal("1100", Visible())
            ' At 24 pixels format 0 shows three lines, and at 8 pixels format 1 shows only one.
            C.Format = 0
            Assert.Equal("1110", Visible())
            C.PixelHeight = 8
            C.Format = 1
            Assert.Equal("1000", Visible())
            ' A height of 0 shows all four boxes; format 1 gives the first line a 20-point font
            ' and the rest 8.25 points, while format 0 sets the first line back to 8.25.
            C.PixelHeight = 0
            C.Format = 1
            Assert.Equal("1111", Visible())
            Assert.Equal(20.0F, C.tbxLine1.Font.Size)
            Assert.Equal(8.25F, C.tbxLine2.Font.Size)
            C.Format = 0
            Assert.Equal(8.25F, C.tbxLine1.Font.Size)
            C.PixelHeight = 8
            ' Format 5 is kept as given and, at 8 pixels, shows all four boxes.
            C.Format = 5
            Assert.Equal(5, C.Format)
            Assert.Equal("1111", Visible())
        End Using
    End Sub
End Class

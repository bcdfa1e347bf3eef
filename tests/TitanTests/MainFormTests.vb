Imports System.IO
Imports TitanManager

''' <summary>
''' The jobs of frmMain, each through the form's own handlers against the stand-in sign.
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own sign process and a
    ''' fresh copy of the state file.
    ''' </summary>
    Private ReadOnly m_Sign As New SignStandIn
    Private ReadOnly m_Form As frmMain

    Sub New()
        ' The form is shown with the sign's port typed into cboPorts. No connection is made until
        ' Connect.
        m_Form = OpenMainForm(m_Sign)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMainForm(m_Form)
        m_Sign.Dispose()
    End Sub

    ''' <summary>
    ''' Connects through the form's own button handler. A message box means the sign was not found,
    ''' so none is allowed.
    ''' </summary>
    Private Sub Connect()
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "btnConnect_Click")
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    Private Sub ConnectAndRead()
        Connect()
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "btnReadAllMsgs_Click")
            Assert.Empty(Boxes.Texts)
        End Using
    End Sub

    ''' <summary>
    ''' Joins every column of one list row with "|", for example "1|1|10|2|HELLO, WORLD". F defaults
    ''' to m_Form; the load test passes its second form.
    ''' </summary>
    Private Function Row(ByVal Index As Integer, Optional ByVal F As frmMain = Nothing) As String
        Return String.Join("|", If(F, m_Form).lstMsgs.Items(Index).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(S) S.Text))
    End Function

    <Fact>
    Public Sub StartListsAddressesRatesAndPortsAndHidesTestFunctions()
        ' Addresses run from 01 to F7 in two-digit upper-case hex: index 0 is "01", index 9 is
        ' "0A", and index 246 is "F7" (hex F7 = 247).
        Assert.Equal(247, m_Form.cboAddr.Items.Count)
        Assert.Equal("01", m_Form.cboAddr.Items(0))
        Assert.Equal("0A", m_Form.cboAddr.Items(9))
        Assert.Equal("F7", m_Form.cboAddr_485.Items(246))
        Assert.Equal({"300", "600", "1200", "2400", "4800", "9600", "19200", "38400"}, m_Form.cboBaud_232.Items.Cast(Of String).ToArray())
        ' Without the test switch the test tab is removed and btnWriteAll is hidden, while the
        ' trace window opens together with the form.
        Assert.False(m_Form.TabControl1.TabPages.ContainsKey("tabTestFuncs"))
        Assert.False(m_Form.btnWriteAll.Visible)
        Assert.True(CType(GetField(m_Form, "m_Tracer"), Form).Visible)
    End Sub

    <Fact>
    Public Sub RefreshPortsListsTheSerialPortsSorted()
        ' The expected list is the system's serial ports, sorted the same way.
        Dim Ports() As String = IO.Ports.SerialPort.GetPortNames()
        Array.Sort(Ports)
        Handle(m_Form, "btnRefreshPorts_Click")
        Assert.Equal(Ports, m_Form.cboPorts.Items.Cast(Of String).ToArray())
    End Sub

    <Fact>
    Public Sub ConnectFindsTheSignAndShowsItsDetails()
        Connect()
        ' The label text comes from the sign's state file. The interface is not "01", so it reads
        ' RS232, and index 7 of the rate list is 38400.
        Assert.Equal("Connected at 38400 using RS232 interface", m_Form.lblConnectAt.Text)
        Assert.Equal("Display Info: TITAN STAND-IN 1.0", m_Form.lblFW.Text)
        Assert.Equal("Display Size: 192 x 16 (DLV), Storage capacity for 8 Messages", m_Form.lblBounds.Text)
        Assert.Equal(7, m_Form.cboBaud_232.SelectedIndex)
    End Sub

    <Fact>
    Public Sub ConnectWithNoSignAnsweringSaysSo()
        ' The sign answers only its own address, so a request to 05 gets no reply and the
        ' transaction times out.
        m_Form.cboAddr.Text = "05"
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "btnConnect_Click")
            Assert.Equal({"A display was not found on " & m_Sign.Port}, Boxes.Texts)
        End Using
        Assert.Equal("Not Connected", m_Form.lblConnectAt.Text)
    End Sub

    <Fact>
    Public Sub ConnectToAPortThatCannotOpenShowsWhy()
        ' A path that does not exist makes Open fail, and its LastError text reaches the message
        ' box.
        m_Form.cboPorts.Text = m_Sign.Port & "-missing"
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "btnConnect_Click")
            Assert.Contains("Unable to open " & m_Sign.Port & "-missing", Boxes.AllText())
        End Using
        Assert.Equal("Not Connected", m_Form.lblConnectAt.Text)
    End Sub

    <Fact>
    Public Sub ReadListsEverySlot()
        ConnectAndRead()
        ' One row for each slot: the sign's slot count is the last two hex digits of its
        ' Inventory, 8 here.
        Assert.Equal(8, m_Form.lstMsgs.Items.Count)
        Assert.Equal("1|1|10|2|HELLO, WORLD", Row(0))
        Assert.Equal("2|2|5|1|SALE TODAY", Row(1))
        ' Slot 4 has no stored message, so the sign replies with format FF, timer 0000, next 00
        ' and empty text, which the form lists as Disabled.
        Assert.Equal("4|Disabled|0|0|", Row(3))
        Assert.True(m_Form.btnWriteMessages.Enabled)
    End Sub

    <Fact>
    Public Sub EditedMessageIsWrittenByWrite()
        ConnectAndRead()
        m_Form.lstMsgs.Items(2).Selected = True
        Using Boxes As New ModalAnswerer(OnDialog:=Sub(F)
                                                       Dim D As frmEditMessage = DirectCast(F, frmEditMessage)
                                                       ' The handler waits until the dialog has loaded slot
                                                       ' 3, whose first line reads OPEN, and only then
                                                       ' edits it.
                                                       If D.TextGetter1.ToPlainText() <> "OPEN" Then Exit Sub
                                                       D.tbxTimer.Text = "7"
                                                       D.TextGetter1.FromEncodedText("01~c2SHUT")
                                                       D.btnOK.PerformClick()
                                                   End Sub)
            Handle(m_Form, "cmuEditMessage_Click")
        End Using
        ' The edited row turns red until it is written, and the other rows keep their colour.
        Assert.Equal("3|1|7|0|SHUT", Row(2))
        Assert.Equal(Color.Red, m_Form.lstMsgs.Items(2).ForeColor)
        Assert.NotEqual(Color.Red, m_Form.lstMsgs.Items(1).ForeColor)

        Using Boxes As New ModalAnswerer
            Handle(m_Form, "btnWriteMessages_Click")
            Assert.Empty(Boxes.Texts)
        End Using
        Assert.Equal(Color.Black, m_Form.lstMsgs.Items(2).ForeColor)
        ' After the write the row is black. The sign stores the text as given and the timer as the
        ' four hex digits 0007.
        Assert.Equal("01~c2SHUT", m_Sign.State().Get("Msg.3.Text", ""))
        Assert.Equal("0007", m_Sign.State().Get("Msg.3.Timer", ""))
    End Sub

    <Fact>
    Public Sub CancelledEditChangesNothing()
        ConnectAndRead()
        m_Form.lstMsgs.Items(0).Selected = True
        Using Boxes As New ModalAnswerer(OnDialog:=Sub(F)
                                                       Dim D As frmEditMessage = DirectCast(F, frmEditMessage)
                                                       D.TextGetter1.FromEncodedText("11~c0CHANGED")
                                                       D.btnCancel.PerformClick()
                                                   End Sub)
            Handle(m_Form, "cmuEditMessage_Click")
        End Using
        ' After Cancel, row 0 is unchanged and not marked red.
        Assert.Equal("1|1|10|2|HELLO, WORLD", Row(0))
        Assert.NotEqual(Color.Red, m_Form.lstMsgs.Items(0).ForeColor)
    End Sub

    <Fact>
    Public Sub DisplayOnSignShowsTheMessageAndRefusesABlankOne()
        ConnectAndRead()
        m_Form.lstMsgs.Items(1).Selected = True
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "cmuDisplayOnSign_Click")
            Assert.Empty(Boxes.Texts)
        End Using
        ' The sign logs "SHOW:" followed by the request data from its ninth character, which is
        ' the encoded text of slot 2.
        Assert.Contains("SHOW: 01~c2~f1SALE~f0~c0 TODAY", m_Sign.Log())
        ' While a read, write or clear runs, the message is not shown and the guard stays up.
        SetField(m_Form, "m_Running", True)
        Handle(m_Form, "cmuDisplayOnSign_Click")
        Assert.True(GetField(m_Form, "m_Running"))
        SetField(m_Form, "m_Running", False)

        m_Form.lstMsgs.Items(1).Selected = False
        ' Slot 5 has no text, so the form refuses it with a message box before sending anything.
        m_Form.lstMsgs.Items(4).Selected = True
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "cmuDisplayOnSign_Click")
            Assert.Equal({"Message is blank"}, Boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub ClearAllDeletesEverySlotOnlyAfterYes()
        Connect()
        Using Boxes As New ModalAnswerer(DialogResult.No)
            Handle(m_Form, "mnuClearALLMessages_Click")
        End Using
        ' Answering No sends nothing, so slot 1 keeps its format 80.
        Assert.Equal("80", m_Sign.State().Get("Msg.1.Format", ""))

        Using Boxes As New ModalAnswerer(DialogResult.Yes)
            Handle(m_Form, "mnuClearALLMessages_Click")
            ' The one message box is the Yes question.
            Assert.Single(Boxes.Texts)
        End Using
        Dim State = m_Sign.State()
        For Slot As Integer = 1 To 8
            Assert.Equal("FF", State.Get("Msg." & Slot & ".Format", ""))
            ' The "x" fallback shows that each text key is present with an empty value rather than
            ' missing.
            Assert.Equal("", State.Get("Msg." & Slot & ".Text", "x"))
        Next
    End Sub

    <Fact>
    Public Sub LoadDisplayDefaultsCommitsTheSignDefaults()
        Connect()
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "cmuDisplayDefaults_Click")
            Assert.Empty(Boxes.Texts)
        End Using
        ' The sign writes Settings to its file only on a commit, so 00 here shows that the
        ' defaults were committed and not only loaded.
        Assert.Equal("00", m_Sign.State().Get("Settings.StartupMsg", ""))
    End Sub

    <Fact>
    Public Sub SettingsReadShowsTheSignSettingsAndEnablesWrite()
        Connect()
        ' Writing the settings stays disabled until they have been read once.
        Assert.False(m_Form.btnWriteSettings.Enabled)
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "btnReadSettings_Click")
            Assert.Empty(Boxes.Texts)
        End Using
        Assert.Equal("2", m_Form.cboStartupMsgID.Text)
        ' Nine entries for a sign with eight slots.
        Assert.Equal(9, m_Form.cboStartupMsgID.Items.Count)
        Assert.True(m_Form.cbxBeepAtStartup.Checked)
        Assert.Equal(1, m_Form.cboRotationSpeed.SelectedIndex)
        Assert.Equal("00", m_Form.tbxOperatingMode.Text)
        Assert.Equal(5, m_Form.cboBaud_485.SelectedIndex)
        Assert.Equal("01", m_Form.cboAddr_232.Text)
        Assert.True(m_Form.btnWriteSettings.Enabled)
    End Sub

    <Fact>
    Public Sub SettingsWriteCommitsThemAllAndAsksForAReboot()
        Connect()
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "btnReadSettings_Click")
        End Using
        m_Form.cboStartupMsgID.Text = "3"
        m_Form.cbxBeepAtStartup.Checked = False
        m_Form.cboRotationSpeed.SelectedIndex = 3
        m_Form.tbxOperatingMode.Text = "0A"
        m_Form.tbxRspDel_485.Text = "9"
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "btnWriteSettings_Click")
            ' A fully successful write raises exactly one box, the reboot request.
            Assert.Equal(1, Boxes.Texts.Count)
            Assert.StartsWith("Please reboot the display", Boxes.Texts(0))
        End Using
        Dim State = m_Sign.State()
        Assert.Equal("03", State.Get("Settings.StartupMsg", ""))
        Assert.Equal("00", State.Get("Settings.Beep", ""))
        Assert.Equal("03", State.Get("Settings.Speed", ""))
        Assert.Equal("0A", State.Get("Settings.Mode", ""))
        ' The sign accepts a write only when it has the same length as the stored value. RS485
        ' keeps its width, and only its last two digits change to 09 from the response delay;
        ' RS232 is written back unchanged.
        Assert.Equal("0501020309", State.Get("Settings.RS485", ""))
        Assert.Equal("0701020300", State.Get("Settings.RS232", ""))
    End Sub

    <Fact>
    Public Sub SettingsWriteListsTheFailedStepsTogether()
        Connect()
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "btnReadSettings_Click")
        End Using
        ' The sign refuses a startup message beyond its store.
        m_Form.cboStartupMsgID.Text = "200"
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "btnWriteSettings_Click")
            ' Slot 200 is beyond the sign's eight slots, so the sign answers with status 01. Both
            ' the step failure and the error text are shown, and the reboot request still comes
            ' last, so the write ran on to the end after the failure.
            Assert.Contains("Failed to write Startup Message ID", Boxes.AllText())
            Assert.Contains("An error occurred writing the Startup Message ID" & vbCrLf, Boxes.AllText())
            Assert.StartsWith("Please reboot", Boxes.Texts.Last())
        End Using
        ' The rejected value leaves the committed startup message at 02.
        Assert.Equal("02", m_Sign.State().Get("Settings.StartupMsg", ""))
    End Sub

    <Fact>
    Public Sub LineTestsAndClearDisplayReachTheSign()
        Connect()
        m_Form.rtbTestLine3.Checked = True
        Handle(m_Form, "btnLineTest_Click")
        m_Form.rtbTestLineClear.Checked = True
        Handle(m_Form, "btnLineTest_Click")
        Assert.Contains("TEST MODE: 82" & vbLf & "CLEAR DISPLAY", m_Sign.Log().Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub SaveWritesTheListedMessagesAndLoadReadsThemBack()
        Dim FileName As String = Path.Combine(Path.GetDirectoryName(m_Sign.StateFile), "saved.vmp")
        Using Boxes As New ModalAnswerer
            Handle(m_Form, "btnSave_Click")
            ' Saving before a read is refused with a single message box.
            Assert.Equal({"Read Sign First"}, Boxes.Texts)
        End Using
        ConnectAndRead()
        ' ChooseFile types the path into the file dialog and confirms it.
        Using Boxes As New ModalAnswerer(OnDialog:=ModalAnswerer.ChooseFile(FileName))
            Handle(m_Form, "btnSave_Click")
        End Using
        Dim Saved As New BRARANIX.Utilities.VarMap
        Saved.FromFile(FileName)
        ' Keys in the saved file start with the slot number.
        Assert.Equal("80", Saved.Get("1.Format", ""))
        Assert.Equal("11~c0HELLO~n01~c1WORLD", Saved.Get("1.EncodedText", ""))

        ' A second form with no port typed in, so the load works without any sign. Every loaded
        ' row is red as not yet written, and both write buttons are enabled.
        Dim F2 As frmMain = OpenMainForm(Nothing)
        Try
            Using Boxes As New ModalAnswerer(OnDialog:=ModalAnswerer.ChooseFile(FileName))
                Handle(F2, "btnLoad_Click")
            End Using
            Assert.Equal(8, F2.lstMsgs.Items.Count)
            Assert.Equal("1|1|10|2|HELLO, WORLD", Row(0, F2))
            Assert.True(F2.lstMsgs.Items.Cast(Of ListViewItem).All(Function(I) I.ForeColor = Color.Red))
            Assert.True(F2.btnWriteMessages.Enabled)
            Assert.True(F2.btnWriteAll.Enabled)
        Finally
            ' Closes the second form even when an assertion fails.
            CloseMainForm(F2)
        End Try
    End Sub

    <Fact>
    Public Sub DefaultsAndWriteAllWritesEveryRowAfterTheDefaults()
        Dim FileName As String = Path.Combine(Path.GetDirectoryName(m_Sign.StateFile), "all.vmp")
        Dim VM As New BRARANIX.Utilities.VarMap
        ' Eight slots, each with format 80, timer 2, next 0 and text M1 to M8.
        For Slot As Integer = 1 To 8
            VM.Set(Slot & ".Format", "80")
            VM.Set(Slot & ".Timer", "2")
            VM.Set(Slot & ".NextMsg", "0")
            VM.Set(Slot & ".EncodedText", "11~c0M" & Slot)
        Next
        VM.ToFile(FileName)
        ' What the /DALVOVIK_TEST switch sets.
        SetField(m_Form, "m_LELMODE", True)
        Connect()
        Using Boxes As New ModalAnswerer(OnDialog:=ModalAnswerer.ChooseFile(FileName))
            Handle(m_Form, "btnLoad_Click")
        End Using
        Using Boxes As New ModalAnswerer
            ' Writes the defaults and then every loaded row. Afterwards the sign holds startup
            ' message 01 and all eight texts, and every row is black.
            Handle(m_Form, "btnWriteAll_Click")
            Assert.Empty(Boxes.Texts)
        End Using
        Dim State = m_Sign.State()
        Assert.Equal("01", State.Get("Settings.StartupMsg", ""))
        For Slot As Integer = 1 To 8
            Assert.Equal("11~c0M" & Slot, State.Get("Msg." & Slot & ".Text", ""))
        Next
        Assert.True(m_Form.lstMsgs.Items.Cast(Of ListViewItem).All(Function(I) I.ForeColor = Color.Black))
    End Sub

    <Fact>
    Public Sub NextColumnHintShowsTheNextMessage()
        ConnectAndRead()
        Dim Bounds As Rectangle = m_Form.lstMsgs.Items(0).Bounds
        ' X falls 5 px inside the fourth column, past the first three column widths. Row 0's next
        ' ID is 2, so the status shows slot 2's text.
        Dim X As Integer = m_Form.lstMsgs.Columns(0).Width + m_Form.lstMsgs.Columns(1).Width + m_Form.lstMsgs.Columns(2).Width + 5
        Handle(m_Form, "lstMsgs_MouseMove", New MouseEventArgs(MouseButtons.None, 0, X, Bounds.Top + 2, 0))
        Assert.Equal("Next Message: SALE TODAY", m_Form.tssStatus.Text)
        ' A point in the first column clears the status text.
        Handle(m_Form, "lstMsgs_MouseMove", New MouseEventArgs(MouseButtons.None, 0, 5, Bounds.Top + 2, 0))
        Assert.Equal("", m_Form.tssStatus.Text)
    End Sub

    <Fact>
    Public Sub TraceShowsEachFrameWhenTitanMessagingIsOn()
        ConnectAndRead()
        Dim Trace As BRARANIX.Utilities.Tracer = CType(GetField(m_Form, "m_Tracer"), BRARANIX.Utilities.Tracer)
        ' Checking "Messaging" makes the tracer show each frame sent and received.
        Trace.pnlOptions.Controls.OfType(Of CheckBox).First(Function(C) C.Name = "Messaging").Checked = True
        m_Form.lstMsgs.Items(0).Selected = True
        Handle(m_Form, "cmuDisplayOnSign_Click")
        Pump()
        Assert.Contains("Tx: F90199000380000A0211~c0HELLO~n01~c1WORLD", Trace.TraceOutput.Text)
        ' The reply starts with F9, the address 01, the echoed command 99 and status 00, as the
        ' sign builds it.
        Assert.Contains("Rx: F9019900", Trace.TraceOutput.Text)
        ' Closing the trace window hides it, and the menu item shows the same window again.
        Trace.Close()
        Assert.False(Trace.Visible)
        Handle(m_Form, "ShowTraceToolStripMenuItem_Click")
        Assert.True(Trace.Visible)
    End Sub

    <Fact>
    Public Sub ExitAsksFirstAndCancelKeepsTheFormOpen()
        Using Boxes As New ModalAnswerer(DialogResult.Cancel)
            ' Cancel on the "Are you sure?" question keeps the form open, and OK then closes it.
            Handle(m_Form, "mnuExit_Click")
            Assert.Equal({"Are you sure?"}, Boxes.Texts)
        End Using
        Assert.True(m_Form.Visible)
        Using Boxes As New ModalAnswerer(DialogResult.OK)
            Handle(m_Form, "mnuExit_Click")
        End Using
        Assert.False(m_Form.Visible)
    End Sub
End Class

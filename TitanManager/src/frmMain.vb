' Runs a Windows Forms front end that talks to a sign over a serial port using ASCII text frames.
' Each operation builds a request in a ByteBuffer between ASCII.A_STX and ASCII.A_ETX, sends it
' with TitanDriver.TransactorSerial.Transact, and reads fixed character positions of the reply,
' where "00" at characters 9-10 means success. btnConnect has to run first: it scans the baud
' rates and stores m_ConnectedBaudRate and m_MsgStoreLength. Every later handler opens a fresh
' transactor at that rate and closes it when it finishes. Message slots read from the sign or
' loaded from a file live in m_MsgStore and are mirrored row for row in lstMsgs, where red text
' marks rows still to be written. The m_Running flag stops handlers from overlapping while
' Application.DoEvents keeps the UI painting during long loops.
Imports System.IO
Imports System.Text
Imports BRARANIX.Utilities

Public Class frmMain

    'Private Types
    Structure CommsParams
        ''' <summary>
        ''' The fields are filled in this order from two-hex-digit groups at characters 11-20 of a
        ''' comms-parameter reply and are written back in the same order. BaudID is an index into
        ''' m_BaudTable, so 5 means 9600. The readers leave 255 in BaudID and DeviceAddr when a read
        ''' fails.
        ''' </summary>
        Dim BaudID As Byte
        Dim DeviceAddr As Byte
        Dim StartChar As Byte
        Dim EndChar As Byte
        Dim ResponseDelay As Byte
    End Structure

    ''' <summary>
    ''' Trace window created and shown in frmMain_Load. The Tx/Rx lines written by the request
    ''' builders go to it only when m_Tracing.Messaging is set.
    ''' </summary>
    Dim m_Tracer As Tracer
    Dim m_Tracing As TraceOptions
    ''' <summary>
    ''' Set only when the command line contains the /DALVOVIK_TEST switch. When set, the test tab
    ''' and the Write All button stay on the form, and LoadDefaults also writes startup message 1.
    ''' </summary>
    Dim m_LELMODE As Boolean = False
    ''' <summary>
    ''' Holds one TextMessage per slot. lstMsgs rows find their message here by the ID in their
    ''' first column, so the list and the store are always cleared and filled together.
    ''' </summary>
    Dim m_MsgStore As New MessageStore(0)
    ''' <summary>
    ''' Re-entrancy guard. Each handler that talks to the sign sets it on entry and clears it on
    ''' every exit path, because Application.DoEvents inside their loops lets other clicks run in
    ''' the middle of an operation.
    ''' </summary>
    Dim m_Running As Boolean = False
    Dim m_BBF As New BRARANIX.Utilities.BitAndByteFunctions
    ''' <summary>
    ''' Index order matters here. The baud comboboxes are filled from this array in the same order,
    ''' so a combobox index, a table index and the BaudID sent to the sign all name the same rate.
    ''' </summary>
    Dim m_BaudTable() As Integer = {300, 600, 1200, 2400, 4800, 9600, 19200, 38400}
    ''' <summary>
    ''' Stays -1 until btnConnect finds a display. Every other handler builds its transactor with
    ''' whatever value this holds.
    ''' </summary>
    Dim m_ConnectedBaudRate As Integer = -1
    ''' <summary>
    ''' Default slot count, replaced by the capacity btnConnect reads from the display inventory. It
    ''' bounds every read, write and delete loop, and ReadSettings uses it to size the startup list.
    ''' </summary>
    Dim m_MsgStoreLength As Integer = 60

    Dim m_TitanViaIP As TitanDriver.TransactorIP
    Dim m_TitanViaSerial As TitanDriver.TransactorSerial
    ''' <summary>
    ''' Used only as the starting rate when btnConnect or OpenCommsPort first builds a transactor.
    ''' btnConnect reconfigures the rate before it opens the port.
    ''' </summary>
    Dim m_Baud As Integer = 38400
    Dim m_ConnectionTimeout As Integer = 1500
    ''' <summary>
    ''' A value of -1 means the switch read failed or has not happened. Otherwise bit &amp;H40
    ''' decides whether " (DLV)" is appended to the bounds label.
    ''' </summary>
    Dim m_DIP_Switch As Integer = -1
    ''' <summary>
    ''' Filled by ReadDisplayBounds and passed to the edit dialog. ReadDisplayBounds resets both
    ''' sizes to 0 before each request, so a failed read leaves 0 x 0.
    ''' </summary>
    Dim m_DisplayWidth As Integer = 0
    Dim m_DisplayHeight As Integer = 0

    ''' <summary>
    ''' Shared error reporter for the Catch blocks. It shows the exception message, the signature of
    ''' the calling method and the stack trace in one modal box. It does not touch the port, so each
    ''' caller closes the transactor itself.
    ''' </summary>
    Sub TraceError(ByVal Ex As Exception, ByVal Method As String)
        MsgBox("ERROR: " & Ex.Message & " in " & Method & vbCrLf & Ex.StackTrace, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Error")
    End Sub

    ''' <summary>
    ''' Sets up the trace window and fills every combobox before any connection exists, then applies
    ''' the test-mode switch and lists the serial ports.
    ''' </summary>
    Private Sub frmMain_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim I As Integer

        Text = Text & "  " & Application.ProductVersion.ToString
        m_Tracer = New Tracer
        m_Tracer.Text = Text & " Trace"
        m_Tracing = New TraceOptions
        m_Tracer.TraceOptions = m_Tracing
        m_Tracer.Show()

        'Populate Message Addr combobox
        cboAddr.Items.Clear()
        cboAddr_232.Items.Clear()
        cboAddr_485.Items.Clear()
        ' Addresses 1 to 247 are shown as two-digit upper-case hex, so 10 becomes 0A and 247
        ' becomes F7. A combobox index is therefore the address minus 1, which ReadSettings and
        ' WriteSettings rely on.
        For I = 1 To 247
            cboAddr.Items.Add(Hex(I).PadLeft(2, "0"))
            cboAddr_232.Items.Add(Hex(I).PadLeft(2, "0"))
            cboAddr_485.Items.Add(Hex(I).PadLeft(2, "0"))
        Next

        'Populate RS232/RS485 Baud rate comboboxes
        cboBaud_232.Items.Clear()
        cboBaud_485.Items.Clear()
        ' Both interface comboboxes get the eight rates in table order, so index 0 is 300 and
        ' index 7 is 38400.
        For I = 0 To m_BaudTable.Length - 1
            cboBaud_232.Items.Add(CStr(m_BaudTable(I)))
            cboBaud_485.Items.Add(CStr(m_BaudTable(I)))
        Next

        'Populate startup message id combo box
        cboStartupMsgID.Items.Clear()
        ' Initial list 1 to 60. ReadSettings replaces it with 0 to m_MsgStoreLength once the real
        ' capacity is known.
        For I = 1 To 60
            cboStartupMsgID.Items.Add(CStr(I))
        Next

        ' Command() returns the raw argument string, and the switch is matched anywhere inside it.
        ' Without the switch the test tab is removed by its key and the Write All button is
        ' hidden.
        If InStr(Command(), "/DALVOVIK_TEST") > 0 Then
            m_LELMODE = True
        Else
            TabControl1.TabPages.RemoveByKey("tabTestFuncs")
            btnWriteAll.Visible = False
        End If

        'Load available comms serial ports
        RefreshPortsList()
    End Sub

    ''' <summary>
    ''' Setting e.Cancel keeps the form open when the user picks Cancel. Otherwise any transactor
    ''' still referenced is closed before the form goes away.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If MsgBox("Are you sure?", MsgBoxStyle.OkCancel, "Closing Application") = MsgBoxResult.Cancel Then
            e.Cancel = True
        Else
            If Not m_TitanViaSerial Is Nothing Then m_TitanViaSerial.Close()
            If Not m_TitanViaIP Is Nothing Then m_TitanViaIP.Close()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds cboPorts from the system port names while keeping the current choice. The old text
    ''' is kept in C, and J receives its new index if that port still exists. Otherwise the first
    ''' port is selected, and with no ports the selection stays -1. Array.Sort compares strings by
    ''' culture, so COM10 sorts before COM2.
    ''' </summary>
    Private Sub RefreshPortsList()
        Dim ports() As String
        Dim I As Integer
        Dim C As String
        Dim J As Integer

        'Get Available Ports
        ports = System.IO.Ports.SerialPort.GetPortNames()
        'Sort to ascending order
        Array.Sort(ports)

        'List available ports in combo
        C = cboPorts.Text
        J = -1
        cboPorts.Items.Clear()
        For I = 0 To ports.Length - 1
            cboPorts.Items.Add(ports(I))
            If ports(I) = C Then J = I
        Next
        cboPorts.SelectedIndex = J
        If cboPorts.SelectedIndex = -1 Then
            If cboPorts.Items.Count > 0 Then cboPorts.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnRefreshPorts_Click(sender As System.Object, e As System.EventArgs) Handles btnRefreshPorts.Click
        RefreshPortsList()
    End Sub

    ''' <summary>
    ''' Turns an encoded message into one readable line. It splits the text on ~n, drops the first
    ''' two characters of each segment, removes the ~c0-~c2 and ~f0-~f1 codes and joins the segments
    ''' with ", ". For example, "~n01Hello~c1 World~n02Bye" splits into "", "01Hello~c1 World" and
    ''' "02Bye". The empty first piece is skipped, and the result is "Hello World, Bye".
    ''' </summary>
    Private Function BuildDisplayText(FT As String) As String
        Dim Str() As String
        Dim R As String
        Dim T As String
        Dim Start As Integer
        Dim I As Integer

        'Note the actual message encoding strings are designed to match
        'the parsing code on the signs.
        R = ""
        Start = 0
        ' CompareMethod.Text makes the split case-insensitive, so ~N also separates segments.
        Str = Split(FT, "~n", , CompareMethod.Text)
        ' Text that starts with ~n gives an empty first element, which is skipped so the output
        ' does not begin with a separator. An empty input gives a single empty element, so the
        ' loop never runs and the result is empty.
        If Str(0).Length = 0 Then Start = 1

        For I = Start To Str.Length - 1
            T = ""
            ' A segment of two characters or fewer adds no text but still gets a separator. For
            ' example, "~n01~n02Bye" gives ", Bye".
            If Str(I).Length > 2 Then
                T = Str(I).Remove(0, 2)
                'Remove any other escape codes for display
                T = T.Replace("~c0", "")
                T = T.Replace("~c1", "")
                T = T.Replace("~c2", "")
                T = T.Replace("~f0", "")
                T = T.Replace("~f1", "")
            End If
            R = R & T
            If I < Str.Length - 1 Then
                R = R & ", "
            End If
        Next

        Return R
    End Function

    ''' <summary>
    ''' Reads every slot from 1 to m_MsgStoreLength into m_MsgStore and lstMsgs with one request per
    ''' slot. Before that it refreshes the identity, bounds and DIP-switch labels. A failed
    ''' transaction or a status other than 00 stops the loop and closes the port, leaving only the
    ''' slots read so far.
    ''' </summary>
    Private Sub btnReadAllMsgs_Click(sender As System.Object, e As System.EventArgs) Handles btnReadAllMsgs.Click
        Dim I As Integer
        Dim Request As ByteBuffer
        Dim Response As ByteBuffer
        Dim Msg As TextMessage
        Dim Msgs As ListViewItem
        Dim T As String

        Try
            ' Returns silently while another operation holds the guard. Every exit below clears
            ' the flag again; if one did not, all later clicks would be ignored.
            If m_Running Then Exit Sub
            m_Running = True

            'Delete any pre-existing object
            m_TitanViaSerial = New TitanDriver.TransactorSerial(cboPorts.Text, m_ConnectedBaudRate, m_ConnectionTimeout)
            'Attempt to open the requested comms port
            If Not m_TitanViaSerial.Open() Then
                MsgBox(m_TitanViaSerial.LastError)
                m_Running = False
                Exit Sub
            End If

            'Display Firmware identity and message display bounds
            lblFW.Text = "Display Info: " & ReadDisplayIdentity()
            ' ReadDisplayBounds also sets m_DisplayWidth and m_DisplayHeight, which the edit
            ' dialog receives later.
            lblBounds.Text = "Display Size: " & ReadDisplayBounds()

            'Check if the display is a DLV by checking the dip switch setting
            'If so the add DLV telling to the message display bounds text
            m_DIP_Switch = ReadSwitchSetting()
            ' -1 means the switch read failed. Otherwise bit &H40 decides the suffix: for example,
            ' &H41 And &H40 gives &H40, which is above 0, so " (DLV)" is appended.
            If m_DIP_Switch > -1 Then
                If (m_DIP_Switch And &H40) > 0 Then lblBounds.Text &= " (DLV)"
            End If

            Request = New ByteBuffer
            Response = New ByteBuffer

            ' The list here and the store below are both emptied before the loop. An aborted read
            ' therefore leaves them partial but still in step with each other.
            lstMsgs.Items.Clear()

            tssProgress.Maximum = m_MsgStoreLength
            m_MsgStore.Clear()
            T = ""
            'Read each message from the device
            For I = 1 To m_MsgStoreLength
                'New Msg
                Msg = New TextMessage
                Msg.MessageID = I

                'Initialise list view item
                Msgs = New ListViewItem(CStr(I))
                ' Four empty subitems create columns 1 to 4 (format, timer, next message, text) so
                ' they can be assigned by index once the reply is parsed.
                Msgs.SubItems.Add("")
                Msgs.SubItems.Add("")
                Msgs.SubItems.Add("")
                Msgs.SubItems.Add("")

                'Build read message request
                Request.Clear()
                ' After the start byte the request reads F9, the two-hex-digit address from
                ' cboAddr, 9B0001 and the slot as two hex digits. For example, slot 12 is sent as
                ' 0C.
                Request.Append(ASCII.A_STX)
                Request.Append("F9")
                Request.Append(cboAddr.Text)
                Request.Append("9B0001")
                Request.Append(Hex(I).PadLeft(2, "0"))
                Request.Append(ASCII.A_ETX)

                'Update progress status
                tssProgress.Value = I
                tssStatus.Text = "Reading Message " & CStr(I)
                ' DoEvents repaints the progress bar and status text between transactions. Because
                ' other events also run during this call, m_Running has to block the other
                ' handlers.
                Application.DoEvents()

                'Send request to device
                If Not m_TitanViaSerial.Transact(Request, Response) Then
                    MsgBox("Transaction Failed")
                    m_TitanViaSerial.Close()
                    m_Running = False
                    Exit Sub
                Else
                    Dim RSPStr As String
                    ' ByteBufferToString drops the first and last bytes, so the positions below
                    ' count from the first byte after the start byte.
                    RSPStr = ByteBufferToString(Response)
                    ' Characters 9-10 of each reply carry the status. Any value other than 00
                    ' aborts the whole read.
                    If Not Mid(RSPStr, 9, 2).Equals("00") Then
                        MsgBox("Failed to read message " & CStr(I))
                        m_TitanViaSerial.Close()
                        m_Running = False
                        Exit Sub
                    End If
                    'Parse Response
                    Msg.Format = m_BBF.Hex2Byte(Mid(RSPStr, 11, 2))
                    Msg.MessageTimer = m_BBF.Hex2Int32(Mid(RSPStr, 13, 4))
                    Msg.NextMessageID = m_BBF.Hex2Byte(Mid(RSPStr, 17, 2))
                    ' Right with length minus 18 keeps characters 19 onward. With a 30-character
                    ' reply, T holds 12 characters, and removing the checksum leaves 10 characters
                    ' of encoded text. A remainder of exactly two characters is only the checksum,
                    ' so the slot text becomes empty.
                    T = Microsoft.VisualBasic.Right(RSPStr, RSPStr.Length - 18)
                    If T.Length = 2 Then
                        T = ""
                    ElseIf T.Length > 2 Then
                        'Remove the check sum field which is at end of the response
                        T = Microsoft.VisualBasic.Left(T, T.Length - 2)
                    End If
                    Msg.EncodedText = T
                    'Add to store and list
                    If Msg.Format = 255 Then
                        Msgs.SubItems(1).Text = "Disabled"
                    Else
                        Msgs.SubItems(1).Text = Msg.Format - 127
                    End If
                    Msgs.SubItems(2).Text = Msg.MessageTimer
                    Msgs.SubItems(3).Text = Msg.NextMessageID
                    Msgs.SubItems(4).Text = BuildDisplayText(Msg.EncodedText)
                    m_MsgStore.Add(Msg)
                    lstMsgs.Items.Add(Msgs)
                End If
            Next

            m_TitanViaSerial.Close()
            tssProgress.Value = 0
            tssStatus.Text = ""
            m_Running = False
        Catch ex As Exception
            ' GetCurrentMethod.ToString supplies the method signature that TraceError prints.
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
            m_Running = False
        End Try

        ' Reached only when the loop completes or an exception is caught. The Exit Sub returns
        ' inside the Try skip this line, so a failed transaction leaves the button as it was.
        btnWriteMessages.Enabled = True

    End Sub

    ''' <summary>
    ''' Writes back only the rows shown in red, which are rows edited in the dialog or loaded from a
    ''' file. Each successful write turns its row black, so a run that stops partway can be started
    ''' again and carries on with the rows still red.
    ''' </summary>
    Private Sub btnWriteMessages_Click(sender As System.Object, e As System.EventArgs) Handles btnWriteMessages.Click
        Dim I As Integer
        Dim Request As ByteBuffer
        Dim Response As ByteBuffer
        Dim Msgs As ListViewItem
        Dim Msg As TextMessage

        Try
            If m_Running Then Exit Sub
            m_Running = True

            'Delete any pre-existing object
            m_TitanViaSerial = New TitanDriver.TransactorSerial(cboPorts.Text, m_ConnectedBaudRate, m_ConnectionTimeout)
            'Attempt to open the requested comms port
            If Not m_TitanViaSerial.Open() Then
                MsgBox(m_TitanViaSerial.LastError)
                m_Running = False
                Exit Sub
            End If

            Request = New ByteBuffer
            Response = New ByteBuffer

            tssProgress.Maximum = m_MsgStoreLength
            'Write all messages to device
            For I = 1 To m_MsgStoreLength
                'Get the list and data items
                Msgs = lstMsgs.Items(I - 1)
                Msg = m_MsgStore.TextMessage(CInt(Msgs.SubItems(0).Text))

                'Tell the user
                tssProgress.Value = I
                tssStatus.Text = "Writing Message " & CStr(I)
                Application.DoEvents()

                'Only write the ones that have changed as Marked by color
                If Msgs.ForeColor = Color.Red Then
                    'Extract message data
                    Dim ID As Byte = CByte(Msg.MessageID)
                    Dim Format As Byte = Msg.Format
                    Dim PresetTimer As Integer = Msg.MessageTimer
                    Dim NextMessageID As Byte = Msg.NextMessageID
                    Dim EncodedText As String = Msg.EncodedText
                    'Build Write Message
                    Request.Clear()
                    Request.Append(ASCII.A_STX)
                    Request.Append("F9")
                    Request.Append(cboAddr.Text)
                    Request.Append("9A0001")
                    ' Write frame: F9, the address and 9A0001, then the ID, format and next ID as
                    ' two hex digits each, the timer as four, and finally the encoded text
                    ' unchanged. For example, ID 3, format 128, timer 10 and next 4 give 03 80
                    ' 000A 04 before the text. The timer field keeps four digits only for values 0
                    ' to 65535, because PadLeft pads but never truncates.
                    Request.Append(Hex(ID).PadLeft(2, "0"))
                    Request.Append(Hex(Format).PadLeft(2, "0"))
                    Request.Append(Hex(PresetTimer).PadLeft(4, "0"))
                    Request.Append(Hex(NextMessageID).PadLeft(2, "0"))
                    Request.Append(EncodedText)
                    Request.Append(ASCII.A_ETX)
                    'Send request to device
                    If m_Tracing.Messaging Then m_Tracer.WriteLine("Store Msg Tx: " & ByteBufferToString(Request), False)
                    If Not m_TitanViaSerial.Transact(Request, Response) Then
                        MsgBox("Transaction Failed")
                        m_TitanViaSerial.Close()
                        m_Running = False
                        Exit Sub
                    End If
                    Dim RSP As String = ByteBufferToString(Response)
                    If m_Tracing.Messaging Then m_Tracer.WriteLine("Store Msg Rx: " & RSP, False)
                    If Not Mid(RSP, 9, 2).Equals("00") Then
                        MsgBox("Writing message " & CStr(I) & " failed")
                        m_TitanViaSerial.Close()
                        m_Running = False
                        Exit Sub
                    End If
                    ' Black marks the slot as matching the sign. The row turns black only after a
                    ' 00 status.
                    Msgs.ForeColor = Color.Black
                End If
            Next

            m_TitanViaSerial.Close()
            'Notify user
            tssProgress.Value = 0
            tssStatus.Text = ""

            m_Running = False
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
            m_Running = False
        End Try
    End Sub

    ''' <summary>
    ''' Test-mode variant of the write. It refuses if no transactor has been built yet, restores
    ''' factory defaults through LoadDefaults, then writes every row whatever its colour, turning
    ''' each row black as it succeeds.
    ''' </summary>
    Private Sub btnWriteAll_Click(sender As System.Object, e As System.EventArgs) Handles btnWriteAll.Click
        Dim I As Integer
        Dim Msgs As ListViewItem
        Dim Msg As TextMessage
        Dim Request As ByteBuffer
        Dim Response As ByteBuffer

        Try
            If m_Running Then Exit Sub
            m_Running = True

            'Delete any pre-existing object
            If m_TitanViaSerial Is Nothing Then
                MsgBox("Display not Connected", MsgBoxStyle.Exclamation, "Error")
                m_Running = False
                Exit Sub
            End If
            m_TitanViaSerial = New TitanDriver.TransactorSerial(cboPorts.Text, m_ConnectedBaudRate, m_ConnectionTimeout)
            'Attempt to open the requested comms port
            If Not m_TitanViaSerial.Open() Then
                MsgBox(m_TitanViaSerial.LastError)
                m_Running = False
                Exit Sub
            End If

            'Load Defaults
            If Not LoadDefaults() Then
                m_Running = False
                m_TitanViaSerial.Close()
                Exit Sub
            End If

            Request = New ByteBuffer
            Response = New ByteBuffer

            tssProgress.Maximum = m_MsgStoreLength
            'Write all messages to device
            For I = 1 To m_MsgStoreLength
                'Get the list and data items
                Msgs = lstMsgs.Items(I - 1)
                Msg = m_MsgStore.TextMessage(CInt(Msgs.SubItems(0).Text))

                'Tell the user
                tssProgress.Value = I
                tssStatus.Text = "Writing Message " & CStr(I)
                Application.DoEvents()

                'Extract message data
                Dim ID As Byte = CByte(Msg.MessageID)
                Dim Format As Byte = Msg.Format
                Dim PresetTimer As Integer = Msg.MessageTimer
                Dim NextMessageID As Byte = Msg.NextMessageID
                Dim EncodedText As String = Msg.EncodedText
                'Build Write Message
                Request.Clear()
                Request.Append(ASCII.A_STX)
                Request.Append("F9")
                Request.Append(cboAddr.Text)
                Request.Append("9A0001")
                Request.Append(Hex(ID).PadLeft(2, "0"))
                Request.Append(Hex(Format).PadLeft(2, "0"))
                Request.Append(Hex(PresetTimer).PadLeft(4, "0"))
                Request.Append(Hex(NextMessageID).PadLeft(2, "0"))
                Request.Append(EncodedText)
                Request.Append(ASCII.A_ETX)
                'Send request to device
                If m_Tracing.Messaging Then m_Tracer.WriteLine("Store Msg Tx: " & ByteBufferToString(Request), False)
                If Not m_TitanViaSerial.Transact(Request, Response) Then
                    MsgBox("Transaction Failed")
                    m_TitanViaSerial.Close()
                    m_Running = False
                    Exit Sub
                End If
                Dim RSP As String = ByteBufferToString(Response)
                If m_Tracing.Messaging Then m_Tracer.WriteLine("Store Msg Rx: " & RSP, False)
                If Not Mid(RSP, 9, 2).Equals("00") Then
                    MsgBox("Writing message " & CStr(I) & " failed")
                    m_TitanViaSerial.Close()
                    m_Running = False
                    Exit Sub
                End If
                ' Every row turns black here because all rows are written, not only the red ones.
                Msgs.ForeColor = Color.Black
            Next

            m_TitanViaSerial.Close()
            'Notify user
            tssProgress.Value = 0
            tssStatus.Text = ""

            m_Running = False
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
            m_Running = False
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes/No confirmation, sends a delete for each slot from 1 to m_MsgStoreLength and
    ''' stops at the first failure. Neither lstMsgs nor m_MsgStore is changed, so the list keeps
    ''' showing the old messages until the next read.
    ''' </summary>
    Private Sub mnuClearALLMessages_Click(sender As System.Object, e As System.EventArgs) Handles mnuClearALLMessages.Click
        Dim I As Integer
        Dim Request As ByteBuffer
        Dim Response As ByteBuffer

        Try
            If m_Running Then Exit Sub
            m_Running = True

            ' The guard is taken before the prompt and released again when the user answers No.
            If MsgBox("This will delete all messages in the display" & vbCrLf & _
                      "Are you sure?", MsgBoxStyle.YesNo, "WARNING") = vbNo Then

                m_Running = False
                Exit Sub
            End If

            'Delete any pre-existing object
            m_TitanViaSerial = New TitanDriver.TransactorSerial(cboPorts.Text, m_ConnectedBaudRate, m_ConnectionTimeout)
            'Attempt to open the requested comms port
            If Not m_TitanViaSerial.Open() Then
                MsgBox(m_TitanViaSerial.LastError)
                m_Running = False
                Exit Sub
            End If

            Request = New ByteBuffer
            Response = New ByteBuffer

            tssProgress.Maximum = m_MsgStoreLength
            'Delete all messages in the device
            For I = 1 To m_MsgStoreLength
                'Tell the user
                tssProgress.Value = I
                tssStatus.Text = "Deleting Message " & CStr(I)
                Application.DoEvents()

                'Now attempt to delete the message from the slot
                If Not DeleteMessage(CByte(I)) Then
                    MsgBox("Delete Message " & CStr(I) & " Failed")
                    m_TitanViaSerial.Close()
                    m_Running = False
                    Exit Sub
                End If
            Next
            m_TitanViaSerial.Close()
            'Notify user
            tssProgress.Value = 0
            tssStatus.Text = ""
            m_Running = False
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
            m_Running = False
        End Try
    End Sub

    ''' <summary>
    ''' Builds the next-message choices for the edit dialog. It lists every stored message except
    ''' the one being edited and except disabled ones (format 255), each as "ID, display text".
    ''' ReDim Preserve grows the array by one per match, and the result is an empty array rather
    ''' than Nothing when nothing qualifies.
    ''' </summary>
    Private Function BuildNextMsgList(ForMsgID As Integer) As String()
        Dim R() As String = {}
        Dim Msg As TextMessage

        For Each Msg In m_MsgStore.BaseList
            If Msg.MessageID <> ForMsgID AndAlso Msg.Format < 255 Then
                ReDim Preserve R(R.Length)
                R(R.Length - 1) = Msg.MessageID & ", " & BuildDisplayText(Msg.EncodedText)
            End If
        Next
        Return R
    End Function

    ''' <summary>
    ''' Edits the first selected row through frmEditMessage. The dialog receives the stored message,
    ''' the next-message candidates and the display bounds. On OK the row is refreshed from M,
    ''' turned red and written back to the store.
    ''' </summary>
    Private Sub cmuEditMessage_Click(sender As System.Object, e As System.EventArgs) Handles cmuEditMessage.Click
        Dim Rw As ListViewItem
        Dim MsgID As Integer
        Dim M As TextMessage
        Dim EditMsg As frmEditMessage

        If lstMsgs.SelectedItems.Count = 0 Then Exit Sub

        'Get Msg Data
        Rw = lstMsgs.SelectedItems(0)
        MsgID = CInt(Rw.SubItems(0).Text)
        'Copy msg to transit object
        EditMsg = New frmEditMessage
        M = m_MsgStore.TextMessage(MsgID)
        EditMsg.SetParams(M)
        'Give the dialogue a list of messages that can be used as next messages
        EditMsg.SetNextMsgList(BuildNextMsgList(MsgID))
        'Give dialogue the display bounds
        EditMsg.SetDisplayBounds(m_DisplayWidth, m_DisplayHeight)
        'Display modal
        EditMsg.ShowDialog()
        'Check response
        If EditMsg.DialogResult <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' Reached only on OK. After this call, M carries the dialog's values into the row below
        ' and back into the store.
        EditMsg.UpdateMessage(M)
        'Update listview item
        If M.Format = 255 Then
            Rw.SubItems(1).Text = "Disabled"
        Else
            ' &H7F is 127, the same offset used when reading, so format 130 shows as 3.
            Rw.SubItems(1).Text = M.Format - &H7F
        End If
        Rw.SubItems(2).Text = M.MessageTimer
        Rw.SubItems(3).Text = M.NextMessageID
        Rw.SubItems(4).Text = BuildDisplayText(M.EncodedText)
        ' Red queues the row for btnWriteMessages. The store is then updated by finding the
        ' message's position with MsgIndex and replacing that entry with M.
        Rw.ForeColor = Color.Red
        'Update underlying data storage
        m_MsgStore.BaseList(m_MsgStore.MsgIndex(M.MessageID)) = M
    End Sub

    ''' <summary>
    ''' Shows the selected stored message on the sign at once through SendMessageToSign, without
    ''' writing it to a slot.
    ''' </summary>
    Private Sub cmuDisplayOnSign_Click(sender As System.Object, e As System.EventArgs) Handles cmuDisplayOnSign.Click
        Dim Rw As ListViewItem
        Dim MsgID As Integer
        Dim M As TextMessage

        If lstMsgs.SelectedItems.Count = 0 Then Exit Sub
        'Get Msg Data
        Rw = lstMsgs.SelectedItems(0)
        ' The blank test uses the display column, so a message whose text consists only of the
        ' codes stripped by BuildDisplayText also counts as blank.
        If Rw.SubItems(4).Text.Length = 0 Then
            MsgBox("Message is blank")
            Exit Sub
        End If

        MsgID = CInt(Rw.SubItems(0).Text)
        'Copy msg to transit object
        M = m_MsgStore.TextMessage(MsgID)
        Dim ID As Byte = CByte(M.MessageID)
        Dim Format As Byte = M.Format
        Dim PresetTimer As Integer = M.MessageTimer
        Dim NextMessageID As Byte = M.NextMessageID
        Dim EncodedText As String = M.EncodedText

        'Write message
        SendMessageToSign(Format, PresetTimer, NextMessageID, EncodedText)
    End Sub

    ''' <summary>
    ''' Saves the store to a .vmp file as VarMap entries keyed by message ID. &lt;ID&gt;.Format is
    ''' stored as two hex digits, &lt;ID&gt;.Timer and &lt;ID&gt;.NextMsg in decimal, and
    ''' &lt;ID&gt;.EncodedText as-is. For example, message 5 with format 128 gives 5.Format = 80.
    ''' Saving is refused until the list has rows.
    ''' </summary>
    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Dim Path As BRARANIX.Utilities.PathSplitter
        Dim SFD As SaveFileDialog
        Dim VM As BRARANIX.Utilities.VarMap
        Dim M As TextMessage
        Dim T As String

        If lstMsgs.Items.Count = 0 Then
            MsgBox("Read Sign First")
            Exit Sub
        End If

        Path = New BRARANIX.Utilities.PathSplitter
        ' PathSplitter splits the executable path so the dialog starts in the executable's folder.
        Path.FullPath = Application.ExecutablePath
        SFD = New System.Windows.Forms.SaveFileDialog
        SFD.CheckFileExists = False
        SFD.Filter = "VarMap|*.vmp"
        SFD.InitialDirectory = Path.Path
        SFD.ShowDialog()
        ' A cancelled dialog leaves FileName empty, which ends the handler before anything is
        ' written.
        If SFD.FileName.Length = 0 Then Exit Sub

        VM = New BRARANIX.Utilities.VarMap
        For Each M In m_MsgStore.BaseList
            T = CStr(M.MessageID)
            VM.Set(T & ".Format", Hex(M.Format).PadLeft(2, "0"))
            VM.Set(T & ".Timer", CStr(M.MessageTimer))
            VM.Set(T & ".NextMsg", CStr(M.NextMessageID))
            VM.Set(T & ".EncodedText", M.EncodedText)
        Next
        VM.ToFile(SFD.FileName)
    End Sub

    ''' <summary>
    ''' Replaces the store and the list with the messages in a .vmp file written by btnSave and
    ''' marks every row red, so either write button sends them. Missing keys fall back to format FF
    ''' (shown as Disabled), timer 0, next 0 and empty text.
    ''' </summary>
    Private Sub btnLoad_Click(sender As System.Object, e As System.EventArgs) Handles btnLoad.Click
        Dim I As Integer
        Dim Path As BRARANIX.Utilities.PathSplitter
        Dim OFD As OpenFileDialog
        Dim VM As BRARANIX.Utilities.VarMap
        Dim MsgData() As String
        Dim M As TextMessage
        Dim listItem As ListViewItem

        ' A running read or write loop still works on the list and the store.
        If m_Running Then Exit Sub
        Path = New BRARANIX.Utilities.PathSplitter
        Path.FullPath = Application.ExecutablePath
        OFD = New System.Windows.Forms.OpenFileDialog
        OFD.CheckFileExists = True
        OFD.Filter = "VarMap|*.vmp"
        OFD.Multiselect = False
        OFD.InitialDirectory = Path.Path
        OFD.ShowDialog()
        If OFD.FileName.Length = 0 Then Exit Sub

        VM = New BRARANIX.Utilities.VarMap
        VM.FromFile(OFD.FileName)
        ' The store is emptied only after FromFile returns, so an exception while reading the file
        ' leaves the old messages in place.
        m_MsgStore.Clear()

        ' Each label is treated as a message ID through CInt. Rows are added in the order the
        ' labels come back, and the write handlers later pair rows with slots by that order.
        MsgData = VM.GetLabelListAsArray()

        lstMsgs.Items.Clear()
        For I = 0 To MsgData.Length - 1
            M = New TextMessage
            M.MessageID = CInt(MsgData(I))
            ' Hex2Byte reads back the two-digit hex format written by btnSave. The timer and next
            ' ID are parsed as decimal, matching how they were saved.
            M.Format = m_BBF.Hex2Byte(VM.Get(MsgData(I) & ".Format", "FF"))
            M.MessageTimer = CInt(VM.Get(MsgData(I) & ".Timer", "0"))
            M.NextMessageID = CByte(VM.Get(MsgData(I) & ".NextMsg", "0"))
            M.EncodedText = VM.Get(MsgData(I) & ".EncodedText", "")
            'Build list item
            listItem = New ListViewItem(MsgData(I))
            listItem.SubItems.Add("")
            listItem.SubItems.Add("")
            listItem.SubItems.Add("")
            listItem.SubItems.Add("")
            If M.Format = 255 Then
                listItem.SubItems(1).Text = "Disabled"
            Else
                listItem.SubItems(1).Text = M.Format - &H7F
            End If
            listItem.SubItems(2).Text = M.MessageTimer
            listItem.SubItems(3).Text = M.NextMessageID
            listItem.SubItems(4).Text = BuildDisplayText(M.EncodedText)
            'Add the msg to the collection
            m_MsgStore.Add(M)

            'Flag message as changed
            listItem.ForeColor = Color.Red
            'Add item to listview
            lstMsgs.Items.Add(listItem)

        Next

        'Enable button
        btnWriteMessages.Enabled = True
        ' Both write buttons are enabled because every loaded row is marked for writing.
        btnWriteAll.Enabled = True
    End Sub

    Private Sub lstMsgs_ItemMouseHover(sender As System.Object, e As System.Windows.Forms.ListViewItemMouseHoverEventArgs) Handles lstMsgs.ItemMouseHover
        Dim Rw As ListViewItem

        Rw = e.Item
    End Sub

    ''' <summary>
    ''' Shows the text of a row's next message in the status bar while the pointer is over the
    ''' next-message column of an enabled row with a next ID above 0. In all other cases the status
    ''' text is cleared.
    ''' </summary>
    Private Sub lstMsgs_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lstMsgs.MouseMove
        Dim Rw As ListViewItem
        Dim M As TextMessage
        Dim MsgID As Integer
        Dim SX As Integer
        Dim EX As Integer

        Rw = lstMsgs.GetItemAt(e.X, e.Y)
        If Rw Is Nothing Then Exit Sub

        MsgID = CInt(Rw.SubItems(0).Text)
        M = m_MsgStore.TextMessage(MsgID)
        ' And evaluates both comparisons here. The hint appears only when the format is not 255
        ' and a next message is set.
        If M.Format < 255 And M.NextMessageID > 0 Then
            ' The column's x-range comes from summing the first three column widths. With widths
            ' 40, 60 and 50 the column starts at 150, and if it is 70 wide it ends at 220.
            SX = lstMsgs.Columns(0).Width + lstMsgs.Columns(1).Width + lstMsgs.Columns(2).Width
            EX = SX + lstMsgs.Columns(3).Width

            If e.X >= SX And e.X <= EX Then
                ' The ID shown in column 3 is looked up in the store to fetch the next message's
                ' text.
                MsgID = CInt(Rw.SubItems(3).Text)
                M = m_MsgStore.TextMessage(MsgID)
                tssStatus.Text = "Next Message: " & BuildDisplayText(M.EncodedText)
            Else
                tssStatus.Text = ""
            End If
        Else
            tssStatus.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Finds the display by trying each baud rate from fastest to slowest and stopping at the first
    ''' one where IdentifyCommsChannel reports interface 1 or 2. It then reads identity, bounds, DIP
    ''' switch and inventory at that rate. The rate and slot count it stores are what every other
    ''' handler uses.
    ''' </summary>
    Private Sub btnConnect_Click(sender As System.Object, e As System.EventArgs) Handles btnConnect.Click
        Dim I As Integer
        Dim Found As Boolean
        Dim FWID As Byte

        Try
            If m_Running Then Exit Sub
            m_Running = True

            'Delete any pre-existing object
            m_TitanViaSerial = New TitanDriver.TransactorSerial(cboPorts.Text, m_Baud, m_ConnectionTimeout)
            Found = False
            ' FWID starts at &HFF, the same value IdentifyCommsChannel returns when it fails.
            FWID = &HFF

            'Reset progress bar
            tssProgress.Maximum = m_BaudTable.Length
            tssProgress.Value = 0
            tssStatus.Text = "Searching for display, please wait"

            'Go and look for a display
            For I = m_BaudTable.Length - 1 To 0 Step -1
                'Update progress bar
                tssProgress.Value = m_BaudTable.Length - I
                Application.DoEvents()
                ' The same transactor is reconfigured for each rate rather than rebuilt. The
                ' progress value set above counts tries: I = 7 (38400) gives 1 and I = 0 (300)
                ' gives 8, the Maximum.
                m_TitanViaSerial.Reconfigure(cboPorts.Text, m_BaudTable(I), m_ConnectionTimeout)
                'Attempt to open the requested comms port
                If m_TitanViaSerial.Open() Then
                    'OK so we got a chance if it responds we'll assume it's working ok at this baud rate
                    FWID = IdentifyCommsChannel()
                    'FWID = 1 for RS485, 2 = RS232, else error or not-recoginised
                    If FWID > 0 AndAlso FWID < 3 Then
                        Found = True
                        m_ConnectedBaudRate = m_BaudTable(I)
                        lblConnectAt.Text = "Connected at " & m_ConnectedBaudRate
                        If FWID = 2 Then
                            'RS232 interface is connected
                            lblConnectAt.Text &= " using RS232 interface"
                            cboBaud_232.SelectedIndex = I
                        ElseIf FWID = 1 Then
                            'RS485 interface is connected
                            lblConnectAt.Text &= " using RS485 interface"
                            cboBaud_485.SelectedIndex = I
                        End If
                        Exit For
                    End If
                Else
                    ' A port that will not open ends the whole search at that rate. An opened port
                    ' that gives no valid identity instead moves on to the next rate.
                    m_ConnectedBaudRate = -1
                    lblConnectAt.Text = "Not Connected"
                    MsgBox(m_TitanViaSerial.LastError)
                    m_TitanViaSerial.Close()
                    'Update prgbar
                    tssStatus.Text = ""
                    m_Running = False
                    Exit Sub
                End If
            Next

            ' Reached after all eight rates were tried without a valid identity. The connected
            ' rate is left as it was before the search.
            If Not Found Then
                lblConnectAt.Text = "Not Connected"
                MsgBox("A display was not found on " & cboPorts.Text, MsgBoxStyle.Exclamation, "Error")
                m_TitanViaSerial.Close()
                tssStatus.Text = ""
                m_Running = False
                Exit Sub
            End If

            'Get system info and display it
            lblFW.Text = "Display Info: " & ReadDisplayIdentity()
            lblBounds.Text = "Display Size: " & ReadDisplayBounds()

            'Check if the display is a DLV by checking the dip switch setting
            'If so the add DLV telling to the message display bounds text
            m_DIP_Switch = ReadSwitchSetting()
            If m_DIP_Switch > -1 Then
                If (m_DIP_Switch And &H40) > 0 Then lblBounds.Text &= " (DLV)"
            End If

            'Get the actual size of the message store in the sign
            Dim IStr As String = ReadDisplayInventory()
            ' The slot count is the last two hex characters of the eight-character inventory field
            ' (characters 11-18 of the reply).
            m_MsgStoreLength = m_BBF.Hex2Int32(Microsoft.VisualBasic.Right(IStr, 2))
            lblBounds.Text &= ", " & "Storage capacity for " & m_MsgStoreLength & " Messages"

            'OK now close the com port
            m_TitanViaSerial.Close()
            ' The write-settings button stays disabled until ReadSettings completes on this
            ' connection.
            btnWriteSettings.Enabled = False

            'Update progress area
            tssProgress.Value = 0
            tssStatus.Text = ""
            m_Running = False
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
            m_Running = False
        End Try

    End Sub

    Private Sub mnuExit_Click(sender As System.Object, e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Restores factory defaults on the sign and then commits them with WriteNV1. LoadDefaults
    ''' shows its own failure box, and the commit is skipped when LoadDefaults returns False.
    ''' </summary>
    Private Sub cmuDisplayDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmuDisplayDefaults.Click
        Dim Res As Boolean

        Try
            If m_Running Then Exit Sub
            m_Running = True

            'Delete any pre-existing object
            m_TitanViaSerial = New TitanDriver.TransactorSerial(cboPorts.Text, m_ConnectedBaudRate, m_ConnectionTimeout)

            'Attempt to open the requested comms port
            If Not m_TitanViaSerial.Open() Then
                MsgBox(m_TitanViaSerial.LastError)
                'Update progress status
                m_Running = False
                Exit Sub
            End If

            Res = LoadDefaults()
            If Res Then Res = WriteNV1()

            m_TitanViaSerial.Close()
            m_Running = False
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
            m_Running = False
        End Try

    End Sub

    ''' <summary>
    ''' Fills the settings tab from the sign: startup message, beep flag, rotation speed, operating
    ''' mode, and the comms parameters of both interfaces, each read with its own request. A control
    ''' is updated only when its reply is valid, where 255 or a BaudID of 8 or more means failure.
    ''' btnWriteSettings is enabled only when the whole sequence runs without an exception.
    ''' </summary>
    Private Sub ReadSettings()
        'Business as usual reading settings
        Dim StartMsgID As Byte
        Dim BeepAtStartup As Byte
        Dim RotationSpeed As Byte
        Dim OperatingMode As Byte
        Dim Params As CommsParams
        Dim I As Integer

        Try
            If m_Running Then Exit Sub
            m_Running = True

            'Delete any pre-existing object
            m_TitanViaSerial = New TitanDriver.TransactorSerial(cboPorts.Text, m_ConnectedBaudRate, m_ConnectionTimeout)
            'Attempt to open the requested comms port
            If Not m_TitanViaSerial.Open() Then
                MsgBox(m_TitanViaSerial.LastError)
                m_Running = False
                Exit Sub
            End If

            'Get start message of display
            StartMsgID = ReadStartupMessageID()
            Dim SMsg As String = CStr(StartMsgID)
            If m_Tracing.Messaging Then m_Tracer.Write("Read start message ID as : " & SMsg, False)

            ' 255 is the failure value of ReadStartupMessageID, so on failure the combobox keeps
            ' its previous contents.
            If StartMsgID < 255 Then
                'Update combo box
                Dim N As Integer = -1
                cboStartupMsgID.Items.Clear()
                ' Items 0 to m_MsgStoreLength are added, so each item's index equals its value and
                ' N ends up as the startup ID. When the ID is above the capacity, N stays -1, and
                ' the Text assignment below still sets the shown value.
                For I = 0 To m_MsgStoreLength
                    cboStartupMsgID.Items.Add(CStr(I))
                    If CStr(I) = SMsg Then N = I
                Next
                cboStartupMsgID.SelectedIndex = N
                cboStartupMsgID.Text = SMsg
                cboStartupMsgID.Invalidate()
                Application.DoEvents()
            End If

            'Get beep at startup flag status
            BeepAtStartup = ReadBeepAtStartupFlag()
            ' 0 unchecks the box, and any other value except the 255 failure value checks it.
            If BeepAtStartup < 255 Then
                If BeepAtStartup = 0 Then
                    cbxBeepAtStartup.Checked = False
                Else
                    cbxBeepAtStartup.Checked = True
                End If
            End If


            'Get the Rotation Speed
            RotationSpeed = ReadRotationSpeed()
            ' Values above 4, including the 255 failure value, fall back to index 1, which keeps
            ' the selected index at most 4.
            If RotationSpeed > 4 Then RotationSpeed = 1
            cboRotationSpeed.SelectedIndex = RotationSpeed

            'Get operating mode
            OperatingMode = ReadOperatingMode()
            ' Shown as two hex digits, so 5 becomes 05. WriteSettings parses the text back with
            ' Hex2Byte.
            If OperatingMode < 255 Then tbxOperatingMode.Text = Hex(OperatingMode).PadLeft(2, "0")

            Params = ReadCommsParams_485()
            ' A BaudID below 8 is both a valid index into the eight-entry baud table and proof of
            ' a successful read, since a failed read leaves 255.
            If Params.BaudID < 8 Then
                cboBaud_485.SelectedIndex = Params.BaudID
                ' Device address 1 maps to combobox index 0, matching the 1-247 list built in
                ' frmMain_Load.
                cboAddr_485.SelectedIndex = Params.DeviceAddr - 1
                tbxRspDel_485.Text = CStr(Params.ResponseDelay)
            End If

            Params = ReadCommsParams_232()
            If Params.BaudID < 8 Then
                cboBaud_232.SelectedIndex = Params.BaudID
                cboAddr_232.SelectedIndex = Params.DeviceAddr - 1
                tbxRspDel_232.Text = CStr(Params.ResponseDelay)
            End If

            btnWriteSettings.Enabled = True
            m_TitanViaSerial.Close()
            m_Running = False

        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
            m_Running = False
        End Try
    End Sub

    Private Sub btnReadSettings_Click(sender As System.Object, e As System.EventArgs) Handles btnReadSettings.Click

        ReadSettings()

    End Sub

    ''' <summary>
    ''' Sends every setting on the form to the sign and commits it with WriteNV1. Individual
    ''' failures do not stop the sequence; their texts are collected in ErrStr for a single summary
    ''' box. CByte throws on empty or non-numeric text or on values above 255, and that ends the
    ''' sequence in the Catch before WriteNV1 runs.
    ''' </summary>
    Private Sub WriteSettings(ByVal ShowRebootPrompt As Boolean)
        Dim ErrStr As String
        Dim StartMsgID As Byte
        Dim BeepAtStartup As Byte
        Dim Params As CommsParams


        Try
            'Start
            ErrStr = ""
            If m_Running Then Exit Sub
            m_Running = True

            'Delete any pre-existing object
            m_TitanViaSerial = New TitanDriver.TransactorSerial(cboPorts.Text, m_ConnectedBaudRate, m_ConnectionTimeout)
            'Attempt to open the requested comms port
            If Not m_TitanViaSerial.Open() Then
                MsgBox(m_TitanViaSerial.LastError)
                m_Running = False
                Exit Sub
            End If

            ' An empty startup ID is written as 0, and 0 is also shown in the box.
            If cboStartupMsgID.Text = "" Then cboStartupMsgID.Text = "0"
            StartMsgID = CByte(cboStartupMsgID.Text)
            If Not WriteStartupMessageID(StartMsgID) Then
                ErrStr &= "An error occurred writing the Startup Message ID" & vbCrLf
            End If

            'Write beep at startup flag status
            BeepAtStartup = 0
            If cbxBeepAtStartup.Checked Then BeepAtStartup = 1
            If Not WriteBeepAtStartupFlag(BeepAtStartup) Then
                ErrStr &= "An error occurred writing the Beep at Startup state" & vbCrLf
            End If
            ' An empty operating mode is written as 00, and 00 is also shown in the box.
            If tbxOperatingMode.Text = "" Then tbxOperatingMode.Text = "00"
            If Not WriteOperatingMode(m_BBF.Hex2Byte(tbxOperatingMode.Text)) Then
                ErrStr &= "An error occurred writing the Operating Mode" & vbCrLf
            End If

            ' The rotation speed is the combobox index itself, matching how ReadSettings selects
            ' it.
            If Not WriteRotationSpeed(CByte(cboRotationSpeed.SelectedIndex)) Then
                ErrStr &= "An error occurred writing the Rotation Speed" & vbCrLf
            End If

            'Write RS485 data
            Params.BaudID = cboBaud_485.SelectedIndex
            ' The address is the combobox index plus 1, the reverse of ReadSettings. A combobox
            ' with no selection gives -1, which throws when assigned to these Byte fields.
            Params.DeviceAddr = cboAddr_485.SelectedIndex + 1
            ' Start and end characters are parsed as numbers from the combobox text.
            Params.StartChar = CByte(cboStart_485.Text)
            Params.EndChar = CByte(cboEnd_485.Text)
            Params.ResponseDelay = CByte(tbxRspDel_485.Text)
            If Not WriteCommsParams_485(Params) Then
                ErrStr &= "An error occurred writing the RS485 parameters" & vbCrLf
            End If

            'Write RS232 data
            Params.BaudID = cboBaud_232.SelectedIndex
            Params.DeviceAddr = cboAddr_232.SelectedIndex + 1
            Params.StartChar = CByte(cboStart_232.Text)
            Params.EndChar = CByte(cboEnd_232.Text)
            Params.ResponseDelay = CByte(tbxRspDel_232.Text)
            If Not WriteCommsParams_232(Params) Then
                ErrStr &= "An error occurred writing the RS232 parameters" & vbCrLf
            End If

            ' WriteNV1 runs last so that all the values written above are in place when it
            ' commits.
            If Not WriteNV1() Then
                ErrStr &= "An error occurred committing saved data to non-volatile memory" & vbCrLf
            End If

            If ErrStr.Length > 0 Then
                MsgBox(ErrStr, MsgBoxStyle.Exclamation, "Data may not have been saved correctly")
            End If

            ' The reboot prompt is shown whenever requested, even after errors, because the
            ' summary box above has already reported them.
            If ShowRebootPrompt Then MsgBox("Please reboot the display" & vbCrLf & _
                                            "to finalise the changes" & vbCrLf & "and then re-connect", MsgBoxStyle.Information, "Display Reboot required")
            m_TitanViaSerial.Close()
            m_Running = False
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
            m_Running = False
        End Try
    End Sub

    Private Sub btnWriteSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWriteSettings.Click
        WriteSettings(True)
    End Sub

    Private Sub btnLineTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineTest.Click
        Dim ErrStr As String
        Dim TestMode As Byte

        Try
            ErrStr = ""
            If m_Running Then Exit Sub
            m_Running = True

            'Delete any pre-existing object
            m_TitanViaSerial = New TitanDriver.TransactorSerial(cboPorts.Text, m_ConnectedBaudRate, m_ConnectionTimeout)
            'Attempt to open the requested comms port
            If Not m_TitanViaSerial.Open() Then
                MsgBox(m_TitanViaSerial.LastError)
                m_Running = False
                Exit Sub
            End If

            TestMode = 0

            If (rtbTestLineClear.Checked) Then
                If Not WriteDisplayClear() Then
                    MsgBox("Clear Display Failed")
                End If
            Else
                If (rtbTestLine1.Checked) Then
                    TestMode = &H80
                ElseIf (rtbTestLine2.Checked) Then
                    TestMode = &H81
                ElseIf (rtbTestLine3.Checked) Then
                    TestMode = &H82
                ElseIf (rtbTestLine4.Checked) Then
                    TestMode = &H83
                End If
                If Not WriteDisplayTestMode(TestMode) Then MsgBox("Line Test Failed")
            End If

            m_TitanViaSerial.Close()
            m_Running = False
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
            m_Running = False
        End Try
    End Sub

    Private Sub ShowTraceToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ShowTraceToolStripMenuItem.Click
        m_Tracer.Show()
    End Sub

    ''' <summary>
    ''' Reuses the existing transactor and builds one at m_Baud only when none exists. It closes the
    ''' port if already connected and then reopens it. On an open failure the error comes back
    ''' through ErrorMsg and the result is False. An exception is reported by TraceError and also
    ''' returns False, leaving ErrorMsg unchanged.
    ''' </summary>
    Private Function OpenCommsPort(ByRef ErrorMsg As String) As Boolean
        Try
            If m_TitanViaSerial Is Nothing Then
                m_TitanViaSerial = New TitanDriver.TransactorSerial(cboPorts.Text, m_Baud, m_ConnectionTimeout)
            End If
            If m_TitanViaSerial.Connected Then m_TitanViaSerial.Close()
            'Attempt to open the requested comms port
            If Not m_TitanViaSerial.Open() Then
                ErrorMsg = m_TitanViaSerial.LastError
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            If Not m_TitanViaSerial Is Nothing Then m_TitanViaSerial.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Closes the transactor if one exists and reports any exception instead of passing it on.
    ''' </summary>
    Private Sub CloseCommsPort()
        Try
            If Not m_TitanViaSerial Is Nothing Then m_TitanViaSerial.Close()
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Converts a frame to text by mapping each byte with Chr, skipping index 0 and the last used
    ''' byte. For STX + "F90A" + ETX, Used is 6 and the loop copies indexes 1 to 4, giving "F90A". A
    ''' buffer of two bytes or fewer gives an empty string.
    ''' </summary>
    Private Function ByteBufferToString(ByVal Rsp As ByteBuffer) As String
        Dim R As String = ""
        Dim I As Integer

        'Skip the start and end characters
        For I = 1 To Rsp.Used() - 2
            R &= Chr(Rsp.Data()(I))
        Next
        Return R
    End Function

    ''' <summary>
    ''' Shows a message on the sign right away with the 990003 request. The request carries format,
    ''' timer, next ID and text in the same layout as the slot write, but with no slot number. A
    ''' failed transaction is reported in a box, and a successful reply is only traced.
    ''' </summary>
    Private Sub SendMessageToSign(ByVal Fmt As Byte, ByVal Tmr As Integer, ByVal NextMsg As Byte, ByVal MsgText As String)
        Dim Request As ByteBuffer
        Dim Response As ByteBuffer

        Try
            ' A running read, write or clear keeps its guard; the message is simply not shown.
            If m_Running Then
                Exit Sub
            End If

            m_TitanViaSerial = New TitanDriver.TransactorSerial(cboPorts.Text, m_ConnectedBaudRate, m_ConnectionTimeout)
            'Attempt to open the requested comms port
            If Not m_TitanViaSerial.Open() Then
                MsgBox(m_TitanViaSerial.LastError)
                Exit Sub
            End If

            Request = New ByteBuffer
            Response = New ByteBuffer

            'Build display message request
            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("990003")
            Request.Append(Hex(Fmt).PadLeft(2, "0"))
            Request.Append(Hex(Tmr).PadLeft(4, "0"))
            Request.Append(Hex(NextMsg).PadLeft(2, "0"))
            Request.Append(MsgText)
            Request.Append(ASCII.A_ETX)
            If m_Tracing.Messaging Then m_Tracer.WriteLine("Tx: " & ByteBufferToString(Request), False)
            If Not m_TitanViaSerial.Transact(Request, Response) Then
                MsgBox("Transaction Failed")
            ElseIf m_Tracing.Messaging Then
                m_Tracer.WriteLine("Rx: " & ByteBufferToString(Response), False)
            End If
            m_TitanViaSerial.Close()
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Sends the single-slot read request also built in btnReadAllMsgs and leaves the reply in
    ''' Response. Both frames are traced when messaging trace is on.
    ''' </summary>
    Private Function ReadMessageFromSign(ByVal Slot As Byte, ByRef Response As ByteBuffer) As Boolean
        Dim R As Boolean
        Dim Request As New ByteBuffer

        Request.Append(ASCII.A_STX)
        Request.Append("F9")
        Request.Append(cboAddr.Text)
        Request.Append("9B0001")
        Request.Append(Hex(Slot).PadLeft(2, "0"))
        Request.Append(ASCII.A_ETX)
        If m_Tracing.Messaging Then m_Tracer.WriteLine("Tx: " & ByteBufferToString(Request), False)
        If m_TitanViaSerial.Transact(Request, Response) Then
            If m_Tracing.Messaging Then m_Tracer.WriteLine("Rx: " & ByteBufferToString(Response), False)
        End If
        Return R
    End Function

    ''' <summary>
    ''' Sends the 490001 request. It returns True only for a 00 status and shows the same box for a
    ''' failed transaction and a bad status. WriteSettings, LoadDefaults and cmuDisplayDefaults all
    ''' call it after their writes.
    ''' </summary>
    Private Function WriteNV1() As Boolean
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            'Commit settings to non-volatile memory
            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("490001")
            Request.Append(ASCII.A_ETX)
            If m_Tracing.Messaging Then m_Tracer.WriteLine("Commit NV Tx: " & ByteBufferToString(Request), False)
            If Not m_TitanViaSerial.Transact(Request, Response) Then
                MsgBox("Failed to save defaults")
                Return False
            End If
            Dim RSP As String = ByteBufferToString(Response)
            If m_Tracing.Messaging Then m_Tracer.WriteLine("Commit NV Rx: " & RSP, False)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to save defaults")
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends the 480001 request. It returns True only for a 00 status and shows one box on either
    ''' kind of failure.
    ''' </summary>
    Private Function ReloadNV1() As Boolean
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            'Reload settings from non-volatile memory
            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("480001")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then
                MsgBox("Failed to reload settings")
                Return False
            End If
            If Not Mid(ByteBufferToString(Response), 9, 2).Equals("00") Then
                MsgBox("Failed to reload settings")
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends the 4B0001 request, then in test mode sets startup message 1, then commits with
    ''' WriteNV1. Each step runs even when an earlier one failed, and Res collects the outcome so
    ''' only one box is shown. The status test reads Response whether or not Transact succeeded.
    ''' </summary>
    Private Function LoadDefaults() As Boolean
        Try
            Dim Res As Boolean = True
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            'Load factory defaults
            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("4B0001")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Res = False
            If Not Mid(ByteBufferToString(Response), 9, 2).Equals("00") Then Res = False
            ' AndAlso skips the startup write entirely outside test mode, so it cannot affect Res
            ' there.
            If m_LELMODE AndAlso Not WriteStartupMessageID(1) Then Res = False
            If Not WriteNV1() Then Res = False
            If Not Res Then
                MsgBox("Failed to load defaults")
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes one slot with 650001 followed by the slot as two hex digits, so slot 60 is sent as
    ''' 3C. It returns True only for a 00 status, and it closes the port when the transaction itself
    ''' fails.
    ''' </summary>
    Private Function DeleteMessage(ByVal MsgID As Byte) As Boolean
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("650001")
            Request.Append(Hex(MsgID).PadLeft(2, "0"))
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then
                MsgBox("Failed to delete message " & CStr(MsgID))
                m_TitanViaSerial.Close()
                Return False
            End If
            If Not Mid(ByteBufferToString(Response), 9, 2).Equals("00") Then
                MsgBox("Failed to load defaults")
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the DIP switch byte from characters 11-12 as an Integer, so that -1 can signal
    ''' failure without matching any byte value.
    ''' </summary>
    Private Function ReadSwitchSetting() As Integer
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("030001")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return -1
            Dim RSP As String = ByteBufferToString(Response)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to read DIP Switch Setting")
                Return -1
            End If
            Return m_BBF.Hex2Int32(Mid(RSP, 11, 2))
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns characters 11-18 of the reply, or the text Error on failure. btnConnect takes the
    ''' last two characters of this result as the slot count.
    ''' </summary>
    Private Function ReadDisplayInventory() As String
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("040001")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return "Error"
            Dim RSP As String = ByteBufferToString(Response)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to read display inventory")
                m_TitanViaSerial.Close()
                Return "Error"
            End If
            Return Mid(RSP, 11, 8)
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Returns everything from character 11 up to, but not including, the last two characters. For
    ''' a 30-character reply that is characters 11-28, which is 18 characters.
    ''' </summary>
    Private Function ReadDisplayIdentity() As String
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("300001")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return "Error"
            Dim RSP As String = ByteBufferToString(Response)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to read display identity")
                m_TitanViaSerial.Close()
                Return "Error"
            End If
            Return Mid(RSP, 11, RSP.Length - 12)
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Width and height are four hex characters each, at 11-14 and 15-18. The shared fields are
    ''' zeroed before the request, so any failure leaves 0 x 0 for the edit dialog and returns the
    ''' text Error for the label.
    ''' </summary>
    Private Function ReadDisplayBounds() As String
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("020001")
            Request.Append(ASCII.A_ETX)
            m_DisplayWidth = 0
            m_DisplayHeight = 0
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return "Error"
            Dim RSP As String = ByteBufferToString(Response)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to read message display bounds")
                m_TitanViaSerial.Close()
                Return "Error"
            End If
            Dim W As Integer = m_BBF.Hex2Int32(Mid(RSP, 11, 4))
            Dim H As Integer = m_BBF.Hex2Int32(Mid(RSP, 15, 4))
            m_DisplayWidth = W
            m_DisplayHeight = H
            Return W & " x " & H
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            m_TitanViaSerial.Close()
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Returns the speed byte from characters 11-12, or 255 on failure. ReadSettings maps 255, like
    ''' any value above 4, to index 1.
    ''' </summary>
    Private Function ReadRotationSpeed() As Byte
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("460001")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return 255
            Dim RSP As String = ByteBufferToString(Response)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to read Rotation Speed")
                Return 255
            End If
            Return m_BBF.Hex2Byte(Mid(RSP, 11, 2))
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return 255
        End Try
    End Function

    ''' <summary>
    ''' Sends the speed as two hex digits after 470001 and returns True only on a 00 status. Both
    ''' frames are traced when messaging trace is on.
    ''' </summary>
    Private Function WriteRotationSpeed(ByVal Speed As Byte) As Boolean
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("470001")
            Request.Append(Hex(Speed).PadLeft(2, "0"))
            Request.Append(ASCII.A_ETX)
            If m_Tracing.Messaging Then m_Tracer.WriteLine("Set Speed Tx: " & ByteBufferToString(Request), False)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return False
            Dim RSP As String = ByteBufferToString(Response)
            If m_Tracing.Messaging Then m_Tracer.WriteLine("Set Speed Rx: " & RSP, False)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to write Rotation Speed")
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the startup slot from characters 11-12, or 255 on failure, which ReadSettings treats
    ''' as no value.
    ''' </summary>
    Private Function ReadStartupMessageID() As Byte
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("407001")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return 255
            Dim RSP As String = ByteBufferToString(Response)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to read Startup Message ID")
                Return 255
            End If
            Return m_BBF.Hex2Byte(Mid(RSP, 11, 2))
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return 255
        End Try
    End Function

    ''' <summary>
    ''' Sends the ID as two hex digits after 417001. LoadDefaults calls it with 1 in test mode, and
    ''' WriteSettings with the form's value.
    ''' </summary>
    Private Function WriteStartupMessageID(ByVal ID As Byte) As Boolean
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("417001")
            Request.Append(Hex(ID).PadLeft(2, "0"))
            Request.Append(ASCII.A_ETX)
            If m_Tracing.Messaging Then m_Tracer.WriteLine("Startup Message Tx: " & ByteBufferToString(Request), False)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return False
            Dim RSP As String = ByteBufferToString(Response)
            If m_Tracing.Messaging Then m_Tracer.WriteLine("Startup Message Rx: " & RSP, False)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to write Startup Message ID")
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the flag byte from characters 11-12, or 255 on failure, which ReadSettings ignores.
    ''' </summary>
    Private Function ReadBeepAtStartupFlag() As Byte
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("407101")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return 255
            Dim RSP As String = ByteBufferToString(Response)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to read Beep At Startup Status")
                Return 255
            End If
            Return m_BBF.Hex2Byte(Mid(RSP, 11, 2))
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return 255
        End Try
    End Function

    ''' <summary>
    ''' Sends the state as two hex digits after 417101. WriteSettings passes 1 when the checkbox is
    ''' ticked and 0 otherwise.
    ''' </summary>
    Private Function WriteBeepAtStartupFlag(ByVal State As Byte) As Boolean
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("417101")
            Request.Append(Hex(State).PadLeft(2, "0"))
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return False
            If Not Mid(ByteBufferToString(Response), 9, 2).Equals("00") Then
                MsgBox("Failed to read Operating Mode")
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the mode byte from characters 11-12, or 255 on failure. Because of that, a genuine
    ''' mode of 255 is never shown.
    ''' </summary>
    Private Function ReadOperatingMode() As Byte
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("40FE01")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return 255
            Dim RSP As String = ByteBufferToString(Response)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to read Operating Mode")
                Return 255
            End If
            Return m_BBF.Hex2Byte(Mid(RSP, 11, 2))
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return 255
        End Try
    End Function

    ''' <summary>
    ''' Sends the mode as two hex digits after 41FE01 and returns True only on a 00 status.
    ''' </summary>
    Private Function WriteOperatingMode(ByVal OperatingMode As Byte) As Boolean
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("41FE01")
            Request.Append(Hex(OperatingMode).PadLeft(2, "0"))
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return False
            If Not Mid(ByteBufferToString(Response), 9, 2).Equals("00") Then
                MsgBox("Failed to Write Operating Mode")
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Unlike the other requests, the data byte sits between E0 and 01 rather than after a
    ''' six-character code, so mode &amp;H81 is sent as E08101.
    ''' </summary>
    Private Function WriteDisplayTestMode(ByVal TestMode As Byte) As Boolean
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("E0")
            Request.Append(Hex(TestMode).PadLeft(2, "0"))
            Request.Append("01")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return False
            If Not Mid(ByteBufferToString(Response), 9, 2).Equals("00") Then
                MsgBox("Failed to Display Test Mode")
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends the 600001 request with no data and returns True only on a 00 status.
    ''' </summary>
    Private Function WriteDisplayClear() As Boolean
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("600001")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return False
            If Not Mid(ByteBufferToString(Response), 9, 2).Equals("00") Then
                MsgBox("Failed to Display Test Mode")
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Asks which interface answered and returns the byte at characters 11-12, which btnConnect
    ''' treats as 1 for RS485 and 2 for RS232, or 255 on failure. The request starts with two end
    ''' bytes ahead of the start byte. The receive buffers are flushed before each send so that
    ''' bytes left over from earlier tries at other rates are not read as the reply.
    ''' </summary>
    Private Function IdentifyCommsChannel() As Byte
        Try
            Dim RSP As String
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_ETX)
            Request.Append(ASCII.A_ETX)
            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("310003")
            Request.Append(ASCII.A_ETX)
            m_TitanViaSerial.FlushRxBuffers()
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return 255
            RSP = ByteBufferToString(Response)
            'Retry once if the response is not for this command
            If m_BBF.Hex2Byte(Mid(RSP, 5, 2)) <> &H31 Then
                ' Characters 5-6 of the reply are compared with 31, the code that sits at the same
                ' position in this request after F9 and the two-character address. On a mismatch
                ' the buffers are flushed and the same request is sent once more, and the second
                ' reply is used whatever it contains.
                m_TitanViaSerial.FlushRxBuffers()
                If Not m_TitanViaSerial.Transact(Request, Response) Then Return 255
            End If
            ' Converted again because the retry may have refilled Response.
            RSP = ByteBufferToString(Response)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to read Operating Mode")
                Return 255
            End If
            Return m_BBF.Hex2Byte(Mid(RSP, 11, 2))
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return 255
        End Try
    End Function

    ''' <summary>
    ''' Starts with BaudID and DeviceAddr at 255. A failed transaction, a bad status or an exception
    ''' therefore returns a value that ReadSettings rejects with its BaudID &lt; 8 test. On success,
    ''' the five fields are read from characters 11-20.
    ''' </summary>
    Private Function ReadCommsParams_485() As CommsParams
        Dim Params As CommsParams
        Params.BaudID = 255
        Params.DeviceAddr = 255

        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("420001")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return Params
            Dim RSP As String = ByteBufferToString(Response)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to read RS485 Parameters")
                Return Params
            End If
            Params.BaudID = m_BBF.Hex2Byte(Mid(RSP, 11, 2))
            Params.DeviceAddr = m_BBF.Hex2Byte(Mid(RSP, 13, 2))
            Params.StartChar = m_BBF.Hex2Byte(Mid(RSP, 15, 2))
            Params.EndChar = m_BBF.Hex2Byte(Mid(RSP, 17, 2))
            Params.ResponseDelay = m_BBF.Hex2Byte(Mid(RSP, 19, 2))
            Return Params
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return Params
        End Try
    End Function

    ''' <summary>
    ''' Sends the five fields as two hex digits each, in the order ReadCommsParams_485 reads them,
    ''' and returns True only on a 00 status.
    ''' </summary>
    Private Function WriteCommsParams_485(ByVal Params As CommsParams) As Boolean
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("430001")
            Request.Append(Hex(Params.BaudID).PadLeft(2, "0"))
            Request.Append(Hex(Params.DeviceAddr).PadLeft(2, "0"))
            Request.Append(Hex(Params.StartChar).PadLeft(2, "0"))
            Request.Append(Hex(Params.EndChar).PadLeft(2, "0"))
            Request.Append(Hex(Params.ResponseDelay).PadLeft(2, "0"))
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return False
            If Not Mid(ByteBufferToString(Response), 9, 2).Equals("00") Then
                MsgBox("Failed to write RS485 Parameters")
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same layout and 255 failure values as ReadCommsParams_485, but uses the 440001 request for
    ''' the RS232 interface.
    ''' </summary>
    Private Function ReadCommsParams_232() As CommsParams
        Dim Params As CommsParams
        Params.BaudID = 255
        Params.DeviceAddr = 255

        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("440001")
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return Params
            Dim RSP As String = ByteBufferToString(Response)
            If Not Mid(RSP, 9, 2).Equals("00") Then
                MsgBox("Failed to read RS232 Parameters")
                Return Params
            End If
            Params.BaudID = m_BBF.Hex2Byte(Mid(RSP, 11, 2))
            Params.DeviceAddr = m_BBF.Hex2Byte(Mid(RSP, 13, 2))
            Params.StartChar = m_BBF.Hex2Byte(Mid(RSP, 15, 2))
            Params.EndChar = m_BBF.Hex2Byte(Mid(RSP, 17, 2))
            Params.ResponseDelay = m_BBF.Hex2Byte(Mid(RSP, 19, 2))
            Return Params
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return Params
        End Try
    End Function

    ''' <summary>
    ''' Same field order as WriteCommsParams_485, but uses the 450001 request for the RS232
    ''' interface.
    ''' </summary>
    Private Function WriteCommsParams_232(ByVal Params As CommsParams) As Boolean
        Try
            Dim Response As New ByteBuffer
            Dim Request As New ByteBuffer

            Request.Append(ASCII.A_STX)
            Request.Append("F9")
            Request.Append(cboAddr.Text)
            Request.Append("450001")
            Request.Append(Hex(Params.BaudID).PadLeft(2, "0"))
            Request.Append(Hex(Params.DeviceAddr).PadLeft(2, "0"))
            Request.Append(Hex(Params.StartChar).PadLeft(2, "0"))
            Request.Append(Hex(Params.EndChar).PadLeft(2, "0"))
            Request.Append(Hex(Params.ResponseDelay).PadLeft(2, "0"))
            Request.Append(ASCII.A_ETX)
            If Not m_TitanViaSerial.Transact(Request, Response) Then Return False
            If Not Mid(ByteBufferToString(Response), 9, 2).Equals("00") Then
                MsgBox("Failed to write RS232 Parameters")
                Return False
            End If
            Return True
        Catch ex As Exception
            TraceError(ex, System.Reflection.MethodBase.GetCurrentMethod.ToString)
            Return False
        End Try
    End Function

End Class

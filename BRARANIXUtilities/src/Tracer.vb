Option Compare Text
Option Strict On
Option Explicit On

Imports System.Collections.Concurrent

Public Class Tracer

    Private m_TraceClosing As Boolean = False


    Private m_MaxTraceLength As Integer = 0


    ''' <summary>
    ''' Assign through TraceOptions, which rebuilds the field list and checkboxes. Setting this
    ''' Friend field directly skips that.
    ''' </summary>
    Friend m_TraceOptions As Object

    Private m_TraceSpec As List(Of FieldDetail)
    ''' <summary>
    ''' Set only when the options produced checkboxes. Show uses it to enable the Select All and
    ''' Deselect All menu items.
    ''' </summary>
    Private m_TraceOptionCount As Integer = 0

    Private m_Active As Boolean = False

    Private m_IncludeTimeStamp As Boolean = True

    Public Event ErrorWasDisplayed(ByVal Sender As Object)

    Private X1 As Integer
    Private Y1 As Integer
    Private WR As Rectangle

    '' <summary>Append text to the current contents of the TraceOutput textbox</summary>
    '' <param name="Value">The text to be appended</param>
    Private Sub TraceThis(ByVal Value As String)
        If TraceOutput IsNot Nothing Then
            TraceOutput.AppendText(Value)
            TraceOutput.ScrollToCaret()
        End If
    End Sub

    '' <summary>
    '' Before the Tracer Form is first shown it's smartest to go through a quick initialization process that includes constructing the trace filter options.
    '' I've put most of the work into the TraceOptions property (below) but it seems that the forms Load event is the first time the program has the 
    '' opportunity to generate dynamic controls.
    '' </summary>
    Private Sub TraceWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        RefreshDisplay()
        ' Queued traces wait in m_TraceQueue until this timer starts, so anything written before
        ' Load appears only after it.
        Timer1.Enabled = True

    End Sub

    '' <summary>
    '' Set the TraceOptions object
    '' This is a generic object that will be inspected through reflection to find all public Fields.
    '' These fields are assumed to be 'Trace Option' values of Boolean type.
    '' All of these public fields will have an associated FieldDescriptionAttribute to provide description data.
    '' For each public field a checkbox will be added to the screen and linked to the corresponding TraceOption field.
    '' The checkboxes are laid out top down.
    '' </summary>
    '' <value>The object to be inspected for public fields</value>
    Public Property TraceOptions() As Object
        Get
            Return m_TraceOptions
        End Get
        Set(ByVal value As Object)
            m_TraceOptions = value
            ' RefreshDisplay builds the checkboxes from this list. GetPublicFields runs before it,
            ' outside RefreshDisplay's Try.
            m_TraceSpec = GetPublicFields(m_TraceOptions)
            RefreshDisplay()
        End Set
    End Property

    '' <summary>
    '' Currently this only refreshes the check box options (extracted from the TraceOptions structure (if there is one).
    '' </summary>
    '' <remarks>This method should be called whenever a new TraceOptions object is assigned to the m_TraceOptions variable.</remarks>
    Private Sub RefreshDisplay()
        Try
            ' The checkboxes of an earlier call go first, so that a second call (the setter, then
            ' Load) does not lay a new set over them.
            For I As Integer = pnlOptions.Controls.Count - 1 To 0 Step -1
                If TypeOf pnlOptions.Controls(I).Tag Is FieldDetail Then pnlOptions.Controls(I).Dispose()
            Next
            If m_TraceSpec IsNot Nothing Then
                Dim AnyActive As Boolean = False
                gbxOptions.Visible = True

                Dim WidestCheckbox As Integer = 0
                Dim NextTop As Integer = 8
                If m_TraceSpec.Count > 0 Then
                    Dim SF As New System.Drawing.StringFormat
                    SF.SetTabStops(0.0F, {0.0F})
                    Dim G As Graphics = CreateGraphics()
                    Dim DisplayOptions As New SortedList(Of Integer, FieldDetail)
                    For Each TraceOption As FieldDetail In m_TraceSpec
                        ' SortedList.Add throws ArgumentException on a duplicate key. Two fields
                        ' with the same DisplayOrder therefore stop the layout here, and the Catch
                        ' traces it as an error. Attributes built with the one- or three-argument
                        ' constructors all have DisplayOrder 0, so at most one such field can be
                        ' used.
                        DisplayOptions.Add(TraceOption.DisplayOrder, TraceOption)
                    Next
                    m_TraceOptionCount = DisplayOptions.Count
                    For Each kvp As KeyValuePair(Of Integer, FieldDetail) In DisplayOptions
                        Dim F As FieldDetail = kvp.Value
                        Dim CB As New System.Windows.Forms.CheckBox
                        ' Width is the measured caption plus 25 pixels for the check glyph and
                        ' padding.
                        CB.Width = CInt(G.MeasureString(F.Description, CB.Font, 10000, SF).Width) + 25
                        If CB.Width > WidestCheckbox Then WidestCheckbox = CB.Width
                        CB.Parent = pnlOptions
                        CB.Left = 8
                        ' Checkboxes stack 20 pixels apart starting at y = 8, so the fourth sits
                        ' at 8 + 3 × 20 = 68.
                        CB.Top = NextTop
                        NextTop = NextTop + 20
                        CB.Text = F.Description
                        CB.Tag = F        ' The tag property allows us to save the associated TraceSpec, ie: the FieldDetail structure.
                        ' The field must be Boolean or convertible by CBool, or
                        ' InvalidCastException lands in the Catch. Checked is set before
                        ' AddHandler, so this initial value is not written back to the options
                        ' object.
                        CB.Checked = CBool(F.Value)
                        If CB.Checked = True Then AnyActive = True
                        CB.Name = F.Name
                        F.OwningCheckbox = CB
                        AddHandler CB.CheckedChanged, AddressOf CheckBoxChanged
                    Next
                    G.Dispose()
                    SF.Dispose()

                    gbxOptions.Top = MainMenu.Height + 4
                    ' Example: a widest checkbox of 150 gives a group box 175 wide. With a form
                    ' width of 800, the trace pane is then 800 − 175 − 32 = 593 wide.
                    gbxOptions.Width = WidestCheckbox + 25 ' width of the checkbox field plus 8 pixels left and let's put an equal border on the right hand side.
                    gbxOptions.Height = (StatusBar.Top - gbxOptions.Top) - 8

                    TraceOutput.Top = MainMenu.Height + 8
                    TraceOutput.Left = gbxOptions.Left + gbxOptions.Width + 8
                    TraceOutput.Width = Me.Width - gbxOptions.Width - 32

                    TraceOutput.Height = (StatusBar.Top - TraceOutput.Top) - 8

                    ' Any option that is already True turns tracing on. An all-False set leaves
                    ' Active unchanged.
                    If AnyActive Then Active = True
                    Return
                End If
            Else
                ' With no options object, the pane takes the full width and a forced message says
                ' so. An options object with no public fields takes neither branch and leaves the
                ' designed layout.
                gbxOptions.Visible = False
                TraceOutput.Top = MainMenu.Height + 8
                TraceOutput.Left = 8
                TraceOutput.Width = Me.Width - 24
                ' The second argument selects the AlwaysLogThisTrace overload, so this message
                ' shows even while tracing is off.
                Write("No Trace Specification Supplied" & vbCrLf, True)
            End If

        Catch ex As Exception
            TraceError(Err.Number, Err.Description, System.Reflection.MethodInfo.GetCurrentMethod.ToString)
        End Try


    End Sub

    Private Sub TraceError(ErrNum As Integer, ErrDesc As String, Method As String)
        Write("ERROR: " & ErrNum & " " & ErrDesc & " in " & Method & vbCrLf, True)
    End Sub

    Private Sub CheckBoxChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim CB As System.Windows.Forms.CheckBox = DirectCast(sender, System.Windows.Forms.CheckBox)
        Dim fi As System.Reflection.FieldInfo = DirectCast(DirectCast(CB.Tag, FieldDetail).PropertyObject, System.Reflection.FieldInfo)
        ' If the options object is a Structure, it was boxed when assigned. This then writes into
        ' the boxed copy held in m_TraceOptions, so read results back through TraceOptions, not
        ' through the caller's original variable.
        fi.SetValue(m_TraceOptions, CB.Checked)
        ' Checking any box turns tracing on; clearing boxes never turns it off.
        If CB.Checked = True Then Active = True
        CB.Refresh()
    End Sub

    '' <summary>Property: Maximum trace length in characters (Bytes).  Set to zero for no limit</summary>
    '' <returns>MaxTraceLength</returns>
    Public Property MaxTraceLength() As Integer
        Get
            Return m_MaxTraceLength
        End Get
        Set(ByVal value As Integer)
            m_MaxTraceLength = value
        End Set
    End Property

    '' <summary>
    '' If the content of the textbox plus the new trace length exceeds the configured MaximumTraceLength then
    '' delete enough characters at the start of the text to take off the excess
    '' </summary>
    Private Sub TruncateTrace(ByVal NewTraceLength As Integer)
        '' Only truncate if a MaxTraceLength has been specified
        If m_MaxTraceLength > 0 Then

            Dim TextLength As Integer = TraceOutput.TextLength
            If m_MaxTraceLength < TextLength + NewTraceLength Then
                Dim ExcessLength As Integer = NewTraceLength - (m_MaxTraceLength - TextLength)
                If ExcessLength > m_MaxTraceLength Then
                    TraceOutput.Clear()
                Else
                    Dim NewStart As Integer = InStr(ExcessLength, TraceOutput.Text, vbLf)
                    If NewStart > ExcessLength Then
                        TraceOutput.Text = TraceOutput.Text.Substring(NewStart)
                    Else
                        TraceOutput.Text = TraceOutput.Text.Substring(ExcessLength)
                    End If
                End If
            End If
        End If
    End Sub

    Public Property TraceClosing() As Boolean
        Get
            Return m_TraceClosing
        End Get
        Set(ByVal value As Boolean)
            m_TraceClosing = value
        End Set
    End Property

    Private Sub frmTrace_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If (Not Me.Disposing) AndAlso (Not Me.IsDisposed) Then
            ' Unless TraceClosing was set True first, a close is cancelled and the window only
            ' hides, keeping the form and its queue alive. Hide also turns tracing off.
            If m_TraceClosing = False Then
                e.Cancel = True
                Hide()
            End If
        End If

    End Sub

    '' <summary>Write an array of type string to the Trace buffer</summary>
    '' <param name="Array">Array of strings to be displayed</param>
    '' <param name="ElementsPerLine">Number of elements to be displayed on one line</param>
    '' <remarks>Version to be used for standard traces tied to specific TraceOptions</remarks>
    Public Sub WriteArray(ByVal Array() As String, ByVal ElementsPerLine As Integer)
        WriteArray(Array, ElementsPerLine, False)
    End Sub

    '' <summary>Write an array of type string to the Trace buffer</summary>
    '' <param name="Array">Array of strings to be displayed</param>
    '' <param name="ElementsPerLine">Number of elements to be displayed on one line</param>
    '' <param name="AlwaysLogThisTrace">True to display trace regardless of current TraceOption settings, False to only show when TraceOptions indicates that the trace should be written</param>
    Public Sub WriteArray(ByVal Array() As String, ByVal ElementsPerLine As Integer, ByVal AlwaysLogThisTrace As Boolean)

        If (m_Active = True) Or (AlwaysLogThisTrace = True) Then

            Dim i As Integer
            Dim TraceString As New System.Text.StringBuilder
            Dim iMax As Integer = UBound(Array)

            For i = 0 To iMax
                ' Right("00" & Hex(...), 2) always yields two digits: 10 becomes "0A" and 255
                ' becomes "FF".
                TraceString.Append(Strings.Right("00" & Hex(Array(i)), 2))
                If ElementsPerLine = 1 Then
                    TraceString.Append(vbCrLf)
                Else
                    ' A line break follows every ElementsPerLine-th element and the last one;
                    ' other elements are space-separated. Five elements at two per line give "01
                    ' 02", "03 04", "05".
                    If Int(CDbl(i + 1) / CDbl(ElementsPerLine)) = CDbl(i + 1) / CDbl(ElementsPerLine) Then
                        TraceString.Append(vbCrLf)
                    Else
                        If i < iMax Then ' Don't want a trailing space at the end of the line
                            TraceString.Append(" ")
                        Else
                            TraceString.Append(vbCrLf)
                        End If
                    End If
                End If
            Next i
            ' This goes through Write, so the dump gets the thread name and time stamp prefix.
            Write(TraceString.ToString, AlwaysLogThisTrace)
        End If

    End Sub

    '' <summary>Write first ByteCount elements of an array of type byte to the Trace buffer</summary>
    '' <param name="Array">Array of bytes to be displayed</param>
    '' <param name="ByteCount">Number of bytes to be displayed</param>
    '' <param name="ElementsPerLine">Number of elements to be displayed on one line</param>
    '' <remarks>Version to be used for standard traces tied to specific TraceOptions</remarks>
    Public Sub WriteArray(ByVal Array() As Byte, ByVal ByteCount As Integer, ByVal ElementsPerLine As Integer)
        WriteArray(Array, ByteCount, ElementsPerLine, False)
    End Sub

    '' <summary>Write first ByteCount elements of an array of type byte to the Trace buffer</summary>
    '' <param name="Array">Array of bytes to be displayed</param>
    '' <param name="ByteCount">Number of bytes to be displayed</param>
    '' <param name="ElementsPerLine">Number of elements to be displayed on one line</param>
    '' <param name="AlwaysLogThisTrace">True to display trace regardless of current TraceOption settings, False to only show when TraceOptions indicates that the trace should be written</param>
    Public Sub WriteArray(ByVal Array() As Byte, ByVal ByteCount As Integer, ByVal ElementsPerLine As Integer, ByVal AlwaysLogThisTrace As Boolean)

        If (m_Active = True) Or (AlwaysLogThisTrace = True) Then
            Dim i As Integer
            Dim ts As New System.Text.StringBuilder
            ' ByteCount must not exceed the array length, or Array(i) throws. A ByteCount of 0
            ' still writes the thread and time stamp prefix with no body.
            For i = 0 To ByteCount - 1
                ts.Append(Strings.Right("00" & Hex(Array(i)), 2))
                If ElementsPerLine = 1 Then
                    ts.Append(vbCrLf)
                Else
                    If Int(CDbl(i + 1) / CDbl(ElementsPerLine)) = CDbl(i + 1) / CDbl(ElementsPerLine) Then
                        ts.Append(vbCrLf)
                    Else
                        If i < ByteCount - 1 Then ' Don't want a trailing space at the end of the line
                            ts.Append(" ")
                        Else
                            ts.Append(vbCrLf)
                        End If
                    End If
                End If
            Next i
            Write(ts.ToString, AlwaysLogThisTrace)
        End If
    End Sub

    '' <summary>Write a trace line which optionally may include a time stamp and thread name</summary>
    '' <param name="TraceText">Text to be displayed</param>
    '' <remarks>Default trace adds appropriate End-Of-Line characters</remarks>
    Public Sub WriteLine(ByVal TraceText As String, Optional ByVal AlwaysLogThisTrace As Boolean = False)
        Write(TraceText & vbCrLf, AlwaysLogThisTrace)
    End Sub


    '' <summary>Write a trace to the Trace buffer without End-of-line characters, but including optional Time stamp and Thread name</summary>
    '' <param name="TraceText">Text to be displayed</param>
    '' <remarks>Use this to add to an existing line. Use WriteLine to add a new line.</remarks>
    Public Sub Write(ByVal TraceText As String, Optional ByVal AlwaysLogThisTrace As Boolean = False)
        If (m_Active = True) Or (AlwaysLogThisTrace = True) Then
            Dim t As New System.Text.StringBuilder
            ' Layout is thread name, line break, time stamp, then the text. An unnamed thread
            ' leaves just the line break.
            t.Append(System.Threading.Thread.CurrentThread.Name)
            t.Append(vbCrLf)
            If m_IncludeTimeStamp Then t.Append(IsoTimeStamp())
            ' Text starting with "{" is moved onto its own line, after the name and stamp.
            If TraceText.StartsWith("{") Then t.Append(vbCrLf)
            t.Append(TraceText)
            WriteCmd(t)
        End If
    End Sub

    '' <summary>Boolean switch to enable or disable appending a Time Stamp to each trace</summary>
    '' <returns>True if a time stamp is to be appended</returns>
    Public Property IncludeTimeStamp() As Boolean
        Get
            Return m_IncludeTimeStamp
        End Get
        Set(ByVal value As Boolean)
            m_IncludeTimeStamp = value
        End Set
    End Property

    '' <summary>Write a Trace to the Trace Output Buffer</summary>
    '' <param name="Trace">String Builder containing text to be displayed</param>
    '' <remarks>This version is called by all other write methods</remarks>
    Private Sub WriteCmd(ByVal Trace As System.Text.StringBuilder)
        WriteCmd(Trace.ToString)
    End Sub

    '' <summary>Write a Trace to the Trace Output Buffer</summary>
    '' <param name="Trace">String containing text to be displayed</param>
    '' <remarks>This version is called by all other write methods</remarks>
    Private Sub WriteCmd(ByVal Trace As String)
        DoTrace(Trace)
    End Sub

    '' <summary>ISO Formatted time stamp to be appended if required when triggered from WriteLine or Write Methods</summary>
    '' <returns>String time stamp</returns>
    Public Function IsoTimeStamp() As String
        ' Local time on a 24-hour clock with milliseconds. The trailing tab separates the stamp
        ' from the text that follows.
        Dim ts As String = (Format(Now, "yyyy-MM-dd HH:mm:ss.fff" & vbTab))
        Return ts
    End Function

    '' <summary>Write a Trace to the Trace Output Buffer</summary>
    '' <param name="TraceText">Text to be written to the output buffer</param>
    '' <param name="IsError">True if this trace is an Error; the ErrorWasDisplayed event is raised after it is written</param>
    '' <param name="LogAlways">True if the trace is to be written regardless of the current trace options State</param>
    Public Sub Write(ByVal TraceText As String, ByVal IsError As Boolean, ByVal LogAlways As Boolean)

        ' IsError alone forces output even while tracing is inactive.
        If (m_Active = True) Or (LogAlways = True) Or (IsError = True) Then
            Dim t As New System.Text.StringBuilder
            ' This overload orders it as time stamp, thread name, " - ", then the text, with no
            ' line break after the name.
            If m_IncludeTimeStamp = True Then t.Append(IsoTimeStamp)
            t.Append(System.Threading.Thread.CurrentThread.Name)
            t.Append(" - ")
            If TraceText.StartsWith("{") Then t.Append(vbCrLf)
            t.Append(TraceText)
            WriteCmd(t)
            If IsError Then
                ' The event is raised once the text is queued. The text only reaches the pane on a
                ' later Timer1 tick, so handlers cannot assume it is visible yet.
                RaiseEvent ErrorWasDisplayed(Me)
            End If
        End If
    End Sub

    '' <summary>Boolean property to turn trace output on or off</summary>
    '' <value>True to turn trace on, False to turn trace off</value>
    '' <returns>State of trace</returns>
    Public Property Active() As Boolean
        Get
            Return m_Active
        End Get
        Set(ByVal value As Boolean)

            ' The announcement is written with LogAlways before m_Active changes, so both the
            ' activation and de-activation messages appear whatever the old state.
            If (value = True) And (m_Active = False) Then
                Write("Trace Activated" & vbCrLf, False, True)
            Else
                If (value = False) And (m_Active = True) Then
                    Write("Trace De-activated" & vbCrLf, False, True)
                End If
            End If
            m_Active = value
        End Set
    End Property

    '' <summary>Enumerate all public Fields of an object together with the details of their FieldDescriptionAttribute</summary>
    '' <param name="Thing">Object to be inspected</param>
    '' <returns>List containing all Public Fields of the object</returns>
    '' <remarks>The list contains a FieldDetail object which includes the FieldInfo and the name and type of the field.</remarks>
    Public Function GetPublicFields(ByVal Thing As Object) As List(Of FieldDetail)

        Dim Fields As New List(Of FieldDetail)
        Dim ft As Type

        ' Thing must not be Nothing. GetFields() returns only public fields, instance and Shared
        ' alike, so the IsPublic test always passes.
        ft = Thing.GetType()
        Dim fia As System.Reflection.FieldInfo() = ft.GetFields()
        For Each fi As System.Reflection.FieldInfo In fia
            If fi.IsPublic Then
                Dim fd As New FieldDetail
                fd.PropertyObject = fi
                fd.Name = fi.Name
                fd.Type = fi.FieldType
                ' Value is read once here. Checkbox states come from this snapshot, not from later
                ' changes made to the options object elsewhere.
                fd.Value = fi.GetValue(Thing)
                ' Every public field must carry FieldDescriptionAttribute. Without it
                ' GetCustomAttribute returns Nothing and reading Description throws
                ' NullReferenceException. When this runs from the TraceOptions setter, that
                ' exception reaches the caller, because this call sits outside RefreshDisplay's
                ' Try.
                fd.Description = (CType(System.Attribute.GetCustomAttribute(fi, GetType(FieldDescriptionAttribute)), FieldDescriptionAttribute)).Description
                fd.IsSetAll = (CType(System.Attribute.GetCustomAttribute(fi, GetType(FieldDescriptionAttribute)), FieldDescriptionAttribute)).IncludeInSetAll
                fd.IsClearAll = (CType(System.Attribute.GetCustomAttribute(fi, GetType(FieldDescriptionAttribute)), FieldDescriptionAttribute)).IncludeInClearAll
                fd.DisplayOrder = (CType(System.Attribute.GetCustomAttribute(fi, GetType(FieldDescriptionAttribute)), FieldDescriptionAttribute)).DisplayOrder
                Fields.Add(fd)
            End If
        Next
        Return Fields
    End Function

    '' <summary>Clear all content in the Trace Window</summary>
    Private Sub cmuClearAllTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TraceOutput.Clear()
        While TraceOutput.CanUndo
            TraceOutput.ClearUndo()
        End While
    End Sub

#Region "Thread Safe Text Property"
    '' <summary>Delegate used to invoke the SetText method from any thread.</summary>
    Public Delegate Sub SetTextDelegate(ByVal Value As String)

    '' <summary>Thread safe version of get/set the caption text of the Trace Window</summary>
    '' <value>Text to be shown as the caption of the Trace Window</value>
    '' <returns>Caption text of the Trace Window</returns>
    Public Shadows Property Text() As String
        Get          '' This get is not thread safe
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            If Me.Disposing Then Exit Property
            If Me.InvokeRequired Then
                Me.Invoke(New SetTextDelegate(AddressOf SetText), New Object() {value})
                ' InvokeRequired is still True on the calling thread after Invoke returns, so
                ' every marshalled call like this one pauses the caller for 100 ms.
                If Me.InvokeRequired Then System.Threading.Thread.Sleep(100)
            Else
                MyBase.Text = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns RTF markup, not plain text.
    ''' </summary>
    Public Function GetTraceText() As String
        Return TraceOutput.Rtf
    End Function
#End Region

#Region "ThreadSafe Show"
    '' <summary>Thread-safe version to set the caption text of the Trace Window</summary>
    '' <param name="Value">Text to be shown as the caption of the Trace Window</param>
    '' <remarks>Derived from the part of it's safe counterpart Text().</remarks>
    Public Sub SetWindowText(ByVal Value As String)
        If Me.Disposing Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New SetTextDelegate(AddressOf SetText), New Object() {Value})
            If Me.InvokeRequired Then System.Threading.Thread.Sleep(100)
        Else
            Me.Text = Value
        End If
    End Sub
#End Region


    '' <summary>Set the caption text of the Trace Window.  Invoked on the thread that owns the form</summary>
    '' <param name="Value">The text to be displayed</param>
    Private Sub SetText(ByVal Value As String)
        Me.Text = Value
    End Sub

    '' <summary>Delegate that can be linked to a trace method so it can be invoked from any thread.</summary>
    Public Delegate Sub TraceDelegate(ByVal Value As String)

    '' <summary>Thread safe version of TraceThis, that is add A String to the existing content in the Trace Output window</summary>
    '' <param name="Value">The text to be added</param>
    '' <remarks>Thread safe counterpart of TraceThis()  Does not add time stamp or thread name, or end-of-line characters.  Use WriteLine or Write methods if these are required</remarks>
    Public Sub DoTrace(ByVal Value As String)
        If Me.Disposing Then Exit Sub
        Dim NewTrace As New TraceData
        NewTrace.TraceText = Value
        ' This only enqueues, so any thread may call it. The text is appended later by Timer1_Tick
        ' on the form's thread.
        m_TraceQueue.Enqueue(NewTrace)
    End Sub

    Public Class TraceData
        Public TraceText As String
    End Class
    Private m_TraceQueue As New ConcurrentQueue(Of TraceData)

    Private m_InTimer As Boolean = False

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The flag stops a nested tick from draining the queue while an earlier tick is still
        ' inside it.
        If m_InTimer Then Exit Sub
        m_InTimer = True
        Try
            ' Drains everything queued so far in one tick. Entries are dropped without display if
            ' the pane is gone.
            While m_TraceQueue.Count > 0
                Dim NewTrace As TraceData
                If m_TraceQueue.TryDequeue(NewTrace) Then
                    If (TraceOutput IsNot Nothing) AndAlso (Not TraceOutput.IsDisposed) Then
                        TruncateTrace(NewTrace.TraceText.Length)
                        TraceOutput.AppendText(NewTrace.TraceText)
                        TraceOutput.ScrollToCaret()
                    End If
                End If
            End While
        Catch ex As Exception

        End Try
        ' Reset outside the Try so that one failing append never leaves the timer locked out.
        m_InTimer = False
    End Sub

#Region "Show, Hide and BringToFront"
    '' <summary>Delegate that can be linked to the Show method so it can be invoked from any thread.</summary>
    '' <remarks>Enhanced version of base Form Show method which makes it irrelevant which thread Show is actually called from.</remarks>
    Public Delegate Sub ShowDelegate()

    '' <summary>Replace default form show method to make it thread safe</summary>
    '' <remarks>Link this default form show method to the actual show method that must run on the correct thread.</remarks>
    Public Overloads Sub Show()
        If Me.Disposing Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New ShowDelegate(AddressOf ShowMe))
            If Me.InvokeRequired Then System.Threading.Thread.Sleep(100)
        Else
            MyBase.Show()
            ' m_Active is set directly, bypassing Active, so showing the window writes no "Trace
            ' Activated" line.
            m_Active = True
            ' Select All and Deselect All are offered only when an options object produced at
            ' least one checkbox.
            If (m_TraceOptions Is Nothing) OrElse (m_TraceOptionCount = 0) Then
                mnu_SelectAll.Enabled = False
                mnu_DeselectAll.Enabled = False
            Else
                mnu_SelectAll.Enabled = True
                mnu_DeselectAll.Enabled = True
            End If
            BringMeToFront()
        End If
    End Sub

    '' <summary>Show the form from it's conrrect thread.</summary>
    '' <remarks>Base form Show method is disabled and replaced from within the ShowMe method - but that's being called from the relevant thread.</remarks>
    Public Sub ShowMe()
        MyBase.Show()
        m_Active = True
        If (m_TraceOptions Is Nothing) OrElse (m_TraceOptionCount = 0) Then
            mnu_SelectAll.Enabled = False
            mnu_DeselectAll.Enabled = False
        Else
            mnu_SelectAll.Enabled = True
            mnu_DeselectAll.Enabled = True
        End If
        BringMeToFront()
    End Sub


    '' <summary>Delegate that can be linked to the Hide method so that it can be invoked from any thread</summary>
    Public Delegate Sub HideDelegate()

    '' <summary>Supersede the normal hide command so that it can be called from any thread</summary>
    '' <remarks>Link this Hide method with the HideMe() method which will then be invoked from the relevant thread.</remarks>
    Public Overloads Sub Hide()
        If Me.Disposing Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New HideDelegate(AddressOf HideMe))
            If Me.InvokeRequired Then System.Threading.Thread.Sleep(100)
        Else
            MyBase.Hide()
            ' Hiding stops non-forced traces and, as with Show, writes no announcement.
            m_Active = False
        End If
    End Sub


    '' <summary>Finally the form gets to be hidden, provided its being called from the correct thread.</summary>
    '' <remarks>Base form Hide() is disabled by the overridden version and the base form hide is called from within this method which will be invoked on the correct thread</remarks>
    Public Sub HideMe()
        MyBase.Hide()
        m_Active = False
    End Sub

    '' <summary>Allow trace window to be brought to the front from any thread</summary>
    Public Delegate Sub BringToFrontDelegate()

    '' <summary>Thread safe version to bring Trace Window to the front</summary>
    '' <remarks>an alternate thread-safe version of the Show method.</remarks>
    Public Overloads Sub BringToFront()
        If Me.Disposing Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New BringToFrontDelegate(AddressOf BringMeToFront))
            If Me.InvokeRequired Then System.Threading.Thread.Sleep(100)
        Else
            MyBase.Show()
            BringMeToFront()
        End If
    End Sub

    Public Sub BringMeToFront()
        MyBase.BringToFront()
        ' Raising the window also turns tracing on.
        m_Active = True
    End Sub

#End Region

    '' <summary>Delegate defining the call used to invoke the SetAllOptions method from any thread.</summary>
    '' <param name="Value"></param>
    Public Delegate Sub SetAllDelegate(ByVal Value As Boolean)

#Region "Set All Options"
    '' <summary>Set (if Value=True) or Clear (if False) all options in the Option Checkbox group</summary>
    '' <param name="Value">True to set all options, False to clear all.</param>
    Public Sub SetAll(ByVal Value As Boolean)
        If Me.Disposing Then Exit Sub
        If Me.InvokeRequired Then
            Me.Invoke(New SetAllDelegate(AddressOf SetAllOptions), New Object() {Value})
            If Me.InvokeRequired Then System.Threading.Thread.Sleep(100)
        Else
            SetAllOptions(Value)
        End If
    End Sub

    '' <summary>Set (if Value=True) or Clear (if False) all options in the Option Checkbox group</summary>
    '' <param name="NewValue">True to set all options, False to clear all.</param>
    '' <remarks>This method is a private method that is actually called from the Set/Clear thread-safe method</remarks>
    Private Sub SetAllOptions(ByVal NewValue As Boolean)
        If m_TraceSpec IsNot Nothing Then
            For Each ctrl As Object In pnlOptions.Controls
                If TypeOf ctrl Is System.Windows.Forms.CheckBox Then
                    Dim FDet As FieldDetail = DirectCast(DirectCast(ctrl, System.Windows.Forms.CheckBox).Tag, FieldDetail)
                    ' The designer's hidden CheckBox1 has no Tag, so it is skipped here.
                    If FDet IsNot Nothing Then
                        If NewValue Then
                            If FDet.IsSetAll Then
                                ' Setting Checked raises CheckBoxChanged, which writes the field
                                ' and, when checking, turns tracing on. Only fields whose
                                ' attribute opted in are touched.
                                CType(ctrl, System.Windows.Forms.CheckBox).Checked = NewValue
                            End If
                        Else
                            If FDet.IsClearAll Then
                                CType(ctrl, System.Windows.Forms.CheckBox).Checked = NewValue
                            End If
                        End If
                    End If
                End If
            Next

        End If
    End Sub
#End Region

#Region "Handle Text Font and Selection"

    '' <summary>Set font for all text in window to Arial</summary>
    '' <param name="sender">Sending Control object</param>
    '' <param name="e">Click Event</param>
    Private Sub ArialToolStripMenuItem_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArialToolStripMenuItem.Click
        TraceOutput.SelectAll()
        TraceOutput.SelectionFont = New Font("Arial", 9)
        TraceOutput.DeselectAll()
        TraceOutput.SelectionStart = TraceOutput.TextLength
        TraceOutput.SelectionLength = 0
        TraceOutput.ScrollToCaret()
    End Sub

    '' <summary>Set font for all text in window to Courier New</summary>
    '' <param name="sender">Sending Control object</param>
    '' <param name="e">Click Event</param>
    Private Sub CourierNewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CourierNewToolStripMenuItem.Click
        TraceOutput.SelectAll()
        TraceOutput.SelectionFont = New Font("Courier New", 9)
        TraceOutput.DeselectAll()
        TraceOutput.SelectionStart = TraceOutput.TextLength
        TraceOutput.SelectionLength = 0
        TraceOutput.ScrollToCaret()
    End Sub

    '' <summary>Set font for all text in window to default font</summary>
    '' <param name="sender">Sending Control object</param>
    '' <param name="e">Click Event</param>
    Private Sub SansToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SansToolStripMenuItem.Click
        TraceOutput.SelectAll()
        TraceOutput.SelectionFont = New Font("Microsoft Sans Serif", 9)
        TraceOutput.DeselectAll()
        TraceOutput.SelectionStart = TraceOutput.TextLength
        TraceOutput.SelectionLength = 0
        TraceOutput.ScrollToCaret()
    End Sub
#End Region

#Region "Save As, Exit, Select All, Desellect ALl, Always on Top"
    '' <summary>SaveAS method - Saves the contents of the Trace Window to a disk file</summary>
    '' <param name="sender">Sending Object</param>
    '' <param name="e">Click Event</param>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim SaveFileDialog1 As New SaveFileDialog()
        Dim sDirPath As String
        Dim Result As DialogResult

        SaveFileDialog1.Title = "Save Debug Trace"
        sDirPath = "C:\"
        SaveFileDialog1.InitialDirectory = sDirPath
        SaveFileDialog1.Filter = "RichText files (*.rtf)|*.rtf|All files (*.*)|*.*"
        Result = SaveFileDialog1.ShowDialog()

        If Result = Windows.Forms.DialogResult.OK Then
            ' SaveFile with only a path writes RTF, matching the default filter.
            TraceOutput.SaveFile(SaveFileDialog1.FileName)
        ElseIf Result = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        Else
            ' Any dialog result other than OK or Cancel lands here.
            MsgBox("Invalid file name", MsgBoxStyle.Exclamation, "Save Debug trace")
        End If

    End Sub

    '' <summary>Handle Exit command - close form</summary>
    '' <param name="sender">Sending Object</param>
    '' <param name="e">Click Event</param>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Hide()
    End Sub

    '' <summary>Handle Select_All and Desellect_All commands</summary>
    '' <param name="sender">Sending Object</param>
    '' <param name="e">Click Event</param>
    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_SelectAll.Click
        ' Menu clicks arrive on the form's thread, so SetAllOptions is called directly without
        ' SetAll's marshalling.
        SetAllOptions(True)
    End Sub

    Private Sub DesellectAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_DeselectAll.Click
        SetAllOptions(False)
    End Sub

    '' <summary>Handle Always on top command</summary>
    '' <param name="sender">Sending Object</param>
    '' <param name="e">Click Event</param>
    Private Sub AlwaysOnTopToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_AlwaysOnTop.Click
        ' The menu item is toggled here by hand, so its Checked state and TopMost stay in step.
        If mnu_AlwaysOnTop.Checked Then
            Me.TopMost = False
            mnu_AlwaysOnTop.Checked = False
        Else
            Me.TopMost = True
            mnu_AlwaysOnTop.Checked = True

        End If
    End Sub
    Private Sub MaximiseHeightToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaximiseHeightToolStripMenuItem.Click
        Dim ScreenSize As Double = Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        Dim FormSize As Double
        Dim ScreenTop As Double = Windows.Forms.Screen.PrimaryScreen.Bounds.Top
        ' Height becomes 90% of the primary screen height, e.g. 1080 gives 972. If the bottom
        ' would then pass the screen edge, the top moves up to 108.
        FormSize = ScreenSize * 0.9
        If ScreenSize - FormSize - Me.Top < 0.0 Then
            Me.Top = CInt(ScreenSize - FormSize)
        End If

        Me.Height = CInt(FormSize)

    End Sub


#End Region

#Region "Handlers for Context Menu ClearAll Command"

    '' <summary>Handler for context menu command to clear all</summary>
    '' <param name="sender">Sending Object</param>
    '' <param name="e">Click Event</param>
    Private Sub ClearAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearAllToolStripMenuItem.Click
        TraceOutput.Clear()
    End Sub

#End Region

    '' <summary>Describes a public Trace Option field: its description, display order and whether Select All / Deselect All apply to it</summary>
    <AttributeUsage(AttributeTargets.Field)>
    Public Class FieldDescriptionAttribute
        Inherits Attribute

        Private m_Description As String = ""
        ''' <summary>
        ''' Select All and Deselect All include a field unless the attribute says otherwise.
        ''' </summary>
        Private m_IncludeInSetAll As Boolean = True
        Private m_IncludeInClearAll As Boolean = True
        Private m_DisplayOrder As Integer = 0

        ''' <summary>
        ''' DisplayOrder stays 0 with this constructor and the next one.
        ''' </summary>
        Public Sub New(ByVal Description As String)
            m_Description = Description
        End Sub

        Public Sub New(ByVal Description As String, ByVal IncludeInSetAll As Boolean, ByVal IncludeInClearAll As Boolean)
            m_Description = Description
            m_IncludeInSetAll = IncludeInSetAll
            m_IncludeInClearAll = IncludeInClearAll
        End Sub

        Public Sub New(ByVal DisplayOrder As Integer, ByVal Description As String, ByVal IncludeInSetAll As Boolean, ByVal IncludeInClearAll As Boolean)
            m_DisplayOrder = DisplayOrder
            m_Description = Description
            m_IncludeInSetAll = IncludeInSetAll
            m_IncludeInClearAll = IncludeInClearAll
        End Sub

        Public ReadOnly Property DisplayOrder() As Integer
            Get
                Return m_DisplayOrder
            End Get
        End Property

        Public ReadOnly Property Description() As String
            Get
                Return m_Description
            End Get
        End Property

        Public ReadOnly Property IncludeInSetAll() As Boolean
            Get
                Return m_IncludeInSetAll
            End Get
        End Property

        Public ReadOnly Property IncludeInClearAll() As Boolean
            Get
                Return m_IncludeInClearAll
            End Get
        End Property
    End Class

    '' <summary>Details of one public Trace Option field and the checkbox that displays it</summary>
    Public Class FieldDetail
        ''' <summary>
        ''' Holds the field's FieldInfo, which CheckBoxChanged casts back to write the option.
        ''' </summary>
        Public PropertyObject As Object
        Public Name As String
        Public [Type] As System.Type
        Public Value As Object
        Public Description As String = ""
        ''' <summary>
        ''' Set when RefreshDisplay builds the checkbox; Nothing until then.
        ''' </summary>
        Public OwningCheckbox As System.Windows.Forms.CheckBox
        Public IsSetAll As Boolean = True
        Public IsClearAll As Boolean = True
        Public DisplayOrder As Integer = 0
    End Class

End Class

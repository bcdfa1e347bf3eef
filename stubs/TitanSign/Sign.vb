' STAND-IN, not part of TitanManager: it plays a Titan LED sign so that the program can be run and
' tested without one. It reads request frames on standard input and answers on standard output;
' socat puts it behind a pseudo-terminal that the program opens as its serial port. Its state
' (identity, size, switch, slot count, interface, settings, messages) lives in the VarMap file
' named on its command line. What a sign would show is written to standard error.
Imports BRARANIX.Utilities

Public Class Sign
    Private Shared m_File As String
    ''' <summary>
    ''' The sign's non-volatile memory, as kept in the state file.
    ''' </summary>
    Private Shared m_State As New VarMap
    ''' <summary>
    ''' The settings in use. Only a commit (49) copies them into m_State.
    ''' </summary>
    Private Shared m_Live As VarMap
    Private Shared m_BBF As New BitAndByteFunctions

    Public Shared Sub Main(ByVal Args() As String)
        m_File = Args(0)
        If Not m_State.FromFile(m_File) Then
            Console.Error.WriteLine("Cannot read sign state " & m_File)
            Exit Sub
        End If
        m_Live = m_State.GetSubMapAsNewVarMap("Settings")

        Dim Input As IO.Stream = Console.OpenStandardInput()
        Dim Output As IO.Stream = Console.OpenStandardOutput()
        Dim Frame As String = Nothing
        Dim B As Integer = Input.ReadByte()
        While B >= 0
            If B = ASCII.A_STX Then
                Frame = ""
            ElseIf B = ASCII.A_ETX Then
                If Frame IsNot Nothing Then
                    Dim Reply As String = Answer(Frame)
                    If Reply IsNot Nothing Then
                        Dim Buf As New ByteBuffer
                        Buf.Append(ASCII.A_STX)
                        Buf.Append(Reply)
                        Buf.Append(ASCII.A_ETX)
                        Output.Write(Buf.Data(), 0, Buf.Used())
                        Output.Flush()
                    End If
                End If
                Frame = Nothing
            ElseIf Frame IsNot Nothing Then
                Frame &= Chr(B)
            End If
            B = Input.ReadByte()
        End While
    End Sub

    ''' <summary>
    ''' The address the sign answers to: the committed one of the interface it is wired to.
    ''' </summary>
    Private Shared Function OwnAddress() As String
        Dim Params As String = m_State.Get("Settings." & If(m_State.Get("Interface", "") = "01", "RS485", "RS232"), "")
        Return Mid(Params, 3, 2)
    End Function

    ''' <summary>
    ''' Handles one request ("F9", address, command, parameter, count, data) and returns the reply
    ''' text, or Nothing for a request that is not for this sign.
    ''' </summary>
    Private Shared Function Answer(ByVal Req As String) As String
        If Req.Length < 10 OrElse Mid(Req, 3, 2) <> OwnAddress() Then Return Nothing
        Dim Cmd As String = Mid(Req, 5, 2)
        Dim Param As String = Mid(Req, 7, 2)
        Dim Data As String = Mid(Req, 11)
        Dim Status As String = "00"
        Dim Result As String = ""

        Select Case Cmd
            Case "31" : Result = m_State.Get("Interface", "")
            Case "30" : Result = m_State.Get("Identity", "")
            Case "02" : Result = m_State.Get("Width", "") & m_State.Get("Height", "")
            Case "03" : Result = m_State.Get("DIP", "")
            Case "04" : Result = m_State.Get("Inventory", "")
            Case "9B", "9A", "65"
                Dim Slot As Integer = m_BBF.Hex2Int32(Left(Data, 2))
                If Slot < 1 OrElse Slot > Slots() Then
                    Status = "01"
                ElseIf Cmd = "9B" Then
                    Dim P As String = "Msg." & Slot & "."
                    Result = m_State.Get(P & "Format", "FF") & m_State.Get(P & "Timer", "0000") &
                             m_State.Get(P & "Next", "00") & m_State.Get(P & "Text", "")
                Else
                    If Cmd = "65" Then Data = Left(Data, 2) & "FF000000"
                    StoreMessage(Slot, Mid(Data, 3))
                End If
            Case "99"
                Console.Error.WriteLine("SHOW: " & Mid(Data, 9))
            Case "E0"
                Console.Error.WriteLine("TEST MODE: " & Param)
            Case "60"
                Console.Error.WriteLine("CLEAR DISPLAY")
            Case "4B"
                m_Live = m_State.GetSubMapAsNewVarMap("Defaults")
            Case "49"
                m_State.Delete("Settings")
                m_State.MergeMap("Settings", m_Live, True)
                m_State.ToFile(m_File)
            Case "48"
                m_Live = m_State.GetSubMapAsNewVarMap("Settings")
            Case Else
                Dim Setting As String = SettingName(Cmd, Param)
                If Setting Is Nothing Then
                    Status = "02"
                ElseIf (Asc(Cmd(1)) And 1) = 0 Then
                    Result = m_Live.Get(Setting, "")
                ElseIf Setting = "StartupMsg" AndAlso m_BBF.Hex2Int32(Data) > Slots() Then
                    Status = "01"
                ElseIf Data.Length = m_Live.Get(Setting, "").Length Then
                    m_Live.Set(Setting, Data)
                Else
                    Status = "01"
                End If
        End Select

        Dim Text As String = "F9" & OwnAddress() & Cmd & Param & Status & Result
        Return Text & Checksum(Text)
    End Function

    Private Shared Function Slots() As Integer
        Return m_BBF.Hex2Int32(Right(m_State.Get("Inventory", "00"), 2))
    End Function

    ''' <summary>
    ''' The setting that a read (even command) or write (odd command) addresses, or Nothing.
    ''' </summary>
    Private Shared Function SettingName(ByVal Cmd As String, ByVal Param As String) As String
        Select Case Cmd
            Case "40", "41"
                If Param = "70" Then Return "StartupMsg"
                If Param = "71" Then Return "Beep"
                If Param = "FE" Then Return "Mode"
            Case "46", "47" : Return "Speed"
            Case "42", "43" : Return "RS485"
            Case "44", "45" : Return "RS232"
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Keeps one slot (format, timer, next ID, text) in the state file at once, as a sign keeps its
    ''' messages.
    ''' </summary>
    Private Shared Sub StoreMessage(ByVal Slot As Integer, ByVal Fields As String)
        Dim P As String = "Msg." & Slot & "."
        m_State.Set(P & "Format", Left(Fields, 2))
        m_State.Set(P & "Timer", Mid(Fields, 3, 4))
        m_State.Set(P & "Next", Mid(Fields, 7, 2))
        m_State.Set(P & "Text", Mid(Fields, 9))
        m_State.ToFile(m_File)
    End Sub

    Private Shared Function Checksum(ByVal Text As String) As String
        Dim Sum As Integer = 0
        For Each C As Char In Text
            Sum += Asc(C)
        Next
        Return m_BBF.Dec2Hex(Sum And 255, 2)
    End Function
End Class

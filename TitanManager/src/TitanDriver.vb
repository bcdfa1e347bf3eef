Imports System.IO.Ports
Imports BRARANIX.Utilities

Namespace TitanDriver

    ''' <summary>
    ''' Sends one request frame to a Titan sign on a serial port and reads back its reply frame,
    ''' which runs from STX through ETX.
    ''' </summary>
    Public Class TransactorSerial
        Private m_Port As SerialPort
        Private m_PortName As String
        Private m_BaudRate As Integer
        Private m_Timeout As Integer
        Private m_LastError As String = ""

        Sub New(ByVal PortName As String, ByVal BaudRate As Integer, ByVal TimeoutMs As Integer)
            Reconfigure(PortName, BaudRate, TimeoutMs)
        End Sub

        ''' <summary>
        ''' Closes the port if it is open. The new settings take effect at the next Open.
        ''' </summary>
        Public Sub Reconfigure(ByVal PortName As String, ByVal BaudRate As Integer, ByVal TimeoutMs As Integer)
            Close()
            m_PortName = PortName
            m_BaudRate = BaudRate
            m_Timeout = TimeoutMs
        End Sub

        Public ReadOnly Property LastError() As String
            Get
                Return m_LastError
            End Get
        End Property

        Public ReadOnly Property Connected() As Boolean
            Get
                Return m_Port IsNot Nothing AndAlso m_Port.IsOpen
            End Get
        End Property

        ''' <summary>
        ''' Opens the port at the configured rate, 8 data bits, no parity and one stop bit. On failure
        ''' the reason is left in LastError.
        ''' </summary>
        Public Function Open() As Boolean
            Try
                Close()
                m_LastError = ""
                m_Port = New SerialPort(m_PortName, m_BaudRate, Parity.None, 8, StopBits.One)
                m_Port.ReadTimeout = m_Timeout
                m_Port.WriteTimeout = m_Timeout
                m_Port.Open()
                Return True
            Catch ex As Exception
                m_LastError = "Unable to open " & m_PortName & " at " & m_BaudRate & ": " & ex.Message
                m_Port = Nothing
                Return False
            End Try
        End Function

        Public Sub Close()
            If Connected Then m_Port.Close()
            m_Port = Nothing
        End Sub

        Public Sub FlushRxBuffers()
            If Connected Then m_Port.DiscardInBuffer()
        End Sub

        ''' <summary>
        ''' Sends the used bytes of Request, then fills Response with the first STX..ETX frame that
        ''' arrives. Bytes before the STX are dropped. False when the port is closed or no whole frame
        ''' arrives within the timeout.
        ''' </summary>
        Public Function Transact(ByVal Request As ByteBuffer, ByVal Response As ByteBuffer) As Boolean
            Response.Clear()
            If Not Connected Then
                m_LastError = "Port not open"
                Return False
            End If
            Try
                m_Port.Write(Request.Data(), 0, Request.Used())
                Dim Deadline As Date = Now.AddMilliseconds(m_Timeout)
                Dim B As Integer
                Do
                    m_Port.ReadTimeout = Math.Max(1, CInt((Deadline - Now).TotalMilliseconds))
                    B = m_Port.ReadByte()
                    If B = ASCII.A_STX Then Response.Clear()
                    If B = ASCII.A_STX OrElse Response.Used() > 0 Then Response.Append(CByte(B))
                    If B = ASCII.A_ETX AndAlso Response.Used() > 0 Then Return True
                Loop While Now < Deadline
            Catch ex As TimeoutException
            Catch ex As Exception
                m_LastError = ex.Message
                Return False
            End Try
            m_LastError = "No reply within " & m_Timeout & " ms"
            Response.Clear()
            Return False
        End Function
    End Class

    ''' <summary>
    ''' The network transactor. frmMain only closes it.
    ''' </summary>
    Public Class TransactorIP
        Public Sub Close()
        End Sub
    End Class

End Namespace

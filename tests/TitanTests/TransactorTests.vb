Imports BRARANIX.Utilities
Imports TitanManager.TitanDriver

Public Class TransactorTests

    ''' <summary>
    ''' Wraps the text in the STX and ETX bytes that open and close a frame.
    ''' </summary>
    Private Shared Function Frame(ByVal Text As String) As ByteBuffer
        Dim B As New ByteBuffer
        B.Append(ASCII.A_STX)
        B.Append(Text)
        B.Append(ASCII.A_ETX)
        Return B
    End Function

    <Fact>
    Public Sub TransactionGetsTheWholeReplyFrame()
        Using Sign As New SignStandIn
            Dim T As New TransactorSerial(Sign.Port, 9600, 1500)
            Assert.True(T.Open(), T.LastError)
            Assert.True(T.Connected)
            Dim Response As New ByteBuffer
            ' Bytes left in the response buffer are discarded, so the result starts at the reply's
            ' own STX.
            Response.Append("stale")
            Assert.True(T.Transact(Frame("F901300001"), Response))
            ' Sixteen bytes, each shown as two hex digits and a space, make 47 characters once the
            ' last space is cut. The frame's final byte is ETX (03).
            Assert.Equal("02 46 39 30 31 33 30 30 30 30 30 54 49 54 41 4E", Response.ToString().Substring(0, 47))
            Assert.Equal(&H3, Response.GetByteAt(Response.Used() - 1))
            T.Close()
            Assert.False(T.Connected)
            ' A second Close on a closed transactor does not throw.
            T.Close()
        End Using
    End Sub

    <Fact>
    Public Sub OpenFailsOnAMissingPortWithTheReason()
        Dim T As New TransactorSerial("/dev/no-such-titan-port", 9600, 100)
        Assert.False(T.Open())
        ' LastError names the port that could not be opened.
        Assert.Contains("/dev/no-such-titan-port", T.LastError)
        Assert.False(T.Connected)
    End Sub

    <Fact>
    Public Sub TransactIsFalseWhenNothingAnswersInTime()
        Using Sign As New SignStandIn
            Dim T As New TransactorSerial(Sign.Port, 9600, 300)
            Assert.True(T.Open(), T.LastError)
            Dim Response As New ByteBuffer
            Dim Started As Date = Now
            ' Address 09 is not the sign's, so it stays silent.
            Assert.False(T.Transact(Frame("F909300001"), Response))
            ' Transact waits about the 300 ms timeout given to the constructor before it gives up,
            ' and it leaves the response empty.
            Assert.InRange((Now - Started).TotalMilliseconds, 250, 3000)
            Assert.Equal(0, Response.Used())
            T.Close()
        End Using
    End Sub
End Class

''' <summary>
''' The test's own IPtalk host at 127.0.0.2: it receives on the join port of 127.0.0.255 and on its
''' member and leave ports, and sends to NoteLink at 127.0.0.1, all on the ports of one channel.
''' </summary>
Friend NotInheritable Class IPtalkHost
    Implements IDisposable

    Public ReadOnly Join, Member, Leave As UdpClient
    Private ReadOnly Offset As Integer

    Public Sub New(Optional ByVal Channel As Integer = 1)
        Offset = (Channel - 1) * 100
        Join = Bound("127.0.0.255", 6722)
        Member = Bound("127.0.0.2", 6718)
        Leave = Bound("127.0.0.2", 6724)
    End Sub

    Private Function Bound(ByVal Address As String, ByVal Port As Integer) As UdpClient
        Dim Socket As New UdpClient()
        Socket.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Socket.Client.Bind(New IPEndPoint(IPAddress.Parse(Address), Port + Offset))
        Return Socket
    End Function

    Public Sub Send(ByVal Port As Integer, ByVal Text As String)
        Dim Bytes() As Byte = Sjis.GetBytes(Text)
        Member.Send(Bytes, Bytes.Length, "127.0.0.1", Port + Offset)
    End Sub

    ''' <summary>The text of the next packet on the socket, or Nothing when none comes in time.</summary>
    Public Shared Function Receive(ByVal Socket As UdpClient, Optional ByVal Milliseconds As Integer = 5000) As String
        Socket.Client.ReceiveTimeout = Milliseconds
        Dim From As New IPEndPoint(IPAddress.Any, 0)
        Try
            Return Sjis.GetString(Socket.Receive(From))
        Catch ex As SocketException
            Return Nothing
        End Try
    End Function

    Public Shared ReadOnly Property Sjis As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

    Public Sub Dispose() Implements IDisposable.Dispose
        Join.Close()
        Member.Close()
        Leave.Close()
    End Sub

End Class

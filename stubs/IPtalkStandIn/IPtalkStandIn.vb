''' <summary>
''' Stand-in for IPtalk, the captioning host program that NoteLink joins; IPtalk itself can't be
''' had here. It plays only the host's side of what NoteLink sends and answers, over UDP in
''' Shift_JIS, with the ports of its channel (channel c adds 100 * (c - 1)):
''' a join request "ip,name,Req,group" on the broadcast address of its /24, port 6722, is answered
''' with a member search "host,ip,Ping" to the requester's port 6718 and a search
''' "host,name,Search,group" to its port 6722, or with "host,ip,Ful" to 6718 when the member limit
''' is reached; an answer "ip,host,name,Ans" on 6718 adds a member; "ip,name,離脱" on 6724 removes
''' one; each line on standard input goes to every member's port 6711 as a caption.
''' Arguments: its address (127.0.0.2), group number (1), channel (1), member limit (none).
''' </summary>
Module IPtalkStandIn

    Private EncText As System.Text.Encoding
    Private HostAddress As String = "127.0.0.2"
    Private HostName As String = Dns.GetHostName()
    Private Group As Integer = 1
    Private PortOffset As Integer = 0
    Private MemberLimit As Integer = -1
    Private ReadOnly Members As New List(Of String)
    Private Sender As UdpClient

    Sub Main(ByVal args As String())
        EncText = System.Text.Encoding.GetEncoding("Shift_JIS")
        If args.Length > 0 Then HostAddress = args(0)
        If args.Length > 1 Then Group = CInt(args(1))
        If args.Length > 2 Then PortOffset = (CInt(args(2)) - 1) * 100
        If args.Length > 3 Then MemberLimit = CInt(args(3))

        Dim Octets() As String = HostAddress.Split("."c)
        Sender = New UdpClient(New IPEndPoint(IPAddress.Parse(HostAddress), 0))
        Listen(Octets(0) & "." & Octets(1) & "." & Octets(2) & ".255", 6722, AddressOf RequestReceived)
        Listen(HostAddress, 6718, AddressOf AnswerReceived)
        Listen(HostAddress, 6724, AddressOf LeaveReceived)

        Dim Caption As String = Console.ReadLine()
        Do While Caption IsNot Nothing
            SyncLock Members
                For Each Member As String In Members
                    Send(Member, 6711, Caption)
                Next
            End SyncLock
            Caption = Console.ReadLine()
        Loop
    End Sub

    ''' <summary>
    ''' Receives on a thread of its own. NoteLink binds its leave socket to every address, so the
    ''' socket shares its port (SO_REUSEADDR) and binds the exact address.
    ''' </summary>
    Private Sub Listen(ByVal Address As String, ByVal Port As Integer, ByVal Received As Action(Of String()))
        Dim Socket As New UdpClient()
        Socket.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
        Socket.Client.Bind(New IPEndPoint(IPAddress.Parse(Address), Port + PortOffset))
        Dim Receiver As New Threading.Thread(
            Sub()
                Dim From As New IPEndPoint(IPAddress.Any, 0)
                Do
                    Dim Text As String = EncText.GetString(Socket.Receive(From))
                    Console.WriteLine("recv {0} -> {1}:{2} {3}", From.Address, Address, Port + PortOffset, Text)
                    SyncLock Members
                        Received(Text.Split(","c))
                    End SyncLock
                Loop
            End Sub)
        Receiver.Start()
    End Sub

    Private Sub Send(ByVal Address As String, ByVal Port As Integer, ByVal Text As String)
        Dim Bytes() As Byte = EncText.GetBytes(Text)
        Sender.Send(Bytes, Bytes.Length, Address, Port + PortOffset)
        Console.WriteLine("send {0}:{1} {2}", Address, Port + PortOffset, Text)
    End Sub

    Private Sub RequestReceived(ByVal Fields() As String)
        If Fields.Length < 4 OrElse Fields(2) <> "Req" OrElse Val(Fields(3)) <> Group Then Exit Sub
        If MemberLimit >= 0 AndAlso Members.Count >= MemberLimit Then
            Send(Fields(0), 6718, HostAddress & "," & Fields(0) & ",Ful")
        Else
            Send(Fields(0), 6718, HostAddress & "," & Fields(0) & ",Ping")
            ' The search follows the member search a whole second later, even when the answer
            ' comes sooner; the wait lets go of Members, so the answer is still taken meanwhile.
            Threading.Monitor.Wait(Members, 1000)
            Send(Fields(0), 6722, HostAddress & "," & HostName & ",Search," & Group)
        End If
    End Sub

    Private Sub AnswerReceived(ByVal Fields() As String)
        If Fields.Length = 4 AndAlso Fields(1) = HostAddress AndAlso Fields(3) = "Ans" _
            AndAlso Not Members.Contains(Fields(0)) Then
            Members.Add(Fields(0))
        End If
    End Sub

    Private Sub LeaveReceived(ByVal Fields() As String)
        If Fields.Length = 3 AndAlso Fields(2) = "離脱" Then Members.Remove(Fields(0))
    End Sub

End Module

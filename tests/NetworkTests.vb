''' <summary>
''' Plays the IPtalk host against NoteLink over loopback. Join opens the receive view and checks the
''' join request that arrives on the host's join socket. Each test then sends searches, member
''' searches or a full notice, and reads NoteLink's replies on the host's member or leave socket. A
''' reply that must not come is checked by a receive that times out and returns Nothing.
''' </summary>
Public Class NetworkTests

    ''' <summary>
    ''' Fields: NoteLink's address, the host's address, this machine's name, then Ans.
    ''' </summary>
    Private Shared ReadOnly Answer As String = "127.0.0.1,127.0.0.2," & Dns.GetHostName() & ",Ans"

    Private Shared Sub Join(ByVal App As Running, ByVal Host As IPtalkHost)
        App.OnUi(Sub() App.Form.ButtonRecv.PerformClick())
        ' The default group A is sent as 1 in the join request.
        Assert.Equal("127.0.0.1," & Dns.GetHostName() & ",Req,1", IPtalkHost.Receive(Host.Join))
    End Sub

    <Fact>
    Public Sub ReadingJoinsAndAnswersTheSearchOfItsOwnGroupOnly()
        Using Host As New IPtalkHost(), App As New Running()
            Join(App, Host)
            Host.Send(6722, "127.0.0.2,host,Search,2")
            ' A search for group 2 gets no answer within one second, but the search for group 1
            ' that follows is answered.
            Assert.Null(IPtalkHost.Receive(Host.Member, 1000))
            Host.Send(6722, "127.0.0.2,host,Search,1")
            Assert.Equal(Answer, IPtalkHost.Receive(Host.Member))
        End Using
    End Sub

    <Fact>
    Public Sub MemberSearchIsAnsweredOnceForEachHost()
        Using Host As New IPtalkHost(), App As New Running()
            Join(App, Host)
            Host.Send(6718, "127.0.0.2,127.0.0.9,Ping")
            Assert.Null(IPtalkHost.Receive(Host.Member, 1000))
            Host.Send(6718, "127.0.0.2,127.0.0.1,Ping")
            Assert.Equal(Answer, IPtalkHost.Receive(Host.Member))
            Host.Send(6718, "127.0.0.2,127.0.0.1,Ping")
            Assert.Null(IPtalkHost.Receive(Host.Member, 1000))
        End Using
    End Sub

    <Fact>
    Public Sub FullGroupIsReportedAndNotAnswered()
        Using Host As New IPtalkHost(), App As New Running()
            Join(App, Host)
            Host.Send(6718, "127.0.0.2,127.0.0.1,Ful")
            ' A Ful reply raises the full-group message box and no answer is sent.
            Assert.Equal("この入力班は満員です", App.Message())
            Assert.Null(IPtalkHost.Receive(Host.Member, 500))
        End Using
    End Sub

    <Fact>
    Public Sub EndLeavesTheHostThatWasAnswered()
        Using Host As New IPtalkHost(), App As New Running()
            Join(App, Host)
            Host.Send(6722, "127.0.0.2,host,Search,1")
            Assert.Equal(Answer, IPtalkHost.Receive(Host.Member))
            App.Close()
            ' Ending after an answer sends the leave line to the host's leave port.
            Assert.Equal("127.0.0.1," & Dns.GetHostName() & ",離脱", IPtalkHost.Receive(Host.Leave))
        End Using
    End Sub

    <Fact>
    Public Sub NewGroupAndChannelAreShownKeptAndJoined()
        ' The host on channel 3 listens 200 ports higher, for example join port 6922.
        Using Host As New IPtalkHost(3), App As New Running()
            App.OnUi(Sub()
                         App.Form.ButtonConf.PerformClick()
                         App.Form.ComboBoxGroup.SelectedItem = "C"c
                         App.Form.ComboBoxChannel.SelectedItem = 3
                         App.Form.ButtonConfOk.PerformClick()
                     End Sub)
            ' Confirming group C and channel 3 sends a new join request at once, without
            ' ButtonRecv, with C given as group 3.
            Assert.Equal("127.0.0.1," & Dns.GetHostName() & ",Req,3", IPtalkHost.Receive(Host.Join))
            Assert.Equal("現在は C班 3チャンネル です", App.OnUi(Function() App.Form.LabelMsg2.Text))
            Assert.Equal("ノートリンク バージョン 1.50 (C班 3チャンネル)", App.OnUi(Function() App.Form.Text))
            Assert.Equal(3, NoteLink.My.MySettings.Default.IPtalkChannel)
        End Using
    End Sub

End Class

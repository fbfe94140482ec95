' Runs the main window of a program that receives text over UDP. On load it picks the host's
' address, forms a broadcast address ending in .255 and loads the stored settings. It then binds
' twelve receive sockets in each of three families (PORT_BC, PORT_MEM, PORT_DATA), one per
' channel, with ports 100 apart. Each socket has its own callback with its index fixed; the
' callback handles a packet only when that index equals IPtalkChannel - 1, and then listens again.
' Broadcast packets go to BCSerchAnsSend, member packets go to MemberSerchAnsSend or a group-full
' message, and data packets reach the UI through the shared RecvText field and SetText. Three
' overlay panels are swapped with Hide and Show; RecvBusyFlg marks the receive view, and
' CallBackBlockFlg must be 0 while receiving and 1 before any socket is closed.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Windows.Forms.Control

''' <summary>
''' The form reads and writes shared fields such as MyIpAddress, IPtalkChannel, RecvText and the
''' three socket arrays from the UI thread and from socket callback threads. Each callback touches
''' only its own slot of each array.
''' </summary>
Public Class FrmNoteLink

    ''' <summary>
    ''' The order here matters. MyIpAddress must be set before RecvSocketSet parses it, the settings
    ''' must be loaded before the font check uses FontName, and CallBackBlockFlg must be cleared
    ''' before any receive starts.
    ''' </summary>
    Private Sub FrmNoteLink_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' The host name is also sent as the second field of GroupSet's request text.
        MyComName = Dns.GetHostName()
        MyIpAddress = ""
        ' Keeps the first address whose text contains a dot. IPv4 text uses dots and IPv6 text
        ' uses colons, so an IPv4 address is preferred. When no address has a dot, the last one
        ' listed stays in MyIpAddress.
        For Each HostAddress As IPAddress In Dns.GetHostAddresses(MyComName)
            MyIpAddress = HostAddress.ToString()
            If (MyIpAddress.IndexOf(".") > -1) Then
                Exit For
            End If
        Next
        IpAddressSplit(MyIpAddress)
        BCIPAddress = IpAddressDiv(0) & "." & IpAddressDiv(1) & "." & IpAddressDiv(2) & ".255"
        ' Shift_JIS decodes every received packet and encodes GroupSet's request. Senders and
        ' receivers must use the same encoding, or the text is garbled.
        EncText = Encoding.GetEncoding("Shift_JIS")

        ' The three overlay panels are placed at the client origin and hidden, so only PanelMain
        ' shows until a button swaps them in.
        Me.Size = My.Settings.DefSize
        PanelConf.Location = New Point(0, 0)
        PanelConf.Hide()
        PanelFont.Location = New Point(0, 0)
        PanelFont.Hide()
        PanelRecv.Location = New Point(0, 0)
        PanelRecv.Hide()

        ' Centers the form on the working area. "/" yields a Double, which is rounded on
        ' assignment: a working width of 1920 and a form width of 640 give Left 640.
        Me.Left = (Screen.GetWorkingArea(Me).Width - Me.Width) / 2
        Me.Top = (Screen.GetWorkingArea(Me).Height - Me.Height) / 2
        ' This floor also limits the sizable receive view that ButtonRecv_Click switches to.
        Me.MinimumSize = New Size(640, 200)

        ' ButtonRecv_Click and FrmNoteLink_ResizeEnd subtract these margins from the client size
        ' when they size PanelRecv.
        RecvWinMarginX = 8 '初回起動時隠れる対策
        RecvWinMarginY = 8

        ' ConfDataLoad supplies the stored values, including FontName, and FontListGet fills
        ' ArrFontName. Both must run before the check below.
        ConfDataLoad()
        MainTextSet()
        FontListGet()

        ' Array.IndexOf returns -1 when the name is absent, so a stored font that is no longer
        ' listed falls back to DEFAULT_FONT.
        If Array.IndexOf(ArrFontName, FontName) < 0 Then
            FontName = DEFAULT_FONT
        End If

        ' If this flag were still 1, every callback would exit at once and no socket would listen
        ' again after its first packet.
        CallBackBlockFlg = 0

        ' The form is put on screen before the folder check below, which may show a warning.
        Me.Show()

        ' The folder is checked only when saving is on. DEFAULT_STR means no folder was chosen, so
        ' it is replaced by the user's documents folder and stored. A chosen folder that no longer
        ' exists only triggers a warning; SavePath is left unchanged.
        If SavePos = 1 Then
            If SavePath = DEFAULT_STR Then
                SavePath = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                My.Settings.SavePath = SavePath
            Else
                If Not System.IO.Directory.Exists(SavePath) Then
                    '保存フォルダがなかった場合
                    MessageBox.Show("データの保存フォルダが存在しません" & vbCrLf & _
                                        "フォントとデータ画面で、ご確認下さい", Application.ProductName, _
                                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End If
        End If

        ' TitleTextSet builds the title from My.Settings, not from the working fields.
        TitleTextSet()
        ButtonRecv.Focus()

        AnsReSendFlgAllMode(False) '送信した検索をキヤンセル
        ' Runs last, after MyIpAddress is known and CallBackBlockFlg is 0, so every socket can
        ' parse its address and listen again after each packet.
        RecvSocketSet()
    End Sub

    '受信設定
    Private Sub RecvSocketSet()
        ' Opens thirty-six sockets: slots 0 to 11 of the BC, member and data families. Slot Num
        ' binds to MyIpAddress on the family's base port plus Num * 100; slot 4 of the data
        ' family, for example, uses PORT_DATA + 400. A socket already in a slot is closed first,
        ' so calling this again frees the port before the same endpoint is bound again; binding an
        ' endpoint that is still in use would throw.
        Dim LocalEndPoint As IPEndPoint
        Dim LocalIpAddress As IPAddress
        Dim Num As Integer

        ' One parsed address serves all thirty-six endpoints. Parse throws if MyIpAddress is not
        ' address text, so this needs the Load handler to have set it.
        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        Num = 0
        ' Closing the old socket also ends its pending receive, which runs its callback. That is
        ' why CallBackBlockFlg matters whenever sockets are closed.
        If objUdpSocketBC(Num) IsNot Nothing Then
            objUdpSocketBC(Num).Close()
            objUdpSocketBC(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))
        ' Slot 0 is channel 1 and listens on PORT_BC itself.
        objUdpSocketBC(Num) = New UdpClient(LocalEndPoint)
        ' The socket is passed as state, but the callbacks read objUdpSocketBC(Num) instead. The
        ' slot must therefore keep holding this same socket while the receive is pending.
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC0, objUdpSocketBC(Num))
        '_________________________________________
        Num = 1
        If objUdpSocketBC(Num) IsNot Nothing Then
            objUdpSocketBC(Num).Close()
            objUdpSocketBC(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))
        ' Slot 1 (channel 2) listens on PORT_BC + 100 and is served by ReceiveCallbackBC1.
        objUdpSocketBC(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC1, objUdpSocketBC(Num))
        '_________________________________________
        Num = 2
        If objUdpSocketBC(Num) IsNot Nothing Then
            objUdpSocketBC(Num).Close()
            objUdpSocketBC(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))
        objUdpSocketBC(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC2, objUdpSocketBC(Num))
        '_________________________________________
        Num = 3
        If objUdpSocketBC(Num) IsNot Nothing Then
            objUdpSocketBC(Num).Close()
            objUdpSocketBC(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))
        objUdpSocketBC(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC3, objUdpSocketBC(Num))
        '_________________________________________
        Num = 4
        If objUdpSocketBC(Num) IsNot Nothing Then
            objUdpSocketBC(Num).Close()
            objUdpSocketBC(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))
        objUdpSocketBC(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC4, objUdpSocketBC(Num))
        '_________________________________________
        Num = 5
        If objUdpSocketBC(Num) IsNot Nothing Then
            objUdpSocketBC(Num).Close()
            objUdpSocketBC(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))
        objUdpSocketBC(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC5, objUdpSocketBC(Num))
        '_________________________________________
        Num = 6
        If objUdpSocketBC(Num) IsNot Nothing Then
            objUdpSocketBC(Num).Close()
            objUdpSocketBC(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))
        ' Slot 6 (channel 7) listens on PORT_BC + 600.
        objUdpSocketBC(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC6, objUdpSocketBC(Num))
        '_________________________________________
        Num = 7
        If objUdpSocketBC(Num) IsNot Nothing Then
            objUdpSocketBC(Num).Close()
            objUdpSocketBC(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))
        objUdpSocketBC(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC7, objUdpSocketBC(Num))
        '_________________________________________
        Num = 8
        If objUdpSocketBC(Num) IsNot Nothing Then
            objUdpSocketBC(Num).Close()
            objUdpSocketBC(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))
        objUdpSocketBC(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC8, objUdpSocketBC(Num))
        '_________________________________________
        Num = 9
        If objUdpSocketBC(Num) IsNot Nothing Then
            objUdpSocketBC(Num).Close()
            objUdpSocketBC(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))
        objUdpSocketBC(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC9, objUdpSocketBC(Num))
        '_________________________________________
        Num = 10
        If objUdpSocketBC(Num) IsNot Nothing Then
            objUdpSocketBC(Num).Close()
            objUdpSocketBC(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))
        objUdpSocketBC(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC10, objUdpSocketBC(Num))
        '_________________________________________
        Num = 11
        If objUdpSocketBC(Num) IsNot Nothing Then
            objUdpSocketBC(Num).Close()
            objUdpSocketBC(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))
        ' Slot 11 is the last one and matches channel 12, the highest that ButtonConf_Click
        ' offers; it listens on PORT_BC + 1100.
        objUdpSocketBC(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC11, objUdpSocketBC(Num))

        '=========================================
        Num = 0
        ' The member family repeats the same close, bind and listen pattern from base PORT_MEM,
        ' with ReceiveCallbackMember0 to 11 as callbacks.
        If objUdpSocketMember(Num) IsNot Nothing Then
            objUdpSocketMember(Num).Close()
            objUdpSocketMember(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))
        objUdpSocketMember(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember0, objUdpSocketMember(Num))
        '_________________________________________
        Num = 1
        If objUdpSocketMember(Num) IsNot Nothing Then
            objUdpSocketMember(Num).Close()
            objUdpSocketMember(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))
        ' Member slot 1 listens on PORT_MEM + 100.
        objUdpSocketMember(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember1, objUdpSocketMember(Num))
        '_________________________________________
        Num = 2
        If objUdpSocketMember(Num) IsNot Nothing Then
            objUdpSocketMember(Num).Close()
            objUdpSocketMember(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))
        objUdpSocketMember(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember2, objUdpSocketMember(Num))
        '_________________________________________
        Num = 3
        If objUdpSocketMember(Num) IsNot Nothing Then
            objUdpSocketMember(Num).Close()
            objUdpSocketMember(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))
        objUdpSocketMember(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember3, objUdpSocketMember(Num))
        '_________________________________________
        Num = 4
        If objUdpSocketMember(Num) IsNot Nothing Then
            objUdpSocketMember(Num).Close()
            objUdpSocketMember(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))
        objUdpSocketMember(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember4, objUdpSocketMember(Num))
        '_________________________________________
        Num = 5
        If objUdpSocketMember(Num) IsNot Nothing Then
            objUdpSocketMember(Num).Close()
            objUdpSocketMember(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))
        objUdpSocketMember(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember5, objUdpSocketMember(Num))
        '_________________________________________
        Num = 6
        If objUdpSocketMember(Num) IsNot Nothing Then
            objUdpSocketMember(Num).Close()
            objUdpSocketMember(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))
        objUdpSocketMember(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember6, objUdpSocketMember(Num))
        '_________________________________________
        Num = 7
        If objUdpSocketMember(Num) IsNot Nothing Then
            objUdpSocketMember(Num).Close()
            objUdpSocketMember(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))
        objUdpSocketMember(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember7, objUdpSocketMember(Num))
        '_________________________________________
        Num = 8
        If objUdpSocketMember(Num) IsNot Nothing Then
            objUdpSocketMember(Num).Close()
            objUdpSocketMember(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))
        objUdpSocketMember(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember8, objUdpSocketMember(Num))
        '_________________________________________
        Num = 9
        If objUdpSocketMember(Num) IsNot Nothing Then
            objUdpSocketMember(Num).Close()
            objUdpSocketMember(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))
        objUdpSocketMember(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember9, objUdpSocketMember(Num))
        '_________________________________________
        Num = 10
        If objUdpSocketMember(Num) IsNot Nothing Then
            objUdpSocketMember(Num).Close()
            objUdpSocketMember(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))
        objUdpSocketMember(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember10, objUdpSocketMember(Num))
        '_________________________________________
        Num = 11
        If objUdpSocketMember(Num) IsNot Nothing Then
            objUdpSocketMember(Num).Close()
            objUdpSocketMember(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))
        ' The last member slot listens on PORT_MEM + 1100.
        objUdpSocketMember(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember11, objUdpSocketMember(Num))

        '=========================================
        Num = 0
        ' The data family repeats the pattern from base PORT_DATA. These sockets carry the text
        ' that SetText shows.
        If objUdpSocketData(Num) IsNot Nothing Then
            objUdpSocketData(Num).Close()
            objUdpSocketData(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))
        objUdpSocketData(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData0, objUdpSocketData(Num))
        '_________________________________________
        Num = 1
        If objUdpSocketData(Num) IsNot Nothing Then
            objUdpSocketData(Num).Close()
            objUdpSocketData(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))
        ' Data slot 1 listens on PORT_DATA + 100.
        objUdpSocketData(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData1, objUdpSocketData(Num))
        '_________________________________________
        Num = 2
        If objUdpSocketData(Num) IsNot Nothing Then
            objUdpSocketData(Num).Close()
            objUdpSocketData(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))
        objUdpSocketData(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData2, objUdpSocketData(Num))
        '_________________________________________
        Num = 3
        If objUdpSocketData(Num) IsNot Nothing Then
            objUdpSocketData(Num).Close()
            objUdpSocketData(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))
        objUdpSocketData(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData3, objUdpSocketData(Num))
        '_________________________________________
        Num = 4
        If objUdpSocketData(Num) IsNot Nothing Then
            objUdpSocketData(Num).Close()
            objUdpSocketData(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))
        objUdpSocketData(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData4, objUdpSocketData(Num))
        '_________________________________________
        Num = 5
        If objUdpSocketData(Num) IsNot Nothing Then
            objUdpSocketData(Num).Close()
            objUdpSocketData(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))
        objUdpSocketData(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData5, objUdpSocketData(Num))
        '_________________________________________
        Num = 6
        If objUdpSocketData(Num) IsNot Nothing Then
            objUdpSocketData(Num).Close()
            objUdpSocketData(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))
        objUdpSocketData(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData6, objUdpSocketData(Num))
        '_________________________________________
        Num = 7
        If objUdpSocketData(Num) IsNot Nothing Then
            objUdpSocketData(Num).Close()
            objUdpSocketData(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))
        objUdpSocketData(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData7, objUdpSocketData(Num))
        '_________________________________________
        Num = 8
        If objUdpSocketData(Num) IsNot Nothing Then
            objUdpSocketData(Num).Close()
            objUdpSocketData(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))
        objUdpSocketData(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData8, objUdpSocketData(Num))
        '_________________________________________
        Num = 9
        If objUdpSocketData(Num) IsNot Nothing Then
            objUdpSocketData(Num).Close()
            objUdpSocketData(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))
        objUdpSocketData(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData9, objUdpSocketData(Num))
        '_________________________________________
        Num = 10
        If objUdpSocketData(Num) IsNot Nothing Then
            objUdpSocketData(Num).Close()
            objUdpSocketData(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))
        objUdpSocketData(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData10, objUdpSocketData(Num))
        '_________________________________________
        Num = 11
        If objUdpSocketData(Num) IsNot Nothing Then
            objUdpSocketData(Num).Close()
            objUdpSocketData(Num) = Nothing
        End If
        '_________________________________________
        LocalEndPoint = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))
        ' The last data slot listens on PORT_DATA + 1100.
        objUdpSocketData(Num) = New UdpClient(LocalEndPoint)
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData11, objUdpSocketData(Num))

    End Sub

    'リサイズ終了時
    Private Sub FrmNoteLink_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' Acts only in the receive view. The stored position and size are what ButtonRecv_Click
        ' restores the next time.
        If RecvBusyFlg = 1 Then
            My.Settings.RecvWinPos = Me.Location
            My.Settings.RecvWinSize = Me.Size

            ' The panel fills the client area minus the margins: an 800 by 600 client with margins
            ' of 8 gives a 792 by 592 panel, and the text box takes the same size.
            PanelRecv.Width = Me.ClientSize.Width - RecvWinMarginX
            PanelRecv.Height = Me.ClientSize.Height - RecvWinMarginY
            TextBoxRecv.Size = PanelRecv.Size
        End If
    End Sub


    '終了時の処理
    Private Sub FrmNoteLink_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Num As Integer

        ' In the receive view, closing the window returns to the main view and cancels the close.
        ' A second close, with RecvBusyFlg back at 0, shuts the program down.
        If RecvBusyFlg = 1 Then
            PanelRecv.Hide()
            PanelMain.Show()
            RecvBusyFlg = 0
            ' The main view gets a fixed border again, so only the receive view can be resized.
            Me.FormBorderStyle = FormBorderStyle.FixedSingle
            Me.Size = My.Settings.DefSize

            Me.Left = (Screen.GetWorkingArea(Me).Width - Me.Width) / 2
            Me.Top = (Screen.GetWorkingArea(Me).Height - Me.Height) / 2

            e.Cancel = True
        Else
            ' GroupOut runs only if a channel was joined before, which LastIPtalkChannel > 0
            ' records.
            If LastIPtalkChannel > 0 Then
                GroupOut()
            End If

            ' This has to be set before the Close calls. Closing a UdpClient with a pending
            ' BeginReceive runs its callback, and EndReceive on the closed socket would throw.
            ' With the flag set, the callbacks return at once and start no new receive.
            CallBackBlockFlg = 1

            ' Each family's twelve slots are closed in turn; slots that were never filled are
            ' Nothing and are skipped.
            For Num = 0 To 11
                If objUdpSocketData(Num) IsNot Nothing Then
                    objUdpSocketData(Num).Close()
                End If
            Next
            For Num = 0 To 11
                If objUdpSocketMember(Num) IsNot Nothing Then
                    objUdpSocketMember(Num).Close()
                End If
            Next
            For Num = 0 To 11
                If objUdpSocketBC(Num) IsNot Nothing Then
                    objUdpSocketBC(Num).Close()
                End If
            Next
            ' The sending socket is closed only if it was ever assigned.
            If objUdpSocketOUT IsNot Nothing Then
                objUdpSocketOUT.Close()
            End If
        End If
    End Sub

#Region "受信処理"
    ''' <summary>
    ''' Handles one packet on BC slot 0 (channel 1). The endpoint assigned before EndReceive only
    ''' gives its ByRef argument an object. EndReceive replaces it with the sender's endpoint, so
    ''' after the call IPtalkEndPointBC(0) holds the source of the packet.
    ''' </summary>
    Public Sub ReceiveCallbackBC0(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 0
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointBC(Num) = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))

        ' EndReceive returns the whole datagram as one byte array.
        Buffer = objUdpSocketBC(Num).EndReceive(AsyncResult, IPtalkEndPointBC(Num))
        ' Only the selected channel is processed. With IPtalkChannel 3, only slot 2 gets past this
        ' test; the other slots still read and drop their packets and keep listening.
        If (IPtalkChannel - 1) = Num Then
            ' A local of its own: the shared RecvText carries the data receivers' text to SetText
            ' on the UI thread, and this thread must not overwrite it.
            Dim RecvText As String = EncText.GetString(Buffer)
            ' BCSerchAnsSend runs on the socket's callback thread, not on the UI thread.
            BCSerchAnsSend(RecvText)
        End If
        ' Each packet ends with BeginReceive on the same socket, which keeps the port listening.
        ' Packets that come in meanwhile wait in the socket's queue.
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC0, objUdpSocketBC(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackBC0, for slot 1 (channel 2, PORT_BC + 100).
    ''' </summary>
    Public Sub ReceiveCallbackBC1(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 1
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointBC(Num) = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))

        Buffer = objUdpSocketBC(Num).EndReceive(AsyncResult, IPtalkEndPointBC(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            BCSerchAnsSend(RecvText)
        End If
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC1, objUdpSocketBC(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackBC0, for slot 2 (channel 3).
    ''' </summary>
    Public Sub ReceiveCallbackBC2(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 2
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointBC(Num) = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))

        Buffer = objUdpSocketBC(Num).EndReceive(AsyncResult, IPtalkEndPointBC(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            BCSerchAnsSend(RecvText)
        End If
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC2, objUdpSocketBC(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackBC0, for slot 3 (channel 4).
    ''' </summary>
    Public Sub ReceiveCallbackBC3(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 3
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointBC(Num) = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))

        Buffer = objUdpSocketBC(Num).EndReceive(AsyncResult, IPtalkEndPointBC(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            BCSerchAnsSend(RecvText)
        End If
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC3, objUdpSocketBC(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackBC0, for slot 4 (channel 5).
    ''' </summary>
    Public Sub ReceiveCallbackBC4(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 4
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointBC(Num) = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))

        Buffer = objUdpSocketBC(Num).EndReceive(AsyncResult, IPtalkEndPointBC(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            BCSerchAnsSend(RecvText)
        End If
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC4, objUdpSocketBC(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackBC0, for slot 5 (channel 6).
    ''' </summary>
    Public Sub ReceiveCallbackBC5(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 5
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointBC(Num) = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))

        Buffer = objUdpSocketBC(Num).EndReceive(AsyncResult, IPtalkEndPointBC(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            BCSerchAnsSend(RecvText)
        End If
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC5, objUdpSocketBC(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackBC0, for slot 6 (channel 7).
    ''' </summary>
    Public Sub ReceiveCallbackBC6(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 6
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointBC(Num) = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))

        Buffer = objUdpSocketBC(Num).EndReceive(AsyncResult, IPtalkEndPointBC(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            BCSerchAnsSend(RecvText)
        End If
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC6, objUdpSocketBC(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackBC0, for slot 7 (channel 8).
    ''' </summary>
    Public Sub ReceiveCallbackBC7(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 7
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointBC(Num) = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))

        Buffer = objUdpSocketBC(Num).EndReceive(AsyncResult, IPtalkEndPointBC(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            BCSerchAnsSend(RecvText)
        End If
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC7, objUdpSocketBC(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackBC0, for slot 8 (channel 9).
    ''' </summary>
    Public Sub ReceiveCallbackBC8(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 8
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointBC(Num) = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))

        Buffer = objUdpSocketBC(Num).EndReceive(AsyncResult, IPtalkEndPointBC(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            BCSerchAnsSend(RecvText)
        End If
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC8, objUdpSocketBC(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackBC0, for slot 9 (channel 10).
    ''' </summary>
    Public Sub ReceiveCallbackBC9(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 9
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointBC(Num) = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))

        Buffer = objUdpSocketBC(Num).EndReceive(AsyncResult, IPtalkEndPointBC(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            BCSerchAnsSend(RecvText)
        End If
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC9, objUdpSocketBC(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackBC0, for slot 10 (channel 11).
    ''' </summary>
    Public Sub ReceiveCallbackBC10(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 10
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointBC(Num) = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))

        Buffer = objUdpSocketBC(Num).EndReceive(AsyncResult, IPtalkEndPointBC(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            BCSerchAnsSend(RecvText)
        End If
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC10, objUdpSocketBC(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackBC0, for slot 11 (channel 12, PORT_BC + 1100).
    ''' </summary>
    Public Sub ReceiveCallbackBC11(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 11
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointBC(Num) = New IPEndPoint(LocalIpAddress, PORT_BC + (Num * 100))

        Buffer = objUdpSocketBC(Num).EndReceive(AsyncResult, IPtalkEndPointBC(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            BCSerchAnsSend(RecvText)
        End If
        objUdpSocketBC(Num).BeginReceive(AddressOf ReceiveCallbackBC11, objUdpSocketBC(Num))
    End Sub

    '==============================================
    Public Sub FullMessagePut()
        ' Reached from the member callbacks through Me.Invoke, so it runs on the UI thread. Invoke
        ' waits until the box is dismissed, so the member socket that got the packet does not
        ' listen again until then.
        MessageBox.Show("この入力班は満員です", Application.ProductName, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' Member receiver for channel 1 (index 0, port 6718). A packet whose text ends in "Ful" means
    ''' the group is full and brings up a message. Any other packet goes to MemberSerchAnsSend on
    ''' this thread. The socket listens again the same way as in ReceiveCallbackBC0.
    ''' </summary>
    Public Sub ReceiveCallbackMember0(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 0
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointMember(Num) = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))

        ' As with the BC socket, EndReceive overwrites IPtalkEndPointMember(Num) with the sender's
        ' endpoint.
        Buffer = objUdpSocketMember(Num).EndReceive(AsyncResult, IPtalkEndPointMember(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            ' The test looks only at the end of the decoded text, so any packet whose text ends in
            ' these three characters counts as a full-group notice.
            If RecvText.EndsWith("Ful") Then
                Me.Invoke(New SetTextDelegate(AddressOf FullMessagePut))
            Else
                ' MemberSerchAnsSend runs on the callback thread; it receives the whole decoded
                ' text.
                MemberSerchAnsSend(RecvText)
            End If
        End If
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember0, objUdpSocketMember(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackMember0, for slot 1 (channel 2, PORT_MEM + 100).
    ''' </summary>
    Public Sub ReceiveCallbackMember1(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 1
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointMember(Num) = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))

        Buffer = objUdpSocketMember(Num).EndReceive(AsyncResult, IPtalkEndPointMember(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            If RecvText.EndsWith("Ful") Then
                Me.Invoke(New SetTextDelegate(AddressOf FullMessagePut))
            Else
                MemberSerchAnsSend(RecvText)
            End If
        End If
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember1, objUdpSocketMember(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackMember0, for slot 2 (channel 3).
    ''' </summary>
    Public Sub ReceiveCallbackMember2(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 2
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointMember(Num) = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))

        Buffer = objUdpSocketMember(Num).EndReceive(AsyncResult, IPtalkEndPointMember(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            If RecvText.EndsWith("Ful") Then
                Me.Invoke(New SetTextDelegate(AddressOf FullMessagePut))
            Else
                MemberSerchAnsSend(RecvText)
            End If
        End If
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember2, objUdpSocketMember(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackMember0, for slot 3 (channel 4).
    ''' </summary>
    Public Sub ReceiveCallbackMember3(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 3
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointMember(Num) = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))

        Buffer = objUdpSocketMember(Num).EndReceive(AsyncResult, IPtalkEndPointMember(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            If RecvText.EndsWith("Ful") Then
                Me.Invoke(New SetTextDelegate(AddressOf FullMessagePut))
            Else
                MemberSerchAnsSend(RecvText)
            End If
        End If
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember3, objUdpSocketMember(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackMember0, for slot 4 (channel 5).
    ''' </summary>
    Public Sub ReceiveCallbackMember4(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 4
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointMember(Num) = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))

        Buffer = objUdpSocketMember(Num).EndReceive(AsyncResult, IPtalkEndPointMember(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            If RecvText.EndsWith("Ful") Then
                Me.Invoke(New SetTextDelegate(AddressOf FullMessagePut))
            Else
                MemberSerchAnsSend(RecvText)
            End If
        End If
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember4, objUdpSocketMember(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackMember0, for slot 5 (channel 6).
    ''' </summary>
    Public Sub ReceiveCallbackMember5(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 5
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointMember(Num) = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))

        Buffer = objUdpSocketMember(Num).EndReceive(AsyncResult, IPtalkEndPointMember(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            If RecvText.EndsWith("Ful") Then
                Me.Invoke(New SetTextDelegate(AddressOf FullMessagePut))
            Else
                MemberSerchAnsSend(RecvText)
            End If
        End If
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember5, objUdpSocketMember(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackMember0, for slot 6 (channel 7).
    ''' </summary>
    Public Sub ReceiveCallbackMember6(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 6
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointMember(Num) = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))

        Buffer = objUdpSocketMember(Num).EndReceive(AsyncResult, IPtalkEndPointMember(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            If RecvText.EndsWith("Ful") Then
                Me.Invoke(New SetTextDelegate(AddressOf FullMessagePut))
            Else
                MemberSerchAnsSend(RecvText)
            End If
        End If
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember6, objUdpSocketMember(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackMember0, for slot 7 (channel 8).
    ''' </summary>
    Public Sub ReceiveCallbackMember7(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 7
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointMember(Num) = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))

        Buffer = objUdpSocketMember(Num).EndReceive(AsyncResult, IPtalkEndPointMember(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            If RecvText.EndsWith("Ful") Then
                Me.Invoke(New SetTextDelegate(AddressOf FullMessagePut))
            Else
                MemberSerchAnsSend(RecvText)
            End If
        End If
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember7, objUdpSocketMember(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackMember0, for slot 8 (channel 9).
    ''' </summary>
    Public Sub ReceiveCallbackMember8(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 8
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointMember(Num) = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))

        Buffer = objUdpSocketMember(Num).EndReceive(AsyncResult, IPtalkEndPointMember(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            If RecvText.EndsWith("Ful") Then
                Me.Invoke(New SetTextDelegate(AddressOf FullMessagePut))
            Else
                MemberSerchAnsSend(RecvText)
            End If
        End If
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember8, objUdpSocketMember(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackMember0, for slot 9 (channel 10).
    ''' </summary>
    Public Sub ReceiveCallbackMember9(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 9
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointMember(Num) = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))

        Buffer = objUdpSocketMember(Num).EndReceive(AsyncResult, IPtalkEndPointMember(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            If RecvText.EndsWith("Ful") Then
                Me.Invoke(New SetTextDelegate(AddressOf FullMessagePut))
            Else
                MemberSerchAnsSend(RecvText)
            End If
        End If
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember9, objUdpSocketMember(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackMember0, for slot 10 (channel 11).
    ''' </summary>
    Public Sub ReceiveCallbackMember10(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 10
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointMember(Num) = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))

        Buffer = objUdpSocketMember(Num).EndReceive(AsyncResult, IPtalkEndPointMember(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            If RecvText.EndsWith("Ful") Then
                Me.Invoke(New SetTextDelegate(AddressOf FullMessagePut))
            Else
                MemberSerchAnsSend(RecvText)
            End If
        End If
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember10, objUdpSocketMember(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackMember0, for slot 11 (channel 12, PORT_MEM + 1100).
    ''' </summary>
    Public Sub ReceiveCallbackMember11(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 11
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointMember(Num) = New IPEndPoint(LocalIpAddress, PORT_MEM + (Num * 100))

        Buffer = objUdpSocketMember(Num).EndReceive(AsyncResult, IPtalkEndPointMember(Num))
        If (IPtalkChannel - 1) = Num Then
            Dim RecvText As String = EncText.GetString(Buffer)
            If RecvText.EndsWith("Ful") Then
                Me.Invoke(New SetTextDelegate(AddressOf FullMessagePut))
            Else
                MemberSerchAnsSend(RecvText)
            End If
        End If
        objUdpSocketMember(Num).BeginReceive(AddressOf ReceiveCallbackMember11, objUdpSocketMember(Num))
    End Sub

    '===============================================

    Public Sub ReceiveCallbackData0(ByVal AsyncResult As IAsyncResult)
        ' Data receiver for channel 1 (index 0, port 6711), which carries the captioning text.
        ' SetText takes no arguments, so the text reaches it only through the shared RecvText
        ' field. Invoke waits until the UI thread has run SetText before the socket listens again.
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 0
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointData(Num) = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))

        ' EndReceive leaves the sender's endpoint in IPtalkEndPointData(Num), replacing the local
        ' one built just above.
        Buffer = objUdpSocketData(Num).EndReceive(AsyncResult, IPtalkEndPointData(Num))
        If (IPtalkChannel - 1) = Num Then
            ' Only the data socket whose index matches the selected channel writes RecvText, and
            ' it waits in Invoke before reading again. Each value is therefore shown before the
            ' same socket can overwrite it.
            RecvText = EncText.GetString(Buffer)
            Me.Invoke(New SetTextDelegate(AddressOf SetText))
        End If
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData0, objUdpSocketData(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackData0, for slot 1 (channel 2, PORT_DATA + 100).
    ''' </summary>
    Public Sub ReceiveCallbackData1(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 1
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointData(Num) = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))

        Buffer = objUdpSocketData(Num).EndReceive(AsyncResult, IPtalkEndPointData(Num))
        If (IPtalkChannel - 1) = Num Then
            RecvText = EncText.GetString(Buffer)
            Me.Invoke(New SetTextDelegate(AddressOf SetText))
        End If
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData1, objUdpSocketData(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackData0, for slot 2 (channel 3).
    ''' </summary>
    Public Sub ReceiveCallbackData2(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 2
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointData(Num) = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))

        Buffer = objUdpSocketData(Num).EndReceive(AsyncResult, IPtalkEndPointData(Num))
        If (IPtalkChannel - 1) = Num Then
            RecvText = EncText.GetString(Buffer)
            Me.Invoke(New SetTextDelegate(AddressOf SetText))
        End If
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData2, objUdpSocketData(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackData0, for slot 3 (channel 4).
    ''' </summary>
    Public Sub ReceiveCallbackData3(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 3
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointData(Num) = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))

        Buffer = objUdpSocketData(Num).EndReceive(AsyncResult, IPtalkEndPointData(Num))
        If (IPtalkChannel - 1) = Num Then
            RecvText = EncText.GetString(Buffer)
            Me.Invoke(New SetTextDelegate(AddressOf SetText))
        End If
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData3, objUdpSocketData(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackData0, for slot 4 (channel 5).
    ''' </summary>
    Public Sub ReceiveCallbackData4(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 4
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointData(Num) = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))

        Buffer = objUdpSocketData(Num).EndReceive(AsyncResult, IPtalkEndPointData(Num))
        If (IPtalkChannel - 1) = Num Then
            RecvText = EncText.GetString(Buffer)
            Me.Invoke(New SetTextDelegate(AddressOf SetText))
        End If
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData4, objUdpSocketData(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackData0, for slot 5 (channel 6).
    ''' </summary>
    Public Sub ReceiveCallbackData5(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 5
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointData(Num) = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))

        Buffer = objUdpSocketData(Num).EndReceive(AsyncResult, IPtalkEndPointData(Num))
        If (IPtalkChannel - 1) = Num Then
            RecvText = EncText.GetString(Buffer)
            Me.Invoke(New SetTextDelegate(AddressOf SetText))
        End If
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData5, objUdpSocketData(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackData0, for slot 6 (channel 7).
    ''' </summary>
    Public Sub ReceiveCallbackData6(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 6
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointData(Num) = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))

        Buffer = objUdpSocketData(Num).EndReceive(AsyncResult, IPtalkEndPointData(Num))
        If (IPtalkChannel - 1) = Num Then
            RecvText = EncText.GetString(Buffer)
            Me.Invoke(New SetTextDelegate(AddressOf SetText))
        End If
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData6, objUdpSocketData(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackData0, for slot 7 (channel 8).
    ''' </summary>
    Public Sub ReceiveCallbackData7(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 7
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointData(Num) = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))

        Buffer = objUdpSocketData(Num).EndReceive(AsyncResult, IPtalkEndPointData(Num))
        If (IPtalkChannel - 1) = Num Then
            RecvText = EncText.GetString(Buffer)
            Me.Invoke(New SetTextDelegate(AddressOf SetText))
        End If
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData7, objUdpSocketData(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackData0, for slot 8 (channel 9).
    ''' </summary>
    Public Sub ReceiveCallbackData8(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 8
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointData(Num) = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))

        Buffer = objUdpSocketData(Num).EndReceive(AsyncResult, IPtalkEndPointData(Num))
        If (IPtalkChannel - 1) = Num Then
            RecvText = EncText.GetString(Buffer)
            Me.Invoke(New SetTextDelegate(AddressOf SetText))
        End If
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData8, objUdpSocketData(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackData0, for slot 9 (channel 10).
    ''' </summary>
    Public Sub ReceiveCallbackData9(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 9
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointData(Num) = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))

        Buffer = objUdpSocketData(Num).EndReceive(AsyncResult, IPtalkEndPointData(Num))
        If (IPtalkChannel - 1) = Num Then
            RecvText = EncText.GetString(Buffer)
            Me.Invoke(New SetTextDelegate(AddressOf SetText))
        End If
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData9, objUdpSocketData(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackData0, for slot 10 (channel 11).
    ''' </summary>
    Public Sub ReceiveCallbackData10(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 10
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointData(Num) = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))

        Buffer = objUdpSocketData(Num).EndReceive(AsyncResult, IPtalkEndPointData(Num))
        If (IPtalkChannel - 1) = Num Then
            RecvText = EncText.GetString(Buffer)
            Me.Invoke(New SetTextDelegate(AddressOf SetText))
        End If
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData10, objUdpSocketData(Num))
    End Sub
    ''' <summary>
    ''' Same as ReceiveCallbackData0, for slot 11 (channel 12, PORT_DATA + 1100).
    ''' </summary>
    Public Sub ReceiveCallbackData11(ByVal AsyncResult As IAsyncResult)
        If CallBackBlockFlg = 1 Then Exit Sub

        Dim Num As Integer = 11
        Dim LocalIpAddress As IPAddress
        Dim Buffer() As Byte

        LocalIpAddress = System.Net.IPAddress.Parse(MyIpAddress)
        IPtalkEndPointData(Num) = New IPEndPoint(LocalIpAddress, PORT_DATA + (Num * 100))

        Buffer = objUdpSocketData(Num).EndReceive(AsyncResult, IPtalkEndPointData(Num))
        If (IPtalkChannel - 1) = Num Then
            RecvText = EncText.GetString(Buffer)
            Me.Invoke(New SetTextDelegate(AddressOf SetText))
        End If
        objUdpSocketData(Num).BeginReceive(AddressOf ReceiveCallbackData11, objUdpSocketData(Num))
    End Sub
#End Region

#Region "送信処理"
    ''' <summary>
    ''' Sends the request on the selected channel, so IPtalkChannel must be between 1 and 12 and
    ''' RecvSocketSet must already have filled its BC slot.
    ''' </summary>
    Public Sub GroupSet()
        StrSendData = MyIpAddress & "," & MyComName & ",Req," & IPtalkGroup
        SendBytes = EncText.GetBytes(StrSendData)
        ' A socket may send to the subnet's broadcast address only with broadcast enabled.
        objUdpSocketBC(IPtalkChannel - 1).EnableBroadcast = True
        ' Sends from the same socket that listens on the selected channel's BC port, to
        ' BCIPAddress on that port. With channel 3 the port is PORT_BC + 200.
        objUdpSocketBC(IPtalkChannel - 1).Send(SendBytes, SendBytes.Length, BCIPAddress, PORT_BC + ((IPtalkChannel - 1) * 100))
        ' The flag is switched on only after the request has gone out; the Load handler switches
        ' it off before the sockets open.
        AnsReSendFlgAllMode(True)
    End Sub
#End Region

#Region "メイン画面"

    '終了ボタン
    Private Sub ButtonEnd_Click(sender As Object, e As System.EventArgs) Handles ButtonEnd.Click
        ' Application.Exit raises FormClosing, which leaves the group and closes the sockets.
        Application.Exit()
    End Sub

    '受信環境設定ボタン
    Private Sub ButtonConf_Click(sender As Object, e As System.EventArgs) Handles ButtonConf.Click
        Dim Num As Integer

        ' The settings panel replaces the main view. The combos and radios write only Tmp values,
        ' which ButtonConfOk_Click commits and ButtonConfCancel_Click drops.
        PanelMain.Hide()
        PanelConf.Show()
        With ComboBoxGroup
            .Items.Clear()
            ' Groups are shown as letters: Chr(64 + 1) is "A" and Chr(64 + 26) is "Z".
            For Num = 1 To 26
                .Items.Add(Chr(64 + Num))
            Next
            ' Setting SelectedItem raises SelectedIndexChanged when the selection changes. The
            ' handler then copies the current value into TmpIPtalkGroup, so the Tmp value starts
            ' from the stored one.
            .SelectedItem = Chr(64 + IPtalkGroup)
        End With
        With ComboBoxChannel
            .Items.Clear()
            ' Channels 1 to 12 match the twelve socket slots, with index channel - 1.
            For Num = 1 To 12
                .Items.Add(Num)
            Next
            .SelectedItem = IPtalkChannel
        End With

        ' ScrollMode 1 means auto-scroll; any other value selects the cursor-position option.
        If ScrollMode = 1 Then
            RadioAutoScroll.Checked = True
        Else
            RadioCursorPos.Checked = True
        End If
        ButtonConfOk.Focus()
    End Sub

    Private Sub ComboBoxGroup_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBoxGroup.SelectedIndexChanged
        ' Turns the letter back into the group number: Asc("C") - 64 = 3.
        TmpIPtalkGroup = Asc(ComboBoxGroup.SelectedItem) - 64
    End Sub
    Private Sub ComboBoxChannel_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBoxChannel.SelectedIndexChanged
        ' SelectedItem is an Object holding one of the integers 1 to 12, and it is converted
        ' implicitly on assignment.
        TmpIPtalkChannel = ComboBoxChannel.SelectedItem
    End Sub
    Private Sub RadioAutoScroll_CheckedChanged(sender As Object, e As System.EventArgs) Handles RadioAutoScroll.CheckedChanged
        ' Only the radio that becomes checked writes TmpScrollMode, so the one being unchecked
        ' leaves the value alone.
        If RadioAutoScroll.Checked = True Then
            TmpScrollMode = 1
        End If
    End Sub
    Private Sub RadioCursorPos_CheckedChanged(sender As Object, e As System.EventArgs) Handles RadioCursorPos.CheckedChanged
        If RadioCursorPos.Checked = True Then
            TmpScrollMode = 0
        End If
    End Sub

    Private Sub ButtonRecvWinReset_Click(sender As Object, e As System.EventArgs) Handles ButtonRecvWinReset.Click
        ' A zero size means nothing is stored; ButtonRecv_Click then keeps the current window and
        ' nudges it instead of restoring it.
        My.Settings.RecvWinSize = New Size(0, 0)
    End Sub

    Private Sub ButtonConfOk_Click(sender As Object, e As System.EventArgs) Handles ButtonConfOk.Click
        ' Commits the Tmp values picked in the settings panel.
        IPtalkGroup = TmpIPtalkGroup
        IPtalkChannel = TmpIPtalkChannel
        ScrollMode = TmpScrollMode

        ' My.Settings is written before TitleTextSet, because the title is built from these stored
        ' values.
        My.Settings.IPtalkGroup = IPtalkGroup
        My.Settings.IPtalkChannel = IPtalkChannel
        My.Settings.ScrollMode = ScrollMode
        PanelConf.Hide()
        PanelMain.Show()
        MainTextSet()

        TitleTextSet()

        ' Rejoins only when the group or channel differs from the last joined pair. From group 1,
        ' channel 3 to group 1, channel 5, it leaves the old group and then broadcasts the request
        ' on the channel 5 socket.
        If IPtalkGroup <> LastIPtalkGroup Or IPtalkChannel <> LastIPtalkChannel Then
            If LastIPtalkChannel > 0 Then
                GroupOut()
            End If
            GroupSet()
            TitleTextSet()
        End If

    End Sub

    Private Sub ButtonConfCancel_Click(sender As Object, e As System.EventArgs) Handles ButtonConfCancel.Click
        ' Leaves without copying Tmp values, so the committed settings stay as they were.
        PanelConf.Hide()
        PanelMain.Show()
    End Sub

    'フォントとデータボタン
    Private Sub ButtonFont_Click(sender As Object, e As System.EventArgs) Handles ButtonFont.Click
        Dim StrBuff As String

        ' The font panel replaces the main view. Its controls write only Tmp values until
        ' ButtonFontOk_Click commits them.
        PanelMain.Hide()
        PanelFont.Show()
        With ComboBoxFontName
            .Items.Clear()

            ' Empty entries in ArrFontName are skipped, so the list holds only real names.
            For Each StrBuff In ArrFontName
                If StrBuff.Length > 0 Then
                    .Items.Add(StrBuff)
                End If
            Next
            .SelectedItem = FontName
        End With

        With ComboBoxFontColor
            .Items.Clear()
            ' The same eight colour names fill both colour combos. The stored value is the text
            ' itself, which ColorGet turns into a Color.
            .Items.Add("黒")
            .Items.Add("赤")
            .Items.Add("緑")
            .Items.Add("黄")
            .Items.Add("青")
            .Items.Add("桃")
            .Items.Add("水")
            .Items.Add("白")
            .SelectedItem = FontForeColor
        End With

        With ComboBoxBackColor
            .Items.Clear()
            .Items.Add("黒")
            .Items.Add("赤")
            .Items.Add("緑")
            .Items.Add("黄")
            .Items.Add("青")
            .Items.Add("桃")
            .Items.Add("水")
            .Items.Add("白")
            .SelectedItem = FontBackColor
        End With

        With ComboBoxFontSize
            .Items.Clear()
            ' These are the sizes that can be picked; the chosen number goes to TmpFontSize and
            ' then to FontSize on OK.
            .Items.Add(8)
            .Items.Add(9)
            .Items.Add(10)
            .Items.Add(11)
            .Items.Add(12)
            .Items.Add(14)
            .Items.Add(16)
            .Items.Add(18)
            .Items.Add(20)
            .Items.Add(22)
            .Items.Add(24)
            .Items.Add(26)
            .Items.Add(28)
            .Items.Add(36)
            .Items.Add(48)
            .Items.Add(72)
            .SelectedItem = FontSize
        End With
        ' The preview is set from the committed values after the combos are filled. This overrides
        ' any preview the change handlers built from Tmp values while the selections were set.
        TextBoxFontTest.Font = New Font(FontName, FontSize)
        TextBoxFontTest.ForeColor = ColorGet(FontForeColor)
        TextBoxFontTest.BackColor = ColorGet(FontBackColor)
        TextBoxFontTest.ReadOnly = True
        ' Setting Checked raises CheckedChanged when the state changes, which sets TmpSavePos and
        ' enables or disables the path controls.
        If SavePos = 1 Then
            CheckBoxSavePos.Checked = True
        Else
            CheckBoxSavePos.Checked = False
        End If
        ' Setting the text raises TextChanged, which copies the path into TmpSavePath.
        TextBoxSavePath.Text = SavePath

        ButtonFontOk.Focus()
    End Sub

    Private Sub ComboBoxFontName_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBoxFontName.SelectedIndexChanged
        ' The preview combines the newly picked name with the pending size, so name and size
        ' changes show together before OK.
        TmpFontName = ComboBoxFontName.SelectedItem
        TextBoxFontTest.Font = New Font(TmpFontName, TmpFontSize)
    End Sub

    Private Sub ComboBoxFontColor_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBoxFontColor.SelectedIndexChanged
        TmpFontForeColor = ComboBoxFontColor.SelectedItem
        TextBoxFontTest.ForeColor = ColorGet(TmpFontForeColor)
    End Sub

    Private Sub ComboBoxBackColor_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBoxBackColor.SelectedIndexChanged
        TmpFontBackColor = ComboBoxBackColor.SelectedItem
        TextBoxFontTest.BackColor = ColorGet(TmpFontBackColor)
    End Sub

    Private Sub ComboBoxFontSize_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboBoxFontSize.SelectedIndexChanged
        TmpFontSize = ComboBoxFontSize.SelectedItem
        TextBoxFontTest.Font = New Font(TmpFontName, TmpFontSize)
    End Sub

    Private Sub CheckBoxSavePos_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxSavePos.CheckedChanged
        ' The path box and browse button are usable only while saving is on.
        If CheckBoxSavePos.Checked = True Then
            TmpSavePos = 1
            TextBoxSavePath.Enabled = True
            ButtonRef.Enabled = True
        Else
            TmpSavePos = 0
            TextBoxSavePath.Enabled = False
            ButtonRef.Enabled = False
        End If
    End Sub

    Private Sub TextBoxSavePath_TextChanged(sender As Object, e As System.EventArgs) Handles TextBoxSavePath.TextChanged
        ' Every edit, typed or set by ButtonRef_Click, goes straight into TmpSavePath.
        TmpSavePath = TextBoxSavePath.Text.ToString
    End Sub

    Private Sub ButtonRef_Click(sender As Object, e As System.EventArgs) Handles ButtonRef.Click
        Dim FolderBrowserDialog As New System.Windows.Forms.FolderBrowserDialog
        Dim DefaultPath As String
        Dim dlgResult As New Windows.Forms.DialogResult

        ' The dialog always opens at the user's documents folder, not at the current save path.
        DefaultPath = System.Environment.GetFolderPath(Environment.SpecialFolder.Personal)

        'ダイアログの説明文を指定する
        FolderBrowserDialog.Description = "データを保存するフォルダを指定してください"
        'ルートフォルダを指定する
        FolderBrowserDialog.RootFolder = System.Environment.SpecialFolder.Desktop
        '初期選択するフォルダを指定する
        FolderBrowserDialog.SelectedPath = DefaultPath
        '[新しいフォルダ]ボタンを表示しない
        FolderBrowserDialog.ShowNewFolderButton = False

        'ダイアログを表示する
        dlgResult = FolderBrowserDialog.ShowDialog()

        ' On cancel, TmpSavePath keeps its earlier value.
        If dlgResult = Windows.Forms.DialogResult.OK Then
            '選択されたフォルダを表示する
            TmpSavePath = FolderBrowserDialog.SelectedPath
        End If

        ' Writing the text back raises TextChanged, which stores the same value in TmpSavePath
        ' again.
        TextBoxSavePath.Text = TmpSavePath.ToString
    End Sub

    Private Sub ButtonFontOk_Click(sender As Object, e As System.EventArgs) Handles ButtonFontOk.Click
        ' The folder must exist only when saving is on. On failure the panel stays open, and the
        ' whole path is selected so it can be retyped.
        If TmpSavePos = 1 AndAlso Not System.IO.Directory.Exists(TmpSavePath) Then
            '保存フォルダがなかった場合
            MessageBox.Show("データの保存フォルダが存在しません", Application.ProductName, _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            TextBoxSavePath.Focus()
            TextBoxSavePath.SelectionStart = 0
            TextBoxSavePath.SelectionLength = TextBoxSavePath.Text.Length
        Else
            ' When the folder changes, the current data file name is cleared.
            If SavePath.ToString <> TmpSavePath.ToString Then
                DataSaveFileName = ""
            End If


            ' Commits the Tmp values; My.Settings is then updated so they survive a restart.
            FontName = TmpFontName
            FontForeColor = TmpFontForeColor
            FontBackColor = TmpFontBackColor
            FontSize = TmpFontSize
            SavePos = TmpSavePos
            SavePath = TmpSavePath

            My.Settings.FontName = FontName
            My.Settings.ForeColor = FontForeColor
            My.Settings.BackColor = FontBackColor
            My.Settings.FontSize = FontSize
            My.Settings.SavePos = SavePos
            My.Settings.SavePath = SavePath

            PanelFont.Hide()
            PanelMain.Show()
        End If
    End Sub

    Private Sub ButtonFontCancel_Click(sender As Object, e As System.EventArgs) Handles ButtonFontCancel.Click
        PanelFont.Hide()
        PanelMain.Show()
    End Sub


    Private Sub ButtonRecv_Click(sender As Object, e As System.EventArgs) Handles ButtonRecv.Click
        ' Records whether a stored window size was applied; if it was not, the window is nudged
        ' below.
        Dim SizeSetFlg As Boolean = False

        PanelMain.Hide()

        PanelRecv.Show()

        ' RecvBusyFlg 1 makes ResizeEnd store the window geometry and makes FormClosing return to
        ' the main view instead of exiting.
        RecvBusyFlg = 1

        ' A stored size is used only when both sides are nonzero; ButtonRecvWinReset_Click stores
        ' 0 by 0 to turn this off.
        If My.Settings.RecvWinSize.Width <> 0 And My.Settings.RecvWinSize.Height <> 0 Then
            Me.Location = My.Settings.RecvWinPos
            Me.Size = My.Settings.RecvWinSize
            SizeSetFlg = True
        End If

        ' The panel is sized after any restore: client size minus the margins, with the text box
        ' matching the panel.
        PanelRecv.Width = Me.ClientSize.Width - RecvWinMarginX
        PanelRecv.Height = Me.ClientSize.Height - RecvWinMarginY
        TextBoxRecv.Size = PanelRecv.Size

        ' A top or left edge outside the working area is moved to 100. A stored Top of -20, for
        ' example, becomes 100, so the window cannot open off-screen.
        If (Me.Top < Screen.GetWorkingArea(Me).Top) Or (Me.Top >= Screen.GetWorkingArea(Me).Bottom) Then
            Me.Top = 100
        End If
        If (Me.Left < Screen.GetWorkingArea(Me).Left) Or (Me.Left >= Screen.GetWorkingArea(Me).Right) Then
            Me.Left = 100
        End If

        ' Only the receive view can be resized; FormClosing sets the border back to fixed.
        Me.FormBorderStyle = FormBorderStyle.Sizable

        ' With no stored size, the window is shifted 5 pixels up and left from where it was.
        If SizeSetFlg = False Then
            Me.Left -= 5
            Me.Top -= 5
        End If

        ' The text box takes the committed font, size and colours, and is read-only because it
        ' only shows received text.
        TextBoxRecv.Font = New Font(FontName, FontSize)
        TextBoxRecv.ForeColor = ColorGet(FontForeColor)
        TextBoxRecv.BackColor = ColorGet(FontBackColor)
        TextBoxRecv.ReadOnly = True
        TextBoxRecv.Focus()

        ' Joins the selected group and channel here as well, if they differ from the last joined
        ' pair, so receiving starts on the current choice.
        If IPtalkGroup <> LastIPtalkGroup Or IPtalkChannel <> LastIPtalkChannel Then
            If LastIPtalkChannel > 0 Then
                GroupOut()
            End If
            GroupSet()
            TitleTextSet()
        End If

    End Sub

    Private Sub TitleTextSet()
        ' The title combines VERSION_NO with the stored group letter and channel: group 2 and
        ' channel 5 show as "(B班 5チャンネル)".
        Me.Text = "ノートリンク バージョン " & VERSION_NO
        Me.Text = Me.Text & " (" & Chr(64 + My.Settings.IPtalkGroup) & "班 " & My.Settings.IPtalkChannel & "チャンネル)"
    End Sub
#End Region

End Class

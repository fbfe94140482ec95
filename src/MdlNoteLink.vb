''' <summary>
''' Holds the shared state and helpers of a UDP note receiver: settings read from My.Settings along
''' with Tmp copies for editing, per-channel socket and endpoint arrays, and the text received so
''' far. Each received line goes through SetText, which may append it to a time-stamped text file,
''' always adds it to RecvData, and shows it in FrmNoteLink's text box. BCSerchAnsSend and
''' MemberSerchAnsSend answer a host's search messages and record the host and the group and channel
''' answered; GroupOut later uses that channel to send a leave message. AnsReSendFlg, indexed by an
''' address's last octet, gates MemberSerchAnsSend so a host is answered once until its flag is set
''' again.
''' </summary>
Module MdlNoteLink

    ''' <summary>
    ''' Parameterless, matching SetText and MainTextSet, so either can be run through this delegate.
    ''' </summary>
    Public Delegate Sub SetTextDelegate()

    Public DefSize As System.Drawing.Size

    Public Const RESULT_OK = 0
    Public Const RESULT_ERR = 1
    Public Const DEFAULT_STR = "設定なし"
    Public Const DEFAULT_FONT = "ＭＳ ゴシック"
    Public Const DEFAULT_IP = "127.0.0.1"
    Public Const VERSION_NO = "1.50"

    Public Const PORT_DATA = 6711
    Public Const PORT_MEM = 6718
    Public Const PORT_BC = 6722
    Public Const PORT_OUT = 6724
    ''' <summary>
    ''' Arrays declared with (PORT_NUM) have indices 0 to 11 and are indexed by channel - 1; each
    ''' channel's port is its base plus (channel - 1) * 100, so channel 3 on PORT_MEM gives 6718 +
    ''' 200 = 6918.
    ''' </summary>
    Public Const PORT_NUM = 11
    Public objUdpSocketBC(PORT_NUM) As Net.Sockets.UdpClient
    Public IPtalkEndPointBC(PORT_NUM) As Net.IPEndPoint
    Public objUdpSocketMember(PORT_NUM) As Net.Sockets.UdpClient
    Public IPtalkEndPointMember(PORT_NUM) As Net.IPEndPoint
    Public objUdpSocketData(PORT_NUM) As Net.Sockets.UdpClient
    Public IPtalkEndPointData(PORT_NUM) As Net.IPEndPoint
    Public objUdpSocketOUT As Net.Sockets.UdpClient = Nothing
    Public IPtalkEndPointOUT As Net.IPEndPoint = Nothing

    Public MyComName As String = ""
    Public MyIpAddress As String = ""
    Public BCIPAddress As String = ""
    Public HostIPAddress As String = ""

    ''' <summary>
    ''' Starts empty and is overwritten by every IpAddressSplit call, so its contents belong to
    ''' whichever caller split last.
    ''' </summary>
    Public IpAddressDiv(-1) As String
    ''' <summary>
    ''' Indexed by the last octet of a host's IPv4 address; there are 257 entries, 0 to 256.
    ''' </summary>
    Public AnsReSendFlg(256) As Boolean

    Public SendBytes() As Byte = Nothing
    Public StrSendData As String = ""

    Public RecvData As New System.Text.StringBuilder()
    Public RecvText As String = ""

    Public EncText As System.Text.Encoding = Nothing

    Public IPtalkGroup As Integer = 1
    Public IPtalkChannel As Integer = 1
    Public FontName As String = DEFAULT_FONT
    Public FontForeColor As String = "黒"
    Public FontBackColor As String = "白"
    Public FontSize As Integer = 24
    Public SavePos As Integer = 1
    Public SavePath As String = DEFAULT_STR
    Public ScrollMode As Integer = 1
    Public LastIPtalkGroup As Integer = 0
    Public LastIPtalkChannel As Integer = 0

    ''' <summary>
    ''' Working copies for editing; ConfDataLoad refills them from the live values.
    ''' </summary>
    Public TmpIPtalkGroup As Integer = 0
    Public TmpIPtalkChannel As Integer = 0
    Public TmpFontName As String = ""
    Public TmpFontForeColor As String = ""
    Public TmpFontBackColor As String = ""
    Public TmpFontSize As Integer = 0
    Public TmpSavePos As Integer = 0
    Public TmpSavePath As String = ""
    Public TmpScrollMode As Integer = 0

    Public ArrFontName(-1) As String

    Public RecvBusyFlg As Integer = 0
    Public CallBackBlockFlg As Integer = 0

    Public RecvWinMarginX As Integer = 0
    Public RecvWinMarginY As Integer = 0
    ''' <summary>
    ''' Empty until the first SetText call builds a name; after that every later line is appended to
    ''' the same file.
    ''' </summary>
    Public DataSaveFileName As String = ""

    ''' <summary>
    ''' The group is shown as a letter, Chr(64 + group), so group 1 shows "A" and group 2 "B". Group
    ''' and channel come from My.Settings, while the scroll text follows the ScrollMode variable.
    ''' </summary>
    Public Sub MainTextSet()


        With FrmNoteLink

            .LabelMsg2.Text = "現在は " & Chr(64 + My.Settings.IPtalkGroup) & "班 " & My.Settings.IPtalkChannel & "チャンネル です"
            .LabelMsg3.Text = "登録したいアイピートークのネットワークと、"
            .LabelMsg4.Text = "班やチャンネルが合っていることをご確認下さい"
            If ScrollMode = 1 Then

                .LabelMsg5.Text = "スクロール設定：自動スクロール"
                .LabelMsg6.Text = ""

            Else

                .LabelMsg5.Text = "スクロール設定：手動スクロール"
                .LabelMsg6.Text = "読み進めるときは、下矢印キーを押して下さい"

            End If

        End With


    End Sub

    ''' <summary>
    ''' Adds RecvText to the file, the buffer and the text box, in that order; ScrollFlg is 1 only
    ''' for the first line of a session, when the file name is still empty.
    ''' </summary>
    Public Sub SetText()

#If True Then

        Dim FocusPos As Long
        Dim ScrollFlg = 0
        Dim SW As System.IO.StreamWriter = Nothing

        ScrollFlg = 0

        ' A line containing the "$改行$" marker is dropped entirely: it is not saved, buffered or
        ' shown.
        If InStr(RecvText, "$改行$") <> 0 Then

            Exit Sub

        End If


        ' The name is SavePath, a backslash only if SavePath lacks one, then a year-month-day and
        ' hour-minute-second stamp and ".txt".
        If DataSaveFileName.Length <= 0 Then

            ScrollFlg = 1

            If SavePath.EndsWith("\") Then

                DataSaveFileName = SavePath & Format(Now, "yyyy年MM月dd日") & Format(Now, "HH時mm分ss秒") & ".txt"

            Else

                DataSaveFileName = SavePath & "\" & Format(Now, "yyyy年MM月dd日") & Format(Now, "HH時mm分ss秒") & ".txt"

            End If

        End If

        ' The file is opened in append mode and closed for each line, so it is not held open
        ' between lines. A write error is swallowed and the line is still shown. With saving off
        ' (SavePos 0) the line is only shown.
        If SavePos = 1 Then
            Try
                '追記モード
                SW = New System.IO.StreamWriter(DataSaveFileName, True, EncText)
                SW.WriteLine(RecvText)
                '閉じる
                SW.Close()


            Catch ex As Exception


            End Try
        End If


        ' RecvData keeps the whole session with line breaks, so manual mode can redraw the box
        ' from it.
        RecvData.Append(RecvText)

        RecvData.AppendLine()

        ' The caret position before the update, which manual mode puts back so the reader's place
        ' is kept.
        FocusPos = FrmNoteLink.TextBoxRecv.SelectionStart

        If ScrollMode = 1 Then


            ' AppendText adds only the new line and moves the caret to the end; the keystrokes
            ' below go to whichever window has focus.
            FrmNoteLink.TextBoxRecv.AppendText(RecvText.ToString())
            FrmNoteLink.TextBoxRecv.AppendText(vbCrLf)

            If ScrollFlg = 1 Then

                SendKeys.SendWait("{down}")
                SendKeys.SendWait("{up}")

            Else

                SendKeys.SendWait("{up}")

            End If


        Else

            ' The whole text is replaced from RecvData, then the caret is restored and
            ' ScrollToCaret keeps the view on it; the reader moves on with the down arrow key, as
            ' MainTextSet's label says.
            FrmNoteLink.TextBoxRecv.Text = RecvData.ToString()
            FrmNoteLink.TextBoxRecv.SelectionStart = FocusPos
            FrmNoteLink.TextBoxRecv.SelectionLength = 0

            If ScrollFlg = 1 Then
                SendKeys.SendWait("{down}")
                SendKeys.SendWait("{up}")
            Else
                FrmNoteLink.TextBoxRecv.ScrollToCaret()

            End If

        End If

#End If


    End Sub

    ''' <summary>
    ''' Replaces any open leave socket with one bound to the channel last answered, not the current
    ''' setting; with LastIPtalkChannel still 0 the port is 6724 - 100 = 6624. The "離脱" message goes
    ''' out only once a host address has been recorded.
    ''' </summary>
    Public Sub GroupOut()

        If objUdpSocketOUT IsNot Nothing Then

            objUdpSocketOUT.Close()
            objUdpSocketOUT = Nothing

        End If

        objUdpSocketOUT = New Net.Sockets.UdpClient(PORT_OUT + ((LastIPtalkChannel - 1) * 100))

        If HostIPAddress.Length > 0 Then

            '離脱
            StrSendData = MyIpAddress & "," & MyComName & "," & "離脱"
            SendBytes = EncText.GetBytes(StrSendData)

            objUdpSocketOUT.Send(SendBytes, SendBytes.Length, HostIPAddress, PORT_OUT + ((LastIPtalkChannel - 1) * 100))

        End If


    End Sub

    ''' <summary>
    ''' Sets indices 0 to 255.
    ''' </summary>
    Public Sub AnsReSendFlgAllMode(ByVal mode As Boolean)

        Dim i As Integer

        For i = 0 To 255

            AnsReSendFlg(i) = mode

        Next

    End Sub

    Public Function AnsReSendFlgChk(ByVal ipAdr As String) As Boolean

        Dim resFlg As Boolean

        Dim IpAddressNo As Integer

        If Not IpAddressNoGet(ipAdr, IpAddressNo) Then

            Return False

        End If

        resFlg = AnsReSendFlg(IpAddressNo)

        Return resFlg

    End Function

    Public Sub AnsReSendFlgReSet(ByVal ipAdr As String)

        Dim IpAddressNo As Integer

        If Not IpAddressNoGet(ipAdr, IpAddressNo) Then

            Exit Sub

        End If

        AnsReSendFlg(IpAddressNo) = False

    End Sub

    Private Function IpAddressNoGet(ByVal ipAdr As String, ByRef IpAddressNo As Integer) As Boolean

        IpAddressNo = 0

        IpAddressSplit(If(ipAdr, ""))

        If IpAddressDiv Is Nothing OrElse IpAddressDiv.Length < 4 Then

            Return False

        End If

        If Not Integer.TryParse(IpAddressDiv(3), IpAddressNo) Then

            Return False

        End If

        Return IpAddressNo >= 0 AndAlso IpAddressNo <= UBound(AnsReSendFlg)

    End Function

    ''' <summary>
    ''' An empty string is replaced by DEFAULT_IP; the result goes to the shared IpAddressDiv.
    ''' </summary>
    Public Sub IpAddressSplit(ByVal ipAdr As String)

        Dim WorkIpAddress As String = ipAdr

        If WorkIpAddress.Length <= 0 Then

            WorkIpAddress = DEFAULT_IP

        End If

        IpAddressDiv = Split(WorkIpAddress, ".")

    End Sub

    ''' <summary>
    ''' Keeps families that have a regular style, are not vertical "@" faces or the two listed
    ''' raster names, and contain one of the listed Japanese names or start with "HG". ArrFontName
    ''' starts as one empty slot, so with no match it holds one Nothing entry; each match grows it
    ''' by one.
    ''' </summary>
    Public Sub FontListGet()

        Dim arr As System.Drawing.FontFamily()
        Dim font_name As String
        Dim colFont As New System.Drawing.Text.InstalledFontCollection()
        arr = colFont.Families()

        Dim i As Integer = 0
        ReDim ArrFontName(i)
        For Each f As System.Drawing.FontFamily In arr


            If f.IsStyleAvailable(FontStyle.Regular) Then
                '標準だったら

                font_name = f.Name

                If InStr(font_name, "@") = 0 Then

                    If Not font_name = "MS Serif" And _
                        Not font_name = "MS Sans Serif" Then

                        ' InStr gives a position, so the Or of these is nonzero when any listed
                        ' name occurs.
                        If InStr(font_name, DEFAULT_FONT) _
                            Or InStr(font_name, "ＭＳ Ｐゴシック") _
                            Or InStr(font_name, "MS UI Gothic") _
                            Or InStr(font_name, "ＭＳ 明朝") _
                            Or InStr(font_name, "ＭＳ Ｐ明朝") _
                            Or InStr(font_name, "メイリオ") _
                            Or Left(font_name, 2) = "HG" Then

                            ReDim Preserve ArrFontName(i)
                            ArrFontName(i) = font_name
                            i = i + 1

                        End If

                    End If

                End If

            End If

        Next

    End Sub


    Public Sub BCSerchAnsSend(ByVal ChkText As String)

        Dim FocusPos As Integer = 0
        Dim StartPos As Integer
        Dim GroupNo As Integer
        ' Locals of their own: this runs on a receiver's thread, while the UI thread may be sending
        ' a join request through the shared StrSendData and SendBytes.
        Dim StrSendData As String
        Dim SendBytes() As Byte

        FocusPos = 0
        StartPos = 1

        FocusPos = InStr(StartPos, ChkText, ",")

        If FocusPos > 0 Then

            HostIPAddress = Mid(ChkText, 1, FocusPos - 1)

            StartPos = FocusPos + 1

            FocusPos = InStr(StartPos, ChkText, ",")

            If FocusPos > 0 Then

                StartPos = FocusPos + 1

                FocusPos = InStr(StartPos, ChkText, ",")

                If FocusPos > 0 Then

                    GroupNo = Val(Mid(ChkText, FocusPos + 1, ChkText.Length - FocusPos))

                End If

            End If

        End If

        If HostIPAddress.Length > 0 Then


            If MyIpAddress = HostIPAddress Then

                Exit Sub

            End If

            ' Only a search for this machine's group is answered; the answer also clears the
            ' host's flag and records the group and channel that GroupOut later uses.
            If IPtalkGroup = GroupNo Then

                AnsReSendFlgReSet(HostIPAddress)

                StrSendData = MyIpAddress & "," & HostIPAddress & "," & MyComName & ",Ans"

                SendBytes = EncText.GetBytes(StrSendData)

                ' Sends from the member socket of the current channel, which must already be open,
                ' to the host on that channel's member port.
                objUdpSocketMember(IPtalkChannel - 1).Send(SendBytes, SendBytes.Length, HostIPAddress, PORT_MEM + ((IPtalkChannel - 1) * 100))

                LastIPtalkGroup = IPtalkGroup
                LastIPtalkChannel = IPtalkChannel

            End If

        End If

    End Sub

    Public Sub MemberSerchAnsSend(ByVal ChkText As String)

        Dim FocusPos As Integer
        Dim StartPos As Integer
        Dim PingIPAddress As String = ""
        ' Locals, as in BCSerchAnsSend.
        Dim StrSendData As String
        Dim SendBytes() As Byte

        FocusPos = 0

        StartPos = 1

        FocusPos = InStr(StartPos, ChkText, ",")

        If FocusPos > 0 Then

            HostIPAddress = Mid(ChkText, 1, FocusPos - 1)

        End If

        '２重送信を防止
        If AnsReSendFlgChk(HostIPAddress) = True Then

            StartPos = FocusPos + 1
            FocusPos = InStr(StartPos, ChkText, ",")

            If FocusPos > 0 Then

                PingIPAddress = Mid(ChkText, StartPos, FocusPos - StartPos)

            End If

            If MyIpAddress = PingIPAddress Then

                ' The flag is cleared only by a search aimed at this machine, so one aimed at
                ' another machine does not use up this host's answer.
                AnsReSendFlgReSet(HostIPAddress)

                If HostIPAddress.Length > 0 Then

                    If MyIpAddress = HostIPAddress Then

                        Exit Sub

                    End If

                    StrSendData = MyIpAddress & "," & HostIPAddress & "," & MyComName & ",Ans"
                    SendBytes = EncText.GetBytes(StrSendData)
                    objUdpSocketMember(IPtalkChannel - 1).Send(SendBytes, SendBytes.Length, HostIPAddress, PORT_MEM + ((IPtalkChannel - 1) * 100))
                    LastIPtalkGroup = IPtalkGroup
                    LastIPtalkChannel = IPtalkChannel

                End If

            End If

        End If


    End Sub

    ''' <summary>
    ''' Maps the settings' one-character color names to colors, with "桃" as Magenta and "水" as Cyan;
    ''' any other text gives Black.
    ''' </summary>
    Public Function ColorGet(ByVal Col As String) As Color

        Dim ColorWork As Color

        Select Case Col

            Case "黒"

                ColorWork = Color.Black

            Case "赤"

                ColorWork = Color.Red

            Case "緑"

                ColorWork = Color.Green

            Case "黄"

                ColorWork = Color.Yellow

            Case "青"

                ColorWork = Color.Blue

            Case "桃"

                ColorWork = Color.Magenta

            Case "水"

                ColorWork = Color.Cyan

            Case "白"

                ColorWork = Color.White

            Case Else

                ColorWork = Color.Black

        End Select

        Return ColorWork

    End Function


    ''' <summary>
    ''' Copies the saved settings into the live variables, then copies those into the Tmp set so
    ''' editing starts from the saved values; EncText and the Last group and channel are left
    ''' unchanged.
    ''' </summary>
    Public Sub ConfDataLoad()


        DefSize = My.Settings.DefSize
        IPtalkGroup = My.Settings.IPtalkGroup
        IPtalkChannel = My.Settings.IPtalkChannel



        FontName = My.Settings.FontName
        FontForeColor = My.Settings.ForeColor
        FontBackColor = My.Settings.BackColor
        FontSize = My.Settings.FontSize
        SavePos = My.Settings.SavePos
        SavePath = My.Settings.SavePath
        ScrollMode = My.Settings.ScrollMode

        TmpIPtalkGroup = IPtalkGroup
        TmpIPtalkChannel = IPtalkChannel
        TmpFontName = FontName
        TmpFontForeColor = FontForeColor
        TmpFontBackColor = FontBackColor
        TmpFontSize = FontSize
        TmpSavePos = SavePos
        TmpSavePath = SavePath
        TmpScrollMode = ScrollMode

    End Sub

End Module

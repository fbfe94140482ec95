''' <summary>
''' Checks what NoteLink shows and binds at start with default settings, and that a saved font that
''' isn't installed is replaced.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub StartShowsGroupAndChannelAndListensOnEveryChannel()
        Using App As New Running()
            Assert.Equal("現在は A班 1チャンネル です", App.OnUi(Function() App.Form.LabelMsg2.Text))
            Assert.Equal("スクロール設定：自動スクロール", App.OnUi(Function() App.Form.LabelMsg5.Text))
            Assert.Equal("ノートリンク バージョン 1.50 (A班 1チャンネル)", App.OnUi(Function() App.Form.Text))
            For Num = 0 To 11
                ' Channel Num + 1 uses ports 100 * Num above the base, so Num 11 gives 7822, 7818
                ' and 7811, all bound to 127.0.0.1.
                Assert.Equal("127.0.0.1:" & (6722 + Num * 100), objUdpSocketBC(Num).Client.LocalEndPoint.ToString())
                Assert.Equal("127.0.0.1:" & (6718 + Num * 100), objUdpSocketMember(Num).Client.LocalEndPoint.ToString())
                Assert.Equal("127.0.0.1:" & (6711 + Num * 100), objUdpSocketData(Num).Client.LocalEndPoint.ToString())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SavedFontThatIsNotInstalledFallsBackToGothic()
        Using App As New Running(Sub(Settings) Settings.FontName = "ない書体")
            ' The font named in the settings is not found, so the module's FontName becomes ＭＳ
            ' ゴシック.
            Assert.Equal("ＭＳ ゴシック", FontName)
        End Using
    End Sub

End Class

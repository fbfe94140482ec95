''' <summary>
''' Checks the font panel: the fonts and colours it offers, that OK carries the choices to the
''' receive view and to My.Settings, and that OK with a missing save folder shows an error and keeps
''' the old values.
''' </summary>
Public Class FontTests

    <Fact>
    Public Sub FontPanelListsTheFontsAndTheChoiceReachesTheReceiveView()
        Using App As New Running()
            App.OnUi(Sub() App.Form.ButtonFont.PerformClick())
            Dim Names = App.OnUi(Function() App.Form.ComboBoxFontName.Items.Cast(Of String)().ToArray())
            Assert.Contains("ＭＳ ゴシック", Names)
            Assert.Contains("ＭＳ 明朝", Names)
            ' Before any change the sample text is black on white.
            Assert.Equal(Color.Black, App.OnUi(Function() App.Form.TextBoxFontTest.ForeColor))
            Assert.Equal(Color.White, App.OnUi(Function() App.Form.TextBoxFontTest.BackColor))
            App.OnUi(Sub()
                         App.Form.ComboBoxFontName.SelectedItem = "ＭＳ 明朝"
                         App.Form.ComboBoxFontColor.SelectedItem = "青"
                         App.Form.ComboBoxBackColor.SelectedItem = "黄"
                         ' The size item is an Integer, and the view's Font.Size is compared as
                         ' the Single 36.0F.
                         App.Form.ComboBoxFontSize.SelectedItem = 36
                         App.Form.ButtonFontOk.PerformClick()
                         App.Form.ButtonRecv.PerformClick()
                     End Sub)
            Dim View = App.OnUi(Function() App.Form.TextBoxRecv)
            Assert.Equal("ＭＳ 明朝", App.OnUi(Function() View.Font.Name))
            Assert.Equal(36.0F, App.OnUi(Function() View.Font.Size))
            Assert.Equal(Color.Blue, App.OnUi(Function() View.ForeColor))
            Assert.Equal(Color.Yellow, App.OnUi(Function() View.BackColor))
            ' The chosen font is also written to My.Settings.
            Assert.Equal("ＭＳ 明朝", NoteLink.My.MySettings.Default.FontName)
        End Using
    End Sub

    <Fact>
    Public Sub MissingSaveFolderKeepsThePanelAndChangesNothing()
        Using App As New Running()
            App.OnUi(Sub()
                         App.Form.ButtonFont.PerformClick()
                         App.Form.ComboBoxFontColor.SelectedItem = "赤"
                         App.Form.TextBoxSavePath.Text = App.SaveFolder & "-missing"
                     End Sub)
            ' BeginInvoke rather than OnUi: OK raises a modal message box, and an Invoke would
            ' block until it closed, so Message could never find and close it.
            App.Form.BeginInvoke(Sub() App.Form.ButtonFontOk.PerformClick())
            Assert.Equal("データの保存フォルダが存在しません", App.Message())
            Assert.True(App.OnUi(Function() App.Form.PanelFont.Visible))
            ' The module values still hold black and the original folder, so neither the red
            ' choice nor the missing path was taken.
            Assert.Equal("黒", FontForeColor)
            Assert.Equal(App.SaveFolder, SavePath)
            App.OnUi(Sub() App.Form.ButtonFontCancel.PerformClick())
        End Using
    End Sub

End Class

''' <summary>
''' Checks that the receive view stores its size and position when a resize ends, and that the main
''' panel comes back at 640 by 420 when the view closes. Reopening the view restores the stored
''' bounds until the reset button in the settings panel clears them.
''' </summary>
Public Class ReceiveViewTests

    <Fact>
    Public Sub ReceiveViewKeepsItsSizeAndPositionUntilReset()
        Using App As New Running()
            Dim Bounds = Function() App.OnUi(Function() App.Form.Bounds)
            App.OnUi(Sub()
                         App.Form.ButtonRecv.PerformClick()
                         App.Form.Size = New Size(900, 600)
                         App.Form.Location = New Point(150, 120)
                         ' Mono's X11 driver never raises ResizeEnd: raised as the framework would.
                         GetType(Windows.Forms.Form).GetMethod("OnResizeEnd", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(App.Form, {EventArgs.Empty})
                     End Sub)
            ' Both values are stored once the resize ends.
            Assert.Equal(New Size(900, 600), NoteLink.My.MySettings.Default.RecvWinSize)
            Assert.Equal(New Point(150, 120), NoteLink.My.MySettings.Default.RecvWinPos)

            App.OnUi(Sub() App.Form.Close())
            Assert.True(App.OnUi(Function() App.Form.PanelMain.Visible AndAlso Not App.Form.PanelRecv.Visible))
            ' Closing the view brings back the main panel at 640 by 420.
            Assert.Equal(New Size(640, 420), Bounds().Size)

            App.OnUi(Sub() App.Form.ButtonRecv.PerformClick())
            ' Reopening puts the view back at the stored 150, 120 with a size of 900 by 600.
            Assert.Equal(New Rectangle(150, 120, 900, 600), Bounds())

            App.OnUi(Sub()
                         App.Form.Close()
                         App.Form.ButtonConf.PerformClick()
                         App.Form.ButtonRecvWinReset.PerformClick()
                         App.Form.ButtonConfOk.PerformClick()
                         App.Form.ButtonRecv.PerformClick()
                     End Sub)
            ' After the reset is confirmed, the view opens at the main panel's 640 by 420.
            Assert.Equal(New Size(640, 420), Bounds().Size)
        End Using
    End Sub

End Class

''' <summary>
''' Checks that caption packets sent to NoteLink's port 6711 show up in the receive view's text box
''' and, when saving is on, in the one file written to the save folder. Shown reads the text box on
''' the UI thread, Caption sends a burst of lines and polls Shown until the last line appears, and
''' Saved reads the folder's only file as Shift_JIS. Every test opens the receive view with
''' ButtonRecv before any caption is sent.
''' </summary>
Public Class CaptionTests

    Private Shared Function Shown(ByVal App As Running) As String
        Return App.OnUi(Function() App.Form.TextBoxRecv.Text)
    End Function

    ''' <summary>Sends the lines back to back, as a host does in a burst, and waits for the last.</summary>
    Private Shared Sub Caption(ByVal App As Running, ByVal Host As IPtalkHost, ParamArray Lines() As String)
        For Each Line In Lines
            Host.Send(6711, Line)
        Next
        ' Only the last line is waited for, so an earlier line that never appears is caught by the
        ' caller's own assertion and not by a timeout here.
        Running.WaitFor(Function() Shown(App).Contains(Lines.Last()))
    End Sub

    Private Shared Function Saved(ByVal App As Running) As String()
        ' Assert.Single fails the read when the folder holds no file or more than one, so each
        ' test expects exactly one save file per run.
        Return IO.File.ReadAllLines(Assert.Single(IO.Directory.GetFiles(App.SaveFolder)), IPtalkHost.Sjis)
    End Function

    <Fact>
    Public Sub CaptionsAreShownAndSavedWithoutTheLineBreakMarker()
        Using Host As New IPtalkHost(), App As New Running()
            App.OnUi(Sub() App.Form.ButtonRecv.PerformClick())
            ' The middle line is the line break marker: the assertions below expect it in neither
            ' the view nor the file, leaving two lines, each ending in CRLF in the view.
            Caption(App, Host, "一行目です", "$改行$", "二行目です")
            Assert.Equal("一行目です" & vbCrLf & "二行目です" & vbCrLf, Shown(App))
            ' The file is named by the time it was made, for example 2-digit month, day, hour,
            ' minute and second after a 4-digit year, each followed by its kanji unit.
            Assert.Matches("\d{4}年\d\d月\d\d日\d\d時\d\d分\d\d秒\.txt$", Assert.Single(IO.Directory.GetFiles(App.SaveFolder)))
            Assert.Equal({"一行目です", "二行目です"}, Saved(App))
        End Using
    End Sub

    <Fact>
    Public Sub CaptionsAreNotSavedWhileSavingIsOff()
        Using Host As New IPtalkHost(), App As New Running()
            ' Off comes first, so the first pass shows nothing is written. Closing the receive
            ' view goes back to the main panel, so the second pass can reopen the font panel in
            ' the same run.
            For Each SavingOn In {False, True}
                App.OnUi(Sub()
                             App.Form.ButtonFont.PerformClick()
                             App.Form.CheckBoxSavePos.Checked = SavingOn
                             App.Form.ButtonFontOk.PerformClick()
                             App.Form.ButtonRecv.PerformClick()
                         End Sub)
                Caption(App, Host, If(SavingOn, "保存する行", "保存しない行"))
                If Not SavingOn Then Assert.Empty(IO.Directory.GetFiles(App.SaveFolder))
                App.OnUi(Sub() App.Form.Close())
            Next
            ' Only the line sent while saving was on reaches the file.
            Assert.Equal({"保存する行"}, Saved(App))
        End Using
    End Sub

    <Fact>
    Public Sub ManualScrollShowsItsHintAndEveryLine()
        ' The settings action runs before NoteLink starts, so scroll mode 0 is already in place
        ' when the hint label is filled.
        Using Host As New IPtalkHost(), App As New Running(Sub(Settings) Settings.ScrollMode = 0)
            Assert.Equal("読み進めるときは、下矢印キーを押して下さい", App.OnUi(Function() App.Form.LabelMsg6.Text))
            App.OnUi(Sub() App.Form.ButtonRecv.PerformClick())
            Caption(App, Host, "一行目です", "二行目です")
            Assert.Equal("一行目です" & Environment.NewLine & "二行目です" & Environment.NewLine, Shown(App))
        End Using
    End Sub

End Class

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' NoteLink started as its Main starts it, through My.Application, on a UI thread of its own, with
''' its settings at their defaults and a new save folder. NoteLink's module keeps its values from
''' one run to the next in a process, so the ones that a new process starts with are set back first.
''' </summary>
Friend NotInheritable Class Running
    Implements IDisposable

    Public ReadOnly Form As FrmNoteLink
    Public ReadOnly SaveFolder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())
    Private ReadOnly UiThread As New Threading.Thread(Sub() NoteLink.My.MyProject.Application.Run(New String() {}))

    Public Sub New(Optional ByVal Settings As Action(Of NoteLink.My.MySettings) = Nothing)
        LastIPtalkGroup = 0
        LastIPtalkChannel = 0
        HostIPAddress = ""
        DataSaveFileName = ""
        RecvData.Clear()
        Array.Clear(objUdpSocketBC, 0, 12)
        Array.Clear(objUdpSocketMember, 0, 12)
        Array.Clear(objUdpSocketData, 0, 12)
        NoteLink.My.MySettings.Default.Reset()
        IO.Directory.CreateDirectory(SaveFolder)
        NoteLink.My.MySettings.Default.SavePath = SaveFolder
        If Settings IsNot Nothing Then Settings(NoteLink.My.MySettings.Default)

        UiThread.Start()
        ' The last receiver is bound at the end of Load.
        WaitFor(Function() objUdpSocketData(11) IsNot Nothing)
        Form = Windows.Forms.Application.OpenForms.OfType(Of FrmNoteLink)().Single()
        OnUi(Sub() Form.Update())
    End Sub

    Public Function OnUi(Of T)(ByVal Work As Func(Of T)) As T
        Return DirectCast(Form.Invoke(Work), T)
    End Function

    Public Sub OnUi(ByVal Work As Action)
        Form.Invoke(Work)
    End Sub

    ''' <summary>Waits up to five seconds for the condition; fails the test past that.</summary>
    Public Shared Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim Watch = Diagnostics.Stopwatch.StartNew()
        Do Until Condition()
            Assert.True(Watch.ElapsedMilliseconds < 5000, "timed out")
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' The text of the message box that NoteLink shows, once it is up (Mono's box keeps the text in
    ''' a field of its own); the box is then closed.
    ''' </summary>
    Public Function Message() As String
        Dim Box As Windows.Forms.Form = Nothing
        WaitFor(Function()
                    Box = OnUi(Function() Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().FirstOrDefault(Function(Open) Open.Modal))
                    Return Box IsNot Nothing
                End Function)
        Dim Text As String = OnUi(Function() Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box))
        OnUi(Sub() Box.Close())
        Return Text
    End Function

    ''' <summary>Goes back to the main panel if the receive view is open, then presses 終了.</summary>
    Public Sub Close()
        If Not UiThread.IsAlive Then Exit Sub
        OnUi(Sub()
                 If RecvBusyFlg = 1 Then Form.Close()
                 Form.ButtonEnd.PerformClick()
             End Sub)
        Assert.True(UiThread.Join(10000), "NoteLink did not end")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub

End Class

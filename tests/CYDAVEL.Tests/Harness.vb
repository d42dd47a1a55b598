<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs the tests' forms, answers the message boxes that they show, and serves the VPN
' service's stand-in on a free loopback port.
Friend Module Harness
    ''' <summary>
    ''' The program's default settings, read and set directly by the tests.
    ''' </summary>
    Public ReadOnly Settings As Global.CYDAVEL.My.MySettings = Global.CYDAVEL.My.MySettings.Default
    Public ReadOnly Service As VpnServer.VpnService = StartService()
    ''' <summary>
    ''' Messages holds each box's text; each box takes the next Answer, or Ok when none is queued.
    ''' </summary>
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of MsgBoxResult)
    ''' <summary>
    ''' Actions queued here run one at a time on the UI thread.
    ''' </summary>
    Private ReadOnly Work As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly UiThread As Thread = StartUiThread()

    Private Function StartService() As VpnServer.VpnService
        Dim data As XElement = XElement.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "service.xml"))
        ' An account ending at tomorrow's midnight: run on the 10th, its ENDDATE is the 11th at
        ' 00:00:00.
        data.Add(<ACCOUNT ID="expiring" PW="expiring123" NAS="127.0.0.1" PDNAME="스탠다드 10M" VPNMODE="L2TP" CHECKROUTE="0" INUSE="0"
                     ENDDATE=<%= Date.Today.AddDays(1).ToString("yyyy-MM-dd HH:mm:ss") %>/>)
        Dim port As Integer = FreePort()
        Dim started As New VpnServer.VpnService(data)
        started.Start(port)
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", port)
        Return started
    End Function

    Public Function FreePort() As Integer
        ' Port 0 lets the system pick a free port; after Stop the port is free, though another
        ' socket could take it before use.
        Dim free As New Sockets.TcpListener(IPAddress.Loopback, 0)
        free.Start()
        FreePort = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
    End Function

    ''' <summary>
    ''' Runs on the UI thread's timer while a box pumps messages; a box with a result set is
    ''' skipped, so each is counted once.
    ''' </summary>
    Private Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        ' Copied first, as setting DialogResult closes the box and changes OpenForms.
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If box.GetType().Name = "MessageBoxForm" AndAlso box.DialogResult = DialogResult.None Then
                ' The box's text is read from its private field by reflection.
                Messages.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                box.DialogResult = If(Answers.Count > 0, Answers.Dequeue(), MsgBoxResult.Ok)
            End If
        Next
    End Sub

    Private Function StartUiThread() As Thread
        Dim ui As New Thread(Sub()
                                 ' AsyncOperationManager in the dialer captures this context, so
                                 ' its StateChanged and DialCompleted are posted back to this
                                 ' thread.
                                 SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                 ' A Forms timer ticks only while this thread pumps messages, as
                                 ' in a modal box or in Until.
                                 Dim answerer As New Windows.Forms.Timer With {.Interval = 100}
                                 AddHandler answerer.Tick, AddressOf AnswerMessageBoxes
                                 answerer.Start()
                                 For Each action As Action In Work.GetConsumingEnumerable()
                                     action()
                                 Next
                             End Sub) With {.IsBackground = True}
        ui.Start()
        Return ui
    End Function

    ' Creates frmMAIN after prepare has set the saved settings, shows it and runs body on the UI
    ' thread, the one thread of the tests' forms, as the program has one for its own.
    Public Sub WithForm(ByVal body As Action(Of frmMAIN), Optional ByVal prepare As Action = Nothing)
        Dim failure As Exception = Nothing
        Dim done As New ManualResetEventSlim
        Work.Add(Sub()
                     Try
                         ' Shared state is reset before every form, and prepare then changes it.
                         Messages.Clear()
                         Answers.Clear()
                         Settings.VPN_ID = ""
                         Settings.VPN_PW = ""
                         Settings.VPN_TYPE = ""
                         Settings.ViewALARM = New ArrayList From {"101", "102"}
                         If prepare IsNot Nothing Then prepare()
                         Using form As New frmMAIN
                             form.Show()
                             Try
                                 body(form)
                             Finally
                                 ' The form's private watcher is turned off first, so hanging up
                                 ' leftover connections raises no Disconnected on it.
                                 CType(GetType(frmMAIN).GetField("_rasWatch", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), DotRas.RasConnectionWatcher).EnableRaisingEvents = False
                                 ' Every connection is hung up, so the next test starts with none.
                                 For Each connection As DotRas.RasConnection In DotRas.RasConnection.GetActiveConnections()
                                     connection.HangUp(1)
                                 Next
                             End Try
                         End Using
                     Catch ex As Exception
                         ' Caught here and thrown again on the test's thread below, keeping its
                         ' stack trace.
                         failure = ex
                     End Try
                     done.Set()
                 End Sub)
        ' A body that hangs fails the test after 40 seconds instead of blocking the run.
        Assert.True(done.Wait(TimeSpan.FromSeconds(40)), "the form's test did not end")
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ' Pumps the UI thread's messages until condition holds or the seconds have passed.
    Public Function Until(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 10) As Boolean
        ' Must run on the UI thread, since DoEvents pumps only the calling thread's messages.
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        Do Until condition()
            If Date.Now > deadline Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    ' Raises an event of a control or component as the user's action would, through its On... method.
    Public Sub Raise(ByVal target As Object, ByVal method As String, Optional ByVal e As EventArgs = Nothing)
        ' Looks up a non-public instance method such as OnClick and passes EventArgs.Empty when no
        ' arguments are given.
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {If(e, EventArgs.Empty)})
    End Sub

    Public Sub SignIn(ByVal form As frmMAIN, ByVal id As String, ByVal password As String, Optional ByVal type As String = "L2TP")
        form.txtID.Text = id
        form.txtPW.Text = password
        form.cboConnType.Text = type
        Raise(form.picConnBtn, "OnClick")
    End Sub

    Public Sub Dial(ByVal form As frmMAIN, ByVal id As String, ByVal password As String, Optional ByVal type As String = "L2TP")
        SignIn(form, id, password, type)
        ' An enabled connection timer is taken as the sign of a finished dial.
        Assert.True(Until(Function() form.timerConnect.Enabled), "not connected")
    End Sub

    Public Sub AssertCleared(ByVal form As frmMAIN)
        Assert.False(Connected())
        Assert.Equal("", form.lblProductName.Text)
        Assert.False(form.timerConnect.Enabled)
        Assert.Equal(0, Settings.ConnBTN)
    End Sub

    Public Function Connected() As Boolean
        ' True when the stub holds a connection for the form's entry name.
        Return DotRas.RasConnection.GetActiveConnections().Any(Function(c) c.EntryName = frmMAIN.EntryName)
    End Function
End Module

Public Class FormTests
    <Fact>
    Public Sub StartOpensWindowWithImagesAndDownloadedBanner()
        WithForm(Sub(form)
                     Assert.True(form.Visible)
                     Assert.NotNull(form.BackgroundImage)
                     Assert.NotNull(form.picConnBtn.BackgroundImage)
                     Assert.NotNull(form.Icon)
                     Assert.Equal(New Size(215, 102), form.picBanner.Image.Size)
                     Assert.Equal("V 1.0", form.lblVersion.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub ConnectShowsAccountAndConnectionAndCountsTime()
        WithForm(Sub(form)
                     Dial(form, "member", "member123")
                     Assert.True(Connected())
                     Assert.Equal("프리미엄 30M/TIGER", form.lblProductName.Text)
                     Assert.Equal("2099-12-31", form.lblVpnEndDate.Text)
                     Assert.Equal("127.0.0.1", form.lblNASIP.Text)
                     Assert.Equal("127.0.0.1", form.lblUseIP.Text)
                     Assert.StartsWith("만료 -", form.lblRemainDay.Text)
                     Assert.Equal(Date.Now.ToString("yyyy년 MM월 dd일"), form.lblConnStartTime1.Text)
                     Assert.Matches("^\d\d:\d\d:\d\d$", form.lblConnStartTime2.Text)
                     Assert.Empty(Messages)
                     ' The timer needs at least one second of pumped messages to reach 00:00:01,
                     ' so three seconds are allowed.
                     Assert.True(Until(Function() form.lblConnTime.Text = "00:00:01", 3))
                 End Sub)
    End Sub

    <Fact>
    Public Sub RefusedSignInsTellWhyAndPutTheSwitchBack()
        WithForm(Sub(form)
                     ' Each attempt is ID, password, connection type and the text expected in the
                     ' one message box; a fifth element makes the service unreachable for that
                     ' attempt.
                     For Each attempt As String() In {
                         ({"", "x", "L2TP", "접속 아이디를 입력해주십시요."}),
                         ({"member", "", "L2TP", "접속 비밀번호를 확인하십시요."}),
                         ({"member", "wrong", "L2TP", "회원 아이디나 비밀번호를 확인하십시요."}),
                         ({"busy", "busy123", "L2TP", "중복접속은 허용되지 않습니다."}),
                         ({"nonas", "nonas123", "L2TP", "접속 정보를 수신할수없습니다."}),
                         ({"ikev2", "ikev2&123", "L2TP", "이용할수없는 접속방법입니다."}),
                         ({"member", "member123", "IKEV2", "이용할수없는 접속방법입니다."}),
                         ({"member", "member123", "L2TP", "접속에 필요한정보를 받아올수 없습니다.", "service down"})}
                         Messages.Clear()
                         Dim serviceProxy As IWebProxy = WebRequest.DefaultWebProxy
                         ' The proxy points at a port whose listener FreePort has already stopped,
                         ' so the sign-in's requests find nothing to answer them.
                         If attempt.Length > 4 Then WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", FreePort())
                         Try
                             SignIn(form, attempt(0), attempt(1), attempt(2))
                         Finally
                             WebRequest.DefaultWebProxy = serviceProxy
                         End Try
                         ' Exactly one message box must appear; on failure the assertion's text
                         ' shows the attempt and every message seen.
                         Assert.True(Messages.Count = 1 AndAlso Messages(0).Contains(attempt(3)), String.Join(" ", attempt) & ": " & String.Join("|", Messages))
                         ' After a refusal the saved switch is back at 0 and the button and ID box
                         ' accept input again.
                         Assert.Equal(0, Settings.ConnBTN)
                         Assert.True(form.picConnBtn.Enabled)
                         Assert.False(form.txtID.ReadOnly)
                         Assert.False(Connected())
                     Next
                 End Sub)
    End Sub

    <Fact>
    Public Sub Ikev2SignInAddsServiceCertificateToMachineRootStore()
        Dim certificate As New X509Certificate2(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ikev2_ca.cer"))
        ' Writing the LocalMachine Root store needs rights to change the machine's trusted roots.
        Using store As New X509Store(StoreName.Root, StoreLocation.LocalMachine)
            store.Open(OpenFlags.ReadWrite)
            ' Removed first so the checks below start from a store without the certificate.
            store.Remove(certificate)
            ' An L2TP dial must leave the store without the certificate.
            WithForm(Sub(form) Dial(form, "member", "member123"))
            store.Close()
            ' Reopened so the check reads the store as the form left it.
            store.Open(OpenFlags.ReadWrite)
            Assert.DoesNotContain(certificate.Thumbprint, store.Certificates.Cast(Of X509Certificate2)().Select(Function(c) c.Thumbprint))
            WithForm(Sub(form)
                         Dial(form, "ikev2", "ikev2&123", "IKEV2")
                         ' The stub keeps one in-memory book per path, so this new book sees the
                         ' entry the form created.
                         Dim book As New DotRas.RasPhoneBook(New ComponentModel.Container)
                         book.Open()
                         Assert.Equal(DotRas.RasVpnStrategy.IkeV2Only, book.Entries.Item(frmMAIN.EntryName).VpnStrategy)
                     End Sub)
            store.Close()
            store.Open(OpenFlags.ReadWrite)
            Assert.Contains(certificate.Thumbprint, store.Certificates.Cast(Of X509Certificate2)().Select(Function(c) c.Thumbprint))
            ' Takes the certificate out again so the machine store ends as it began.
            store.Remove(certificate)
        End Using
    End Sub

    <Fact>
    Public Sub FewerThanThreeDaysLeftTurnsLabelRedAndTellsDays()
        WithForm(Sub(form)
                     Dial(form, "expiring", "expiring123")
                     ' The harness sets this account's end to midnight starting tomorrow, so the
                     ' count falls within one day of zero; the pattern accepts 0 or 1, with or
                     ' without a minus.
                     Assert.Matches("^계정 만료일이 -?[01] 일 남았습니다\.$", Messages.Single())
                     Assert.Equal(Color.FromArgb(245, 63, 63), form.lblRemainDay.ForeColor)
                 End Sub)
    End Sub

    <Fact>
    Public Sub RouteCheckPostsPingOfEveryNasAddress()
        Service.RouteChecks.Clear()
        WithForm(Sub(form)
                     form.txtID.Text = "route"
                     form.txtPW.Text = "route123"
                     ' Enter in the password box signs in without clicking the button.
                     Raise(form.txtPW, "OnKeyPress", New KeyPressEventArgs(Chr(13)))
                     Assert.True(Until(Function() form.timerConnect.Enabled))
                 End Sub)
        ' The NAS addresses must be posted in this order.
        Assert.Equal({"127.0.0.1", "127.0.0.2", "127.0.0.3"}, Service.RouteChecks.Select(Function(c) c("NAS_IP")))
        For Each check In Service.RouteChecks
            Assert.Equal("1", check("RESULT"))
            Assert.True(CInt(check("RESULT_TIME")) >= 1)
            Assert.Equal("7", check("CHECK_IDX"))
        Next
    End Sub

    <Fact>
    Public Sub DisconnectAfterConfirmationHangsUpAndResets()
        WithForm(Sub(form)
                     Dial(form, "member", "member123")
                     ' The first confirmation gets Cancel, so the connection stays; the next box
                     ' falls back to Ok.
                     Answers.Enqueue(MsgBoxResult.Cancel)
                     Raise(form.picConnBtn, "OnClick")
                     Assert.True(Connected())
                     Raise(form.picConnBtn, "OnClick")
                     ' Messages(0) is the cancelled confirmation, so the second click's question
                     ' is at index 1 and the thanks at index 2.
                     Assert.Equal("접속을 해제하시겠습니까?", Messages(1))
                     ' Under a minute has passed, so hours and minutes read 00.
                     Assert.StartsWith("이용해주셔서 감사합니다." & Chr(13) & "회원님의 이용시간은 00 시간 00 분 ", Messages(2))
                     AssertCleared(form)
                 End Sub)
    End Sub

    <Fact>
    Public Sub DroppedConnectionBringsWindowBackAndTellsMember()
        WithForm(Sub(form)
                     ' A drop is told after a disconnect and a new connection too.
                     Dial(form, "member", "member123")
                     ' No answer is queued, so the confirmation gets Ok and this click
                     ' disconnects.
                     Raise(form.picConnBtn, "OnClick")
                     Dial(form, "member", "member123")
                     Assert.True(Until(Function() form.lblConnTime.Text = "00:00:01", 3))
                     ' A hang-up from outside the form stands for a drop; the stub's watcher tells
                     ' the form on a thread-pool thread.
                     DotRas.RasConnection.GetActiveConnections().Single().HangUp(1)
                     Assert.True(Until(Function() Messages.Contains("VPN 접속이 해제되었습니다")))
                     AssertCleared(form)
                     ' The next connection counts its time from zero.
                     Dial(form, "member", "member123")
                     Assert.True(Until(Function() form.lblConnTime.Text = "00:00:01", 3), form.lblConnTime.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub UnseenNoticeAfterSeenOneShowsItsOwnTextAndLastFiveAreKept()
        WithForm(Sub(form)
                     ' prepare leaves {"1","2","3","4","101"} seen; once notice 102 is added, only
                     ' the last five are kept, so "1" goes.
                     Assert.True(Until(Function() Settings.ViewALARM.Contains("102") AndAlso Settings.ViewALARM.Count = 5, 15))
                     ' Only pumps messages for one second, so any later change to the list would
                     ' show in the next check.
                     Until(Function() False, 1)
                     Assert.Equal({"2", "3", "4", "101", "102"}, Settings.ViewALARM.Cast(Of String)())
                     ' The balloon must carry this notice's own title and text.
                     Assert.Equal("점검 안내", form.NotifyIcon1.BalloonTipTitle)
                     Assert.Equal("매주 화요일 새벽 4시에 서버 점검이 있습니다.", form.NotifyIcon1.BalloonTipText)
                 End Sub, Sub()
                              ' The notices thread of the form before may still be reading.
                              Threading.Thread.Sleep(2000)
                              Settings.ViewALARM = New ArrayList From {"1", "2", "3", "4", "101"}
                          End Sub)
    End Sub

    <Fact>
    Public Sub SavedIdPasswordAndTypeAreFilledInAndClearedWhenUnchecked()
        WithForm(Sub(form)
                     ' prepare saved an ID, password and type, so the form fills them in and ticks
                     ' the box.
                     Assert.True(form.chkSaveID.Checked)
                     Assert.Equal("member", form.txtID.Text)
                     Assert.Equal("member123", form.txtPW.Text)
                     Assert.Equal("PPTP", form.cboConnType.Text)
                     ' Unchecking must clear the saved ID and password at once.
                     form.chkSaveID.Checked = False
                     Assert.True(String.IsNullOrEmpty(Settings.VPN_ID))
                     Assert.True(String.IsNullOrEmpty(Settings.VPN_PW))
                 End Sub, Sub()
                              Settings.VPN_ID = "member"
                              Settings.VPN_PW = "member123"
                              Settings.VPN_TYPE = "PPTP"
                          End Sub)
    End Sub

    <Fact>
    Public Sub ExitAfterConfirmationSavesHangsUpAndCloses()
        WithForm(Sub(form)
                     Dial(form, "member", "member123", "PPTP")
                     form.chkSaveID.Checked = True
                     ' Cancel on the first exit question must keep the form open; the second
                     ' question falls back to Ok and closes it.
                     Answers.Enqueue(MsgBoxResult.Cancel)
                     Raise(form.picExitBTN, "OnClick")
                     Assert.False(form.IsDisposed)
                     Raise(form.picExitBTN, "OnClick")
                     Assert.True(form.IsDisposed)
                     ' Takes the quit message of Application.Exit, which would end the next message box.
                     Application.DoEvents()
                     Assert.False(Connected())
                     ' The ID, password and type typed before exit must be saved because the box
                     ' was ticked.
                     Assert.Equal({"member", "member123", "PPTP"}, {Settings.VPN_ID, Settings.VPN_PW, Settings.VPN_TYPE})
                 End Sub)
    End Sub

    <Fact>
    Public Sub TrayHoverDragAndPasswordClick()
        WithForm(Sub(form)
                     ' Double-clicking the tray icon hides it and brings the window back.
                     Raise(form.NotifyIcon1, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                     Assert.False(form.NotifyIcon1.Visible)
                     Assert.True(form.Visible)
                     ' Minimising must show the tray icon again.
                     Raise(form.picMiniBTN, "OnClick")
                     Assert.True(form.NotifyIcon1.Visible)
                     ' Hover and leave must each swap in another background image.
                     For Each button As PictureBox In {form.picMiniBTN, form.picExitBTN}
                         Dim image As Image = button.BackgroundImage
                         Raise(button, "OnMouseHover")
                         Assert.NotSame(image, button.BackgroundImage)
                         image = button.BackgroundImage
                         Raise(button, "OnMouseLeave")
                         Assert.NotSame(image, button.BackgroundImage)
                     Next
                     Dim start As Point = form.Location
                     ' Mouse down at (10,10) then a move to (60,40) drags by (50,30), so the
                     ' window moves by that much.
                     Raise(form.pnlTopBAR, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                     Raise(form.pnlTopBAR, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 60, 40, 0))
                     Assert.Equal(start + New Size(50, 30), form.Location)
                     form.txtPW.Text = "secret"
                     ' Clicking the password box clears it.
                     Raise(form.txtPW, "OnClick")
                     Assert.Equal("", form.txtPW.Text)
                 End Sub)
    End Sub
End Class

Imports DotRas
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports System.Xml
Imports System.Threading

Public Class frmMAIN

    ''' <summary>
    ''' Every phonebook lookup, active-connection match and hang-up in this form compares against
    ''' this exact name. An entry created under a different name would not be found, replaced or
    ''' disconnected here.
    ''' </summary>
    Public Const EntryName As String = "CYDAVEL Connection" 'Dial-Up Networking(RAS Phonebook) 에서 사용할 전화번호부 이름
    Public Const PGName As String = "CYDAVEL VPN Connector"
    Private Const API_URL As String = "http://auth.vpnservice.example/S2"
    Private Const ALARM_URL As String = "http://auth.vpnservice.example/S2/GetAlarm.php"
    ''' <summary>
    ''' VPN_ID and the NAS_IP fields below are filled by Login from the authentication reply. VPN_PW
    ''' is copied from the password box in picConnBtn_Click. VPN_CONNECT reads them all before
    ''' dialing.
    ''' </summary>
    Public VPN_ID As String = Nothing
    Public VPN_PW As String = Nothing
    ''' <summary>
    ''' Login overwrites this with NAS_IP1 once the reply is parsed, so the NASIP element's own
    ''' value never reaches the dialer. CreateConnector passes it to IPAddress.Parse, so it must be
    ''' a literal address.
    ''' </summary>
    Public NAS_IP As String = Nothing
    Public NAS_IP1 As String = Nothing
    Public NAS_IP2 As String = Nothing
    Public NAS_IP3 As String = Nothing
    Public IP_MODE As String = Nothing
    Public VPN_MODE As String = Nothing
    Public VPN_ENDDATE As String = Nothing
    ''' <summary>
    ''' Login sets this to True only when the CHECKROUTE element is greater than zero. That
    ''' element's value is kept in CHECK_ROUTE_IDX and sent with every ping report in CheckNasICMP.
    ''' </summary>
    Public CHECK_ROUTE As Boolean = False
    Public CHECK_ROUTE_IDX As Integer = 0
    Public CHECK_NAS As Array
    Public PD_NAME As String = Nothing
    Public ICMPTIME As Integer = 0
    Public EntryID As Integer 'Dial-Up Networking(RAS Phonebook)에 생성한 현재 접속중인 phonebook id
    ''' <summary>
    ''' Cursor offset inside the top bar, recorded on mouse-down. The drag handlers subtract it from
    ''' the cursor's screen position so the form keeps the same grip point while moving.
    ''' </summary>
    Public NowLocation As Point 'For move Form
    ''' <summary>
    ''' Returned by DialAsync and handed to rasWatch in DialCompleted, so disconnect events are
    ''' watched for this dial's connection only.
    ''' </summary>
    Private connectionHandle As RasHandle
    ''' <summary>
    ''' Holds elapsed time as a DateTime counted up from its default midnight value. The one-second
    ''' timer advances it, and assigning Nothing resets it to zero.
    ''' </summary>
    Private ConnTIME As New DateTime
    Private TEXTStatusBAR As String = Nothing
    Private WebBannerImgURL As String = "http://vpnservice.example/top_banner.png"
    Private StatusBarMSG As String = "http://www.vpnservice.example"
    Private StatusBarHitURL As String = "http://www.vpnservice.example"
    ''' <summary>
    ''' Hit-test result codes that Windows uses in replies to WM_NCHITTEST.
    ''' </summary>
    Private Const HTCAPTION As Integer = 2 'WIN ACTION STATICS
    Private Const HTLEFT As Integer = 10 'WIN ACTION STATICS
    Private Const HTRIGHT As Integer = 11 'WIN ACTION STATICS
    Private Const HTTOP As Integer = 12 'WIN ACTION STATICS
    Private Const HTTOPLEFT As Integer = 13 'WIN ACTION STATICS
    Private Const HTTOPRIGHT As Integer = 14 'WIN ACTION STATICS
    Private Const HTBOTTOM As Integer = 15 'WIN ACTION STATICS
    Private Const HTBOTTOMLEFT As Integer = 16 'WIN ACTION STATICS
    Private Const HTBOTTOMRIGHT As Integer = 17 'WIN ACTION STATICS

    Private Const WM_NCHITTEST As Integer = &H84

    ''' <summary>
    ''' Called from the alarm thread as well as the UI. Each call replaces any balloon currently
    ''' showing.
    ''' </summary>
    Private Sub ShowBaloonTip(ByVal TITLE As String, ByVal MSG As String, Optional ByVal ShowTime As Integer = 5000)
        NotifyIcon1.BalloonTipTitle = TITLE
        NotifyIcon1.BalloonTipText = MSG
        NotifyIcon1.ShowBalloonTip(ShowTime)
    End Sub

    ''' <summary>
    ''' The IMG argument is accepted, but every Case in the Select is empty, so it changes nothing.
    ''' PbarShow controls the loading bar and SHOW controls the whole panel. Hide calls pass False
    ''' for both messages, which VB turns into the text "False", so any later show must set both
    ''' labels.
    ''' </summary>
    Private Sub POPUP(ByVal IMG As Integer, ByVal MSG1 As String, ByVal MSG2 As String, ByVal PbarShow As Boolean, ByVal SHOW As Boolean)
        Select Case IMG
            Case 0
            Case 1
            Case 2
            Case 3
        End Select

        If PbarShow = False Then
            pBarLoding.Visible = False
        Else
            pBarLoding.Visible = True
        End If

        lblPOPUPMSG1.Text = MSG1
        lblPOPUPMSG2.Text = MSG2
        If SHOW = True Then
            pnlPOPUP.Visible = True
            ' Refresh repaints immediately because callers go straight into blocking work on the
            ' UI thread, such as pinging or dialing, before the message loop could paint.
            pnlPOPUP.Refresh()
        Else
            pnlPOPUP.Visible = False
            pnlPOPUP.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Shows the busy panel, runs the route checks synchronously on the UI thread, then hides the
    ''' panel. The form does not respond until every server has been pinged.
    ''' </summary>
    Private Sub ROUTE_CHECK()
        POPUP(0, "접속서버구간을 점검하고있습니다..", "잠시만기다려주십시요.", True, True)

        CheckNasICMP()
        POPUP(0, False, False, False, False)
    End Sub

    ''' <summary>
    ''' Downloads this user's colon-separated server list, pings each address in turn, and posts one
    ''' result per address. Any exception from the download, a ping or an upload ends the loop, so
    ''' the remaining servers are not reported.
    ''' </summary>
    Private Sub CheckNasICMP()
        Dim checkTime As Integer
        Dim thisPing As New clsPING
        Dim client = New System.Net.WebClient
        Dim NasList As Array
        Try
            Dim reqparm As New Collections.Specialized.NameValueCollection
            reqparm.Add("VPN_ID", txtID.Text)
            ' With String.Split, a reply of "a:b:c" gives three addresses. An empty reply gives
            ' one empty entry, which is still pinged.
            NasList = client.DownloadString("http://auth.vpnservice.example/S2/getNasList.php?VPN_ID=" & txtID.Text).Split(":")
            For Each Nas As String In NasList
                ' The same collection is reused for every server, and NameValueCollection.Add
                ' appends to an existing key instead of replacing it. Without these removals the
                ' second post would carry comma-joined values, and a failure's RESULT_TIME would
                ' linger into the next success.
                reqparm.Remove("NAS_IP")
                reqparm.Remove("RESULT")
                reqparm.Remove("RESULT_TIME")
                reqparm.Remove("CHECK_IDX")
                Console.Write(Nas & vbCrLf)

                'ICMP를 보내고 결과 값을 RESULT로 리턴합니다.
                'RESULT 0 이면 접속완료 IP NOT FOUND 1
                checkTime = thisPing.Ping(Nas)
                ' A return of 0 is posted as RESULT 0 with no time field. Any other return is
                ' posted as RESULT 1, and the raw value goes in RESULT_TIME.
                If (checkTime = 0) Then
                    reqparm.Add("NAS_IP", Nas)
                    reqparm.Add("RESULT", 0)
                    reqparm.Add("CHECK_IDX", CHECK_ROUTE_IDX)
                    client.UploadValues("http://auth.vpnservice.example/S2/CHECK_NAS.php", reqparm)
                Else
                    reqparm.Add("NAS_IP", Nas)
                    reqparm.Add("RESULT", 1)
                    reqparm.Add("RESULT_TIME", checkTime)
                    reqparm.Add("CHECK_IDX", CHECK_ROUTE_IDX)
                    client.UploadValues("http://auth.vpnservice.example/S2/CHECK_NAS.php", reqparm)
                End If
                Console.Write(checkTime)
            Next
        Catch ex As Exception
            Console.Write(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the values Login stored, optionally runs the route check, and rebuilds the phonebook
    ''' entry. It then starts an asynchronous dial whose outcome arrives in rasDialer_DialCompleted.
    ''' It touches controls, so Login marshals it onto the UI thread.
    ''' </summary>
    Private Sub VPN_CONNECT()

        rasDialer.EntryName = EntryName
        ' The dialer resolves EntryName in the all-users phonebook. That is the entry
        ' CreateConnector must rebuild before DialAsync runs.
        rasDialer.PhoneBookPath = RasPhoneBook.GetPhoneBookPath(RasPhoneBookType.AllUsers)

        Try

            ' The server answers a duplicate login with the literal ID "DUP". This is tested first
            ' so that case gets its own message instead of the generic failure below.
            If VPN_ID = "DUP" Then
                MsgBox("로그인 할수없습니다. 중복접속은 허용되지 않습니다.")
                POPUP(0, False, False, False, False)
                BtnConnAction(0)
                Exit Sub
            End If


            ' The reply must echo the typed ID exactly. In VB, comparing a String with Nothing is
            ' also true for an empty string, so a missing or blank VPNID rejects the login.
            ' Rejection slides the button back and hides the panel.
            If VPN_ID <> txtID.Text Or VPN_ID = "ERROR" Or VPN_ID = Nothing Then
                MsgBox("로그인 할수없습니다. 회원 아이디나 비밀번호를 확인하십시요. 또한 중복접속인경우 이용 하실수 없습니다. ", MsgBoxStyle.Critical)
                BtnConnAction(0)
                POPUP(0, False, False, False, False)
                Exit Sub
            Else
                If NAS_IP = Nothing Or NAS_IP = "0.0.0.0" Then
                    MsgBox("로그인 할수없습니다.접속 정보를 수신할수없습니다.", MsgBoxStyle.Critical)
                    BtnConnAction(0)
                    POPUP(0, False, False, False, False)
                    Exit Sub
                End If

                PrintStatus("Start Connect")
                If NAS_IP2 <> "" Then
                    PrintStatus("Check BestPath1.....")
                    PrintStatus("Check BestPath2.....")
                End If
                If NAS_IP3 <> "" Then
                    PrintStatus("Check BestPath2.....")

                End If

                ' Runs before the popup and the dial, so the ping reports are posted while no
                ' tunnel is up.
                If CHECK_ROUTE = True Then
                    ROUTE_CHECK()
                End If

                POPUP(0, "접속을 시도하고 있습니다.", "잠시만기다려주십시요.", True, True)

                ConsoleWrite("Start VPN Connect")
                ConsoleWrite("CreateConnector")
                PrintStatus("Create Connector")
                ' This must come before DialAsync, because the dialer looks the entry up by name.
                ' The entry is rebuilt from NAS_IP and the protocol currently shown in
                ' cboConnType.
                CreateConnector() '만일의 경우 connector 를 초기화후 다시연결할수있도록 추가함.. 혹에라도 devicetype이 바뀔경우 작동됨.

                PrintStatus("Create New Dialler")
                rasDialer.Credentials = New Net.NetworkCredential(VPN_ID, VPN_PW)
                PrintStatus("Start Dial....")
                ' DialAsync returns immediately. Success or failure is reported later through
                ' DialCompleted, which uses the handle kept here.
                connectionHandle = rasDialer.DialAsync()


            End If

        Catch ex As Exception
            ' Any exception while preparing or starting the dial hangs up the named connection and
            ' returns the UI to idle through DisconnConnector.
            Console.Write(ex.Message)
            DisconnConnector()
        End Try

    End Sub

    Private Sub btn_DISCONNECT_Click(sender As System.Object, e As System.EventArgs)
        If MsgBox("접속을 해제하시겠습니까?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

            ' Events are switched off before hanging up so the deliberate hang-up does not reach
            ' rasWatch_Disconnected1 and show the connection-lost message.
            rasWatch.EnableRaisingEvents = False
            rasWatch.Dispose()

            Dim strTimes As String
            Dim strTime(3) As String
            PrintStatus("Disconnect Connector..")
            strTimes = strTime(1) & " 시간 " & strTime(2) & " 분 " & strTime(3) & " 초"
            DisconnConnector()
            ConnTIME = Nothing
            MsgBox("이용해주셔서 감사합니다." & Chr(13) & "회원님의 이용시간은 " & strTimes & " 입니다.")
            PrintStatus("Ready")

        End If

    End Sub

    ''' <summary>
    ''' Each tick adds one second and prints the parts zero-padded by "0#". For example, 00:00:59
    ''' becomes 00:01:00. picConnBtn_Click later reads this label back by character position.
    ''' </summary>
    Private Sub timerConnect_Tick(sender As System.Object, e As System.EventArgs) Handles timerConnect.Tick
        ConnTIME = ConnTIME.AddSeconds(1)
        lblConnTime.Text = Format(ConnTIME.Hour, "0#") & ":" & Format(ConnTIME.Minute, "0#") & ":" & Format(ConnTIME.Second, "0#")
    End Sub

    ''' <summary>
    ''' Finds the active connection whose entry name matches, and returns the local address from its
    ''' IP projection. If no match has IP information, the function ends without a Return and yields
    ''' Nothing.
    ''' </summary>
    Public Function GetMYIP()
        Dim r As RasConnection
        Dim ipinfo As RasIPInfo
        For Each r In RasConnection.GetActiveConnections()
            If r.EntryName = EntryName Then
                ipinfo = CType(r.GetProjectionInfo(RasProjectionType.Ip), RasIPInfo)
                If ipinfo IsNot Nothing Then
                    Return ipinfo.IPAddress.ToString()
                End If
            End If
        Next
    End Function


    ''' <summary>
    ''' Hangs up every active connection with this form's entry name. It then returns the status,
    ''' button and popup to the idle state, and any exception is only written to the console.
    ''' </summary>
    Private Sub DisconnConnector()
        Dim CheckDialerStatus As Integer
        Dim RConn As RasConnection
        Try

            ConsoleWrite("Disconnect Connector..")
            CheckDialerStatus = 0
            For Each RConn In RasConnection.GetActiveConnections
                If RConn.EntryName = EntryName Then
                    RConn.HangUp(1)
                End If
            Next RConn
            If CheckDialerStatus = 0 Then

                PrintStatus("Ready")
                CheckDialerStatus = 1
                ' When the button is still in the connected position, this slides it back and,
                ' through BtnConnAction, clears the connection labels.
                BtnConnAction(0)
                POPUP(0, False, False, False, False)

            End If


        Catch ex As Exception
            Console.Write(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Clears every connection label, re-enables the protocol choice and button, stops the elapsed
    ''' timer, and unlocks the credential boxes.
    ''' </summary>
    Private Sub DefaultConnTextALL()

        lblConnStartTime1.Text = Nothing
        lblConnStartTime2.Text = Nothing
        lblConnTime.Text = Nothing
        lblUseIP.Text = Nothing
        lblProductName.Text = Nothing
        lblVpnEndDate.Text = Nothing
        lblNASIP.Text = Nothing
        cboConnType.Enabled = True
        picConnBtn.Enabled = True
        lblRemainDay.Text = Nothing
        POPUP(0, False, False, False, False)
        ' ConnBTN is set to 0 before BtnConnAction(0), so that call returns at once.
        ' BtnConnAction(0) itself calls this method, and without this ordering the two would call
        ' each other endlessly.
        My.Settings.ConnBTN = 0
        timerConnect.Stop()
        BtnConnAction(0)
        txtID.ReadOnly = False
        txtPW.ReadOnly = False

    End Sub

    ''' <summary>
    ''' Builds a new VPN entry for the chosen protocol. If an entry with EntryName exists, it
    ''' replaces that entry and applies the protocol's options. If none exists, it adds the bare
    ''' entry and calls itself once more, so the second pass finds it and applies the options.
    ''' </summary>
    Private Sub CreateConnector()

        Dim newEntry As RasEntry
        Dim IS_ALIVE_COnnector As Boolean = False

        rasPhoneBook.Open()

        ' The VPN device is looked up by the protocol name in parentheses; for example, "L2TP"
        ' searches for "(L2TP)".
        If cboConnType.Text = "PPTP" Then
            newEntry = DotRas.RasEntry.CreateVpnEntry(EntryName, System.Net.IPAddress.Parse(NAS_IP).ToString(), RasVpnStrategy.PptpOnly, RasDevice.GetDeviceByName("(" & cboConnType.Text & ")", RasDeviceType.Vpn))
        ElseIf cboConnType.Text = "L2TP" Then
            newEntry = DotRas.RasEntry.CreateVpnEntry(EntryName, System.Net.IPAddress.Parse(NAS_IP).ToString(), RasVpnStrategy.L2tpOnly, RasDevice.GetDeviceByName("(" & cboConnType.Text & ")", RasDeviceType.Vpn))
        ElseIf cboConnType.Text = "IKEV2" Then
            newEntry = DotRas.RasEntry.CreateVpnEntry(EntryName, System.Net.IPAddress.Parse(NAS_IP).ToString(), RasVpnStrategy.IkeV2Only, RasDevice.GetDeviceByName("(" & cboConnType.Text & ")", RasDeviceType.Vpn))
        End If

        Dim PBEntry As RasEntry
        For Each PBEntry In rasPhoneBook.Entries
            If PBEntry.Name = EntryName Then
                rasPhoneBook.Entries.Item(EntryName).PhoneNumber = NAS_IP
                If cboConnType.Text = "PPTP" Then
                    ' The old entry is removed and the new one added, so a changed server address
                    ' or device type fully replaces what was stored. Settings are then applied to
                    ' the stored entry and written back with Update.
                    rasPhoneBook.Entries.Item(EntryName).Remove()
                    rasPhoneBook.Entries.Add(newEntry)

                    rasPhoneBook.Entries.Item(EntryName).VpnStrategy = RasVpnStrategy.PptpOnly
                    ' PPTP is configured for CHAP only, with the MS-CHAP variants off and
                    ' encryption optional.
                    rasPhoneBook.Entries.Item(EntryName).EncryptionType = RasEncryptionType.[Optional]
                    With rasPhoneBook.Entries.Item(EntryName).Options
                        .RequireChap = True
                        .RequireMSChap2 = False
                        .RequireMSChap = False
                        .NetworkLogOn = False
                        .UsePreSharedKey = False
                        .PreviewPhoneNumber = False
                        .PreviewUserPassword = False
                        .RequireMSEncryptedPassword = False
                        .RequireDataEncryption = False
                        .ReconnectIfDropped = False
                    End With
                    rasPhoneBook.Entries.Item(EntryName).Update()
                ElseIf cboConnType.Text = "L2TP" Then
                    rasPhoneBook.Entries.Item(EntryName).Remove()
                    rasPhoneBook.Entries.Add(newEntry)
                    With rasPhoneBook.Entries.Item(EntryName).Options
                        .RequireChap = True
                        .RequireMSChap2 = False
                        .RequireMSChap = False
                        .NetworkLogOn = False
                        .PreviewPhoneNumber = False
                        .PreviewUserPassword = False
                        .RequireMSEncryptedPassword = False
                        .RequireDataEncryption = False
                        .ReconnectIfDropped = False
                    End With
                    rasPhoneBook.Entries.Item(EntryName).VpnStrategy = RasVpnStrategy.L2tpOnly
                    ' L2TP is the only branch that enables a pre-shared key. It also stores the
                    ' client key on the entry before the final Update.
                    rasPhoneBook.Entries.Item(EntryName).Options.UsePreSharedKey = True
                    rasPhoneBook.Entries.Item(EntryName).EncryptionType = RasEncryptionType.[Optional]
                    rasPhoneBook.Entries.Item(EntryName).UpdateCredentials(DotRas.RasPreSharedKey.Client, "YOUR_PRESHARED_KEY")
                    rasPhoneBook.Entries.Item(EntryName).Update()
                ElseIf cboConnType.Text = "IKEV2" Then

                    rasPhoneBook.Entries.Item(EntryName).Remove()
                    rasPhoneBook.Entries.Add(newEntry)
                    rasPhoneBook.Entries.Item(EntryName).VpnStrategy = RasVpnStrategy.IkeV2Only
                    rasPhoneBook.Entries.Item(EntryName).Options.UsePreSharedKey = False
                    rasPhoneBook.Entries.Item(EntryName).EncryptionType = RasEncryptionType.[Optional]

                    rasPhoneBook.Entries.Item(EntryName).Update()

                End If
                ' Stops at the first entry with the name, after it has been replaced.
                IS_ALIVE_COnnector = True
                Exit For
            Else
                IS_ALIVE_COnnector = False

            End If
        Next
        ' On the first pass for a new phonebook the entry is added without options. The recursive
        ' call then finds it by name and takes the replace-and-configure branch, which ends the
        ' recursion.
        If IS_ALIVE_COnnector = False Then
            IS_ALIVE_COnnector = True
            rasPhoneBook.Entries.Add(newEntry)
            CreateConnector()
        Else
            Console.Write("CreateConnector IS_ALIVE_COnnector:" & IS_ALIVE_COnnector)
        End If


    End Sub

    Private Sub PrintStatus(ByVal MSG As String)

    End Sub

    Private Sub ConsoleWrite(ByVal MSG As String)
        Console.Write(MSG & vbCrLf)
    End Sub

    ''' <summary>
    ''' Hides the busy panel first. On success it starts watching the connection, fills the
    ''' connection details and starts the elapsed timer. On error it hangs up and shows the error
    ''' text. If neither Connected nor Error is set, only the panel is hidden.
    ''' </summary>
    Private Sub rasDialer_DialCompleted(ByVal sender As Object, ByVal e As DialCompletedEventArgs) Handles rasDialer.DialCompleted

        Dim FIRST_CONNTIME As DateTime

        POPUP(0, "", "", False, False)

        If e.Connected Then

            POPUP(0, False, False, False, False)

            FIRST_CONNTIME = Now()

            ' The watcher is given the dial's handle before raising is enabled, so it reports only
            ' this connection's disconnect.
            rasWatch.Handle = connectionHandle
            rasWatch.EnableRaisingEvents = True

            ConsoleWrite("Connection successful!")
            PrintStatus("통신중....")

            lblConnTime.Text = "00:00:00"
            lblProductName.Text = PD_NAME
            cboConnType.Enabled = False

            lblUseIP.Text = GetMYIP()
            lblVpnEndDate.Text = VPN_ENDDATE
            ' DateDiff counts days from the end date to the connection time, so a date still ahead
            ' gives a negative number. For example, an end date ten days later gives "-10".
            Dim REMAIN_DAY As String = DateDiff(DateInterval.Day, CDate(lblVpnEndDate.Text), FIRST_CONNTIME, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1).ToString()
            lblRemainDay.Text = "만료 " & REMAIN_DAY & " 일"


            ' The string is converted to a number for this test. For example, -10 is at or below
            ' -3 and turns blue. A value of -2 (two days left) or any date already past turns red
            ' and shows the expiry notice.
            If REMAIN_DAY <= -3 Then
                lblRemainDay.ForeColor = Color.FromArgb(97, 159, 226)
            Else
                lblRemainDay.ForeColor = Color.FromArgb(245, 63, 63)
                MsgBox("계정 만료일이 " & REMAIN_DAY & " 일 남았습니다.", MsgBoxStyle.Information, "계정만료알림")
            End If


            lblNASIP.Text = NAS_IP


            ' The one-second interval matches the single second that each tick adds to ConnTIME.
            timerConnect.Interval = 1000
            timerConnect.Start()
            ' Start date and time are shown separately, and the date pattern includes literal
            ' Korean unit characters.
            lblConnStartTime1.Text = FIRST_CONNTIME.ToString("yyyy년 MM월 dd일")
            lblConnStartTime2.Text = FIRST_CONNTIME.ToString("HH:mm:ss")
            picConnBtn.Enabled = True


        ElseIf Not e.Error Is Nothing Then
            DisconnConnector()
            MsgBox(e.Error.ToString, MsgBoxStyle.Critical)

        End If
    End Sub

    Private Sub rasDialer_StateChanged(ByVal sender As Object, ByVal e As StateChangedEventArgs) Handles rasDialer.StateChanged
        Console.Write("RasDialer" & e.State.ToString() & vbCr)
    End Sub

    ''' <summary>
    ''' The banner image is downloaded synchronously while the form is constructed. A failed
    ''' download leaves the default picture and only logs. The version label shows major.minor only.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        picConnBtn.BringToFront()
        ' Add any initialization after the InitializeComponent() call.
        txtID.Text = Nothing
        txtPW.Text = Nothing

        ' Resets the connection area before the form is shown. ConnBTN becomes 0 inside, so no
        ' button slide happens here.
        DefaultConnTextALL()

        txtID.Focus()

        Try
            Dim WebClient = New System.Net.WebClient
            Dim data As Byte() = WebClient.DownloadData(WebBannerImgURL)
            Dim stm As New IO.MemoryStream(data)
            Me.picBanner.Image = New System.Drawing.Bitmap(stm)
        Catch ex As Exception
            Console.Write("Can Download TOP Banner IMG From APP Server")
        End Try
        Me.lblVersion.Text = "V "
        Me.lblVersion.Text = Me.lblVersion.Text & My.Application.Info.Version.Major.ToString()
        Me.lblVersion.Text = Me.lblVersion.Text & "." & My.Application.Info.Version.Minor.ToString()
        lblStatusBar.Text = StatusBarMSG

    End Sub

    Private Sub pnlTOPBAR_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Me.Location = New Point(Me.PointToScreen(e.Location).X - NowLocation.X, Me.PointToScreen(e.Location).Y - NowLocation.Y)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resets the button state, and if an ID was saved, restores the ID, password and protocol and
    ''' ticks the save box. It then starts the alarm reader on its own thread so the network read
    ''' does not delay the form.
    ''' </summary>
    Private Sub frmMAIN_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.txtID.Text = Nothing
        Me.txtPW.Text = Nothing
        cboConnType.SelectedIndex = 0
        My.Settings.ConnBTN = 0

        If Not My.Settings.VPN_ID = Nothing Then
            Me.chkSaveID.Checked = True
            Me.txtID.Text = My.Settings.VPN_ID
            Me.txtPW.Text = My.Settings.VPN_PW
            Me.cboConnType.Text = My.Settings.VPN_TYPE
        End If

        Me.PrintStatus("Init.......")

        Me.PrintStatus("Ready")
        ' AddressOf with the optional parameter left out means the thread reads the "MESSAGE"
        ' alarm type.
        Dim DataThread As Thread = New Thread(AddressOf GetAlarmData)
        DataThread.Start()

    End Sub

    ''' <summary>
    ''' Streams alarm records from the server. Each record whose IDX, TITLE and MESSAGE have all
    ''' been read is shown as a balloon once. Shown IDs are kept in user settings, trimmed to the
    ''' most recent five, so an alarm is not repeated on later runs while it stays in that list.
    ''' </summary>
    Private Sub GetAlarmData(Optional ByVal AlarmType As String = "MESSAGE")

        Dim idx As String = Nothing
        Dim TITLE As String = Nothing
        Dim MSG As String = Nothing

        If My.Settings.ViewALARM Is Nothing Then
            My.Settings.ViewALARM = New ArrayList
        End If

        Try
            Dim reader As XmlReader = XmlReader.Create("http://auth.vpnservice.example/S2/GetAlarm.php?AlarmType=" & AlarmType)

            While reader.Read()
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        Select Case reader.Name
                            Case "IDX"
                                idx = reader.ReadInnerXml().Trim()
                            Case "TITLE"
                                TITLE = reader.ReadInnerXml().Trim()
                            Case "MESSAGE"
                                MSG = reader.ReadInnerXml().Trim()
                        End Select
                End Select
                Threading.Thread.Sleep(10)
                ' A record is complete only when all three fields are non-empty. They are cleared
                ' afterwards so the next record starts empty.
                If idx <> Nothing And TITLE <> Nothing And MSG <> Nothing Then
                    ' Shown IDs are compared as strings. If "12" is already stored, a second
                    ' record with IDX "12" is skipped.
                    If My.Settings.ViewALARM.ToArray.Any(Function(x) x.ToString = idx) = False Then
                        ' Only IDs above zero are remembered, so a record with IDX 0 is shown on
                        ' every run. A non-numeric IDX throws in this comparison and ends the read
                        ' through the Catch.
                        If idx > 0 Then
                            My.Settings.ViewALARM.Add(idx)
                        End If
                        ShowBaloonTip(TITLE, MSG, 5000)
                        ' Pauses for the balloon's display time so the next alarm does not replace
                        ' it at once.
                        Threading.Thread.Sleep(5000)
                    End If
                    idx = Nothing
                    TITLE = Nothing
                    MSG = Nothing
                End If
                ' Drops the oldest entries down to five. For example, with 8 stored the loop runs
                ' for i = 0 to 2 and removes the first item three times.
                If My.Settings.ViewALARM.Count > 5 Then
                    For i As Integer = 0 To My.Settings.ViewALARM.Count - 6
                        My.Settings.ViewALARM.RemoveAt(0)
                    Next

                End If
            End While

        Catch ex As Exception
            Console.Write(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Requests the account details as XML and stores them in the form's fields. For IKEV2 accounts
    ''' it also installs the server certificate. It then dials through VPN_CONNECT. Any failure
    ''' while reading disconnects, shows a notice and returns without dialing.
    ''' </summary>
    Private Sub Login()

        Dim reader As XmlReader
        ' The password is escaped so characters such as & or + reach the query string intact.
        Dim SubPW As String = Uri.EscapeDataString(txtPW.Text)
        ' Cleared on each login so a route check requested for an earlier login is not repeated
        ' unless this reply asks for it again.
        CHECK_ROUTE = False
        Try
            reader = XmlReader.Create("http://auth.vpnservice.example/S2/USER_AUTH.php?VPN_ID=" & txtID.Text & "&VPN_PW=" & SubPW)
            While reader.Read()
                Select Case reader.NodeType
                    Case XmlNodeType.Element
                        Select Case reader.Name
                            Case "VPNID"
                                VPN_ID = reader.ReadInnerXml().Trim()
                            Case "NASIP1"
                                NAS_IP1 = reader.ReadInnerXml().Trim()
                            Case "NASIP2"
                                NAS_IP2 = reader.ReadInnerXml().Trim()
                            Case "NASIP3"
                                NAS_IP3 = reader.ReadInnerXml().Trim()
                            Case "NASIP"
                                NAS_IP = reader.ReadInnerXml().Trim()
                            Case "IPMODE"
                                IP_MODE = reader.ReadInnerXml().Trim()
                            Case "VPNMODE"
                                VPN_MODE = reader.ReadInnerXml().Trim()

                                'IKEV2
                                If InStr(VPN_MODE, "IKEV2") = 1 Then
                                    VPN_MODE = "IKEV2"
                                    If cboConnType.Text <> VPN_MODE Then
                                        MsgBox("해당계정이 이용할수없는 접속방법입니다.")
                                        DisconnConnector() : Exit Sub
                                    End If

                                    Dim location, strDir As String
                                    location = "http://auth.vpnservice.example/S2/IKEV2_CERT_DOWN.php?VPN_ID=" & txtID.Text & "&VPN_PW=" & SubPW
                                    strDir = "cydavel.ikev2..txt"

                                    Dim client = New System.Net.WebClient
                                    ' The certificate is saved under a fixed name in the current
                                    ' working directory, then loaded and added to the local
                                    ' machine's trusted root store. Writing to that store needs
                                    ' administrator rights, and any failure falls into the Catch
                                    ' below.
                                    client.DownloadFile(location, strDir)

                                    Dim objCert As Security.Cryptography.X509Certificates.X509Certificate2
                                    Dim objStore As Security.Cryptography.X509Certificates.X509Store
                                    objCert = New Security.Cryptography.X509Certificates.X509Certificate2(strDir)
                                    objStore = New Security.Cryptography.X509Certificates.X509Store(Security.Cryptography.X509Certificates.StoreName.Root, Security.Cryptography.X509Certificates.StoreLocation.LocalMachine)
                                    objStore.Open(Security.Cryptography.X509Certificates.OpenFlags.ReadWrite)
                                    objStore.Add(objCert)
                                ElseIf cboConnType.Text = "IKEV2" Then
                                    MsgBox("해당계정이 이용할수없는 접속방법입니다.")
                                    DisconnConnector() : Exit Sub
                                End If

                            Case "PDNAME"
                                PD_NAME = reader.ReadInnerXml().Trim()
                            Case "ENDDATE"
                                VPN_ENDDATE = reader.ReadInnerXml().Trim()
                                ' Keeps the first ten characters, so a "YYYY-MM-DD hh:mm:ss" value
                                ' becomes just the date that DialCompleted parses with CDate.
                                VPN_ENDDATE = Mid(VPN_ENDDATE, 1, 10)
                            Case "CHECKROUTE"
                                ' The text is converted to Integer on assignment, so a non-numeric
                                ' value throws and ends the login through the Catch.
                                CHECK_ROUTE_IDX = reader.ReadInnerXml().Trim()
                                If CHECK_ROUTE_IDX > 0 Then
                                    CHECK_ROUTE = True
                                End If
                        End Select
                End Select
            End While
        Catch ex As Exception
            DisconnConnector()
            MsgBox("접속에 필요한정보를 받아올수 없습니다. 잠시후 다시 시도하십시요.", MsgBoxStyle.Critical, "접속불가알림")
            Exit Sub
        End Try

        ' The dial always targets NASIP1. If that element was missing, NAS_IP becomes Nothing and
        ' VPN_CONNECT rejects the login.
        NAS_IP = NAS_IP1
        ' When Login runs off the UI thread, VPN_CONNECT is invoked synchronously on the form's
        ' thread because it updates controls. Otherwise it is called directly.
        If Me.InvokeRequired Then
            Dim d As New VPNConnectDelegate(AddressOf VPN_CONNECT)
            Me.Invoke(d, New Object() {})
        Else
            VPN_CONNECT()
        End If


    End Sub


    ''' <summary>
    ''' Parameterless delegates used with Me.Invoke to run VPN_CONNECT and the disconnect reset on
    ''' the UI thread.
    ''' </summary>
    Public Delegate Sub VPNConnectDelegate()
    Public Delegate Sub rasWatchDisconnectDelegate()

    Private Sub txtVPN_ID_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
        End If
    End Sub


    Private Sub txtVPN_PW_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
        End If
    End Sub

    Private Sub lblTOPTitle_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)


        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Me.Location = New Point(Me.PointToScreen(e.Location).X - NowLocation.X, Me.PointToScreen(e.Location).Y - NowLocation.Y)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The reset is queued only when the event arrives off the UI thread. In that case
    ''' rasWatchStateChange runs synchronously on the form's thread.
    ''' </summary>
    Private Sub rasWatch_Disconnected1(ByVal sender As System.Object, e As RasConnectionEventArgs) Handles rasWatch.Disconnected

        Console.Write(e.Connection)

        If Me.InvokeRequired Then
            Dim d As New rasWatchDisconnectDelegate(AddressOf rasWatchStateChange)
            Me.Invoke(d, New Object() {})
        End If


    End Sub

    ''' <summary>
    ''' Handles a connection that ended without the user asking. It stops the timer, hangs up and
    ''' resets the UI, and restores a minimised window so the notice is seen.
    ''' </summary>
    Private Sub rasWatchStateChange()

        Try
            timerConnect.Stop()
            DisconnConnector()
            ConnTIME = Nothing

            If Me.WindowState = FormWindowState.Minimized Then
                Me.WindowState = FormWindowState.Normal
                Me.StartPosition = FormStartPosition.CenterParent
            End If
            MsgBox("VPN 접속이 해제되었습니다")

        Catch ex As Exception
            Console.Write(ex.Message)
        End Try

    End Sub

    Private Sub rasWatch_Error(ByVal sender As Object, e As System.IO.ErrorEventArgs) Handles rasWatch.[Error]
        MsgBox(e.ToString)
    End Sub

    Private Sub TimerPING_Tick(sender As System.Object, e As System.EventArgs) Handles TimerPING.Tick
        ICMPTIME = 1
    End Sub


    ''' <summary>
    ''' Brings the form back from the tray and hides the tray icon until the next minimise.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Visible = True
        NotifyIcon1.Visible = False
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True

    End Sub

    ''' <summary>
    ''' Slides the connect button 31 pixels (0 To 30 inclusive): right for 1, left for 0. Each step
    ''' sleeps 1 ms on the UI thread. The image is then swapped, and for 0 the connection labels are
    ''' cleared.
    ''' </summary>
    Private Sub BtnConnAction(ByVal ActionMode As String)
        Dim MaxLoop As Integer = 30
        Dim x, y As Integer
        x = 0 : y = 0
        ' When the requested state already matches the stored state, nothing moves, so repeated
        ' calls cannot push the button past its end positions.
        If ActionMode = My.Settings.ConnBTN Then Exit Sub
        Dim i As Integer
        Try
            For i = 0 To MaxLoop
                If ActionMode = 1 Then
                    x = picConnBtn.Location.X + 1
                    y = picConnBtn.Location.Y
                Else
                    x = picConnBtn.Location.X - 1
                    y = picConnBtn.Location.Y
                End If
                picConnBtn.Location = New Point(x, y)
                picConnBtn.Refresh()
                picConnTxt1.Refresh()
                picConnTxt2.Refresh()
                Threading.Thread.Sleep(1)
            Next

            If ActionMode = 1 Then
                picConnBtn.BackgroundImage = My.Resources.connecton
            Else
                picConnBtn.BackgroundImage = My.Resources.connect_off
                Call DefaultConnTextALL()
            End If
            My.Settings.ConnBTN = ActionMode
        Catch ex As Exception
            Console.Write(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Left-button drags on the top bar move the form, keeping the grip offset recorded by the
    ''' MouseDown handler.
    ''' </summary>
    Private Sub pnlTopBAR_MouseMove1(sender As Object, e As MouseEventArgs) Handles pnlTopBAR.MouseMove
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Me.Location = New Point(Me.PointToScreen(e.Location).X - NowLocation.X, Me.PointToScreen(e.Location).Y - NowLocation.Y)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub pnlTopBAR_MouseDown1(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles pnlTopBAR.MouseDown
        NowLocation = e.Location
    End Sub

    ''' <summary>
    ''' ConnBTN decides the action. At 0 it validates the boxes, locks them, slides the button and
    ''' logs in. Otherwise it confirms, hangs up and reports the session length. The button stays
    ''' disabled during a dial until DialCompleted or the idle reset enables it.
    ''' </summary>
    Private Sub picConnBtn_Click(sender As Object, e As EventArgs) Handles picConnBtn.Click

        If My.Settings.ConnBTN = 0 Then
            If txtID.Text = Nothing Then
                MsgBox("접속 아이디를 입력해주십시요.", MsgBoxStyle.Critical)
                txtID.Focus()
                Exit Sub
            ElseIf txtPW.Text = Nothing Then
                MsgBox("접속 비밀번호를 확인하십시요.", MsgBoxStyle.Critical)
                txtPW.Focus()
                Exit Sub
            End If

            picConnBtn.Enabled = False
            VPN_PW = txtPW.Text
            txtID.ReadOnly = True
            txtPW.ReadOnly = True
            BtnConnAction(1)
            Login()
        Else
            If MsgBox("접속을 해제하시겠습니까?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                POPUP(0, "접속을 해제하고있습니다.", "잠시만기다려주십시요.", False, True)
                picConnBtn.Enabled = False
                ' Events are disabled first so this hang-up is not also reported as an unexpected
                ' disconnect.
                rasWatch.EnableRaisingEvents = False
                Dim strTimes As String
                Dim strTime(3) As String
                PrintStatus("Disconnect Connector..")
                ' The label has the form HH:mm:ss, so positions 1, 4 and 7 give hours, minutes and
                ' seconds. For example, "01:02:03" gives "01", "02" and "03".
                strTime(1) = Mid(lblConnTime.Text, 1, 2)
                strTime(2) = Mid(lblConnTime.Text, 4, 2)
                strTime(3) = Mid(lblConnTime.Text, 7, 2)
                strTimes = strTime(1) & " 시간 " & strTime(2) & " 분 " & strTime(3) & " 초"
                DisconnConnector()
                ConnTIME = Nothing
                MsgBox("이용해주셔서 감사합니다." & Chr(13) & "회원님의 이용시간은 " & strTimes & " 입니다.")
                DefaultConnTextALL()
                PrintStatus("Ready")
                picConnBtn.Enabled = True
            End If
        End If

    End Sub


    ''' <summary>
    ''' Unticking erases the saved credentials at once. Ticking saves nothing until the exit button
    ''' is confirmed.
    ''' </summary>
    Private Sub chkSaveID_CheckedChanged(sender As Object, e As EventArgs) Handles chkSaveID.CheckedChanged
        If chkSaveID.Checked = False Then
            My.Settings.VPN_ID = Nothing
            My.Settings.VPN_PW = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Clicking an editable password box empties it. While connected, the box is read-only and
    ''' keeps its text.
    ''' </summary>
    Private Sub txtPW_Click(sender As Object, e As EventArgs) Handles txtPW.Click
        If txtPW.ReadOnly = False Then
            txtPW.Text = Nothing
            txtPW.Focus()
        End If

    End Sub
    Private Sub txtPW_KeyPress(ByVal sender As Object, e As KeyPressEventArgs) Handles txtPW.KeyPress
        ' Enter acts like a button click only while the button is enabled, which stops a second
        ' login from starting during a dial.
        If e.KeyChar = Chr(13) And picConnBtn.Enabled = True Then
            Call picConnBtn_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Opens the status-bar address with the system's default handler. Failures are ignored.
    ''' </summary>
    Private Sub lblStatusBar_Click(sender As Object, e As EventArgs) Handles lblStatusBar.Click

        Try
            System.Diagnostics.Process.Start(StatusBarHitURL)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lblStatusBar_MouseHover(sender As Object, e As EventArgs) Handles lblStatusBar.MouseHover
        Me.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Restores the pointer that the status bar's hover handler changed.
    ''' </summary>
    Private Sub frmMAIN_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' After confirmation it saves the credentials if the box is ticked, stops the disconnect
    ''' watcher before hanging up so no notice appears, then exits. If the user cancels, the normal
    ''' close image is put back.
    ''' </summary>
    Private Sub picExitBTN_Click(sender As Object, e As EventArgs) Handles picExitBTN.Click
        picExitBTN.BackgroundImage = My.Resources.button_close_click
        picExitBTN.Refresh()
        If MsgBox("프로그램을 종료하시겠습니까? VPN 접속이 해제됩니다.", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            If chkSaveID.Checked Then
                My.Settings.VPN_ID = txtID.Text
                My.Settings.VPN_PW = txtPW.Text
                My.Settings.VPN_TYPE = cboConnType.Text
            End If
            picConnBtn.Enabled = False
            rasWatch.EnableRaisingEvents = False
            rasWatch.Dispose()
            DisconnConnector()

            Me.Dispose()
            Application.Exit()
        End If
        picExitBTN.BackgroundImage = My.Resources.buttonclose
    End Sub

    ''' <summary>
    ''' Keeps the taskbar button and also shows the tray icon. Double-clicking the icon restores the
    ''' window.
    ''' </summary>
    Private Sub picMiniBTN_Click(sender As Object, e As EventArgs) Handles picMiniBTN.Click
        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = True
        NotifyIcon1.Visible = True
        NotifyIcon1.ShowBalloonTip(2000, "트레이 실행 알림", "최소화 버튼을 누르신경우 트레이 아이콘으로 이동됩니다.더블클릭하시면 프로그램이 화면에 보여집니다.", ToolTipIcon.Info)
    End Sub

    ''' <summary>
    ''' The minimise and close hover handlers swap to the pressed image, and the MouseLeave handlers
    ''' put the normal image back.
    ''' </summary>
    Private Sub picMiniBTN_MouseHover(sender As Object, e As EventArgs) Handles picMiniBTN.MouseHover
        picMiniBTN.BackgroundImage = My.Resources.button_minimize_click
    End Sub

    Private Sub picMiniBTN_MouseLeave(sender As Object, e As EventArgs) Handles picMiniBTN.MouseLeave
        picMiniBTN.BackgroundImage = My.Resources.button_minimize
    End Sub

    Private Sub picExitBTN_MouseHover(sender As Object, e As EventArgs) Handles picExitBTN.MouseHover
        picExitBTN.BackgroundImage = My.Resources.button_close_click
    End Sub

    Private Sub picExitBTN_MouseLeave(sender As Object, e As EventArgs) Handles picExitBTN.MouseLeave
        picExitBTN.BackgroundImage = My.Resources.buttonclose
    End Sub
End Class

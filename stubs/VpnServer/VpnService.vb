' Stand-in for the VPN service's web server (auth.vpnservice.example and vpnservice.example),
' which can't be had here. It is reached as an HTTP proxy: the program's requests keep their
' URLs, and every answer is built from the request and the data file (service.xml).

Public Class VpnService
    Private ReadOnly data As XElement
    Private ReadOnly listener As New HttpListener
    Public ReadOnly RouteChecks As New List(Of NameValueCollection)

    Public Sub New(ByVal data As XElement)
        Me.data = data
    End Sub

    Public Sub Start(ByVal port As Integer)
        listener.Prefixes.Add("http://+:" & port & "/")
        listener.Start()
        listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    Private Sub Answer(ByVal result As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            context = listener.EndGetContext(result)
            listener.BeginGetContext(AddressOf Answer, Nothing)
        Catch ex As ObjectDisposedException
            Exit Sub
        Catch ex As HttpListenerException
            Exit Sub
        End Try
        Dim query As NameValueCollection = context.Request.QueryString
        Dim account As XElement = data.<ACCOUNT>.FirstOrDefault(Function(a) a.@ID = query("VPN_ID"))
        Dim signedIn As Boolean = account IsNot Nothing AndAlso account.@PW = query("VPN_PW")
        Dim body As Byte() = Nothing
        Select Case context.Request.Url.AbsolutePath
            Case "/top_banner.png"
                body = File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "top_banner.png"))
            Case "/S2/GetAlarm.php"
                body = Xml(<ALARM><%= From n In data.<NOTICE> Where n.@TYPE = query("AlarmType")
                                     Select <ITEM><IDX><%= n.@IDX %></IDX><TITLE><%= n.@TITLE %></TITLE><MESSAGE><%= n.@MESSAGE %></MESSAGE></ITEM> %></ALARM>)
            Case "/S2/USER_AUTH.php"
                If Not signedIn Then
                    body = Xml(<USER_AUTH><VPNID>ERROR</VPNID></USER_AUTH>)
                ElseIf account.@INUSE = "1" Then
                    body = Xml(<USER_AUTH><VPNID>DUP</VPNID></USER_AUTH>)
                Else
                    Dim nas As String() = (account.@NAS & "::").Split(":"c)
                    body = Xml(<USER_AUTH>
                                   <VPNID><%= account.@ID %></VPNID>
                                   <NASIP1><%= nas(0) %></NASIP1>
                                   <NASIP2><%= nas(1) %></NASIP2>
                                   <NASIP3><%= nas(2) %></NASIP3>
                                   <VPNMODE><%= account.@VPNMODE %></VPNMODE>
                                   <PDNAME><%= account.@PDNAME %></PDNAME>
                                   <ENDDATE><%= account.@ENDDATE %></ENDDATE>
                                   <CHECKROUTE><%= account.@CHECKROUTE %></CHECKROUTE>
                               </USER_AUTH>)
                End If
            Case "/S2/IKEV2_CERT_DOWN.php"
                If signedIn Then body = File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ikev2_ca.cer"))
            Case "/S2/getNasList.php"
                If account IsNot Nothing Then body = Text.Encoding.UTF8.GetBytes(account.@NAS)
            Case "/S2/CHECK_NAS.php"
                Using reader As New StreamReader(context.Request.InputStream)
                    Dim check As NameValueCollection = Web.HttpUtility.ParseQueryString(reader.ReadToEnd())
                    Console.WriteLine("CHECK_NAS " & check.ToString())
                    SyncLock RouteChecks
                        RouteChecks.Add(check)
                    End SyncLock
                End Using
                body = Text.Encoding.UTF8.GetBytes("OK")
        End Select
        If body Is Nothing Then
            context.Response.StatusCode = 404
            body = {}
        End If
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Sub

    Private Shared Function Xml(ByVal answer As XElement) As Byte()
        Return Text.Encoding.UTF8.GetBytes(answer.ToString())
    End Function
End Class

Module Program
    ' VpnServer.exe [port]: serves service.xml from beside the program on that port (8080).
    Sub Main(ByVal args As String())
        Dim service As New VpnService(XElement.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "service.xml")))
        service.Start(If(args.Length > 0, CInt(args(0)), 8080))
        Console.WriteLine("VPN service stand-in listening; point http_proxy at it.")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module

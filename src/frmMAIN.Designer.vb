<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMAIN
  Inherits System.Windows.Forms.Form

  'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Windows Form 디자이너에 필요합니다.
  Private components As System.ComponentModel.IContainer


  'Windows Form 디자이너를 사용하여 수정할 수 있습니다.  
  'Windows Form 디자이너를 사용하여 수정하는 것이 가장 좋습니다.
  '해당 코드 편집기를 사용하여 수정하지 마십시오.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMAIN))
        Me.rasDialer = New DotRas.RasDialer(Me.components)
        Me.rasPhoneBook = New DotRas.RasPhoneBook(Me.components)
        Me.rasWatch = New DotRas.RasConnectionWatcher(Me.components)
        Me.timerConnect = New System.Windows.Forms.Timer(Me.components)
        Me.TimerPING = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.pnlConnectBTN = New System.Windows.Forms.Panel()
        Me.picConnBtn = New System.Windows.Forms.PictureBox()
        Me.picConnTxt1 = New System.Windows.Forms.PictureBox()
        Me.picConnTxt2 = New System.Windows.Forms.PictureBox()
        Me.pnlTopBAR = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkSaveID = New System.Windows.Forms.CheckBox()
        Me.cboConnType = New System.Windows.Forms.ComboBox()
        Me.txtPW = New System.Windows.Forms.TextBox()
        Me.txtID = New System.Windows.Forms.TextBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.lblConnStartTime1 = New System.Windows.Forms.Label()
        Me.lblUseIP = New System.Windows.Forms.Label()
        Me.lblProductName = New System.Windows.Forms.Label()
        Me.lblConnTime = New System.Windows.Forms.Label()
        Me.picBanner = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.lblVpnEndDate = New System.Windows.Forms.Label()
        Me.lblNASIP = New System.Windows.Forms.Label()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.lblStatusBar = New System.Windows.Forms.Label()
        Me.pnlPOPUP = New System.Windows.Forms.Panel()
        Me.pBarLoding = New System.Windows.Forms.ProgressBar()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblPOPUPMSG2 = New System.Windows.Forms.Label()
        Me.lblPOPUPMSG1 = New System.Windows.Forms.Label()
        Me.lblConnStartTime2 = New System.Windows.Forms.Label()
        Me.picExitBTN = New System.Windows.Forms.PictureBox()
        Me.picMiniBTN = New System.Windows.Forms.PictureBox()
        Me.timerAlarm = New System.Windows.Forms.Timer(Me.components)
        Me.lblRemainDay = New System.Windows.Forms.Label()
        CType(Me.rasWatch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlConnectBTN.SuspendLayout()
        CType(Me.picConnBtn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picConnTxt1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picConnTxt2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTopBAR.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPOPUP.SuspendLayout()
        CType(Me.picExitBTN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMiniBTN, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rasDialer
        '
        Me.rasDialer.Credentials = Nothing
        Me.rasDialer.EapOptions = New DotRas.RasEapOptions(False, False, False)
        Me.rasDialer.Options = New DotRas.RasDialOptions(False, False, False, False, False, False, False, False, False, False, False)
        '
        'rasPhoneBook
        '
        '
        'rasWatch
        '
        Me.rasWatch.Handle = Nothing
        '
        'timerConnect
        '
        Me.timerConnect.Interval = 1000
        '
        'TimerPING
        '
        Me.TimerPING.Interval = 1
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.NotifyIcon1.Icon = CType(resources.GetObject("NotifyIcon1.Icon"), System.Drawing.Icon)
        Me.NotifyIcon1.Text = "VPN Connector"
        Me.NotifyIcon1.Visible = True
        '
        'pnlConnectBTN
        '
        Me.pnlConnectBTN.BackColor = System.Drawing.Color.Transparent
        Me.pnlConnectBTN.Controls.Add(Me.picConnBtn)
        Me.pnlConnectBTN.Controls.Add(Me.picConnTxt1)
        Me.pnlConnectBTN.Controls.Add(Me.picConnTxt2)
        Me.pnlConnectBTN.Location = New System.Drawing.Point(214, 70)
        Me.pnlConnectBTN.Name = "pnlConnectBTN"
        Me.pnlConnectBTN.Size = New System.Drawing.Size(71, 38)
        Me.pnlConnectBTN.TabIndex = 4
        '
        'picConnBtn
        '
        Me.picConnBtn.BackgroundImage = CType(resources.GetObject("picConnBtn.BackgroundImage"), System.Drawing.Image)
        Me.picConnBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picConnBtn.Location = New System.Drawing.Point(1, -1)
        Me.picConnBtn.Name = "picConnBtn"
        Me.picConnBtn.Size = New System.Drawing.Size(40, 41)
        Me.picConnBtn.TabIndex = 22
        Me.picConnBtn.TabStop = False
        '
        'picConnTxt1
        '
        Me.picConnTxt1.BackColor = System.Drawing.Color.Transparent
        Me.picConnTxt1.BackgroundImage = CType(resources.GetObject("picConnTxt1.BackgroundImage"), System.Drawing.Image)
        Me.picConnTxt1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picConnTxt1.Location = New System.Drawing.Point(4, 4)
        Me.picConnTxt1.Name = "picConnTxt1"
        Me.picConnTxt1.Size = New System.Drawing.Size(35, 31)
        Me.picConnTxt1.TabIndex = 6
        Me.picConnTxt1.TabStop = False
        '
        'picConnTxt2
        '
        Me.picConnTxt2.BackColor = System.Drawing.Color.Transparent
        Me.picConnTxt2.BackgroundImage = CType(resources.GetObject("picConnTxt2.BackgroundImage"), System.Drawing.Image)
        Me.picConnTxt2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picConnTxt2.Location = New System.Drawing.Point(36, 3)
        Me.picConnTxt2.Name = "picConnTxt2"
        Me.picConnTxt2.Size = New System.Drawing.Size(28, 32)
        Me.picConnTxt2.TabIndex = 6
        Me.picConnTxt2.TabStop = False
        '
        'pnlTopBAR
        '
        Me.pnlTopBAR.BackColor = System.Drawing.Color.Transparent
        Me.pnlTopBAR.Controls.Add(Me.Label3)
        Me.pnlTopBAR.Controls.Add(Me.lblVersion)
        Me.pnlTopBAR.Location = New System.Drawing.Point(12, 1)
        Me.pnlTopBAR.Name = "pnlTopBAR"
        Me.pnlTopBAR.Size = New System.Drawing.Size(251, 29)
        Me.pnlTopBAR.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.Location = New System.Drawing.Point(77, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 15)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "d"
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(110, Byte))
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblVersion.Location = New System.Drawing.Point(44, 3)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(42, 20)
        Me.lblVersion.TabIndex = 26
        Me.lblVersion.Text = "V 1.0"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.Location = New System.Drawing.Point(4, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(58, 23)
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.PictureBox10)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.chkSaveID)
        Me.Panel1.Controls.Add(Me.cboConnType)
        Me.Panel1.Controls.Add(Me.txtPW)
        Me.Panel1.Controls.Add(Me.txtID)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(25, 132)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(271, 123)
        Me.Panel1.TabIndex = 11
        '
        'PictureBox10
        '
        Me.PictureBox10.BackgroundImage = CType(resources.GetObject("PictureBox10.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox10.Location = New System.Drawing.Point(29, 97)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(14, 18)
        Me.PictureBox10.TabIndex = 10
        Me.PictureBox10.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.DarkGray
        Me.Panel3.Location = New System.Drawing.Point(29, 89)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(170, 1)
        Me.Panel3.TabIndex = 9
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DarkGray
        Me.Panel2.Location = New System.Drawing.Point(28, 59)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(170, 1)
        Me.Panel2.TabIndex = 8
        '
        'chkSaveID
        '
        Me.chkSaveID.AutoSize = True
        Me.chkSaveID.Location = New System.Drawing.Point(203, 35)
        Me.chkSaveID.Name = "chkSaveID"
        Me.chkSaveID.Size = New System.Drawing.Size(66, 16)
        Me.chkSaveID.TabIndex = 7
        Me.chkSaveID.Text = "PW저장"
        Me.chkSaveID.UseVisualStyleBackColor = True
        '
        'cboConnType
        '
        Me.cboConnType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConnType.FormattingEnabled = True
        Me.cboConnType.Items.AddRange(New Object() {"L2TP", "PPTP", "IKEV2"})
        Me.cboConnType.Location = New System.Drawing.Point(58, 96)
        Me.cboConnType.Name = "cboConnType"
        Me.cboConnType.Size = New System.Drawing.Size(139, 20)
        Me.cboConnType.TabIndex = 5
        '
        'txtPW
        '
        Me.txtPW.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtPW.Location = New System.Drawing.Point(62, 70)
        Me.txtPW.Name = "txtPW"
        Me.txtPW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPW.Size = New System.Drawing.Size(130, 14)
        Me.txtPW.TabIndex = 4
        '
        'txtID
        '
        Me.txtID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtID.Location = New System.Drawing.Point(62, 39)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(130, 14)
        Me.txtID.TabIndex = 0
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImage = CType(resources.GetObject("PictureBox3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox3.Location = New System.Drawing.Point(29, 68)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(14, 18)
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox2.Location = New System.Drawing.Point(29, 37)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(14, 16)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "VPN 로그인"
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox4.Location = New System.Drawing.Point(38, 271)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(96, 24)
        Me.PictureBox4.TabIndex = 12
        Me.PictureBox4.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox5.BackgroundImage = CType(resources.GetObject("PictureBox5.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox5.Location = New System.Drawing.Point(182, 271)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(96, 24)
        Me.PictureBox5.TabIndex = 13
        Me.PictureBox5.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox6.BackgroundImage = CType(resources.GetObject("PictureBox6.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox6.Location = New System.Drawing.Point(38, 336)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(96, 24)
        Me.PictureBox6.TabIndex = 14
        Me.PictureBox6.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox7.BackgroundImage = CType(resources.GetObject("PictureBox7.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox7.Location = New System.Drawing.Point(182, 336)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(96, 24)
        Me.PictureBox7.TabIndex = 15
        Me.PictureBox7.TabStop = False
        '
        'lblConnStartTime1
        '
        Me.lblConnStartTime1.AutoSize = True
        Me.lblConnStartTime1.BackColor = System.Drawing.Color.Transparent
        Me.lblConnStartTime1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnStartTime1.ForeColor = System.Drawing.Color.Black
        Me.lblConnStartTime1.Location = New System.Drawing.Point(37, 296)
        Me.lblConnStartTime1.Name = "lblConnStartTime1"
        Me.lblConnStartTime1.Size = New System.Drawing.Size(103, 16)
        Me.lblConnStartTime1.TabIndex = 16
        Me.lblConnStartTime1.Text = "2018년 10월 10일"
        '
        'lblUseIP
        '
        Me.lblUseIP.BackColor = System.Drawing.Color.Transparent
        Me.lblUseIP.Font = New System.Drawing.Font("굴림", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(5, Byte))
        Me.lblUseIP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(63, Byte), Integer))
        Me.lblUseIP.Location = New System.Drawing.Point(25, 368)
        Me.lblUseIP.Name = "lblUseIP"
        Me.lblUseIP.Size = New System.Drawing.Size(129, 19)
        Me.lblUseIP.TabIndex = 17
        Me.lblUseIP.Text = "255.255.255.255"
        Me.lblUseIP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblProductName
        '
        Me.lblProductName.BackColor = System.Drawing.Color.Transparent
        Me.lblProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblProductName.ForeColor = System.Drawing.Color.Black
        Me.lblProductName.Location = New System.Drawing.Point(172, 371)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(127, 12)
        Me.lblProductName.TabIndex = 18
        Me.lblProductName.Text = "프리미엄 30M/TIGER"
        Me.lblProductName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblConnTime
        '
        Me.lblConnTime.AutoSize = True
        Me.lblConnTime.BackColor = System.Drawing.Color.Transparent
        Me.lblConnTime.Font = New System.Drawing.Font("굴림", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblConnTime.ForeColor = System.Drawing.Color.Black
        Me.lblConnTime.Location = New System.Drawing.Point(186, 299)
        Me.lblConnTime.Name = "lblConnTime"
        Me.lblConnTime.Size = New System.Drawing.Size(96, 22)
        Me.lblConnTime.TabIndex = 19
        Me.lblConnTime.Text = "00:00:00"
        '
        'picBanner
        '
        Me.picBanner.BackColor = System.Drawing.Color.Transparent
        Me.picBanner.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picBanner.Location = New System.Drawing.Point(0, 30)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(215, 102)
        Me.picBanner.TabIndex = 20
        Me.picBanner.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox8.BackgroundImage = CType(resources.GetObject("PictureBox8.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox8.Location = New System.Drawing.Point(182, 403)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(96, 24)
        Me.PictureBox8.TabIndex = 21
        Me.PictureBox8.TabStop = False
        '
        'lblVpnEndDate
        '
        Me.lblVpnEndDate.BackColor = System.Drawing.Color.Transparent
        Me.lblVpnEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblVpnEndDate.ForeColor = System.Drawing.Color.Black
        Me.lblVpnEndDate.Location = New System.Drawing.Point(169, 424)
        Me.lblVpnEndDate.Name = "lblVpnEndDate"
        Me.lblVpnEndDate.Size = New System.Drawing.Size(130, 17)
        Me.lblVpnEndDate.TabIndex = 22
        Me.lblVpnEndDate.Text = "0000-00-00"
        Me.lblVpnEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNASIP
        '
        Me.lblNASIP.BackColor = System.Drawing.Color.Transparent
        Me.lblNASIP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblNASIP.Font = New System.Drawing.Font("굴림", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(5, Byte))
        Me.lblNASIP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(63, Byte), Integer), CType(CType(63, Byte), Integer))
        Me.lblNASIP.Location = New System.Drawing.Point(25, 435)
        Me.lblNASIP.Name = "lblNASIP"
        Me.lblNASIP.Size = New System.Drawing.Size(129, 19)
        Me.lblNASIP.TabIndex = 24
        Me.lblNASIP.Text = "255.255.255.255"
        Me.lblNASIP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox9
        '
        Me.PictureBox9.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox9.BackgroundImage = Global.CYDAVEL.My.Resources.Resources.title_connect_ip
        Me.PictureBox9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox9.Location = New System.Drawing.Point(38, 403)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(96, 24)
        Me.PictureBox9.TabIndex = 23
        Me.PictureBox9.TabStop = False
        '
        'lblStatusBar
        '
        Me.lblStatusBar.BackColor = System.Drawing.Color.Transparent
        Me.lblStatusBar.Font = New System.Drawing.Font("굴림", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.lblStatusBar.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.lblStatusBar.Location = New System.Drawing.Point(66, 473)
        Me.lblStatusBar.Name = "lblStatusBar"
        Me.lblStatusBar.Size = New System.Drawing.Size(186, 28)
        Me.lblStatusBar.TabIndex = 25
        Me.lblStatusBar.Text = "http://www.vpnservice.example"
        Me.lblStatusBar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlPOPUP
        '
        Me.pnlPOPUP.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.pnlPOPUP.Controls.Add(Me.pBarLoding)
        Me.pnlPOPUP.Controls.Add(Me.Label2)
        Me.pnlPOPUP.Controls.Add(Me.lblPOPUPMSG2)
        Me.pnlPOPUP.Controls.Add(Me.lblPOPUPMSG1)
        Me.pnlPOPUP.Location = New System.Drawing.Point(25, 135)
        Me.pnlPOPUP.Name = "pnlPOPUP"
        Me.pnlPOPUP.Size = New System.Drawing.Size(271, 118)
        Me.pnlPOPUP.TabIndex = 30
        Me.pnlPOPUP.Visible = False
        '
        'pBarLoding
        '
        Me.pBarLoding.Location = New System.Drawing.Point(3, 102)
        Me.pBarLoding.MarqueeAnimationSpeed = 25
        Me.pBarLoding.Name = "pBarLoding"
        Me.pBarLoding.Size = New System.Drawing.Size(265, 10)
        Me.pBarLoding.Step = 200
        Me.pBarLoding.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pBarLoding.TabIndex = 3
        Me.pBarLoding.Value = 100
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(66, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "* NOTICE POPUP *"
        '
        'lblPOPUPMSG2
        '
        Me.lblPOPUPMSG2.AutoSize = True
        Me.lblPOPUPMSG2.Location = New System.Drawing.Point(10, 60)
        Me.lblPOPUPMSG2.Name = "lblPOPUPMSG2"
        Me.lblPOPUPMSG2.Size = New System.Drawing.Size(77, 12)
        Me.lblPOPUPMSG2.TabIndex = 1
        Me.lblPOPUPMSG2.Text = "주저리주저리"
        '
        'lblPOPUPMSG1
        '
        Me.lblPOPUPMSG1.AutoSize = True
        Me.lblPOPUPMSG1.Location = New System.Drawing.Point(10, 39)
        Me.lblPOPUPMSG1.Name = "lblPOPUPMSG1"
        Me.lblPOPUPMSG1.Size = New System.Drawing.Size(77, 12)
        Me.lblPOPUPMSG1.TabIndex = 0
        Me.lblPOPUPMSG1.Text = "주저리주저리"
        '
        'lblConnStartTime2
        '
        Me.lblConnStartTime2.AutoSize = True
        Me.lblConnStartTime2.BackColor = System.Drawing.Color.Transparent
        Me.lblConnStartTime2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnStartTime2.ForeColor = System.Drawing.Color.Black
        Me.lblConnStartTime2.Location = New System.Drawing.Point(62, 314)
        Me.lblConnStartTime2.Name = "lblConnStartTime2"
        Me.lblConnStartTime2.Size = New System.Drawing.Size(56, 16)
        Me.lblConnStartTime2.TabIndex = 29
        Me.lblConnStartTime2.Text = "00:00:00"
        '
        'picExitBTN
        '
        Me.picExitBTN.BackColor = System.Drawing.Color.Transparent
        Me.picExitBTN.BackgroundImage = Global.CYDAVEL.My.Resources.Resources.buttonclose
        Me.picExitBTN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picExitBTN.Location = New System.Drawing.Point(289, 4)
        Me.picExitBTN.Name = "picExitBTN"
        Me.picExitBTN.Size = New System.Drawing.Size(23, 22)
        Me.picExitBTN.TabIndex = 31
        Me.picExitBTN.TabStop = False
        '
        'picMiniBTN
        '
        Me.picMiniBTN.BackColor = System.Drawing.Color.Transparent
        Me.picMiniBTN.BackgroundImage = Global.CYDAVEL.My.Resources.Resources.button_minimize
        Me.picMiniBTN.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picMiniBTN.Location = New System.Drawing.Point(269, 5)
        Me.picMiniBTN.Name = "picMiniBTN"
        Me.picMiniBTN.Size = New System.Drawing.Size(20, 20)
        Me.picMiniBTN.TabIndex = 27
        Me.picMiniBTN.TabStop = False
        '
        'timerAlarm
        '
        Me.timerAlarm.Interval = 1000
        '
        'lblRemainDay
        '
        Me.lblRemainDay.BackColor = System.Drawing.Color.Transparent
        Me.lblRemainDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblRemainDay.ForeColor = System.Drawing.Color.Black
        Me.lblRemainDay.Location = New System.Drawing.Point(168, 441)
        Me.lblRemainDay.Name = "lblRemainDay"
        Me.lblRemainDay.Size = New System.Drawing.Size(130, 17)
        Me.lblRemainDay.TabIndex = 32
        Me.lblRemainDay.Text = "만료 365 일"
        Me.lblRemainDay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMAIN
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DimGray
        Me.BackgroundImage = Global.CYDAVEL.My.Resources.Resources.cydavel_client_bg
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(319, 501)
        Me.Controls.Add(Me.lblRemainDay)
        Me.Controls.Add(Me.picMiniBTN)
        Me.Controls.Add(Me.picExitBTN)
        Me.Controls.Add(Me.lblConnStartTime2)
        Me.Controls.Add(Me.pnlPOPUP)
        Me.Controls.Add(Me.lblStatusBar)
        Me.Controls.Add(Me.lblNASIP)
        Me.Controls.Add(Me.PictureBox9)
        Me.Controls.Add(Me.lblVpnEndDate)
        Me.Controls.Add(Me.PictureBox8)
        Me.Controls.Add(Me.picBanner)
        Me.Controls.Add(Me.lblConnTime)
        Me.Controls.Add(Me.lblProductName)
        Me.Controls.Add(Me.lblUseIP)
        Me.Controls.Add(Me.lblConnStartTime1)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.pnlTopBAR)
        Me.Controls.Add(Me.pnlConnectBTN)
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMAIN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CYDAVEL Client V2.0"
        Me.TopMost = True
        Me.TransparencyKey = System.Drawing.Color.DimGray
        CType(Me.rasWatch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlConnectBTN.ResumeLayout(False)
        CType(Me.picConnBtn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConnTxt1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picConnTxt2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTopBAR.ResumeLayout(False)
        Me.pnlTopBAR.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBanner, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPOPUP.ResumeLayout(False)
        Me.pnlPOPUP.PerformLayout()
        CType(Me.picExitBTN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMiniBTN, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
  Friend WithEvents rasDialer As DotRas.RasDialer
  Friend WithEvents rasPhoneBook As DotRas.RasPhoneBook
  Friend WithEvents timerConnect As System.Windows.Forms.Timer
  Private WithEvents rasWatch As DotRas.RasConnectionWatcher
  Friend WithEvents TimerPING As System.Windows.Forms.Timer
  Friend WithEvents NotifyIcon1 As NotifyIcon
  Friend WithEvents pnlConnectBTN As Panel
  Friend WithEvents pnlTopBAR As Panel
  Friend WithEvents picConnTxt2 As PictureBox
  Friend WithEvents picConnTxt1 As PictureBox
  Friend WithEvents PictureBox1 As PictureBox
  Friend WithEvents Panel1 As Panel
  Friend WithEvents PictureBox2 As PictureBox
  Friend WithEvents Label1 As Label
  Friend WithEvents PictureBox3 As PictureBox
  Friend WithEvents txtPW As TextBox
  Friend WithEvents txtID As TextBox
  Friend WithEvents cboConnType As ComboBox
  Friend WithEvents chkSaveID As CheckBox
  Friend WithEvents PictureBox4 As PictureBox
  Friend WithEvents PictureBox5 As PictureBox
  Friend WithEvents PictureBox6 As PictureBox
  Friend WithEvents PictureBox7 As PictureBox
  Friend WithEvents lblConnStartTime1 As Label
  Friend WithEvents lblUseIP As Label
  Friend WithEvents lblProductName As Label
  Friend WithEvents lblConnTime As Label
  Friend WithEvents picConnBtn As PictureBox
  Friend WithEvents picBanner As PictureBox
  Friend WithEvents PictureBox8 As PictureBox
  Friend WithEvents lblVpnEndDate As Label
  Friend WithEvents lblNASIP As Label
  Friend WithEvents PictureBox9 As PictureBox
  Friend WithEvents lblStatusBar As Label
  Friend WithEvents lblVersion As Label
  Friend WithEvents Panel2 As Panel
  Friend WithEvents Panel3 As Panel
  Friend WithEvents pnlPOPUP As Panel
  Friend WithEvents lblPOPUPMSG2 As Label
  Friend WithEvents lblPOPUPMSG1 As Label
  Friend WithEvents lblConnStartTime2 As Label
  Friend WithEvents Label2 As Label
  Friend WithEvents picExitBTN As PictureBox
  Friend WithEvents picMiniBTN As PictureBox
  Friend WithEvents timerAlarm As Timer
    Friend WithEvents PictureBox10 As PictureBox
    Friend WithEvents lblRemainDay As Label
    Friend WithEvents pBarLoding As ProgressBar
    Friend WithEvents Label3 As Label
End Class

Partial Class CTLogin
    Inherits System.Windows.Forms.Form

    Friend WithEvents Guna2HtmlLabel8 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel6 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel7 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2Panel1 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Btn_API As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_Login As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents TabControlExt1 As HZH_Controls.Controls.TabControlExt
    Friend WithEvents 登入 As TabPage
    Friend WithEvents GroupBox_CreateError As Guna.UI2.WinForms.Guna2GroupBox
    Friend WithEvents ImgBtn_Add As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Lab_CreateError As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel1 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents TB_Login_ID As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents Btn_AutoLogin As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_SaveAcc As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents 安裝 As TabPage
    Friend WithEvents GroupBox_APIError As Guna.UI2.WinForms.Guna2GroupBox
    Friend WithEvents Img_API As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Lab_APIError As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Lab_SetupAPI As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents CircleBtn_Login As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Guna2HtmlLabel2 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2ControlBox2 As Guna.UI2.WinForms.Guna2ControlBox
    Friend WithEvents Btn_Close As Guna.UI2.WinForms.Guna2ControlBox
    Friend WithEvents Guna2Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents Guna2DragControl1 As Guna.UI2.WinForms.Guna2DragControl
    Friend WithEvents CirclePictureBox_Login As Guna.UI2.WinForms.Guna2CirclePictureBox
    Friend WithEvents Btn_SinoPac As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Btn_KGI As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Btn_Capital As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Btn_Huannan As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Btn_Concord As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Btn_Yuanta As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents ProgressBar_LoginAPI As Guna.UI2.WinForms.Guna2CircleProgressBar
    Friend WithEvents Lab_ProgressBar As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents TB_Login_PW As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents 訊息 As TabPage
    Friend WithEvents Guna2HtmlLabel10 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel9 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel3 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2Transition1 As Guna.UI2.WinForms.Guna2Transition
    Friend WithEvents Timer_Disconnect As Timer
    Friend WithEvents Timer_AutoLogin As Timer
    Friend WithEvents Timer_LoadAPI As Timer
    Friend WithEvents Pn_Login As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents DataGridView_LoadMsg As Guna.UI2.WinForms.Guna2DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents BindingSource_LoadMsg As BindingSource
    Friend WithEvents Btn_ViewPw As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Timer_OpenEXE As Timer
    Friend WithEvents Guna2HtmlLabel4 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Timer_LoginTimedOut As Timer
    Friend WithEvents Lab_CapitalNotice As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Btn_Apply As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents 註冊 As TabPage
    Friend WithEvents TB_Apply_IP As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents GroupBox_ApplyError As Guna.UI2.WinForms.Guna2GroupBox

    ''' <summary>
    ''' InitializeComponent must run before any control on the window is touched; the fields
    ''' declared without initialisers in CTLogin.vb get their starting values here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        VerificationSocketStopping = False
        RequiredUpdateActive = False
        RequiredUpdateVersion = ""
        RequiredMinimumVersion = ""
        RequiredUpdateAttemptState = FenvodexRequiredUpdateAttemptState.AutomaticAttemptAvailable
        LastAdvisoryVersionPrompt = ""
        StartupUpdatePolicyComplete = False
        ManualLoginWaitingForUpdatePolicy = False
        HostUpdatePromptActive = False
        HostLoginRequestPending = False
        HostLoginAcknowledged = False
        DeferredHostUpdatePolicyFrame = String.Empty
        ConectStatus = False
        DisConnect = False
        UID = ""
        UUID = ""
        AUUID = ""
        LogingSuccess = False
        AutoLogingStatus = False
        ProgressBarValue = 0
        ProgressLimit = 100
        Dir = Application.StartupPath + "\"
        cooldownTime_Mail = 60
        HostVersionQueryReplyReceived = False
        HostEmailVerificationPending = False
        HostEmailVerificationPendingKind = String.Empty
        HostEmailVerificationPendingFrame = String.Empty
        HostEmailVerificationRequestId = String.Empty
        HostEmailVerificationEmail = String.Empty
        HostEmailVerificationSentEmail = String.Empty
        HostEmailVerificationRetryCount = 0
        cooldownTime_Phone = 60
        PhoneSMSCount = 0
        AutoLoginCount = 0
        AutoLoginCheckCount = 0
        isDialogOpen = False
        HostReportLogProcessGate = New System.Threading.SemaphoreSlim(1, 1)
        HostReportLogReplyGate = New Object()
        HostReportLogExpectedCommand = String.Empty
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Form release its handle even when disposing the
        ' designer components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Guna2BorderlessForm1 = New Guna.UI2.WinForms.Guna2BorderlessForm(Me.components)
        Me.Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Guna2DragControl1 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Guna2Transition1 = New Guna.UI2.WinForms.Guna2Transition()
        Me.Guna2MessageDialog1 = New Guna.UI2.WinForms.Guna2MessageDialog()
        Me.Guna2HtmlToolTip1 = New Guna.UI2.WinForms.Guna2HtmlToolTip()
        Me.NotificationPaint_Ver = New Guna.UI2.WinForms.Guna2NotificationPaint(Me.components)
        Me.BindingSource_LoadMsg = New System.Windows.Forms.BindingSource(Me.components)
        Me.Timer_ReOpenBrokerAPI = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_CloseBrokerAPI = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Cooldown_Mail = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Cooldown_Phone = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Disconnect = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_AutoLogin = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_LoadAPI = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_OpenEXE = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_LoginTimedOut = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_AutoLoginCheck = New System.Windows.Forms.Timer(Me.components)
        Me.Guna2Panel1 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2HtmlLabel2 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_Version = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2ControlBox2 = New Guna.UI2.WinForms.Guna2ControlBox()
        Me.Btn_Close = New Guna.UI2.WinForms.Guna2ControlBox()
        Me.Btn_Login = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_API = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_Apply = New Guna.UI2.WinForms.Guna2Button()
        Me.TabControlExt1 = New HZH_Controls.Controls.TabControlExt()
        Me.登入 = New System.Windows.Forms.TabPage()
        Me.CirclePictureBox_Login = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.Guna2HtmlLabel1 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.TB_Login_ID = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Guna2HtmlLabel3 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.TB_Login_PW = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_ViewPw = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Btn_Yuanfu = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Btn_Yuanta = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Btn_SinoPac = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Btn_Huannan = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Btn_Capital = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Btn_Concord = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Btn_KGI = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Btn_PFCF = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Btn_FubonNeo = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Btn_ZALREREX = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Btn_CarSetup = New Guna.UI2.WinForms.Guna2Button()
        Me.憑證 = New System.Windows.Forms.TabPage()
        Me.TB_PingZhengPath = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_SetPingZhengPath = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.TB_PingZhengPW = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_ViewPw2 = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Btn_loginNotice = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.Btn_changeBroker = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_SaveAcc = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_AutoLogin = New Guna.UI2.WinForms.Guna2Button()
        Me.CheckBox_SkipAPI = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.Btn_LoginNew = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.Lab_CapitalNotice = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.GroupBox_CreateError = New Guna.UI2.WinForms.Guna2GroupBox()
        Me.ImgBtn_Add = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Lab_CreateError = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Pn_Login = New Guna.UI2.WinForms.Guna2Panel()
        Me.ProgressBar_LoginAPI = New Guna.UI2.WinForms.Guna2CircleProgressBar()
        Me.Lab_ProgressBar = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.DataGridView_LoadMsg = New Guna.UI2.WinForms.Guna2DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.安裝 = New System.Windows.Forms.TabPage()
        Me.Lab_SetupAPI = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel4 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.GroupBox_APIError = New Guna.UI2.WinForms.Guna2GroupBox()
        Me.Img_API = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Lab_APIError = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.註冊 = New System.Windows.Forms.TabPage()
        Me.Guna2HtmlLabel11 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel6 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.TB_Apply_Name = New Guna.UI2.WinForms.Guna2TextBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel_apply_Mail = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2HtmlLabel7 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.TB_Apply_Mail = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_SendCode_mail = New Guna.UI2.WinForms.Guna2Button()
        Me.Panel_Verifier_Mail = New Guna.UI2.WinForms.Guna2Panel()
        Me.Txt_Code_Mail = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_Confirm_Mail = New Guna.UI2.WinForms.Guna2Button()
        Me.Panel_apply_Phone = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2HtmlLabel8 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.TB_Apply_Phone = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_SendCode_Phone = New Guna.UI2.WinForms.Guna2Button()
        Me.Panel_Verifier_Phone = New Guna.UI2.WinForms.Guna2Panel()
        Me.Txt_Code_Phone = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_Confirm_Phone = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_Confirm2_Phone = New Guna.UI2.WinForms.Guna2Button()
        Me.TB_Apply_IP = New Guna.UI2.WinForms.Guna2TextBox()
        Me.TB_Apply_Port = New Guna.UI2.WinForms.Guna2TextBox()
        Me.GroupBox_ApplyError = New Guna.UI2.WinForms.Guna2GroupBox()
        Me.Img_Apply = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Lab_ApplyError = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.訊息 = New System.Windows.Forms.TabPage()
        Me.Guna2HtmlLabel10 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel9 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2GradientButton2 = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.CircleBtn_Login = New Guna.UI2.WinForms.Guna2CircleButton()
        CType(Me.BindingSource_LoadMsg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView_LoadMsg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Guna2Panel1.SuspendLayout()
        Me.TabControlExt1.SuspendLayout()
        Me.登入.SuspendLayout()
        Me.GroupBox_CreateError.SuspendLayout()
        Me.Pn_Login.SuspendLayout()
        Me.安裝.SuspendLayout()
        Me.GroupBox_APIError.SuspendLayout()
        Me.註冊.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel_apply_Mail.SuspendLayout()
        Me.Panel_Verifier_Mail.SuspendLayout()
        Me.Panel_apply_Phone.SuspendLayout()
        Me.Panel_Verifier_Phone.SuspendLayout()
        Me.GroupBox_ApplyError.SuspendLayout()
        Me.訊息.SuspendLayout()
        Me.憑證.SuspendLayout()
        Me.SuspendLayout()
        '
        'Guna2BorderlessForm1
        '
        Me.Guna2BorderlessForm1.ContainerControl = Me
        Me.Guna2BorderlessForm1.DragForm = False
        Me.Guna2BorderlessForm1.ResizeForm = False
        '
        'Guna2Elipse1
        '
        Me.Guna2Elipse1.BorderRadius = 12
        Me.Guna2Elipse1.TargetControl = Me
        '
        'Guna2DragControl1
        '
        Me.Guna2DragControl1.ContainerControl = Me
        Me.Guna2DragControl1.TargetControl = Me.Guna2Panel1
        Me.Guna2DragControl1.TransparentWhileDrag = False
        '
        'Guna2MessageDialog1
        '
        Me.Guna2MessageDialog1.Buttons = Guna.UI2.WinForms.MessageDialogButtons.OK
        Me.Guna2MessageDialog1.Caption = Nothing
        Me.Guna2MessageDialog1.Icon = Guna.UI2.WinForms.MessageDialogIcon.Information
        Me.Guna2MessageDialog1.Parent = Me
        Me.Guna2MessageDialog1.Style = Guna.UI2.WinForms.MessageDialogStyle.Light
        Me.Guna2MessageDialog1.Text = Nothing
        '
        'NotificationPaint_Ver
        '
        Me.NotificationPaint_Ver.TargetControl = Me.Btn_Version
        Me.NotificationPaint_Ver.Text = ""
        '
        'Timers
        '
        Me.Timer_ReOpenBrokerAPI.Interval = 5000
        Me.Timer_CloseBrokerAPI.Interval = 1000
        Me.Timer_Cooldown_Mail.Interval = 1000
        Me.Timer_Cooldown_Phone.Interval = 1000
        Me.Timer_Disconnect.Interval = 5000
        Me.Timer_AutoLogin.Interval = 1000
        Me.Timer_LoadAPI.Interval = 25
        Me.Timer_OpenEXE.Interval = 1000
        Me.Timer_LoginTimedOut.Interval = 30000
        Me.Timer_AutoLoginCheck.Interval = 3000
        '
        'Guna2Panel1
        '
        Me.Guna2Panel1.Controls.Add(Me.Guna2HtmlLabel2)
        Me.Guna2Panel1.Controls.Add(Me.Btn_Version)
        Me.Guna2Panel1.Controls.Add(Me.Guna2ControlBox2)
        Me.Guna2Panel1.Controls.Add(Me.Btn_Close)
        Me.Guna2Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Guna2Panel1.FillColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.Guna2Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel1.Name = "Guna2Panel1"
        Me.Guna2Panel1.Size = New System.Drawing.Size(420, 40)
        Me.Guna2Panel1.TabIndex = 0
        '
        'Guna2HtmlLabel2
        '
        Me.Guna2HtmlLabel2.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel2.Font = New System.Drawing.Font("Microsoft JhengHei UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Guna2HtmlLabel2.ForeColor = System.Drawing.Color.White
        Me.Guna2HtmlLabel2.Location = New System.Drawing.Point(12, 10)
        Me.Guna2HtmlLabel2.Name = "Guna2HtmlLabel2"
        Me.Guna2HtmlLabel2.Size = New System.Drawing.Size(90, 22)
        Me.Guna2HtmlLabel2.TabIndex = 0
        Me.Guna2HtmlLabel2.Text = "FenvoDex"
        '
        'Btn_Version
        '
        Me.Btn_Version.Font = New System.Drawing.Font("Microsoft JhengHei UI", 9.0!)
        Me.Btn_Version.Location = New System.Drawing.Point(140, 6)
        Me.Btn_Version.Name = "Btn_Version"
        Me.Btn_Version.Size = New System.Drawing.Size(150, 28)
        Me.Btn_Version.TabIndex = 1
        Me.Btn_Version.Text = "版本資訊"
        '
        'Guna2ControlBox2
        '
        Me.Guna2ControlBox2.ControlBoxType = Guna.UI2.WinForms.Enums.ControlBoxType.MinimizeBox
        Me.Guna2ControlBox2.IconColor = System.Drawing.Color.White
        Me.Guna2ControlBox2.Location = New System.Drawing.Point(330, 6)
        Me.Guna2ControlBox2.Name = "Guna2ControlBox2"
        Me.Guna2ControlBox2.Size = New System.Drawing.Size(36, 28)
        Me.Guna2ControlBox2.TabIndex = 2
        '
        'Btn_Close
        '
        Me.Btn_Close.IconColor = System.Drawing.Color.White
        Me.Btn_Close.Location = New System.Drawing.Point(372, 6)
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.Size = New System.Drawing.Size(36, 28)
        Me.Btn_Close.TabIndex = 3
        '
        'Btn_Login
        '
        Me.Btn_Login.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Login.Checked = True
        Me.Btn_Login.Font = New System.Drawing.Font("Microsoft JhengHei UI", 10.0!)
        Me.Btn_Login.Location = New System.Drawing.Point(12, 50)
        Me.Btn_Login.Name = "Btn_Login"
        Me.Btn_Login.Size = New System.Drawing.Size(128, 34)
        Me.Btn_Login.TabIndex = 1
        Me.Btn_Login.Text = "元大"
        '
        'Btn_API
        '
        Me.Btn_API.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_API.Font = New System.Drawing.Font("Microsoft JhengHei UI", 10.0!)
        Me.Btn_API.Location = New System.Drawing.Point(146, 50)
        Me.Btn_API.Name = "Btn_API"
        Me.Btn_API.Size = New System.Drawing.Size(128, 34)
        Me.Btn_API.TabIndex = 2
        Me.Btn_API.Text = "安裝"
        '
        'Btn_Apply
        '
        Me.Btn_Apply.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_Apply.Font = New System.Drawing.Font("Microsoft JhengHei UI", 10.0!)
        Me.Btn_Apply.Location = New System.Drawing.Point(280, 50)
        Me.Btn_Apply.Name = "Btn_Apply"
        Me.Btn_Apply.Size = New System.Drawing.Size(128, 34)
        Me.Btn_Apply.TabIndex = 3
        Me.Btn_Apply.Text = "註冊"
        '
        'TabControlExt1
        '
        Me.TabControlExt1.Controls.Add(Me.登入)
        Me.TabControlExt1.Controls.Add(Me.安裝)
        Me.TabControlExt1.Controls.Add(Me.註冊)
        Me.TabControlExt1.Controls.Add(Me.訊息)
        Me.TabControlExt1.Controls.Add(Me.憑證)
        Me.TabControlExt1.Location = New System.Drawing.Point(6, 92)
        Me.TabControlExt1.Name = "TabControlExt1"
        Me.TabControlExt1.SelectedIndex = 0
        Me.TabControlExt1.Size = New System.Drawing.Size(408, 632)
        Me.TabControlExt1.TabIndex = 4
        '
        '登入
        '
        Me.登入.Controls.Add(Me.Pn_Login)
        Me.登入.Controls.Add(Me.CirclePictureBox_Login)
        Me.登入.Controls.Add(Me.Guna2HtmlLabel1)
        Me.登入.Controls.Add(Me.TB_Login_ID)
        Me.登入.Controls.Add(Me.Guna2HtmlLabel3)
        Me.登入.Controls.Add(Me.TB_Login_PW)
        Me.登入.Controls.Add(Me.Btn_ViewPw)
        Me.登入.Controls.Add(Me.Btn_Yuanfu)
        Me.登入.Controls.Add(Me.Btn_Yuanta)
        Me.登入.Controls.Add(Me.Btn_SinoPac)
        Me.登入.Controls.Add(Me.Btn_Huannan)
        Me.登入.Controls.Add(Me.Btn_Capital)
        Me.登入.Controls.Add(Me.Btn_Concord)
        Me.登入.Controls.Add(Me.Btn_KGI)
        Me.登入.Controls.Add(Me.Btn_PFCF)
        Me.登入.Controls.Add(Me.Btn_FubonNeo)
        Me.登入.Controls.Add(Me.Btn_ZALREREX)
        Me.登入.Controls.Add(Me.Btn_CarSetup)
        Me.登入.Controls.Add(Me.Btn_changeBroker)
        Me.登入.Controls.Add(Me.Btn_SaveAcc)
        Me.登入.Controls.Add(Me.Btn_AutoLogin)
        Me.登入.Controls.Add(Me.CheckBox_SkipAPI)
        Me.登入.Controls.Add(Me.Btn_LoginNew)
        Me.登入.Controls.Add(Me.Lab_CapitalNotice)
        Me.登入.Controls.Add(Me.GroupBox_CreateError)
        Me.登入.Location = New System.Drawing.Point(4, 26)
        Me.登入.Name = "登入"
        Me.登入.Size = New System.Drawing.Size(400, 602)
        Me.登入.TabIndex = 0
        Me.登入.Text = "登入"
        Me.登入.UseVisualStyleBackColor = True
        '
        'CirclePictureBox_Login
        '
        Me.CirclePictureBox_Login.Location = New System.Drawing.Point(170, 8)
        Me.CirclePictureBox_Login.Name = "CirclePictureBox_Login"
        Me.CirclePictureBox_Login.Size = New System.Drawing.Size(60, 60)
        Me.CirclePictureBox_Login.TabIndex = 0
        Me.CirclePictureBox_Login.TabStop = False
        '
        'Guna2HtmlLabel1
        '
        Me.Guna2HtmlLabel1.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel1.Location = New System.Drawing.Point(20, 76)
        Me.Guna2HtmlLabel1.Name = "Guna2HtmlLabel1"
        Me.Guna2HtmlLabel1.Size = New System.Drawing.Size(120, 18)
        Me.Guna2HtmlLabel1.TabIndex = 1
        Me.Guna2HtmlLabel1.Text = "券商帳號"
        '
        'TB_Login_ID
        '
        Me.TB_Login_ID.DefaultText = ""
        Me.TB_Login_ID.Location = New System.Drawing.Point(20, 96)
        Me.TB_Login_ID.Name = "TB_Login_ID"
        Me.TB_Login_ID.PlaceholderText = "請輸入券商帳號"
        Me.TB_Login_ID.Size = New System.Drawing.Size(360, 36)
        Me.TB_Login_ID.TabIndex = 2
        '
        'Guna2HtmlLabel3
        '
        Me.Guna2HtmlLabel3.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel3.Location = New System.Drawing.Point(20, 140)
        Me.Guna2HtmlLabel3.Name = "Guna2HtmlLabel3"
        Me.Guna2HtmlLabel3.Size = New System.Drawing.Size(120, 18)
        Me.Guna2HtmlLabel3.TabIndex = 3
        Me.Guna2HtmlLabel3.Text = "券商密碼"
        '
        'TB_Login_PW
        '
        Me.TB_Login_PW.DefaultText = ""
        Me.TB_Login_PW.IconRight = Global.FenvoDex.My.Resources.Resources.eye_off_line_g
        Me.TB_Login_PW.Location = New System.Drawing.Point(20, 160)
        Me.TB_Login_PW.Name = "TB_Login_PW"
        Me.TB_Login_PW.PlaceholderText = "請輸入券商密碼"
        Me.TB_Login_PW.Size = New System.Drawing.Size(318, 36)
        Me.TB_Login_PW.TabIndex = 4
        Me.TB_Login_PW.UseSystemPasswordChar = True
        '
        'Btn_ViewPw
        '
        Me.Btn_ViewPw.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.CheckBox
        Me.Btn_ViewPw.Location = New System.Drawing.Point(344, 160)
        Me.Btn_ViewPw.Name = "Btn_ViewPw"
        Me.Btn_ViewPw.Size = New System.Drawing.Size(36, 36)
        Me.Btn_ViewPw.TabIndex = 5
        Me.Btn_ViewPw.Text = "👁"
        '
        'Btn_Yuanfu
        '
        Me.Btn_Yuanfu.Location = New System.Drawing.Point(20, 208)
        Me.Btn_Yuanfu.Name = "Btn_Yuanfu"
        Me.Btn_Yuanfu.Size = New System.Drawing.Size(110, 34)
        Me.Btn_Yuanfu.TabIndex = 6
        Me.Btn_Yuanfu.Text = "台新"
        '
        'Btn_Yuanta
        '
        Me.Btn_Yuanta.Location = New System.Drawing.Point(140, 208)
        Me.Btn_Yuanta.Name = "Btn_Yuanta"
        Me.Btn_Yuanta.Size = New System.Drawing.Size(110, 34)
        Me.Btn_Yuanta.TabIndex = 21
        Me.Btn_Yuanta.Text = "元大"
        '
        'Btn_SinoPac
        '
        Me.Btn_SinoPac.Location = New System.Drawing.Point(260, 208)
        Me.Btn_SinoPac.Name = "Btn_SinoPac"
        Me.Btn_SinoPac.Size = New System.Drawing.Size(110, 34)
        Me.Btn_SinoPac.TabIndex = 22
        Me.Btn_SinoPac.Text = "永豐"
        '
        'Btn_Huannan
        '
        Me.Btn_Huannan.Location = New System.Drawing.Point(20, 246)
        Me.Btn_Huannan.Name = "Btn_Huannan"
        Me.Btn_Huannan.Size = New System.Drawing.Size(110, 34)
        Me.Btn_Huannan.TabIndex = 23
        Me.Btn_Huannan.Text = "華南"
        '
        'Btn_Capital
        '
        Me.Btn_Capital.Location = New System.Drawing.Point(140, 246)
        Me.Btn_Capital.Name = "Btn_Capital"
        Me.Btn_Capital.Size = New System.Drawing.Size(110, 34)
        Me.Btn_Capital.TabIndex = 24
        Me.Btn_Capital.Text = "群益"
        '
        'Btn_Concord
        '
        Me.Btn_Concord.Location = New System.Drawing.Point(260, 246)
        Me.Btn_Concord.Name = "Btn_Concord"
        Me.Btn_Concord.Size = New System.Drawing.Size(110, 34)
        Me.Btn_Concord.TabIndex = 25
        Me.Btn_Concord.Text = "康和"
        '
        'Btn_KGI
        '
        Me.Btn_KGI.Location = New System.Drawing.Point(20, 284)
        Me.Btn_KGI.Name = "Btn_KGI"
        Me.Btn_KGI.Size = New System.Drawing.Size(110, 34)
        Me.Btn_KGI.TabIndex = 26
        Me.Btn_KGI.Text = "凱基"
        '
        'Btn_PFCF
        '
        Me.Btn_PFCF.Location = New System.Drawing.Point(140, 284)
        Me.Btn_PFCF.Name = "Btn_PFCF"
        Me.Btn_PFCF.Size = New System.Drawing.Size(110, 34)
        Me.Btn_PFCF.TabIndex = 27
        Me.Btn_PFCF.Text = "統一"
        '
        'Btn_FubonNeo
        '
        Me.Btn_FubonNeo.Location = New System.Drawing.Point(260, 284)
        Me.Btn_FubonNeo.Name = "Btn_FubonNeo"
        Me.Btn_FubonNeo.Size = New System.Drawing.Size(110, 34)
        Me.Btn_FubonNeo.TabIndex = 28
        Me.Btn_FubonNeo.Text = "富邦"
        '
        'Btn_ZALREREX
        '
        Me.Btn_ZALREREX.Location = New System.Drawing.Point(20, 322)
        Me.Btn_ZALREREX.Name = "Btn_ZALREREX"
        Me.Btn_ZALREREX.Size = New System.Drawing.Size(110, 34)
        Me.Btn_ZALREREX.TabIndex = 29
        Me.Btn_ZALREREX.Text = "國票"
        '
        'Btn_CarSetup
        '
        Me.Btn_CarSetup.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.RadioButton
        Me.Btn_CarSetup.Location = New System.Drawing.Point(260, 360)
        Me.Btn_CarSetup.Name = "Btn_CarSetup"
        Me.Btn_CarSetup.Size = New System.Drawing.Size(110, 34)
        Me.Btn_CarSetup.TabIndex = 30
        Me.Btn_CarSetup.Text = "憑證設定"
        Me.Btn_CarSetup.Visible = False
        '
        'Btn_changeBroker
        '
        Me.Btn_changeBroker.Location = New System.Drawing.Point(140, 360)
        Me.Btn_changeBroker.Name = "Btn_changeBroker"
        Me.Btn_changeBroker.Size = New System.Drawing.Size(110, 34)
        Me.Btn_changeBroker.TabIndex = 7
        Me.Btn_changeBroker.Text = "切換券商"
        '
        'Btn_SaveAcc
        '
        Me.Btn_SaveAcc.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.CheckBox
        Me.Btn_SaveAcc.Location = New System.Drawing.Point(20, 404)
        Me.Btn_SaveAcc.Name = "Btn_SaveAcc"
        Me.Btn_SaveAcc.Size = New System.Drawing.Size(110, 30)
        Me.Btn_SaveAcc.TabIndex = 8
        Me.Btn_SaveAcc.Text = "記住帳號"
        '
        'Btn_AutoLogin
        '
        Me.Btn_AutoLogin.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.CheckBox
        Me.Btn_AutoLogin.Location = New System.Drawing.Point(140, 404)
        Me.Btn_AutoLogin.Name = "Btn_AutoLogin"
        Me.Btn_AutoLogin.Size = New System.Drawing.Size(110, 30)
        Me.Btn_AutoLogin.TabIndex = 9
        Me.Btn_AutoLogin.Text = "自動登入"
        '
        'CheckBox_SkipAPI
        '
        Me.CheckBox_SkipAPI.Location = New System.Drawing.Point(262, 408)
        Me.CheckBox_SkipAPI.Name = "CheckBox_SkipAPI"
        Me.CheckBox_SkipAPI.Size = New System.Drawing.Size(118, 22)
        Me.CheckBox_SkipAPI.TabIndex = 10
        Me.CheckBox_SkipAPI.Text = "略過API登入"
        '
        'Btn_LoginNew
        '
        Me.Btn_LoginNew.Font = New System.Drawing.Font("Microsoft JhengHei UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_LoginNew.ForeColor = System.Drawing.Color.White
        Me.Btn_LoginNew.Location = New System.Drawing.Point(20, 448)
        Me.Btn_LoginNew.Name = "Btn_LoginNew"
        Me.Btn_LoginNew.Size = New System.Drawing.Size(360, 42)
        Me.Btn_LoginNew.TabIndex = 11
        Me.Btn_LoginNew.Text = "登入"
        '
        'Lab_CapitalNotice
        '
        Me.Lab_CapitalNotice.BackColor = System.Drawing.Color.Transparent
        Me.Lab_CapitalNotice.Location = New System.Drawing.Point(20, 496)
        Me.Lab_CapitalNotice.Name = "Lab_CapitalNotice"
        Me.Lab_CapitalNotice.Size = New System.Drawing.Size(360, 18)
        Me.Lab_CapitalNotice.TabIndex = 12
        Me.Lab_CapitalNotice.Text = ""
        Me.Lab_CapitalNotice.Visible = False
        '
        'GroupBox_CreateError
        '
        Me.GroupBox_CreateError.Controls.Add(Me.ImgBtn_Add)
        Me.GroupBox_CreateError.Controls.Add(Me.Lab_CreateError)
        Me.GroupBox_CreateError.Location = New System.Drawing.Point(20, 518)
        Me.GroupBox_CreateError.Name = "GroupBox_CreateError"
        Me.GroupBox_CreateError.Size = New System.Drawing.Size(360, 70)
        Me.GroupBox_CreateError.TabIndex = 13
        Me.GroupBox_CreateError.Visible = False
        '
        'ImgBtn_Add
        '
        Me.ImgBtn_Add.Image = Global.FenvoDex.My.Resources.Resources.error_warning_line_red
        Me.ImgBtn_Add.Location = New System.Drawing.Point(6, 22)
        Me.ImgBtn_Add.Name = "ImgBtn_Add"
        Me.ImgBtn_Add.Size = New System.Drawing.Size(30, 30)
        Me.ImgBtn_Add.TabIndex = 0
        '
        'Lab_CreateError
        '
        Me.Lab_CreateError.AutoSize = False
        Me.Lab_CreateError.BackColor = System.Drawing.Color.Transparent
        Me.Lab_CreateError.Location = New System.Drawing.Point(42, 18)
        Me.Lab_CreateError.Name = "Lab_CreateError"
        Me.Lab_CreateError.Size = New System.Drawing.Size(310, 44)
        Me.Lab_CreateError.TabIndex = 1
        Me.Lab_CreateError.Text = ""
        '
        'Pn_Login
        '
        Me.Pn_Login.Controls.Add(Me.ProgressBar_LoginAPI)
        Me.Pn_Login.Controls.Add(Me.Lab_ProgressBar)
        Me.Pn_Login.Controls.Add(Me.DataGridView_LoadMsg)
        Me.Pn_Login.Location = New System.Drawing.Point(20, 76)
        Me.Pn_Login.Name = "Pn_Login"
        Me.Pn_Login.Size = New System.Drawing.Size(360, 284)
        Me.Pn_Login.TabIndex = 14
        Me.Pn_Login.Visible = False
        '
        'ProgressBar_LoginAPI
        '
        Me.ProgressBar_LoginAPI.Location = New System.Drawing.Point(120, 6)
        Me.ProgressBar_LoginAPI.Name = "ProgressBar_LoginAPI"
        Me.ProgressBar_LoginAPI.Size = New System.Drawing.Size(120, 120)
        Me.ProgressBar_LoginAPI.TabIndex = 0
        '
        'Lab_ProgressBar
        '
        Me.Lab_ProgressBar.AutoSize = False
        Me.Lab_ProgressBar.BackColor = System.Drawing.Color.Transparent
        Me.Lab_ProgressBar.Location = New System.Drawing.Point(120, 40)
        Me.Lab_ProgressBar.Name = "Lab_ProgressBar"
        Me.Lab_ProgressBar.Size = New System.Drawing.Size(120, 52)
        Me.Lab_ProgressBar.TabIndex = 1
        Me.Lab_ProgressBar.Text = "0%"
        Me.Lab_ProgressBar.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        '
        'DataGridView_LoadMsg
        '
        Me.DataGridView_LoadMsg.AllowUserToAddRows = False
        Me.DataGridView_LoadMsg.AllowUserToDeleteRows = False
        Me.DataGridView_LoadMsg.AutoGenerateColumns = False
        Me.DataGridView_LoadMsg.ColumnHeadersVisible = False
        Me.DataGridView_LoadMsg.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1})
        Me.DataGridView_LoadMsg.DataSource = Me.BindingSource_LoadMsg
        Me.DataGridView_LoadMsg.Location = New System.Drawing.Point(0, 134)
        Me.DataGridView_LoadMsg.Name = "DataGridView_LoadMsg"
        Me.DataGridView_LoadMsg.ReadOnly = True
        Me.DataGridView_LoadMsg.RowHeadersVisible = False
        Me.DataGridView_LoadMsg.Size = New System.Drawing.Size(360, 150)
        Me.DataGridView_LoadMsg.TabIndex = 2
        Me.DataGridView_LoadMsg.Visible = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "訊息"
        Me.DataGridViewTextBoxColumn1.HeaderText = "訊息"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        '安裝
        '
        Me.安裝.Controls.Add(Me.Lab_SetupAPI)
        Me.安裝.Controls.Add(Me.Guna2HtmlLabel4)
        Me.安裝.Controls.Add(Me.GroupBox_APIError)
        Me.安裝.Location = New System.Drawing.Point(4, 26)
        Me.安裝.Name = "安裝"
        Me.安裝.Size = New System.Drawing.Size(400, 602)
        Me.安裝.TabIndex = 1
        Me.安裝.Text = "安裝"
        Me.安裝.UseVisualStyleBackColor = True
        '
        'Lab_SetupAPI
        '
        Me.Lab_SetupAPI.BackColor = System.Drawing.Color.Transparent
        Me.Lab_SetupAPI.Font = New System.Drawing.Font("Microsoft JhengHei UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lab_SetupAPI.Location = New System.Drawing.Point(20, 20)
        Me.Lab_SetupAPI.Name = "Lab_SetupAPI"
        Me.Lab_SetupAPI.Size = New System.Drawing.Size(360, 24)
        Me.Lab_SetupAPI.TabIndex = 0
        Me.Lab_SetupAPI.Text = "安裝台新API"
        '
        'Guna2HtmlLabel4
        '
        Me.Guna2HtmlLabel4.AutoSize = False
        Me.Guna2HtmlLabel4.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel4.Location = New System.Drawing.Point(20, 52)
        Me.Guna2HtmlLabel4.Name = "Guna2HtmlLabel4"
        Me.Guna2HtmlLabel4.Size = New System.Drawing.Size(360, 60)
        Me.Guna2HtmlLabel4.TabIndex = 1
        Me.Guna2HtmlLabel4.Text = "按下方按鈕下載並安裝所選券商的 API 元件。"
        '
        'GroupBox_APIError
        '
        Me.GroupBox_APIError.Controls.Add(Me.Img_API)
        Me.GroupBox_APIError.Controls.Add(Me.Lab_APIError)
        Me.GroupBox_APIError.Location = New System.Drawing.Point(20, 120)
        Me.GroupBox_APIError.Name = "GroupBox_APIError"
        Me.GroupBox_APIError.Size = New System.Drawing.Size(360, 70)
        Me.GroupBox_APIError.TabIndex = 2
        Me.GroupBox_APIError.Visible = False
        '
        'Img_API
        '
        Me.Img_API.Image = Global.FenvoDex.My.Resources.Resources.error_warning_line_red
        Me.Img_API.Location = New System.Drawing.Point(6, 22)
        Me.Img_API.Name = "Img_API"
        Me.Img_API.Size = New System.Drawing.Size(30, 30)
        Me.Img_API.TabIndex = 0
        '
        'Lab_APIError
        '
        Me.Lab_APIError.AutoSize = False
        Me.Lab_APIError.BackColor = System.Drawing.Color.Transparent
        Me.Lab_APIError.Location = New System.Drawing.Point(42, 18)
        Me.Lab_APIError.Name = "Lab_APIError"
        Me.Lab_APIError.Size = New System.Drawing.Size(310, 44)
        Me.Lab_APIError.TabIndex = 1
        Me.Lab_APIError.Text = ""
        '
        '註冊
        '
        Me.註冊.Controls.Add(Me.Guna2HtmlLabel11)
        Me.註冊.Controls.Add(Me.Guna2HtmlLabel6)
        Me.註冊.Controls.Add(Me.TB_Apply_Name)
        Me.註冊.Controls.Add(Me.FlowLayoutPanel1)
        Me.註冊.Controls.Add(Me.TB_Apply_IP)
        Me.註冊.Controls.Add(Me.TB_Apply_Port)
        Me.註冊.Controls.Add(Me.GroupBox_ApplyError)
        Me.註冊.Location = New System.Drawing.Point(4, 26)
        Me.註冊.Name = "註冊"
        Me.註冊.Size = New System.Drawing.Size(400, 602)
        Me.註冊.TabIndex = 2
        Me.註冊.Text = "註冊"
        Me.註冊.UseVisualStyleBackColor = True
        '
        'Guna2HtmlLabel11
        '
        Me.Guna2HtmlLabel11.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel11.Font = New System.Drawing.Font("Microsoft JhengHei UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Guna2HtmlLabel11.Location = New System.Drawing.Point(20, 8)
        Me.Guna2HtmlLabel11.Name = "Guna2HtmlLabel11"
        Me.Guna2HtmlLabel11.Size = New System.Drawing.Size(200, 24)
        Me.Guna2HtmlLabel11.TabIndex = 0
        Me.Guna2HtmlLabel11.Text = "會員註冊"
        '
        'Guna2HtmlLabel6
        '
        Me.Guna2HtmlLabel6.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel6.Location = New System.Drawing.Point(20, 38)
        Me.Guna2HtmlLabel6.Name = "Guna2HtmlLabel6"
        Me.Guna2HtmlLabel6.Size = New System.Drawing.Size(60, 18)
        Me.Guna2HtmlLabel6.TabIndex = 1
        Me.Guna2HtmlLabel6.Text = "姓名"
        '
        'TB_Apply_Name
        '
        Me.TB_Apply_Name.DefaultText = ""
        Me.TB_Apply_Name.Location = New System.Drawing.Point(20, 58)
        Me.TB_Apply_Name.Name = "TB_Apply_Name"
        Me.TB_Apply_Name.PlaceholderText = "請輸入姓名"
        Me.TB_Apply_Name.Size = New System.Drawing.Size(360, 34)
        Me.TB_Apply_Name.TabIndex = 2
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel_apply_Mail)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel_Verifier_Mail)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel_apply_Phone)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel_Verifier_Phone)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(14, 96)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(376, 236)
        Me.FlowLayoutPanel1.TabIndex = 3
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'Panel_apply_Mail
        '
        Me.Panel_apply_Mail.Controls.Add(Me.Guna2HtmlLabel7)
        Me.Panel_apply_Mail.Controls.Add(Me.TB_Apply_Mail)
        Me.Panel_apply_Mail.Controls.Add(Me.Btn_SendCode_mail)
        Me.Panel_apply_Mail.Name = "Panel_apply_Mail"
        Me.Panel_apply_Mail.Size = New System.Drawing.Size(366, 58)
        Me.Panel_apply_Mail.TabIndex = 0
        '
        'Guna2HtmlLabel7
        '
        Me.Guna2HtmlLabel7.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel7.Location = New System.Drawing.Point(6, 2)
        Me.Guna2HtmlLabel7.Name = "Guna2HtmlLabel7"
        Me.Guna2HtmlLabel7.Size = New System.Drawing.Size(60, 18)
        Me.Guna2HtmlLabel7.TabIndex = 0
        Me.Guna2HtmlLabel7.Text = "信箱"
        '
        'TB_Apply_Mail
        '
        Me.TB_Apply_Mail.DefaultText = ""
        Me.TB_Apply_Mail.Location = New System.Drawing.Point(6, 22)
        Me.TB_Apply_Mail.Name = "TB_Apply_Mail"
        Me.TB_Apply_Mail.PlaceholderText = "請輸入 Email"
        Me.TB_Apply_Mail.Size = New System.Drawing.Size(256, 34)
        Me.TB_Apply_Mail.TabIndex = 1
        '
        'Btn_SendCode_mail
        '
        Me.Btn_SendCode_mail.Location = New System.Drawing.Point(268, 22)
        Me.Btn_SendCode_mail.Name = "Btn_SendCode_mail"
        Me.Btn_SendCode_mail.Size = New System.Drawing.Size(92, 34)
        Me.Btn_SendCode_mail.TabIndex = 2
        Me.Btn_SendCode_mail.Text = "未驗證"
        '
        'Panel_Verifier_Mail
        '
        Me.Panel_Verifier_Mail.Controls.Add(Me.Txt_Code_Mail)
        Me.Panel_Verifier_Mail.Controls.Add(Me.Btn_Confirm_Mail)
        Me.Panel_Verifier_Mail.Name = "Panel_Verifier_Mail"
        Me.Panel_Verifier_Mail.Size = New System.Drawing.Size(366, 40)
        Me.Panel_Verifier_Mail.TabIndex = 1
        Me.Panel_Verifier_Mail.Visible = False
        '
        'Txt_Code_Mail
        '
        Me.Txt_Code_Mail.DefaultText = ""
        Me.Txt_Code_Mail.Location = New System.Drawing.Point(6, 3)
        Me.Txt_Code_Mail.Name = "Txt_Code_Mail"
        Me.Txt_Code_Mail.PlaceholderText = "信箱驗證碼"
        Me.Txt_Code_Mail.Size = New System.Drawing.Size(256, 34)
        Me.Txt_Code_Mail.TabIndex = 0
        '
        'Btn_Confirm_Mail
        '
        Me.Btn_Confirm_Mail.Location = New System.Drawing.Point(268, 3)
        Me.Btn_Confirm_Mail.Name = "Btn_Confirm_Mail"
        Me.Btn_Confirm_Mail.Size = New System.Drawing.Size(92, 34)
        Me.Btn_Confirm_Mail.TabIndex = 1
        Me.Btn_Confirm_Mail.Text = "確認"
        '
        'Panel_apply_Phone
        '
        Me.Panel_apply_Phone.Controls.Add(Me.Guna2HtmlLabel8)
        Me.Panel_apply_Phone.Controls.Add(Me.TB_Apply_Phone)
        Me.Panel_apply_Phone.Controls.Add(Me.Btn_SendCode_Phone)
        Me.Panel_apply_Phone.Name = "Panel_apply_Phone"
        Me.Panel_apply_Phone.Size = New System.Drawing.Size(366, 58)
        Me.Panel_apply_Phone.TabIndex = 2
        '
        'Guna2HtmlLabel8
        '
        Me.Guna2HtmlLabel8.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel8.Location = New System.Drawing.Point(6, 2)
        Me.Guna2HtmlLabel8.Name = "Guna2HtmlLabel8"
        Me.Guna2HtmlLabel8.Size = New System.Drawing.Size(60, 18)
        Me.Guna2HtmlLabel8.TabIndex = 0
        Me.Guna2HtmlLabel8.Text = "手機"
        '
        'TB_Apply_Phone
        '
        Me.TB_Apply_Phone.DefaultText = ""
        Me.TB_Apply_Phone.Location = New System.Drawing.Point(6, 22)
        Me.TB_Apply_Phone.Name = "TB_Apply_Phone"
        Me.TB_Apply_Phone.PlaceholderText = "請輸入手機號碼"
        Me.TB_Apply_Phone.Size = New System.Drawing.Size(256, 34)
        Me.TB_Apply_Phone.TabIndex = 1
        '
        'Btn_SendCode_Phone
        '
        Me.Btn_SendCode_Phone.Location = New System.Drawing.Point(268, 22)
        Me.Btn_SendCode_Phone.Name = "Btn_SendCode_Phone"
        Me.Btn_SendCode_Phone.Size = New System.Drawing.Size(92, 34)
        Me.Btn_SendCode_Phone.TabIndex = 2
        Me.Btn_SendCode_Phone.Text = "未驗證"
        '
        'Panel_Verifier_Phone
        '
        Me.Panel_Verifier_Phone.Controls.Add(Me.Txt_Code_Phone)
        Me.Panel_Verifier_Phone.Controls.Add(Me.Btn_Confirm_Phone)
        Me.Panel_Verifier_Phone.Controls.Add(Me.Btn_Confirm2_Phone)
        Me.Panel_Verifier_Phone.Name = "Panel_Verifier_Phone"
        Me.Panel_Verifier_Phone.Size = New System.Drawing.Size(366, 40)
        Me.Panel_Verifier_Phone.TabIndex = 3
        Me.Panel_Verifier_Phone.Visible = False
        '
        'Txt_Code_Phone
        '
        Me.Txt_Code_Phone.DefaultText = ""
        Me.Txt_Code_Phone.Location = New System.Drawing.Point(6, 3)
        Me.Txt_Code_Phone.Name = "Txt_Code_Phone"
        Me.Txt_Code_Phone.PlaceholderText = "簡訊驗證碼"
        Me.Txt_Code_Phone.Size = New System.Drawing.Size(180, 34)
        Me.Txt_Code_Phone.TabIndex = 0
        '
        'Btn_Confirm_Phone
        '
        Me.Btn_Confirm_Phone.Location = New System.Drawing.Point(192, 3)
        Me.Btn_Confirm_Phone.Name = "Btn_Confirm_Phone"
        Me.Btn_Confirm_Phone.Size = New System.Drawing.Size(80, 34)
        Me.Btn_Confirm_Phone.TabIndex = 1
        Me.Btn_Confirm_Phone.Text = "確認"
        '
        'Btn_Confirm2_Phone
        '
        Me.Btn_Confirm2_Phone.Location = New System.Drawing.Point(278, 3)
        Me.Btn_Confirm2_Phone.Name = "Btn_Confirm2_Phone"
        Me.Btn_Confirm2_Phone.Size = New System.Drawing.Size(82, 34)
        Me.Btn_Confirm2_Phone.TabIndex = 2
        Me.Btn_Confirm2_Phone.Text = "直接確認"
        Me.Btn_Confirm2_Phone.Visible = False
        '
        'TB_Apply_IP
        '
        Me.TB_Apply_IP.DefaultText = ""
        Me.TB_Apply_IP.Location = New System.Drawing.Point(20, 338)
        Me.TB_Apply_IP.Name = "TB_Apply_IP"
        Me.TB_Apply_IP.PlaceholderText = "連線 IP"
        Me.TB_Apply_IP.Size = New System.Drawing.Size(230, 32)
        Me.TB_Apply_IP.TabIndex = 4
        '
        'TB_Apply_Port
        '
        Me.TB_Apply_Port.DefaultText = ""
        Me.TB_Apply_Port.Location = New System.Drawing.Point(258, 338)
        Me.TB_Apply_Port.Name = "TB_Apply_Port"
        Me.TB_Apply_Port.PlaceholderText = "Port"
        Me.TB_Apply_Port.Size = New System.Drawing.Size(122, 32)
        Me.TB_Apply_Port.TabIndex = 5
        '
        'GroupBox_ApplyError
        '
        Me.GroupBox_ApplyError.Controls.Add(Me.Img_Apply)
        Me.GroupBox_ApplyError.Controls.Add(Me.Lab_ApplyError)
        Me.GroupBox_ApplyError.Location = New System.Drawing.Point(20, 376)
        Me.GroupBox_ApplyError.Name = "GroupBox_ApplyError"
        Me.GroupBox_ApplyError.Size = New System.Drawing.Size(360, 66)
        Me.GroupBox_ApplyError.TabIndex = 6
        Me.GroupBox_ApplyError.Visible = False
        '
        'Img_Apply
        '
        Me.Img_Apply.Image = Global.FenvoDex.My.Resources.Resources.error_warning_line_red
        Me.Img_Apply.Location = New System.Drawing.Point(6, 20)
        Me.Img_Apply.Name = "Img_Apply"
        Me.Img_Apply.Size = New System.Drawing.Size(30, 30)
        Me.Img_Apply.TabIndex = 0
        '
        'Lab_ApplyError
        '
        Me.Lab_ApplyError.AutoSize = False
        Me.Lab_ApplyError.BackColor = System.Drawing.Color.Transparent
        Me.Lab_ApplyError.Location = New System.Drawing.Point(42, 16)
        Me.Lab_ApplyError.Name = "Lab_ApplyError"
        Me.Lab_ApplyError.Size = New System.Drawing.Size(310, 44)
        Me.Lab_ApplyError.TabIndex = 1
        Me.Lab_ApplyError.Text = ""
        '
        '訊息
        '
        Me.訊息.Controls.Add(Me.Guna2HtmlLabel10)
        Me.訊息.Controls.Add(Me.Guna2HtmlLabel9)
        Me.訊息.Controls.Add(Me.Guna2GradientButton2)
        Me.訊息.Location = New System.Drawing.Point(4, 26)
        Me.訊息.Name = "訊息"
        Me.訊息.Size = New System.Drawing.Size(400, 602)
        Me.訊息.TabIndex = 3
        Me.訊息.Text = "訊息"
        Me.訊息.UseVisualStyleBackColor = True
        '
        'Guna2HtmlLabel10
        '
        Me.Guna2HtmlLabel10.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel10.Location = New System.Drawing.Point(20, 20)
        Me.Guna2HtmlLabel10.Name = "Guna2HtmlLabel10"
        Me.Guna2HtmlLabel10.Size = New System.Drawing.Size(200, 18)
        Me.Guna2HtmlLabel10.TabIndex = 0
        Me.Guna2HtmlLabel10.Text = "訊息"
        '
        'Guna2HtmlLabel9
        '
        Me.Guna2HtmlLabel9.BackColor = System.Drawing.Color.Transparent
        Me.Guna2HtmlLabel9.Location = New System.Drawing.Point(20, 44)
        Me.Guna2HtmlLabel9.Name = "Guna2HtmlLabel9"
        Me.Guna2HtmlLabel9.Size = New System.Drawing.Size(200, 18)
        Me.Guna2HtmlLabel9.TabIndex = 1
        Me.Guna2HtmlLabel9.Text = ""
        '
        'Guna2GradientButton2
        '
        Me.Guna2GradientButton2.Location = New System.Drawing.Point(20, 70)
        Me.Guna2GradientButton2.Name = "Guna2GradientButton2"
        Me.Guna2GradientButton2.Size = New System.Drawing.Size(120, 34)
        Me.Guna2GradientButton2.TabIndex = 2
        Me.Guna2GradientButton2.Text = "確定"
        Me.Guna2GradientButton2.Visible = False
        '
        '憑證
        '
        Me.憑證.Controls.Add(Me.TB_PingZhengPath)
        Me.憑證.Controls.Add(Me.Btn_SetPingZhengPath)
        Me.憑證.Controls.Add(Me.TB_PingZhengPW)
        Me.憑證.Controls.Add(Me.Btn_ViewPw2)
        Me.憑證.Controls.Add(Me.Btn_loginNotice)
        Me.憑證.Location = New System.Drawing.Point(4, 26)
        Me.憑證.Name = "憑證"
        Me.憑證.Size = New System.Drawing.Size(400, 602)
        Me.憑證.TabIndex = 4
        Me.憑證.Text = "憑證"
        Me.憑證.UseVisualStyleBackColor = True
        '
        'TB_PingZhengPath
        '
        Me.TB_PingZhengPath.DefaultText = ""
        Me.TB_PingZhengPath.Location = New System.Drawing.Point(20, 30)
        Me.TB_PingZhengPath.Name = "TB_PingZhengPath"
        Me.TB_PingZhengPath.PlaceholderText = "憑證檔案路徑 (.pfx)"
        Me.TB_PingZhengPath.Size = New System.Drawing.Size(318, 36)
        Me.TB_PingZhengPath.TabIndex = 0
        '
        'Btn_SetPingZhengPath
        '
        Me.Btn_SetPingZhengPath.Location = New System.Drawing.Point(344, 30)
        Me.Btn_SetPingZhengPath.Name = "Btn_SetPingZhengPath"
        Me.Btn_SetPingZhengPath.Size = New System.Drawing.Size(36, 36)
        Me.Btn_SetPingZhengPath.TabIndex = 1
        Me.Btn_SetPingZhengPath.Text = "…"
        '
        'TB_PingZhengPW
        '
        Me.TB_PingZhengPW.DefaultText = ""
        Me.TB_PingZhengPW.Location = New System.Drawing.Point(20, 80)
        Me.TB_PingZhengPW.Name = "TB_PingZhengPW"
        Me.TB_PingZhengPW.PlaceholderText = "憑證密碼"
        Me.TB_PingZhengPW.Size = New System.Drawing.Size(318, 36)
        Me.TB_PingZhengPW.TabIndex = 2
        Me.TB_PingZhengPW.UseSystemPasswordChar = True
        '
        'Btn_ViewPw2
        '
        Me.Btn_ViewPw2.ButtonMode = Guna.UI2.WinForms.Enums.ButtonMode.CheckBox
        Me.Btn_ViewPw2.Location = New System.Drawing.Point(344, 80)
        Me.Btn_ViewPw2.Name = "Btn_ViewPw2"
        Me.Btn_ViewPw2.Size = New System.Drawing.Size(36, 36)
        Me.Btn_ViewPw2.TabIndex = 3
        Me.Btn_ViewPw2.Text = "👁"
        '
        'Btn_loginNotice
        '
        Me.Btn_loginNotice.Location = New System.Drawing.Point(20, 130)
        Me.Btn_loginNotice.Name = "Btn_loginNotice"
        Me.Btn_loginNotice.Size = New System.Drawing.Size(120, 34)
        Me.Btn_loginNotice.TabIndex = 4
        Me.Btn_loginNotice.Text = "清除路徑"
        '
        'CircleBtn_Login
        '
        Me.CircleBtn_Login.Image = Global.FenvoDex.My.Resources.Resources.arrow_right_line_36_white
        Me.CircleBtn_Login.Location = New System.Drawing.Point(182, 730)
        Me.CircleBtn_Login.Name = "CircleBtn_Login"
        Me.CircleBtn_Login.Size = New System.Drawing.Size(56, 56)
        Me.CircleBtn_Login.TabIndex = 5
        Me.CircleBtn_Login.Visible = False
        '
        'CTLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 792)
        Me.Controls.Add(Me.CircleBtn_Login)
        Me.Controls.Add(Me.TabControlExt1)
        Me.Controls.Add(Me.Btn_Apply)
        Me.Controls.Add(Me.Btn_API)
        Me.Controls.Add(Me.Btn_Login)
        Me.Controls.Add(Me.Guna2Panel1)
        Me.Font = New System.Drawing.Font("Microsoft JhengHei UI", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "CTLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CTLogin"
        CType(Me.BindingSource_LoadMsg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView_LoadMsg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Guna2Panel1.ResumeLayout(False)
        Me.TabControlExt1.ResumeLayout(False)
        Me.登入.ResumeLayout(False)
        Me.GroupBox_CreateError.ResumeLayout(False)
        Me.Pn_Login.ResumeLayout(False)
        Me.安裝.ResumeLayout(False)
        Me.GroupBox_APIError.ResumeLayout(False)
        Me.註冊.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.Panel_apply_Mail.ResumeLayout(False)
        Me.Panel_Verifier_Mail.ResumeLayout(False)
        Me.Panel_apply_Phone.ResumeLayout(False)
        Me.Panel_Verifier_Phone.ResumeLayout(False)
        Me.GroupBox_ApplyError.ResumeLayout(False)
        Me.訊息.ResumeLayout(False)
        Me.憑證.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
End Class

Partial Class CTActionCenter
    Inherits System.Windows.Forms.Form

    'NOTE: 以下為設計工具所需的程序
    '可以使用設計工具進行修改。
    '請不要用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CTActionCenter))
        Me.TabControlExt_ActionCenter = New HZH_Controls.Controls.TabControlExt()
        Me.日誌上傳 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel5 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Btn_Log_Upload_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_Log_Upload_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Lab_Log_Upload = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2CirclePictureBox4 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.問題回報 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel6 = New Guna.UI2.WinForms.Guna2Panel()
        Me.TB_ProblemMsg = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_Log_ProblemUpload_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_Log_ProblemUpload_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2CirclePictureBox5 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.軟體更新 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel7 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Panel10 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Button1 = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel5 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_OnlineUpdate_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_OnlineUpdate_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel7 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2CirclePictureBox6 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.還原備份 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel8 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Btn_ReBackup_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_ReBackup_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel8 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2CirclePictureBox1 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.刪除訊號 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel11 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2CirclePictureBox9 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.Lab_DelectList = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_Del_Signal_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_Del_Signal_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Lab_Del_Signal = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2CirclePictureBox8 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.免責聲明 = New System.Windows.Forms.TabPage()
        Me.Panel_TradSwitch = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2CirclePictureBox11 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.Guna2HtmlLabel1 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_TradSwitch_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_TradSwitch_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel11 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.同步補單 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel16 = New Guna.UI2.WinForms.Guna2Panel()
        Me.CheckBox_OrderSync = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.Lab_AccNo = New System.Windows.Forms.Label()
        Me.Guna2CircleButton4 = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Btn_OrderSync_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_OrderSync_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Lab_OrderSync = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.查無訊號 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel17 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Btn_NoSignal_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Lab_NoSignal = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2CirclePictureBox12 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.查無庫存 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel18 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Btn_NoAccQty_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Lab_NoAccQty = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2CirclePictureBox13 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.同步清倉 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel19 = New Guna.UI2.WinForms.Guna2Panel()
        Me.CheckBox_OrderClose = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.Lab_AccNo_Close = New System.Windows.Forms.Label()
        Me.Guna2CircleButton5 = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Btn_OrderClose_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_OrderClose_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Lab_OrderClose = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.系統登出 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel20 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Btn_Exit_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_Exit_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel12 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2CirclePictureBox14 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.批量刪除群組 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel23 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2CirclePictureBox17 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.Guna2HtmlLabel15 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_Del_GroupList_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_Del_GroupList_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Lab_Del_SignalList = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2CirclePictureBox18 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.批量刪除策略 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel15 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2CirclePictureBox15 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.Guna2HtmlLabel13 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_Strategy_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_DelStrategy_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Lab_Del_STrategyList = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2CirclePictureBox16 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.TV同步訊號 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel24 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Panel25 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2HtmlLabel17 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.NumericUpDown_CustomQty = New Guna.UI2.WinForms.Guna2NumericUpDown()
        Me.Guna2HtmlLabel16 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_TV_Sync_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_TV_Sync_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Label_TvSycn = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2CirclePictureBox21 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.刪除報表 = New System.Windows.Forms.TabPage()
        Me.Guna2CirclePictureBox22 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.Guna2HtmlLabel18 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_Del_Report_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_Del_Report_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel19 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2CirclePictureBox23 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.設定完畢 = New System.Windows.Forms.TabPage()
        Me.Lab_OrderCodition = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_OrderCodition_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_OrderCodition_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2CirclePictureBox24 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.新增商品 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel1 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Btn_FFProduct = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.Btn_FProduct = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TB_SymbName = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TB_SymbCode = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Guna2CirclePictureBox2 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_ExchangeName = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Btn_add_symb_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Btn_add_symb_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.TB_ExchangeCode = New Guna.UI2.WinForms.Guna2TextBox()
        Me.新增換倉 = New System.Windows.Forms.TabPage()
        Me.Guna2Panel2 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Chk_AllUse = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.Lab_showChangeDate = New System.Windows.Forms.Label()
        Me.Chk_AutoChange = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.Guna2Panel3 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Panel4 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Panel9 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Btn_add_setlement_Cancel = New Guna.UI2.WinForms.Guna2Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Btn_add_setlement_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.TB_ContractMonth = New Guna.UI2.WinForms.Guna2TextBox()
        Me.UcDateTimeSelectPan_Settlement = New HZH_Controls.Controls.UCDateTimeSelectPan2()
        Me.Btn_edit_info = New Guna.UI2.WinForms.Guna2Button()
        Me.TelegramChatID = New System.Windows.Forms.TabPage()
        Me.btnLiveChatId = New Guna.UI2.WinForms.Guna2Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtToken = New Guna.UI2.WinForms.Guna2TextBox()
        Me.btnGetChatId = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2CirclePictureBox3 = New Guna.UI2.WinForms.Guna2CirclePictureBox()
        Me.手機QRcode = New System.Windows.Forms.TabPage()
        Me.Panel_QRcode = New Guna.UI2.WinForms.Guna2Panel()
        Me.BtnCountdown = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel2 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.lblCode = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_QRcode_Exit = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_QRcode_OK = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel3 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel4 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Guna2DragControl1 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Guna2Transition1 = New Guna.UI2.WinForms.Guna2Transition()
        Me.Guna2Panel21 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Transition2 = New Guna.UI2.WinForms.Guna2Transition()
        Me.Guna2DragControl2 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Guna2BorderlessForm1 = New Guna.UI2.WinForms.Guna2BorderlessForm(Me.components)
        Me.Guna2MessageDialog1 = New Guna.UI2.WinForms.Guna2MessageDialog()
        Me.BindingSource_GroupSignal = New System.Windows.Forms.BindingSource(Me.components)
        Me.Timer_QRcode = New System.Windows.Forms.Timer(Me.components)
        Me.TabControlExt_ActionCenter.SuspendLayout()
        Me.日誌上傳.SuspendLayout()
        Me.Guna2Panel5.SuspendLayout()
        CType(Me.Guna2CirclePictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.問題回報.SuspendLayout()
        Me.Guna2Panel6.SuspendLayout()
        CType(Me.Guna2CirclePictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.軟體更新.SuspendLayout()
        Me.Guna2Panel7.SuspendLayout()
        Me.Guna2Panel10.SuspendLayout()
        CType(Me.Guna2CirclePictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.還原備份.SuspendLayout()
        Me.Guna2Panel8.SuspendLayout()
        CType(Me.Guna2CirclePictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.刪除訊號.SuspendLayout()
        Me.Guna2Panel11.SuspendLayout()
        CType(Me.Guna2CirclePictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Guna2CirclePictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.免責聲明.SuspendLayout()
        Me.Panel_TradSwitch.SuspendLayout()
        CType(Me.Guna2CirclePictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.同步補單.SuspendLayout()
        Me.Guna2Panel16.SuspendLayout()
        Me.查無訊號.SuspendLayout()
        Me.Guna2Panel17.SuspendLayout()
        CType(Me.Guna2CirclePictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.查無庫存.SuspendLayout()
        Me.Guna2Panel18.SuspendLayout()
        CType(Me.Guna2CirclePictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.同步清倉.SuspendLayout()
        Me.Guna2Panel19.SuspendLayout()
        Me.系統登出.SuspendLayout()
        Me.Guna2Panel20.SuspendLayout()
        CType(Me.Guna2CirclePictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.批量刪除群組.SuspendLayout()
        Me.Guna2Panel23.SuspendLayout()
        CType(Me.Guna2CirclePictureBox17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Guna2CirclePictureBox18, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.批量刪除策略.SuspendLayout()
        Me.Guna2Panel15.SuspendLayout()
        CType(Me.Guna2CirclePictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Guna2CirclePictureBox16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TV同步訊號.SuspendLayout()
        Me.Guna2Panel24.SuspendLayout()
        Me.Guna2Panel25.SuspendLayout()
        CType(Me.NumericUpDown_CustomQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Guna2CirclePictureBox21, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.刪除報表.SuspendLayout()
        CType(Me.Guna2CirclePictureBox22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Guna2CirclePictureBox23, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.設定完畢.SuspendLayout()
        CType(Me.Guna2CirclePictureBox24, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.新增商品.SuspendLayout()
        Me.Guna2Panel1.SuspendLayout()
        CType(Me.Guna2CirclePictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.新增換倉.SuspendLayout()
        Me.Guna2Panel2.SuspendLayout()
        Me.TelegramChatID.SuspendLayout()
        CType(Me.Guna2CirclePictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.手機QRcode.SuspendLayout()
        Me.Panel_QRcode.SuspendLayout()
        CType(Me.BindingSource_GroupSignal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControlExt_ActionCenter
        '
        Me.TabControlExt_ActionCenter.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabControlExt_ActionCenter.BorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabControlExt_ActionCenter.CloseBtnColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabControlExt_ActionCenter.Controls.Add(Me.日誌上傳)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.問題回報)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.軟體更新)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.還原備份)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.刪除訊號)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.免責聲明)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.同步補單)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.查無訊號)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.查無庫存)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.同步清倉)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.系統登出)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.批量刪除群組)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.批量刪除策略)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.TV同步訊號)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.刪除報表)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.設定完畢)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.新增商品)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.新增換倉)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.TelegramChatID)
        Me.TabControlExt_ActionCenter.Controls.Add(Me.手機QRcode)
        Me.Guna2Transition2.SetDecoration(Me.TabControlExt_ActionCenter, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.TabControlExt_ActionCenter, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TabControlExt_ActionCenter.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TabControlExt_ActionCenter.HeaderBackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabControlExt_ActionCenter.HeadSelectedBackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabControlExt_ActionCenter.HeadSelectedBorderColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TabControlExt_ActionCenter.IsShowCloseBtn = False
        Me.TabControlExt_ActionCenter.ItemSize = New System.Drawing.Size(0, 1)
        Me.TabControlExt_ActionCenter.Location = New System.Drawing.Point(6, 5)
        Me.TabControlExt_ActionCenter.Name = "TabControlExt_ActionCenter"
        Me.TabControlExt_ActionCenter.Padding = New System.Drawing.Point(1, 1)
        Me.TabControlExt_ActionCenter.SelectedIndex = 0
        Me.TabControlExt_ActionCenter.Size = New System.Drawing.Size(375, 434)
        Me.TabControlExt_ActionCenter.TabIndex = 1
        Me.TabControlExt_ActionCenter.UncloseTabIndexs = Nothing
        '
        '日誌上傳
        '
        Me.日誌上傳.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.日誌上傳.Controls.Add(Me.Guna2Panel5)
        Me.Guna2Transition2.SetDecoration(Me.日誌上傳, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.日誌上傳, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.日誌上傳.Location = New System.Drawing.Point(4, 5)
        Me.日誌上傳.Name = "日誌上傳"
        Me.日誌上傳.Padding = New System.Windows.Forms.Padding(3)
        Me.日誌上傳.Size = New System.Drawing.Size(367, 425)
        Me.日誌上傳.TabIndex = 1
        '
        'Guna2Panel5
        '
        Me.Guna2Panel5.BorderRadius = 12
        Me.Guna2Panel5.Controls.Add(Me.Btn_Log_Upload_Cancel)
        Me.Guna2Panel5.Controls.Add(Me.Btn_Log_Upload_OK)
        Me.Guna2Panel5.Controls.Add(Me.Lab_Log_Upload)
        Me.Guna2Panel5.Controls.Add(Me.Guna2CirclePictureBox4)
        Me.Guna2Panel5.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Guna2Transition2.SetDecoration(Me.Guna2Panel5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Guna2Panel5.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel5.Location = New System.Drawing.Point(3, 3)
        Me.Guna2Panel5.Name = "Guna2Panel5"
        Me.Guna2Panel5.Size = New System.Drawing.Size(361, 419)
        Me.Guna2Panel5.TabIndex = 11220
        '
        'Btn_Log_Upload_Cancel
        '
        Me.Btn_Log_Upload_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Log_Upload_Cancel.AutoRoundedCorners = True
        Me.Btn_Log_Upload_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Upload_Cancel.BorderRadius = 17
        Me.Btn_Log_Upload_Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_Log_Upload_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_Upload_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_Upload_Cancel.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Upload_Cancel.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Log_Upload_Cancel.ForeColor = System.Drawing.Color.Black
        Me.Btn_Log_Upload_Cancel.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_Upload_Cancel.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_Upload_Cancel.Location = New System.Drawing.Point(186, 352)
        Me.Btn_Log_Upload_Cancel.Name = "Btn_Log_Upload_Cancel"
        Me.Btn_Log_Upload_Cancel.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_Upload_Cancel.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Log_Upload_Cancel.Size = New System.Drawing.Size(138, 36)
        Me.Btn_Log_Upload_Cancel.TabIndex = 11287
        Me.Btn_Log_Upload_Cancel.Text = "取消"
        '
        'Btn_Log_Upload_OK
        '
        Me.Btn_Log_Upload_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Btn_Log_Upload_OK.AutoRoundedCorners = True
        Me.Btn_Log_Upload_OK.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_Upload_OK.BorderRadius = 17
        Me.Btn_Log_Upload_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_Log_Upload_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_Upload_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_Upload_OK.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_Upload_OK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Log_Upload_OK.ForeColor = System.Drawing.Color.White
        Me.Btn_Log_Upload_OK.Location = New System.Drawing.Point(42, 352)
        Me.Btn_Log_Upload_OK.Name = "Btn_Log_Upload_OK"
        Me.Btn_Log_Upload_OK.ShadowDecoration.BorderRadius = 17
        Me.Btn_Log_Upload_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Log_Upload_OK.ShadowDecoration.Depth = 12
        Me.Btn_Log_Upload_OK.ShadowDecoration.Enabled = True
        Me.Btn_Log_Upload_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.Btn_Log_Upload_OK.Size = New System.Drawing.Size(138, 36)
        Me.Btn_Log_Upload_OK.TabIndex = 11286
        Me.Btn_Log_Upload_OK.Text = "確定"
        '
        'Lab_Log_Upload
        '
        Me.Lab_Log_Upload.AutoSize = False
        Me.Lab_Log_Upload.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Lab_Log_Upload, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Lab_Log_Upload, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Lab_Log_Upload.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Lab_Log_Upload.ForeColor = System.Drawing.Color.Black
        Me.Lab_Log_Upload.IsSelectionEnabled = False
        Me.Lab_Log_Upload.Location = New System.Drawing.Point(3, 185)
        Me.Lab_Log_Upload.Name = "Lab_Log_Upload"
        Me.Lab_Log_Upload.Size = New System.Drawing.Size(361, 136)
        Me.Lab_Log_Upload.TabIndex = 7
        Me.Lab_Log_Upload.Text = "選取xxx日誌紀錄<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "上傳至客服並協助排除您的問題<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "確定上傳?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Lab_Log_Upload.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Lab_Log_Upload.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2CirclePictureBox4
        '
        Me.Guna2CirclePictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox4, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox4, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox4.FillColor = System.Drawing.Color.Transparent
        Me.Guna2CirclePictureBox4.Image = CType(resources.GetObject("Guna2CirclePictureBox4.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox4.ImageRotate = 0!
        Me.Guna2CirclePictureBox4.Location = New System.Drawing.Point(135, 62)
        Me.Guna2CirclePictureBox4.Name = "Guna2CirclePictureBox4"
        Me.Guna2CirclePictureBox4.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Guna2CirclePictureBox4.ShadowDecoration.Depth = 14
        Me.Guna2CirclePictureBox4.ShadowDecoration.Enabled = True
        Me.Guna2CirclePictureBox4.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox4.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(16)
        Me.Guna2CirclePictureBox4.Size = New System.Drawing.Size(96, 96)
        Me.Guna2CirclePictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Guna2CirclePictureBox4.TabIndex = 6
        Me.Guna2CirclePictureBox4.TabStop = False
        '
        '問題回報
        '
        Me.問題回報.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.問題回報.Controls.Add(Me.Guna2Panel6)
        Me.Guna2Transition2.SetDecoration(Me.問題回報, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.問題回報, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.問題回報.Location = New System.Drawing.Point(4, 5)
        Me.問題回報.Name = "問題回報"
        Me.問題回報.Size = New System.Drawing.Size(192, 91)
        Me.問題回報.TabIndex = 2
        '
        'Guna2Panel6
        '
        Me.Guna2Panel6.BorderRadius = 12
        Me.Guna2Panel6.Controls.Add(Me.TB_ProblemMsg)
        Me.Guna2Panel6.Controls.Add(Me.Btn_Log_ProblemUpload_Cancel)
        Me.Guna2Panel6.Controls.Add(Me.Btn_Log_ProblemUpload_OK)
        Me.Guna2Panel6.Controls.Add(Me.Guna2CirclePictureBox5)
        Me.Guna2Panel6.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Guna2Transition2.SetDecoration(Me.Guna2Panel6, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel6, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Guna2Panel6.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel6.Name = "Guna2Panel6"
        Me.Guna2Panel6.Size = New System.Drawing.Size(192, 91)
        Me.Guna2Panel6.TabIndex = 11221
        '
        'TB_ProblemMsg
        '
        Me.TB_ProblemMsg.BackColor = System.Drawing.Color.Transparent
        Me.TB_ProblemMsg.BorderColor = System.Drawing.Color.FromArgb(CType(CType(35, Byte), Integer), CType(CType(48, Byte), Integer), CType(CType(68, Byte), Integer))
        Me.TB_ProblemMsg.BorderRadius = 9
        Me.TB_ProblemMsg.BorderStyle = System.Drawing.Drawing2D.DashStyle.Dash
        Me.TB_ProblemMsg.BorderThickness = 2
        Me.TB_ProblemMsg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Guna2Transition2.SetDecoration(Me.TB_ProblemMsg, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.TB_ProblemMsg, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.TB_ProblemMsg.DefaultText = ""
        Me.TB_ProblemMsg.DisabledState.BorderColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.TB_ProblemMsg.DisabledState.FillColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.TB_ProblemMsg.DisabledState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_ProblemMsg.DisabledState.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.TB_ProblemMsg.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TB_ProblemMsg.FocusedState.BorderColor = System.Drawing.Color.Transparent
        Me.TB_ProblemMsg.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.TB_ProblemMsg.ForeColor = System.Drawing.Color.Black
        Me.TB_ProblemMsg.HoverState.BorderColor = System.Drawing.Color.Transparent
        Me.TB_ProblemMsg.Location = New System.Drawing.Point(27, 164)
        Me.TB_ProblemMsg.Multiline = True
        Me.TB_ProblemMsg.Name = "TB_ProblemMsg"
        Me.TB_ProblemMsg.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TB_ProblemMsg.PlaceholderForeColor = System.Drawing.Color.FromArgb(CType(CType(62, Byte), Integer), CType(CType(73, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.TB_ProblemMsg.PlaceholderText = "請填寫您的問題或意見!"
        Me.TB_ProblemMsg.SelectedText = ""
        Me.TB_ProblemMsg.Size = New System.Drawing.Size(315, 172)
        Me.TB_ProblemMsg.TabIndex = 818
        '
        'Btn_Log_ProblemUpload_Cancel
        '
        Me.Btn_Log_ProblemUpload_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Log_ProblemUpload_Cancel.Animated = True
        Me.Btn_Log_ProblemUpload_Cancel.AutoRoundedCorners = True
        Me.Btn_Log_ProblemUpload_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_ProblemUpload_Cancel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Btn_Log_ProblemUpload_Cancel.BorderRadius = 18
        Me.Btn_Log_ProblemUpload_Cancel.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Log_ProblemUpload_Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_Log_ProblemUpload_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_ProblemUpload_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_ProblemUpload_Cancel.FillColor = System.Drawing.Color.Transparent
        Me.Btn_Log_ProblemUpload_Cancel.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Log_ProblemUpload_Cancel.ForeColor = System.Drawing.Color.Black
        Me.Btn_Log_ProblemUpload_Cancel.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_ProblemUpload_Cancel.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Log_ProblemUpload_Cancel.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_ProblemUpload_Cancel.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_Log_ProblemUpload_Cancel.Location = New System.Drawing.Point(189, 20)
        Me.Btn_Log_ProblemUpload_Cancel.Name = "Btn_Log_ProblemUpload_Cancel"
        Me.Btn_Log_ProblemUpload_Cancel.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_Log_ProblemUpload_Cancel.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Log_ProblemUpload_Cancel.Size = New System.Drawing.Size(152, 38)
        Me.Btn_Log_ProblemUpload_Cancel.TabIndex = 817
        Me.Btn_Log_ProblemUpload_Cancel.Text = "取消"
        '
        'Btn_Log_ProblemUpload_OK
        '
        Me.Btn_Log_ProblemUpload_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_Log_ProblemUpload_OK.Animated = True
        Me.Btn_Log_ProblemUpload_OK.AutoRoundedCorners = True
        Me.Btn_Log_ProblemUpload_OK.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Log_ProblemUpload_OK.BorderRadius = 18
        Me.Btn_Log_ProblemUpload_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_Log_ProblemUpload_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_Log_ProblemUpload_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_Log_ProblemUpload_OK.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_Log_ProblemUpload_OK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Log_ProblemUpload_OK.ForeColor = System.Drawing.Color.White
        Me.Btn_Log_ProblemUpload_OK.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_Log_ProblemUpload_OK.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_Log_ProblemUpload_OK.Location = New System.Drawing.Point(27, 20)
        Me.Btn_Log_ProblemUpload_OK.Name = "Btn_Log_ProblemUpload_OK"
        Me.Btn_Log_ProblemUpload_OK.ShadowDecoration.BorderRadius = 17
        Me.Btn_Log_ProblemUpload_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_Log_ProblemUpload_OK.ShadowDecoration.Depth = 12
        Me.Btn_Log_ProblemUpload_OK.ShadowDecoration.Enabled = True
        Me.Btn_Log_ProblemUpload_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_Log_ProblemUpload_OK.Size = New System.Drawing.Size(152, 38)
        Me.Btn_Log_ProblemUpload_OK.TabIndex = 816
        Me.Btn_Log_ProblemUpload_OK.Text = "確定"
        '
        'Guna2CirclePictureBox5
        '
        Me.Guna2CirclePictureBox5.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox5.FillColor = System.Drawing.Color.Transparent
        Me.Guna2CirclePictureBox5.Image = CType(resources.GetObject("Guna2CirclePictureBox5.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox5.ImageRotate = 0!
        Me.Guna2CirclePictureBox5.Location = New System.Drawing.Point(134, 56)
        Me.Guna2CirclePictureBox5.Name = "Guna2CirclePictureBox5"
        Me.Guna2CirclePictureBox5.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Guna2CirclePictureBox5.ShadowDecoration.Depth = 14
        Me.Guna2CirclePictureBox5.ShadowDecoration.Enabled = True
        Me.Guna2CirclePictureBox5.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.Guna2CirclePictureBox5.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(16)
        Me.Guna2CirclePictureBox5.Size = New System.Drawing.Size(96, 96)
        Me.Guna2CirclePictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Guna2CirclePictureBox5.TabIndex = 6
        Me.Guna2CirclePictureBox5.TabStop = False
        '
        '軟體更新
        '
        Me.軟體更新.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.軟體更新.Controls.Add(Me.Guna2Panel7)
        Me.Guna2Transition2.SetDecoration(Me.軟體更新, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.軟體更新, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.軟體更新.Location = New System.Drawing.Point(4, 5)
        Me.軟體更新.Name = "軟體更新"
        Me.軟體更新.Size = New System.Drawing.Size(367, 425)
        Me.軟體更新.TabIndex = 3
        '
        'Guna2Panel7
        '
        Me.Guna2Panel7.BorderRadius = 12
        Me.Guna2Panel7.Controls.Add(Me.Guna2Panel10)
        Me.Guna2Panel7.Controls.Add(Me.Btn_OnlineUpdate_Cancel)
        Me.Guna2Panel7.Controls.Add(Me.Btn_OnlineUpdate_OK)
        Me.Guna2Panel7.Controls.Add(Me.Guna2HtmlLabel7)
        Me.Guna2Panel7.Controls.Add(Me.Guna2CirclePictureBox6)
        Me.Guna2Panel7.CustomBorderColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(78, Byte), Integer))
        Me.Guna2Transition2.SetDecoration(Me.Guna2Panel7, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel7, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Guna2Panel7.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Guna2Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Guna2Panel7.Name = "Guna2Panel7"
        Me.Guna2Panel7.Size = New System.Drawing.Size(367, 425)
        Me.Guna2Panel7.TabIndex = 11220
        '
        'Guna2Panel10
        '
        Me.Guna2Panel10.BorderRadius = 9
        Me.Guna2Panel10.BorderThickness = 1
        Me.Guna2Panel10.Controls.Add(Me.Guna2Button1)
        Me.Guna2Panel10.Controls.Add(Me.Guna2HtmlLabel5)
        Me.Guna2Transition2.SetDecoration(Me.Guna2Panel10, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Panel10, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Panel10.FillColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Guna2Panel10.Location = New System.Drawing.Point(3, 364)
        Me.Guna2Panel10.Name = "Guna2Panel10"
        Me.Guna2Panel10.Size = New System.Drawing.Size(361, 45)
        Me.Guna2Panel10.TabIndex = 11489
        '
        'Guna2Button1
        '
        Me.Guna2Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Guna2Button1.CheckedState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Guna2Button1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2Button1, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Button1.FillColor = System.Drawing.Color.Transparent
        Me.Guna2Button1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Guna2Button1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Guna2Button1.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Guna2Button1.Image = CType(resources.GetObject("Guna2Button1.Image"), System.Drawing.Image)
        Me.Guna2Button1.ImageSize = New System.Drawing.Size(24, 24)
        Me.Guna2Button1.Location = New System.Drawing.Point(11, 10)
        Me.Guna2Button1.Name = "Guna2Button1"
        Me.Guna2Button1.PressedColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Guna2Button1.Size = New System.Drawing.Size(22, 22)
        Me.Guna2Button1.TabIndex = 11444
        '
        'Guna2HtmlLabel5
        '
        Me.Guna2HtmlLabel5.AutoSize = False
        Me.Guna2HtmlLabel5.AutoSizeHeightOnly = True
        Me.Guna2HtmlLabel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(253, Byte), Integer))
        Me.Guna2Transition2.SetDecoration(Me.Guna2HtmlLabel5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel5, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel5.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Guna2HtmlLabel5.IsSelectionEnabled = False
        Me.Guna2HtmlLabel5.Location = New System.Drawing.Point(35, 5)
        Me.Guna2HtmlLabel5.Name = "Guna2HtmlLabel5"
        Me.Guna2HtmlLabel5.Size = New System.Drawing.Size(317, 33)
        Me.Guna2HtmlLabel5.TabIndex = 11439
        Me.Guna2HtmlLabel5.Text = "Win11作業系統更新完成後，請務必重新啟動電腦一次，讓新版程式與相關元件完成載入，以確保功能正常運作。"
        Me.Guna2HtmlLabel5.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Btn_OnlineUpdate_Cancel
        '
        Me.Btn_OnlineUpdate_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_OnlineUpdate_Cancel.Animated = True
        Me.Btn_OnlineUpdate_Cancel.AutoRoundedCorners = True
        Me.Btn_OnlineUpdate_Cancel.BackColor = System.Drawing.Color.Transparent
        Me.Btn_OnlineUpdate_Cancel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(135, Byte), Integer), CType(CType(141, Byte), Integer), CType(CType(150, Byte), Integer))
        Me.Btn_OnlineUpdate_Cancel.BorderRadius = 17
        Me.Btn_OnlineUpdate_Cancel.CheckedState.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OnlineUpdate_Cancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_OnlineUpdate_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_OnlineUpdate_Cancel, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_OnlineUpdate_Cancel.FillColor = System.Drawing.Color.Transparent
        Me.Btn_OnlineUpdate_Cancel.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OnlineUpdate_Cancel.ForeColor = System.Drawing.Color.Black
        Me.Btn_OnlineUpdate_Cancel.HoverState.FillColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_OnlineUpdate_Cancel.HoverState.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OnlineUpdate_Cancel.HoverState.ForeColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_OnlineUpdate_Cancel.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_OnlineUpdate_Cancel.Location = New System.Drawing.Point(194, 312)
        Me.Btn_OnlineUpdate_Cancel.Name = "Btn_OnlineUpdate_Cancel"
        Me.Btn_OnlineUpdate_Cancel.PressedColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Btn_OnlineUpdate_Cancel.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 3, 3)
        Me.Btn_OnlineUpdate_Cancel.Size = New System.Drawing.Size(138, 36)
        Me.Btn_OnlineUpdate_Cancel.TabIndex = 817
        Me.Btn_OnlineUpdate_Cancel.Text = "取消"
        '
        'Btn_OnlineUpdate_OK
        '
        Me.Btn_OnlineUpdate_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_OnlineUpdate_OK.Animated = True
        Me.Btn_OnlineUpdate_OK.AutoRoundedCorners = True
        Me.Btn_OnlineUpdate_OK.BackColor = System.Drawing.Color.Transparent
        Me.Btn_OnlineUpdate_OK.BorderRadius = 17
        Me.Btn_OnlineUpdate_OK.CheckedState.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        Me.Btn_OnlineUpdate_OK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Guna2Transition2.SetDecoration(Me.Btn_OnlineUpdate_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Btn_OnlineUpdate_OK, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Btn_OnlineUpdate_OK.FillColor = System.Drawing.Color.FromArgb(CType(CType(202, Byte), Integer), CType(CType(164, Byte), Integer), CType(CType(82, Byte), Integer))
        Me.Btn_OnlineUpdate_OK.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OnlineUpdate_OK.ForeColor = System.Drawing.Color.White
        Me.Btn_OnlineUpdate_OK.HoverState.Font = New System.Drawing.Font("微軟正黑體", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Btn_OnlineUpdate_OK.ImageAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Btn_OnlineUpdate_OK.Location = New System.Drawing.Point(47, 312)
        Me.Btn_OnlineUpdate_OK.Name = "Btn_OnlineUpdate_OK"
        Me.Btn_OnlineUpdate_OK.ShadowDecoration.BorderRadius = 17
        Me.Btn_OnlineUpdate_OK.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Btn_OnlineUpdate_OK.ShadowDecoration.Depth = 12
        Me.Btn_OnlineUpdate_OK.ShadowDecoration.Enabled = True
        Me.Btn_OnlineUpdate_OK.ShadowDecoration.Shadow = New System.Windows.Forms.Padding(0, 0, 5, 5)
        Me.Btn_OnlineUpdate_OK.Size = New System.Drawing.Size(138, 36)
        Me.Btn_OnlineUpdate_OK.TabIndex = 816
        Me.Btn_OnlineUpdate_OK.Text = "確定"
        '
        'Guna2HtmlLabel7
        '
        Me.Guna2HtmlLabel7.AutoSize = False
        Me.Guna2HtmlLabel7.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2HtmlLabel7, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2HtmlLabel7, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2HtmlLabel7.Font = New System.Drawing.Font("微軟正黑體", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Guna2HtmlLabel7.ForeColor = System.Drawing.Color.Black
        Me.Guna2HtmlLabel7.IsSelectionEnabled = False
        Me.Guna2HtmlLabel7.Location = New System.Drawing.Point(0, 185)
        Me.Guna2HtmlLabel7.Name = "Guna2HtmlLabel7"
        Me.Guna2HtmlLabel7.Size = New System.Drawing.Size(367, 113)
        Me.Guna2HtmlLabel7.TabIndex = 7
        Me.Guna2HtmlLabel7.Text = "軟體更新<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "系統將自動關閉並執行線上更新<p>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "確定更新?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Guna2HtmlLabel7.TextAlignment = System.Drawing.ContentAlignment.TopCenter
        Me.Guna2HtmlLabel7.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        '
        'Guna2CirclePictureBox6
        '
        Me.Guna2CirclePictureBox6.BackColor = System.Drawing.Color.Transparent
        Me.Guna2Transition2.SetDecoration(Me.Guna2CirclePictureBox6, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2Transition1.SetDecoration(Me.Guna2CirclePictureBox6, Guna.UI2.AnimatorNS.DecorationType.None)
        Me.Guna2CirclePictureBox6.FillColor = System.Drawing.Color.Transparent
        Me.Guna2CirclePictureBox6.Image = CType(resources.GetObject("Guna2CirclePictureBox6.Image"), System.Drawing.Image)
        Me.Guna2CirclePictureBox6.ImageRotate = 0!
        Me.Guna2CirclePictureBox6.Location = New System.Drawing.Point(135, 62)
        Me.Guna2CirclePictureBox6.Name = "Guna2CirclePictureBox6"
        Me.Guna2CirclePictureBox6.ShadowDecoration.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Guna2CirclePictureBox6.ShadowDecoration.Depth = 14
        Me.Guna2CirclePictureBox6.ShadowDecoration.Enabled = True
        Me.Guna2CirclePictureBox6.ShadowDecoration.Mode = Guna.UI2.WinForms.Enums.ShadowMode.Circle
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
        Me.InitializeComponentPart6()
    End Sub
End Class

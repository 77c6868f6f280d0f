Partial Class CTTradingModule2
    Inherits System.Windows.Forms.Form

    'NOTE: 以下為設計工具所需的程序
    '可以使用設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Btn_Del_exchangeCode = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Guna2ImageButton1 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Column59 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column62 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn47 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column61 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column60 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn48 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn49 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn50 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn51 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewCheckBoxColumn2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewImageColumn5 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewImageColumn7 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.DataGridViewImageColumn6 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TB_SerachSymb = New Guna.UI2.WinForms.Guna2TextBox()
        Me.Guna2CheckBox1 = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.Cmb_Broker_Acc = New Guna.UI2.WinForms.Guna2ComboBox()
        Me.Guna2HtmlToolTip1 = New Guna.UI2.WinForms.Guna2HtmlToolTip(Me.components)
        Me.Guna2DragControl1 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.BindingSource_Settlement = New System.Windows.Forms.BindingSource(Me.components)
        Me.Guna2Elipse1 = New Guna.UI2.WinForms.Guna2Elipse(Me.components)
        Me.Btn_BackPage = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CircleBtn_OrderSetup = New Guna.UI2.WinForms.Guna2CircleButton()
        Me.Btn_OrderSetup_Settlement = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_OrderSetup_Qty = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_OrderSetup_Type = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_OrderSetup_Symb = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2Panel36 = New Guna.UI2.WinForms.Guna2Panel()
        Me.TabControl_OrderSetup = New HZH_Controls.Controls.TabControlExt()
        Me.下單商品設定 = New System.Windows.Forms.TabPage()
        Me.Btn_UpdateSymbList = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_FFProduct = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.Btn_FProduct = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.Guna2Separator15 = New Guna.UI2.WinForms.Guna2Separator()
        Me.Guna2HtmlLabel57 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2Separator12 = New Guna.UI2.WinForms.Guna2Separator()
        Me.Guna2HtmlLabel56 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.ComboBox_Product = New Guna.UI2.WinForms.Guna2ComboBox()
        Me.ComboBox_Exchange = New Guna.UI2.WinForms.Guna2ComboBox()
        Me.Guna2HtmlLabel54 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel55 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.下單口數設定 = New System.Windows.Forms.TabPage()
        Me.Guna2ImageButton21 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Chk_Correction = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.Guna2ImageButton19 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Guna2ImageButton18 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Guna2ImageButton16 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Guna2ImageButton17 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Guna2ImageButton15 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.TB_RatioValue = New Guna.UI2.WinForms.Guna2TextBox()
        Me.UpDown_Max = New Guna.UI2.WinForms.Guna2NumericUpDown()
        Me.Guna2HtmlLabel91 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2Separator14 = New Guna.UI2.WinForms.Guna2Separator()
        Me.UpDown_RatioLimitQty = New Guna.UI2.WinForms.Guna2NumericUpDown()
        Me.Guna2Panel44 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Button18 = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel70 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.UpDown_ratio = New Guna.UI2.WinForms.Guna2NumericUpDown()
        Me.UpDown_RatioSTQty = New Guna.UI2.WinForms.Guna2NumericUpDown()
        Me.Guna2Separator13 = New Guna.UI2.WinForms.Guna2Separator()
        Me.Guna2HtmlLabel61 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel72 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel73 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel63 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.MaxSwitch = New Guna.UI2.WinForms.Guna2ToggleSwitch()
        Me.Guna2HtmlLabel69 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel64 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Btn_Normal = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.Btn_Proportion = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.下單方式設定 = New System.Windows.Forms.TabPage()
        Me.Guna2ImageButton26 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Chk_DayTrad = New Guna.UI2.WinForms.Guna2CheckBox()
        Me.Guna2ImageButton22 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Guna2ImageButton24 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Guna2HtmlLabel89 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Switch_UnsoldToMarket = New Guna.UI2.WinForms.Guna2ToggleSwitch()
        Me.Guna2HtmlLabel90 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel75 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Switch_OrderDeletion = New Guna.UI2.WinForms.Guna2ToggleSwitch()
        Me.Guna2HtmlLabel74 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2HtmlLabel78 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.UpDown_Sec = New Guna.UI2.WinForms.Guna2NumericUpDown()
        Me.Switch_MarketClosing = New Guna.UI2.WinForms.Guna2ToggleSwitch()
        Me.UpDown_Price = New Guna.UI2.WinForms.Guna2NumericUpDown()
        Me.Guna2HtmlLabel77 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Switch_PriceIncrease = New Guna.UI2.WinForms.Guna2ToggleSwitch()
        Me.Btn_LMarket = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.Guna2HtmlLabel85 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Switch_PMarket = New Guna.UI2.WinForms.Guna2ToggleSwitch()
        Me.Btn_Market = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.Guna2Panel45 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Button14 = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel76 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2Separator17 = New Guna.UI2.WinForms.Guna2Separator()
        Me.Guna2HtmlLabel87 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2Panel38 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Btn_Save = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel58 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Pan_SymbSetup = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2VScrollBar_Module = New Guna.UI2.WinForms.Guna2VScrollBar()
        Me.下單換倉設定 = New System.Windows.Forms.TabPage()
        Me.Btn_FFProduct_Settlement = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.Guna2HtmlLabel96 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2Separator18 = New Guna.UI2.WinForms.Guna2Separator()
        Me.Btn_FProduct_Settlement = New Guna.UI2.WinForms.Guna2GradientButton()
        Me.Btn_UpdateSymbSettList = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel1 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.UpDown_earlyDay = New Guna.UI2.WinForms.Guna2NumericUpDown()
        Me.Guna2Panel47 = New Guna.UI2.WinForms.Guna2Panel()
        Me.DataGridView_Settlement = New Guna.UI2.WinForms.Guna2DataGridView()
        Me.Guna2Panel46 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Panel43 = New Guna.UI2.WinForms.Guna2Panel()
        Me.Guna2Button17 = New Guna.UI2.WinForms.Guna2Button()
        Me.Guna2HtmlLabel59 = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2ImageButton20 = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Lab_StrategyGroupName = New Guna.UI2.WinForms.Guna2HtmlLabel()
        Me.Guna2DragControl2 = New Guna.UI2.WinForms.Guna2DragControl(Me.components)
        Me.Guna2MessageDialog1 = New Guna.UI2.WinForms.Guna2MessageDialog()
        Me.Btn_AddSymb = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_AddSettlemet = New Guna.UI2.WinForms.Guna2Button()
        Me.Btn_Del_symbCode = New Guna.UI2.WinForms.Guna2ImageButton()
        Me.Guna2Panel38.SuspendLayout()
        Me.Guna2Panel36.SuspendLayout()
        Me.TabControl_OrderSetup.SuspendLayout()
        Me.下單商品設定.SuspendLayout()
        Me.Pan_SymbSetup.SuspendLayout()
        Me.Guna2Panel43.SuspendLayout()
        Me.下單口數設定.SuspendLayout()
        CType(Me.UpDown_Max, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDown_RatioLimitQty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Guna2Panel44.SuspendLayout()
        CType(Me.UpDown_ratio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDown_RatioSTQty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.下單方式設定.SuspendLayout()
        CType(Me.UpDown_Sec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDown_Price, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Guna2Panel45.SuspendLayout()
        Me.下單換倉設定.SuspendLayout()
        CType(Me.UpDown_earlyDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Guna2Panel47.SuspendLayout()
        CType(Me.DataGridView_Settlement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource_Settlement, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()

    End Sub

    Friend WithEvents Guna2HtmlToolTip1 As Guna.UI2.WinForms.Guna2HtmlToolTip
    Friend WithEvents Guna2DragControl1 As Guna.UI2.WinForms.Guna2DragControl
    Friend WithEvents BindingSource_Settlement As BindingSource
    Friend WithEvents Guna2Elipse1 As Guna.UI2.WinForms.Guna2Elipse
    Friend WithEvents Btn_BackPage As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Label8 As Label
    Friend WithEvents CircleBtn_OrderSetup As Guna.UI2.WinForms.Guna2CircleButton
    Friend WithEvents Btn_OrderSetup_Settlement As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_OrderSetup_Qty As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_OrderSetup_Type As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_OrderSetup_Symb As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Guna2Panel36 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents TabControl_OrderSetup As HZH_Controls.Controls.TabControlExt
    Friend WithEvents 下單商品設定 As TabPage
    Friend WithEvents Btn_UpdateSymbList As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Btn_FFProduct As Guna.UI2.WinForms.Guna2GradientButton
    Friend WithEvents Btn_FProduct As Guna.UI2.WinForms.Guna2GradientButton
    Friend WithEvents Guna2Separator15 As Guna.UI2.WinForms.Guna2Separator
    Friend WithEvents Guna2HtmlLabel57 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2Separator12 As Guna.UI2.WinForms.Guna2Separator
    Friend WithEvents Guna2HtmlLabel56 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents ComboBox_Product As Guna.UI2.WinForms.Guna2ComboBox
    Friend WithEvents ComboBox_Exchange As Guna.UI2.WinForms.Guna2ComboBox
    Friend WithEvents Guna2HtmlLabel54 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel55 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents 下單口數設定 As TabPage
    Friend WithEvents Guna2ImageButton21 As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Chk_Correction As Guna.UI2.WinForms.Guna2CheckBox
    Friend WithEvents Guna2ImageButton19 As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Guna2ImageButton18 As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Guna2ImageButton16 As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Guna2ImageButton17 As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents Guna2ImageButton15 As Guna.UI2.WinForms.Guna2ImageButton
    Friend WithEvents TB_RatioValue As Guna.UI2.WinForms.Guna2TextBox
    Friend WithEvents UpDown_Max As Guna.UI2.WinForms.Guna2NumericUpDown
    Friend WithEvents Guna2HtmlLabel91 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2Separator14 As Guna.UI2.WinForms.Guna2Separator
    Friend WithEvents UpDown_RatioLimitQty As Guna.UI2.WinForms.Guna2NumericUpDown
    Friend WithEvents Guna2Panel44 As Guna.UI2.WinForms.Guna2Panel
    Friend WithEvents Guna2Button18 As Guna.UI2.WinForms.Guna2Button
    Friend WithEvents Guna2HtmlLabel70 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents UpDown_ratio As Guna.UI2.WinForms.Guna2NumericUpDown
    Friend WithEvents UpDown_RatioSTQty As Guna.UI2.WinForms.Guna2NumericUpDown
    Friend WithEvents Guna2Separator13 As Guna.UI2.WinForms.Guna2Separator
    Friend WithEvents Guna2HtmlLabel61 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel72 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel73 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel63 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents MaxSwitch As Guna.UI2.WinForms.Guna2ToggleSwitch
    Friend WithEvents Guna2HtmlLabel69 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Guna2HtmlLabel64 As Guna.UI2.WinForms.Guna2HtmlLabel
    Friend WithEvents Btn_Normal As Guna.UI2.WinForms.Guna2GradientButton
    Friend WithEvents Btn_Proportion As Guna.UI2.WinForms.Guna2GradientButton
End Class

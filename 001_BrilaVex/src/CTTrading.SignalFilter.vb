' Shows or hides the signal and account panels, and filters the signal grid, from the symbol combo
' box and the two quantity toggle buttons, and builds the DataTables behind the signal pages.
' CreateSignalTable_New builds dt_Group_Signal, keyed by 群組, and loads it from XML. CmbSymbItemINI
' then fills the combo from its 代碼 values, and SetSelectCmbSymb keeps the combo in step as groups
' come and go. Any change to the combo or toggles runs SetSeelectCondition, which finds panels by
' their names: SignalPn…, SignalSymbCode_<group> and AccPn_<code>. SetDelGroupST removes
' strategies that no other group uses.
Imports System.IO
Imports Guna.UI2.WinForms

Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    '宣告datatable


    Public Sub SetDelGroupST(GName As String)
        ' Any exception ends the whole pass without a log entry, so some strategies may already be
        ' removed and others not.
        Try
            '取得指定的群組
            Dim rowGroup As DataRow = dt_Group_Signal.Rows.Find(GName)
            ' Rows.Find needs the 群組 primary key that CreateSignalTable_New sets.
            If rowGroup Is Nothing Then Exit Sub

            '載入所有的策略
            Dim rowsST() As DataRow = dt_Strategy.Select(rowGroup("群組") & "='" & rowGroup("群組") & "'")
            ' For each strategy of this group, count how many groups in dt_Group_Signal use it.
            ' The group being deleted is still in the table, so it counts itself.
            For Y = 0 To rowsST.Count - 1
                Dim iSTCount As Int16 = 0
                Dim sGname As String = ""
                Dim Allrows() As DataRow = dt_Group_Signal.Select()
                For i = 0 To Allrows.Count - 1
                    sGname = Allrows(i)("群組")
                    ' Same per-group column test as above, narrowed to the current strategy.
                    Dim Strows() As DataRow = dt_Strategy.Select(Allrows(i)("群組") & "='" & Allrows(i)("群組") & "' and 策略='" & rowsST(Y)("策略") & "'")
                    If Strows.Count <> 0 Then
                        '此策略有被使用中(計次+1)
                        iSTCount += 1
                    End If
                Next
                '計數=1時可以移除未被使用的策略
                If iSTCount = 1 Then
                    DelStrategyUsed(rowsST(Y)("策略"))
                    DelStrategyList(rowsST(Y)("策略"), GName)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Fills a blank symbol cell with a placeholder. The column is chosen by DataPropertyName, but
    ''' the value tested and written is always cell index 2 of the row.
    ''' </summary>
    Private Sub DataGridView_Group_Signal_CellFormatting_1(sender As Object, e As DataGridViewCellFormattingEventArgs)
        Try
            With DataGridView_Group_Signal
                Dim sColDataPN As String = .Columns(e.ColumnIndex).DataPropertyName

                Select Case sColDataPN

                    Case "代碼"
                        Dim GameStartCellValue = .Rows(e.RowIndex).Cells(2).Value = ""
                        If GameStartCellValue Then
                            .Rows(e.RowIndex).Cells(2).Value = "未設定"
                        End If

                End Select
            End With

        Catch ex As Exception
        End Try
    End Sub

    Private Sub Cmb_SelectSymb_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_SelectSymb.SelectedIndexChanged
        SetSeelectCondition()
    End Sub

    ''' <summary>
    ''' One handler serves both toggle buttons, so any click on either one re-runs the full filter.
    ''' </summary>
    Private Sub Btn_SignalHaveQty_Click(sender As Object, e As EventArgs) Handles Btn_SignalHaveQty.Click, Btn_SignalNotQty.Click
        SetSeelectCondition()
    End Sub

    ''' <summary>
    ''' The order of calls matters. The account pass runs after the signal pass and overwrites the
    ''' account-panel visibility that the signal pass set through SetSignalShowStatus_byAccount. The
    ''' grid filter is then applied separately.
    ''' </summary>
    Public Sub SetSeelectCondition()
        SetSignalShowStatus_bySignal()
        SetSignalShowStatus_byAccount_forCmb()
        SetSignalPageFilter()
    End Sub

    ''' <summary>
    ''' A signal panel is visible when the symbol matches (or the combo reads 全部) and the quantity
    ''' rule holds. The quantity rule is: HaveQty checked and 訊號≠0, or NotQty checked and 訊號=0. With
    ''' neither toggle checked, every panel is hidden. Example: combo "TXF", only HaveQty checked,
    ''' group with code TXF and 訊號 -1 gives a visible panel.
    ''' </summary>
    Public Sub SetSignalShowStatus_bySignal()
        Dim bHaveQty As Boolean = Btn_SignalHaveQty.Checked
        Dim bNotQty As Boolean = Btn_SignalNotQty.Checked
        Dim sSymb As String = Cmb_SelectSymb.Text
        Dim bSymb As Boolean = (sSymb = "全部")

        Try
            For Each obj As Control In FlowLayoutPanel_Signal_Chart.Controls
                If obj.Name.StartsWith("SignalPn") Then
                    Dim SymbCodeControl = obj.Controls.Cast(Of Control)().FirstOrDefault(Function(c) c.Name.StartsWith("SignalSymbCode"))
                    If SymbCodeControl IsNot Nothing Then
                        ' The group is all the text after the first underscore of
                        ' SignalSymbCode_<group>, so a group name containing "_" is read whole.
                        Dim sGroup As String = SymbCodeControl.Name.Split(New Char() {"_"c}, 2)(1)
                        Dim rowGroup As DataRow = dt_Group_Signal.Select("群組='" & sGroup & "'").FirstOrDefault
                        If rowGroup IsNot Nothing Then
                            Dim ShowBSymb = (bSymb Or (rowGroup("代碼").ToString = sSymb))
                            Dim iSignal As Decimal = Convert.ToDecimal(rowGroup("訊號"))
                            ' And binds tighter than OrElse, so this reads (HaveQty And ≠0) OrElse
                            ' (NotQty And =0).
                            Dim HaveQty As Boolean = (bHaveQty And iSignal <> 0 OrElse bNotQty And iSignal = 0)
                            obj.Visible = ShowBSymb And HaveQty
                            ' This passes the combo text, not the group or its code, so it targets
                            ' the account panel named AccPn_<combo text>.
                            SetSignalShowStatus_byAccount(sSymb, obj.Visible)
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Shows account panels by symbol only, ignoring the toggles. Because the row is looked up by
    ''' 代碼, the test compares the panel's account code with the combo text. Only the second
    ''' "_"-separated part of the panel name is used.
    ''' </summary>
    Public Sub SetSignalShowStatus_byAccount_forCmb()
        Dim sSymb As String = Cmb_SelectSymb.Text
        Dim bSymb As Boolean = (sSymb = "全部")

        Try
            For Each obj As Control In FlowLayoutPanel_Account_List.Controls
                If obj.Name.Split("_")(0) = "AccPn" Then
                    Dim sACC As String = obj.Name.Split("_")(1)
                    Dim rowAcc As DataRow = dt_Acc_List.Select("代碼='" & sACC & "'").FirstOrDefault
                    If rowAcc IsNot Nothing Then
                        Dim bCodeSymb = (rowAcc("代碼").ToString = sSymb)
                        Dim iSignal As Decimal = Convert.ToDecimal(rowAcc("訊號"))
                        obj.Visible = If(bSymb, True, bCodeSymb)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the BindingSource filter for the signal grid. Example: combo "TXF" with only HaveQty
    ''' checked gives "代碼='TXF' AND 訊號&lt;&gt;0". With both or neither toggle checked, no 訊號 clause
    ''' is added, so the grid shows all quantities, unlike the panels, which hide everything when
    ''' neither toggle is checked.
    ''' </summary>
    Public Sub SetSignalPageFilter()
        Try
            Dim bHaveQty As Boolean = Btn_SignalHaveQty.Checked
            Dim bNotQty As Boolean = Btn_SignalNotQty.Checked
            Dim bDefineView As Boolean = (bHaveQty Or bNotQty)

            '新增必含狀態
            Dim sFilter As String = ""
            If Cmb_SelectSymb.Text <> "全部" AndAlso Cmb_SelectSymb.Text <> "" Then
                sFilter = "代碼='" & Cmb_SelectSymb.Text & "'"
            End If

            If bHaveQty And bNotQty Then
                '全部=不處理
            Else
                If bDefineView Then
                    If sFilter <> "" Then
                        sFilter &= " AND "
                    End If
                    sFilter &= "訊號" & If(bHaveQty, "<>0", "=0")
                End If
            End If


            ' An empty filter string means no condition, so the filter is removed rather than set
            ' to "".
            If sFilter = "" Then
                BindingSource_Group_Signal.RemoveFilter()
            Else
                BindingSource_Group_Signal.Filter = sFilter
            End If

        Catch ex As Exception
            Log_Add("異常", "策略訊號顯示或隱藏for訊號明細table，" & ex.Message, False, True)
        End Try

    End Sub

    '訊號顯示狀態設定for訊號明細顯示table
    Public Sub SetSignalShowStatus()
        ' This local is always True, so the test below reduces to checking whether the combo reads
        ' 全部.
        Dim 設定帳號所選標的as帳號帳號 As Boolean = True

        Dim bHaveQty As Boolean = Btn_SignalHaveQty.Checked
        Dim bNotQty As Boolean = Btn_SignalNotQty.Checked
        Dim sSymb As String = Cmb_SelectSymb.Text
        Dim bSymb As Boolean = (sSymb = "全部")
        ' Members are late-bound through Object. There is no Try, so a group name missing from
        ' dt_Group_Signal makes Select(...)(0) throw to the caller.
        For Each obj As Object In FlowLayoutPanel_Signal_Chart.Controls
            If obj.Name.split("_")(0) = "SignalPn" Then
                For Each objchild As Object In obj.Controls
                    ' In 全部 mode only the first child is examined. The panel is shown if that
                    ' child is the SignalSymbCode one. Exit For follows either way.
                    If 設定帳號所選標的as帳號帳號 = bSymb Then
                        If objchild.Name.split("_")(0) = "SignalSymbCode" Then
                            obj.visible = True
                        End If
                        Exit For
                    End If
                    If objchild.Name.split("_")(0) = "SignalSymbCode" Then
                        Dim bCodeSymb = dt_Group_Signal.Select("群組='" & objchild.Name.split("_")(1) & "'")(0)("代碼") = sSymb
                        Dim iSignal = dt_Group_Signal.Select("群組='" & objchild.Name.split("_")(1) & "'")(0)("訊號")
                        ' This uses iSignal > 0, so a negative 訊號 passes neither test, unlike the
                        ' ≠0 rule in SetSignalShowStatus_bySignal.
                        Dim bQtyMatch = (Btn_SignalHaveQty.Checked And iSignal > 0) Or (Btn_SignalNotQty.Checked And iSignal = 0)
                        obj.visible = ((bCodeSymb) And (bQtyMatch))
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

    '訊號顯示狀態設定，for商品帳號分組(關聯帳號)
    Public Sub SetSignalShowStatus_byAccount()
        Dim bHaveQty As Boolean = Btn_SignalHaveQty.Checked
        Dim bNotQty As Boolean = Btn_SignalNotQty.Checked

        Dim sSymb As String = Cmb_SelectSymb.Text
        Dim bSymb As Boolean = (sSymb = "全部")

        Try
            For Each obj As Control In FlowLayoutPanel_Account_List.Controls
                If obj.Name.Split("_")(0) = "AccPn" Then
                    Dim sACC As String = obj.Name.Split("_")(1)
                    Dim rowAcc As DataRow = dt_Acc_List.Select("代碼='" & sACC & "'").FirstOrDefault
                    If rowAcc IsNot Nothing Then
                        Dim bCodeSymb = (rowAcc("代碼").ToString = sSymb)
                        Dim iSignal As Decimal = Convert.ToDecimal(rowAcc("訊號"))
                        Dim bQtyMatch = (bHaveQty And iSignal > 0) Or (bNotQty And iSignal = 0)
                        obj.Visible = ((bSymb And bCodeSymb) OrElse (bSymb And bQtyMatch) OrElse (bCodeSymb And bQtyMatch))
                    End If
                End If
            Next
        Catch ex As Exception
        End Try

    End Sub

    '訊號顯示狀態設定，for商品帳號分組(關聯帳號)-By所選名稱
    Public Sub SetSignalShowStatus_byAccount(sSymg As String, HideStatus As Boolean)
        Try

            ' The search covers nested controls as well (searchAllChildren True). Find returns an
            ' empty array when nothing matches, so the Length test is what skips missing panels.
            Dim ctrol As Control() = FlowLayoutPanel_Account_List.Controls.Find("AccPn_" & sSymg, True)
            If ctrol IsNot Nothing AndAlso ctrol.Length > 0 Then
                ' 嘗試將控件轉換為目標類型，例如 Guna2Panel
                Dim targetControl As Guna2Panel = TryCast(ctrol(0), Guna2Panel)
                ' Only the first match is used, and it must be a Guna2Panel. Other control types
                ' are left unchanged. Despite its name, HideStatus True makes the panel visible.
                If targetControl IsNot Nothing Then
                    targetControl.Visible = HideStatus
                Else
                End If
            Else
            End If
        Catch ex As Exception
        End Try
    End Sub

    '訊號顯示狀態設定，for商品帳號分組(關聯帳號-顯示全部)
    Public Sub SetSignalShowStatus_byAccount_ALL()
        ' Only panels that have a matching dt_Acc_List row are made visible. The toggle and combo
        ' values read here do not affect the result.
        Dim bHaveQty As Boolean = Btn_SignalHaveQty.Checked
        Dim bNotQty As Boolean = Btn_SignalNotQty.Checked

        Dim sSymb As String = Cmb_SelectSymb.Text
        Dim bSymb As Boolean = (sSymb = "全部")

        Try
            For Each obj As Control In FlowLayoutPanel_Account_List.Controls
                If obj.Name.Split("_")(0) = "AccPn" Then
                    Dim sACC As String = obj.Name.Split("_")(1)
                    Dim rowAcc As DataRow = dt_Acc_List.Select("代碼='" & sACC & "'").FirstOrDefault
                    If rowAcc IsNot Nothing Then
                        Dim bCodeSymb = (rowAcc("代碼").ToString = sSymb)
                        Dim iSignal As Decimal = Convert.ToDecimal(rowAcc("訊號"))
                        Dim bQtyMatch = (bHaveQty And iSignal > 0) Or (bNotQty And iSignal = 0)
                        obj.Visible = True
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    '載入下拉 - 依訊號顯示的商品
    Public Sub SetSelectCmbSymb(ActionItem As String, sSymb As String)
        Try
            ActionItem = ActionItem.ToLower
            Select Case ActionItem
                Case "add"
                    If Not Cmb_SelectSymb.Items.Contains(sSymb) Then
                        Cmb_SelectSymb.Items.Add(sSymb)
                    End If
                Case "del"
                    ' Count(代碼) counts non-null codes still in dt_Group_Signal. A "del" call
                    ' therefore removes the symbol only after the last group using it has been
                    ' deleted from the table.
                    Dim iSymbCount As Integer = Convert.ToInt32(dt_Group_Signal.Compute("Count(代碼)", $"代碼='{sSymb}'"))
                    If iSymbCount <= 0 Then
                        If Cmb_SelectSymb.Items.Contains(sSymb) Then
                            Cmb_SelectSymb.Items.Remove(sSymb)
                        End If
                    End If
            End Select

        Catch ex As Exception

        End Try
    End Sub

    '初始化，訊號系列的商品下拉設定
    Public Sub CmbSymbItemINI()
        Try
            With Cmb_SelectSymb
                .Items.Clear()
                .Items.Add("全部")
                ' Items.Clear leaves SelectedIndex at -1, so setting it to 0 raises
                ' SelectedIndexChanged. That runs the filters once, before the symbol codes are
                ' added below.
                .SelectedIndex = 0
            End With

            ' Field(Of String) yields Nothing for DBNull codes, which the IsNullOrEmpty test
            ' drops. Distinct compares case-sensitively.
            Dim List = dt_Group_Signal.AsEnumerable().
                    Select(Function(row) row.Field(Of String)("代碼")).
                    Distinct().
                    Where(Function(code) Not String.IsNullOrEmpty(code)).ToList()

            ' 新增到下拉選單
            Cmb_SelectSymb.Items.AddRange(List.ToArray())

        Catch ex As Exception
            Log_Add("異常", $"初始化下拉選單失敗: {ex.Message}", False, True)
        End Try
    End Sub

    ''' <summary>
    ''' This replaces dt_Group_Signal with a new table. The 群组 primary key is what Rows.Find in
    ''' SetDelGroupST relies on, and it also rejects duplicate group names in the loaded XML.
    ''' </summary>
    Public Sub CreateSignalTable_New()
        Try
            dt_Group_Signal = New DataTable("GroupSignalNew")
            With dt_Group_Signal
                .Columns.Add("群組", GetType(String))
                .Columns.Add("Qty", GetType(Integer))
                .Columns.Add("訊號", GetType(Integer))
                .Columns.Add("報價", GetType(String))
                .Columns.Add("狀態Img", GetType(Byte()))
                .Columns.Add("設定Img", GetType(Byte()))
                .Columns.Add("模擬Img", GetType(Byte()))
                .Columns.Add("清單Img", GetType(Byte()))
                .Columns.Add("模擬Check", GetType(Boolean))
                .Columns.Add("狀態Check", GetType(Boolean))
                .Columns.Add("序號", GetType(Long))
                .Columns.Add("Broker", GetType(String))
                .Columns.Add("市場", GetType(String))
                .Columns.Add("交易所", GetType(String))
                .Columns.Add("商品", GetType(String))
                .Columns.Add("合約月份", GetType(String))
                .Columns.Add("代碼", GetType(String))
                .Columns.Add("下單類別", GetType(String)) 'FUT/OPT
                .Columns.Add("倍數", GetType(Integer))
                .Columns.Add("Max", GetType(String))
                .Columns.Add("UseMax", GetType(Boolean))
                .Columns.Add("STQty", GetType(Integer))
                .Columns.Add("Ratio", GetType(String))
                .Columns.Add("委託方式", GetType(String))   '委託方式 - 現股(0-自繳、1-融資、3-融券)
                .Columns.Add("校正部位Switch", GetType(Boolean))
                .Columns.Add("當沖減半Switch", GetType(Boolean))
                .Columns.Add("範圍市價Switch", GetType(Boolean))
                .Columns.Add("市價平倉Switch", GetType(Boolean))
                .Columns.Add("讓點Switch", GetType(Boolean))
                .Columns.Add("未成刪單Switch", GetType(Boolean))
                .Columns.Add("未成轉市價Switch", GetType(Boolean))
                .Columns.Add("讓點", GetType(Double))
                .Columns.Add("秒數", GetType(Integer))
                .Columns.Add("換倉日期", GetType(String))
                .Columns.Add("換倉日期顯示", GetType(String))
                .Columns.Add("換倉時間", GetType(String))
                .Columns.Add("次月合約", GetType(String))
                .Columns.Add("次月代碼", GetType(String))
                .Columns.Add("提前天數", GetType(Long))
                .Columns.Add("市價轉倉Boolean", GetType(Boolean))

                .PrimaryKey = New DataColumn() {.Columns("群組")}
            End With

            Dim readXmlPath As String = System.IO.Path.Combine(Application.StartupPath, "DB/GroupSignalNew")
            ' With no saved file, the table starts empty but keeps the schema above.
            If File.Exists(readXmlPath) Then
                dt_Group_Signal.ReadXml(readXmlPath)
            End If
            BindingSource_Group_Signal.DataSource = dt_Group_Signal
            ' Runs after loading so that 換倉日期顯示 is derived from the saved 換倉日期 values.
            SetchangeSymbdate()
        Catch ex As Exception
            Log_Add("異常", "初始化訊號明細元件時發生錯誤:" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds 換倉日期顯示 from 換倉日期 for every row, parsing with the current culture. The "/" in the
    ''' format becomes that culture's date separator. A DBNull or unparsable value gives an empty
    ''' display string.
    ''' </summary>
    Public Sub SetchangeSymbdate()
        Try
            For Each row As DataRow In dt_Group_Signal.Rows
                Dim originalDate As String = row("換倉日期").ToString()
                Dim parsedDate As DateTime

                If Date.TryParse(originalDate, parsedDate) Then
                    ' 格式化為 yyyy/MM/dd
                    row("換倉日期顯示") = parsedDate.ToString("yyyy/MM/dd")
                Else
                    ' 如果轉換失敗，清空顯示欄位
                    row("換倉日期顯示") = ""
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' There is no Try, so errors here reach the caller. 策略 is the key, so each strategy can appear
    ''' only once in the setup list.
    ''' </summary>
    Public Sub SetCreatSignalSetupDataTable()
        dt_SignalSetup = New DataTable("ST_SignalSetup")
        With dt_SignalSetup
            .Columns.Add("選取Img", System.Type.GetType("System.Byte[]"))
            .Columns.Add("NO.", System.Type.GetType("System.Int32"))
            .Columns.Add("選取", System.Type.GetType("System.Int32"))
            .Columns.Add("商品", System.Type.GetType("System.String"))
            .Columns.Add("策略", System.Type.GetType("System.String"))
            .Columns.Add("進場日期", System.Type.GetType("System.String"))
            .Columns.Add("進場均價", System.Type.GetType("System.Decimal"))
            .Columns.Add("當前部位", System.Type.GetType("System.Decimal"))
            .Columns.Add("目前損益", System.Type.GetType("System.Decimal"))
            .Columns.Add("報價", System.Type.GetType("System.Decimal"))
            .Columns.Add("最大口數", System.Type.GetType("System.Decimal"))
            .Columns.Add("Path", System.Type.GetType("System.String"))
            .Columns.Add("績效值", System.Type.GetType("System.Decimal"))
            .Columns.Add("已使用", System.Type.GetType("System.Byte[]"))
            .PrimaryKey = New DataColumn() {.Columns("策略")}
        End With
        ' Clears any filter left over from the previous table before the new one is bound.
        BindingSource_SignalSetup.RemoveFilter()
        BindingSource_SignalSetup.DataSource = dt_SignalSetup
        TB_SignalPath.Text = My.Settings.AddStrategy_Path
    End Sub

    ''' <summary>
    ''' Keyed by 策略, so only one error row is kept per strategy. Adding a second row for the same
    ''' strategy throws a constraint error. Any failure while building the table is ignored.
    ''' </summary>
    Public Sub SetCreatSignaldErrorDatatable()
        Try
            dt_SignalError = New DataTable("ST_SignalError")
            With dt_SignalError
                .Columns.Add("選取Img", System.Type.GetType("System.Byte[]"))
                .Columns.Add("NO.", System.Type.GetType("System.Int32"))
                .Columns.Add("選取", System.Type.GetType("System.Int32"))
                .Columns.Add("商品", System.Type.GetType("System.String"))
                .Columns.Add("策略", System.Type.GetType("System.String"))
                .Columns.Add("格式", System.Type.GetType("System.String"))
                .Columns.Add("CTMsg", System.Type.GetType("System.String"))
                .PrimaryKey = New DataColumn() {.Columns("策略")}
            End With
            BindingSource_SignalError.RemoveFilter()
            BindingSource_SignalError.DataSource = dt_SignalError
        Catch
        End Try
    End Sub

End Class

Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports BrilaVex
Imports Xunit

<Collection("CTTrading")>
Public Class CTTradingTests

    <Fact>
    Public Sub Pages_OpenFromMenuButtons()
        Dim pages = CTTradingUi.Run(Function(f)
                                        Dim seen As New List(Of String)
                                        ' The list ends with Btn_HomePage, so the last tab
                                        ' selected is whichever tab that button opens.
                                        For Each b In {f.Btn_StrategyPage, f.Btn_LogPage, f.Btn_SetupPage, f.Btn_ProfitReport, f.Btn_HomePage}
                                            ' Each button is clicked and the name of the tab it
                                            ' leaves selected is recorded, so a button that
                                            ' changes nothing repeats the previous name.
                                            CTTradingUi.Click(b)
                                            seen.Add(f.TabControl_Home.SelectedTab.Name)
                                        Next
                                        Return seen
                                    End Function)
        ' Five distinct names means no two of the five buttons select the same tab.
        Assert.Equal(5, pages.Distinct().Count())
    End Sub

    <Fact>
    Public Sub StrategyFile_InSignalFolder_IsReadAndListed()
        ' Each run gets its own GUID-named folder, so files from earlier runs can't be listed. The
        ' trailing separator lets file names be appended by plain concatenation.
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BrilaVexSignal-" & Guid.NewGuid().ToString("N"))).FullName & Path.DirectorySeparatorChar
        ' This is a well-formed line of nine comma fields, and its second field repeats the file
        ' name without the extension.
        File.WriteAllText(folder & "趨勢A(TXF).txt", "TXF,趨勢A(TXF),2024/01/02 09:00:00,17000,1,0,0,3,0" & vbCrLf)
        ' The file has only two fields, so it is expected in the error table rather than the setup
        ' table.
        File.WriteAllText(folder & "壞檔.txt", "TXF,壞檔")
        CTTradingUi.Run(Function(f)
                            f.SetAddConnectList(folder)
                            Return True
                        End Function, 1500)
        ' The tables are checked in a separate Run, after the loading call has returned. Rows.Find
        ' needs each table to have a primary key, here the strategy name; a table without one
        ' would throw instead of returning Nothing.
        Dim listed = CTTradingUi.Run(Function(f) CType(CTTradingUi.Field(f, "dt_SignalSetup"), DataTable).Rows.Find("趨勢A(TXF)") IsNot Nothing AndAlso CType(CTTradingUi.Field(f, "dt_SignalError"), DataTable).Rows.Find("壞檔") IsNot Nothing)
        Assert.True(listed)
    End Sub

    <Fact>
    Public Sub Group_CreatedWithSignal_AndEmptyNameRefused()
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim groups = CType(CTTradingUi.Field(f, "dt_Group_Signal"), DataTable)
                                         ' A signal is added and selected first, so the group has
                                         ' a member to be created with.
                                         f.SetAddSignal(False, "TXF,群組策略(TXF),2024/01/02 09:00:00,17000,1,0,0,3,0".Split(","c))
                                         f.SetDateTableAction("選取", "群組策略(TXF)")
                                         f.Btn_CreatGroup.Checked = True
                                         ' The row count is taken after the setup calls, so only
                                         ' Add_GroupData's effect is measured.
                                         Dim before = groups.Rows.Count
                                         ' A name of spaces only must be treated as blank and get
                                         ' the same refusal as an empty name.
                                         f.TB_CreateSingleGroupName.Text = "  "
                                         f.Add_GroupData()
                                         ' The first element is the change in group rows (expected
                                         ' 0); the second is 1 when the blank-name warning was
                                         ' shown.
                                         Dim refused = {groups.Rows.Count - before, If(f.Btn_AddStrategyMsg.Text = "群組名稱不可空白！", 1, 0)}
                                         f.TB_CreateSingleGroupName.Text = "測試群組"
                                         f.Add_GroupData()
                                         ' The last two elements count groups named 測試群組 and
                                         ' dt_Strategy rows linking it to the strategy. The Select
                                         ' filter uses a dt_Strategy column named after the group,
                                         ' so that column must exist or Select throws. The
                                         ' expected result is {0, 1, 1, 1}.
                                         Return {refused(0), refused(1), groups.Select("群組='測試群組'").Length, CType(CTTradingUi.Field(f, "dt_Strategy"), DataTable).Select("測試群組='測試群組' AND 策略='群組策略(TXF)'").Length}
                                     End Function)
        Assert.Equal({0, 1, 1, 1}, result)
    End Sub

    <Fact>
    Public Sub Log_FiltersByCategory()
        Dim counts = CTTradingUi.Run(Function(f)
                                         ' One entry of each category is logged, so the error
                                         ' filter has something to exclude.
                                         f.Log_Add("異常", "測試異常訊息")
                                         f.Log_Add("系統", "測試系統訊息")
                                         CTTradingUi.Click(f.Btn_Log_Error)
                                         ' While the error filter is on, the distinct 類別 values
                                         ' visible through the binding source are collected; a
                                         ' working filter leaves exactly one.
                                         Dim errorRows = f.BindingSource_Log.Cast(Of DataRowView).Select(Function(r) r("類別").ToString()).Distinct().ToList()
                                         CTTradingUi.Click(f.Btn_Log_ALL)
                                         ' The count is read after Btn_Log_ALL, so it reflects the
                                         ' unfiltered view.
                                         Return {errorRows.Count, If(errorRows.FirstOrDefault(), ""), f.BindingSource_Log.Count.ToString()}
                                     End Function)
        Assert.Equal(1, CInt(counts(0)))
        ' A category logged as 異常 is stored with brackets, as 【異常】.
        Assert.Equal("【異常】", counts(1))
        ' The check is at least 2 rather than exactly 2, because the shared form's log may already
        ' hold entries from other tests.
        Assert.True(CInt(counts(2)) >= 2)
    End Sub

    <Fact>
    Public Sub ProfitReport_LoadsUserAccReport()
        Dim rows = CTTradingUi.Run(Function(f)
                                       CTTradingUi.Click(f.Btn_ProfitReport)
                                       ' 券商權益回報（其他測試的台新登入）會加上今天的一列；只數檔案載入的日子
                                       Return CType(CTTradingUi.Field(f, "dt_AccReport"), DataTable).Rows.Cast(Of DataRow)().Count(Function(r) CDate(r("日期")) < Date.Today)
                                   End Function)
        Assert.Equal(2, rows)
    End Sub

    ' 帳戶資料列當天第一次回報餘額 0：淨值報表不新增起始餘額 0 的一列（損益除以起始餘額），可用餘額照常顯示
    <Fact>
    Public Sub AccMoney_ZeroBalanceFirstOfDay_ShowsBalance()
        Dim result = CTTradingUi.Run(Function(f)
                                         ' dt_AccReport is non-public, so it is read and swapped
                                         ' through reflection. The same FieldInfo is used to
                                         ' restore it.
                                         Dim reportField = GetType(CTTrading).GetField("dt_AccReport", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                         Dim report = CType(reportField.GetValue(f), DataTable)
                                         Dim label = f.Lab_MyACC_AccMoney.Text
                                         ' The one-row table carries only the two decimal columns
                                         ' that UpdateAccMoney is given; both at zero model a
                                         ' first report of zero balance.
                                         Dim acc As New DataTable()
                                         acc.Columns.Add("全倉帳戶餘額", GetType(Decimal)) : acc.Columns.Add("全倉未實現盈虧", GetType(Decimal))
                                         ' 今天還沒有報表列的淨值表（其他測試的登入可能已加上今天的一列）
                                         reportField.SetValue(f, report.Clone())
                                         ' The label is preset with a different prefix, so the
                                         ' expected 可用餘額 text proves UpdateAccMoney rewrote it.
                                         f.Lab_MyACC_AccMoney.Text = "當前餘額 : 0"
                                         Try
                                             ' Rows.Add returns the new DataRow, which is passed
                                             ' straight in.
                                             f.UpdateAccMoney(acc.Rows.Add(0D, 0D))
                                             ' The count is read through the field, which now
                                             ' holds the empty clone. The expected 0 means no row
                                             ' was added for a zero starting balance.
                                             Return {f.Lab_MyACC_AccMoney.Text, CType(reportField.GetValue(f), DataTable).Rows.Count.ToString()}
                                         Finally
                                             reportField.SetValue(f, report)
                                             f.Lab_MyACC_AccMoney.Text = label
                                         End Try
                                     End Function)
        Assert.Equal({"可用餘額 : 0", "0"}, result)
    End Sub

    <Fact>
    Public Sub MessageCentre_OpensWithBtnMsg_AndDeletes()
        Dim result = CTTradingUi.Run(Function(f)
                                         ' Two messages with distinct keys D1 and D2 are added, so
                                         ' deleting one can be shown to leave the other.
                                         f.SetAddNewMessage("2024/01/02", "09:00:00", "成交", "測試成交", "D1")
                                         f.SetAddNewMessage("2024/01/02", "09:00:01", "成交", "測試成交2", "D2")
                                         CTTradingUi.Click(f.Btn_Msg)
                                         Dim shown = CTTradingUi.Forms.CTMessages.Visible
                                         f.SetMessagesTable_Del("D1")
                                         ' Find by key requires dt_Messages to have a primary key.
                                         ' D1 must be gone and D2 still present.
                                         Return {shown, CType(CTTradingUi.Field(f, "dt_Messages"), DataTable).Rows.Find("D1") Is Nothing, CType(CTTradingUi.Field(f, "dt_Messages"), DataTable).Rows.Find("D2") IsNot Nothing}
                                     End Function)
        Assert.All(result, Sub(x) Assert.True(x))
    End Sub

    <Fact>
    Public Sub Nickname_SavedAndShownInTitle_ForbiddenCharactersFiltered()
        Dim result = CTTradingUi.Run(Function(f)
                                         ' Clicking the nickname button should swap it for the
                                         ' text box; editing records that swap.
                                         CTTradingUi.Click(f.Btn_NickName)
                                         Dim editing = f.Txt_NickName.Visible AndAlso Not f.Btn_NickName.Visible
                                         f.Txt_NickName.Text = "小/明*?"
                                         ' Filtering happens on assignment: "小/明*?" reads back as
                                         ' "小明", so '/', '*' and '?' are dropped.
                                         Dim filtered = f.Txt_NickName.Text
                                         f.Txt_NickName.Focus()
                                         ' Enter ends editing. The result expects the config value
                                         ' saved, the title containing the name, and the button
                                         ' visible again.
                                         SendKeysEnter(f.Txt_NickName)
                                         Return {editing.ToString(), filtered, f.GetUserConfig("系統暱稱"), f.Text, f.Btn_NickName.Visible.ToString()}
                                     End Function)
        Assert.Equal("True", result(0))
        Assert.Equal("小明", result(1))
        Assert.Equal("小明", result(2))
        Assert.Contains("小明", result(3))
        Assert.Equal("True", result(4))
    End Sub

    ' TradingView 快訊的進場價格空白：訊號照常寫入策略檔，不因去重檢查而整筆丟棄
    <Fact>
    Public Sub TradingViewAlert_WithBlankEntryPrice_IsStillApplied()
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BrilaVexTvBlank-" & Guid.NewGuid().ToString("N"))).FullName & Path.DirectorySeparatorChar
        ' The random suffix gives each run a strategy name that differs from signals other tests
        ' put on the shared form.
        Dim name = "空價" & New Random().Next(1000, 9999)
        CTTradingUi.Run(Function(f)
                            ' The setting points at the temporary folder, which is where the
                            ' assertion reads the strategy file.
                            BrilaVex.My.MySettings.Default.AddStrategy_Path = folder
                            ' The quantity field (index 4) starts at 0, so a 2 in the file can
                            ' only come from the alert.
                            f.SetAddSignal(False, ("TXF," & name & "(TXF),2024/01/02 09:00:00,17000,0,0,0,3,0").Split(","c))
                            ' The alert is a JSON array holding one alert with entry_qty "2" and
                            ' an empty entry_price.
                            Dim alert = "[{""mail"":""test@example.com"",""strategy_name"":""" & name & """,""symb_name"":""TXF"",""entry_qty"":""2"",""entry_price"":"""",""msg_str"":"""",""received_order"":""1""}]"
                            ' The handler is non-public, so it is invoked by reflection on the UI
                            ' thread.
                            GetType(CTTrading).GetMethod("HandleTradingViewMessageOnUi", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, {alert})
                            Return True
                        End Function)
        ' The fifth comma field of the written file must be the alert's quantity.
        Assert.Equal("2", File.ReadAllText(folder & name & "(TXF).txt").Split(","c)(4))
    End Sub

    Private Shared Sub SendKeysEnter(box As Control)
        ' OnKeyDown is protected, so it is invoked through reflection with Enter. This runs the
        ' control's key handling without a keyboard.
        box.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {New KeyEventArgs(Keys.Enter)})
    End Sub
End Class

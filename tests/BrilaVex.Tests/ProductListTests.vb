Imports System.IO
Imports System.Windows.Forms
Imports BrilaVex
Imports Xunit

''' <summary>
''' 下單設定（CTTradingModule2）的商品檔：Btn_UpdateSymbList 從換倉資料主機（伺服器替身）下載
''' 國內商品檔 fproduct 與換倉明細 ofsettlementlist；下載失敗時保留原檔並記錄異常。
''' </summary>
<Collection("CTTrading")>
Public Class ProductListTests

    ''' <summary>
    ''' Drives CTTradingModule2 on the shared UI thread through CTTradingUi.Run, and reads or
    ''' replaces its private DataTables by reflection through ModuleTable. The module window and the
    ''' DB files under Application.StartupPath are shared with other tests in the "CTTrading"
    ''' collection. For that reason each test snapshots the tables or files it touches and puts them
    ''' back in a Finally block. The tests cover four paths: downloading the product and settlement
    ''' lists through Btn_UpdateSymbList, a failing DownLoadFun that must leave the old file in
    ''' place, the default product chosen when switching markets, and how settlement rows are built
    ''' for an overseas group and a domestic group.
    ''' </summary>
    Private Shared Function ModuleTable(m As CTTradingModule2, name As String) As DataTable
        ' GetField returns Nothing for an unknown or public name, so a misspelled table name ends
        ' in a NullReferenceException here rather than an empty table, and a field that is not a
        ' DataTable fails the CType.
        Return CType(GetType(CTTradingModule2).GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(m), DataTable)
    End Function

    ' 國內商品檔（與程式附上的 DB\FProduct 相同順序：TXF、MXF、TMF）
    Private Shared Sub FillDomesticProducts(m As CTTradingModule2)
        ' dt_FProduct must already exist, so CreateFProduct has to run first; Clear makes these
        ' three rows the whole list whatever was loaded before.
        Dim products = ModuleTable(m, "dt_FProduct")
        products.Clear()
        ' Rows.Add is positional, so the five values follow the table's column order; the same
        ' five fields (No, ExchangeCode, ExchangeName, ProductCode, ProductName) appear in the
        ' FProduct element of OldList.
        products.Rows.Add("1", "TAIFEX", "期交所", "TXF", "臺股期貨")
        products.Rows.Add("2", "TAIFEX", "期交所", "MXF", "小型臺指期貨")
        products.Rows.Add("3", "TAIFEX", "期交所", "TMF", "微型臺指期貨")
    End Sub

    ' 更新商品檔：開啟下單設定，按下更新，國內商品與海外換倉明細由伺服器下載填入
    <Fact>
    Public Sub UpdateSymbList_FillsProductsFromServer()
        ' The button downloads from the server, so EnsureRunning is called before anything is
        ' posted to the UI thread.
        StandInServer.EnsureRunning()
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim m = CTTradingUi.Forms.CTTradingModule2
                                         ' 其他測試沿用同一個下單設定視窗：商品表與商品檔在結束時還原
                                         Dim keptTables = {"dt_FProduct", "dt_OFSettlementList"}.ToDictionary(Function(n) n, Function(n) ModuleTable(m, n).Copy())
                                         ' A file that did not exist beforehand is kept as
                                         ' Nothing, so the Finally block deletes it instead of
                                         ' writing bytes back.
                                         Dim keptFiles = {Path.Combine(Application.StartupPath, "DB\FProduct"), Application.StartupPath & "/DB/OFSettlementList"}.ToDictionary(Function(n) n, Function(n) If(IO.File.Exists(n), IO.File.ReadAllBytes(n), Nothing))
                                         Try
                                             f.ShowModule()
                                             ' 完成訊息（強制回應）出現後關閉
                                             Dim caption As String = Nothing
                                             ' The completion message is modal, so Click would not
                                             ' return until it is dismissed. This Windows Forms
                                             ' timer ticks inside the dialog's own message loop on
                                             ' the same thread, closes every modal form it finds
                                             ' and keeps its caption for the last assertion.
                                             Using closer As New Timer() With {.Interval = 100}
                                                 AddHandler closer.Tick, Sub()
                                                                             ' ToList takes a snapshot first because closing a
                                                                             ' form changes Application.OpenForms. If several
                                                                             ' modal forms are open, caption ends up holding the
                                                                             ' text of the last one closed.
                                                                             For Each d In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                                                                 caption = d.Text
                                                                                 d.Close()
                                                                             Next
                                                                         End Sub
                                                 closer.Start()
                                                 ' The Using block disposes the timer as soon as
                                                 ' Click returns, so it cannot close dialogs that
                                                 ' belong to later tests.
                                                 CTTradingUi.Click(m.Btn_UpdateSymbList)
                                             End Using
                                             ' The rows are read while still inside the Try,
                                             ' because the Finally block swaps the downloaded
                                             ' table back to the copy taken before.
                                             Dim products = ModuleTable(m, "dt_FProduct").Select().Select(Function(r) r("ProductCode").ToString()).ToList()
                                             ' Each entry is written as exchange and product
                                             ' joined by a colon, for example "CME:NQ", which is
                                             ' the form the assertions look for.
                                             Dim settlement = ModuleTable(m, "dt_OFSettlementList").Select().Select(Function(r) r("ExchangeCode").ToString() & ":" & r("ProductCode").ToString()).ToList()
                                             ' Run returns a single value, so the product list,
                                             ' the settlement list and the caption travel as one
                                             ' array and are unpacked by index afterwards.
                                             Return New Object() {products, settlement, caption}
                                         Finally
                                             For Each kept In keptTables
                                                 ' The field is pointed at the earlier Copy object;
                                                 ' the downloaded table instance is replaced, not
                                                 ' refilled.
                                                 GetType(CTTradingModule2).GetField(kept.Key, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(m, kept.Value)
                                             Next
                                             For Each kept In keptFiles
                                                 If kept.Value Is Nothing Then IO.File.Delete(kept.Key) Else IO.File.WriteAllBytes(kept.Key, kept.Value)
                                             Next
                                         End Try
                                     End Function)
        ' The assertions run on the test thread after Run has returned, so a failure here cannot
        ' leave the UI thread stuck.
        Dim productCodes = CType(result(0), List(Of String))
        Assert.Contains("TXF", productCodes)
        Assert.Contains("MXF", productCodes)
        Assert.Contains("TMF", productCodes)
        Assert.Contains("CME:NQ", CType(result(1), List(Of String)))
        Assert.Contains("CBOT:MYM", CType(result(1), List(Of String)))
        ' caption stays Nothing when no modal form appeared, which fails this check as well.
        Assert.Equal("訊息", result(2))
    End Sub

    ''' <summary>
    ''' A one-row list whose product code is OLD. It is written as the existing file, so any
    ''' overwrite by the failed download would show up as a different text.
    ''' </summary>
    Private Const OldList As String = "<?xml version=""1.0"" standalone=""yes""?><DocumentElement><FProduct><No>1</No><ExchangeCode>TAIFEX</ExchangeCode><ExchangeName>期交所</ExchangeName><ProductCode>OLD</ProductCode><ProductName>舊</ProductName></FProduct></DocumentElement>"

    ' 下載失敗（主機回應 404）：原商品檔不變、不留暫存檔，並記錄異常
    <Fact>
    Public Sub FailedDownload_KeepsOldFileAndLogsError()
        StandInServer.EnsureRunning()
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim file = Path.Combine(Application.StartupPath, "DB\FProduct")   ' 與 GetSymbByTF 相同的路徑
                                         Dim before = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), Nothing)
                                         Try
                                             ' Directory creation is needed because
                                             ' CTTradingUi.Start deletes the DB folder on first
                                             ' use.
                                             Directory.CreateDirectory(Path.GetDirectoryName(file))
                                             IO.File.WriteAllText(file, OldList)
                                             ' The kind is one the server has no file for;
                                             ' afterwards the test checks that the target still
                                             ' holds OldList and that no ".download" sibling is
                                             ' left next to it.
                                             f.DownLoadFun(file, "nosuchkind")
                                             ' Only rows of category 【異常】 whose message starts
                                             ' with the kind and the failure text are counted; the
                                             ' assertion requires exactly one, so a logged
                                             ' duplicate also fails.
                                             Dim errors = CType(CTTradingUi.Field(f, "dt_Log"), DataTable).Select().Where(Function(r) r("類別").ToString() = "【異常】" AndAlso r("訊息").ToString().StartsWith("nosuchkind 下載失敗")).Count()
                                             Return New Object() {IO.File.ReadAllText(file), IO.File.Exists(file & ".download"), errors}
                                         Finally
                                             If before Is Nothing Then IO.File.Delete(file) Else IO.File.WriteAllBytes(file, before)
                                         End Try
                                     End Function)
        Assert.Equal(OldList, result(0))
        Assert.False(CBool(result(1)))
        Assert.Equal(1, CInt(result(2)))
    End Sub

    ' 切換國內 / 海外商品：商品選單選在模式的預設商品（國內為 TMF），不是清單的第一個
    <Fact>
    Public Sub SwitchToDomestic_SelectsDefaultProduct()
        Dim selected = CTTradingUi.Run(Function(f)
                                           ' The test does not write this file itself; it is
                                           ' snapshotted and restored so the shared DB folder ends
                                           ' as it started.
                                           Dim file = Application.StartupPath & "/DB/UserSettlementNew"
                                           Dim before = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), Nothing)
                                           Try
                                               ' A fresh module instance, disposed by Using, keeps
                                               ' the shared default CTTradingModule2 untouched.
                                               Using m As New CTTradingModule2()
                                                   m.CreateSettlementTable()
                                                   ' CreateFProduct must come before
                                                   ' FillDomesticProducts, which reads the dt_FProduct
                                                   ' field and adds rows to it.
                                                   m.CreateFProduct()
                                                   FillDomesticProducts(m)
                                                   m.Show()
                                                   ' Pumping the message loop lets handlers queued
                                                   ' during Show finish before the buttons are clicked.
                                                   For i = 1 To 10 : Application.DoEvents() : Next
                                                   ' Switching to overseas and then back makes the
                                                   ' domestic selection come from the switch. The
                                                   ' expected TMF is the third row, not TXF, which is
                                                   ' first.
                                                   CTTradingUi.Click(m.Btn_FFProduct)
                                                   CTTradingUi.Click(m.Btn_FProduct)
                                                   Return CStr(m.ComboBox_Product.SelectedValue)
                                               End Using
                                           Finally
                                               If before Is Nothing Then IO.File.Delete(file) Else IO.File.WriteAllBytes(file, before)
                                           End Try
                                       End Function)
        Assert.Equal("TMF", selected)
    End Sub

    ' 換倉清單：海外群組沒有換倉資料時依海外換倉明細建立（換倉時間 21:00）；
    ' 之後為國內群組接續下一個月時，即使畫面顯示海外交易所，換倉時間仍為 13:25
    <Fact>
    Public Sub SettlementList_OverseasGroupUsesOverseasList_DomesticAppendKeepsDomesticTime()
        ' Next year keeps every contract month in the future; a run in year N builds months such
        ' as (N+1)03 and (N+1)06.
        Dim year = Date.Today.Year + 1
        Dim result = CTTradingUi.Run(Function(f)
                                         Dim file = Application.StartupPath & "/DB/UserSettlementNew"
                                         Dim before = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), Nothing)
                                         Try
                                             CTTradingUi.AddGroup(f, "海外換倉群組")
                                             CTTradingUi.AddGroup(f, "國內換倉群組")
                                             Dim groups = CType(CTTradingUi.Field(f, "dt_Group_Signal"), DataTable)
                                             ' Rows.Find needs a primary key, so dt_Group_Signal
                                             ' is keyed by group name; an unknown name gives
                                             ' Nothing.
                                             Dim overseas = groups.Rows.Find("海外換倉群組")
                                             ' AddGroup builds both groups from a TXF strategy, so
                                             ' only the overseas one is switched to market OF,
                                             ' exchange CBOT, product MYM.
                                             overseas("市場") = "OF" : overseas("交易所") = "CBOT" : overseas("商品") = "MYM"
                                             Using m As New CTTradingModule2()
                                                 m.CreateSettlementTable()
                                                 m.CreateFProduct()
                                                 FillDomesticProducts(m)
                                                 ModuleTable(m, "dt_FFProduct").Clear()
                                                 ModuleTable(m, "dt_FFProduct").Rows.Add("1", "CBOT", "芝加哥期交所", "MYM", "微型道瓊")
                                                 Dim ofList = ModuleTable(m, "dt_OFSettlementList")
                                                 ofList.Clear()
                                                 ' Ten positional values per row. The exchange,
                                                 ' product and contract month are what the settlement
                                                 ' rows are built from, as the expected "(year)03
                                                 ' 21:00" output shows.
                                                 ofList.Rows.Add("1", "CBOT", "MYM", $"{year}03", "N", "N", $"{year}/03/20", "0", "N", "0")
                                                 ofList.Rows.Add("2", "CBOT", "MYM", $"{year}06", "N", "N", $"{year}/06/18", "0", "N", "0")
                                                 ' The domestic group is handled before the overseas
                                                 ' one; each call builds settlement rows for the
                                                 ' named group only.
                                                 m.HandleSettlementData("國內換倉群組")
                                                 m.HandleSettlementData("海外換倉群組")
                                                 ' The row for the domestic group is passed in. The
                                                 ' newest of its rows is expected to keep the
                                                 ' domestic time 13:25, even though the module last
                                                 ' handled the overseas group.
                                                 m.CreateSettlementOnlyLastOne(groups.Rows.Find("國內換倉群組"))
                                                 Dim settlement = ModuleTable(m, "dt_Settlement")
                                                 ' Ascending by 合約月份, each overseas row becomes
                                                 ' "month time", so the expected string lists 03
                                                 ' before 06.
                                                 Dim ofRows = settlement.Select("群組名稱='海外換倉群組'", "合約月份 ASC").Select(Function(r) r("合約月份").ToString() & " " & r("換倉時間").ToString())
                                                 ' The newest domestic row by 換倉日期 is taken as the
                                                 ' appended month; First throws if the group has no
                                                 ' rows.
                                                 Dim appended = settlement.Select("群組名稱='國內換倉群組'", "換倉日期 DESC").First()
                                                 Return New Object() {String.Join(",", ofRows), appended("換倉時間").ToString()}
                                             End Using
                                         Finally
                                             If before Is Nothing Then IO.File.Delete(file) Else IO.File.WriteAllBytes(file, before)
                                         End Try
                                     End Function)
        Assert.Equal($"{year}03 21:00,{year}06 21:00", result(0))
        Assert.Equal("13:25", result(1))
    End Sub
End Class

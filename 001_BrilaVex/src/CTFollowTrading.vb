''' <summary>
''' Keeps a follow list in a DataTable with a 序號 primary key, shows it in a grid through
''' BindingSource_FollowList, and stores it as XML in the DB folder under the startup path. It also
''' writes comma-separated text files into each entry's output folder. The collapsible panel adds or
''' edits rows: CheckFunStatus validates, then SetUpdateExchajge picks SetAdd or SetEdit from
''' Btn_Add's caption and saves. Account quantities arrive through the SeteToroFun methods and pass
''' to SeteToro, which finds the first list row whose symbol code is a prefix of the incoming symbol
''' and hands it to SetText. dt_FollowList is Nothing until CreateModuleTable has built it, so every
''' list method depends on that call.
''' </summary>
Public Class CTFollowTrading
    ''' <summary>
    ''' Holds the scroll helper's update and dispose callbacks once EnsureScrollBars registers them,
    ''' and is disposed together with the form.
    ''' </summary>
    Private ReadOnly ScrollLifecycle As New Guna2ScrollLifecycle()
    ''' <summary>
    ''' Set after the first registration, so later calls to EnsureScrollBars only request a refresh
    ''' and never build a second helper.
    ''' </summary>
    Private ScrollBarsInitialized As Boolean
    Private vScrollHelper_FollowTrading As Guna.UI2.WinForms.Helpers.DataGridViewScrollHelper

    ''' <summary>
    ''' Stays False until the first Shown event, so the Move handler ignores position changes made
    ''' while the form is still loading.
    ''' </summary>
    Dim ActionGo As Boolean = False

    Private dt_FollowList As DataTable
    Dim TextXML_FollowList As String = "UserFollowList"  '交易清單名稱
    Dim Str As String = "" '字串用
    Dim Dir As String = Application.StartupPath & "\"
    ''' <summary>
    ''' Holds the 序號 value copied from grid cell 6 on double-click, which SetEdit then passes to
    ''' Rows.Find.
    ''' </summary>
    Dim EditingRowKey As String = 0
    ''' <summary>
    ''' The Move handler syncs the other windows only when this flag and ActionGo are both True; it
    ''' is set from outside through SetMoveStatus.
    ''' </summary>
    Private MoveStatus As Boolean = False
    ''' <summary>
    ''' Set to True just before ReadXml and cleared only if ReadXml returns, so a read that throws
    ''' leaves it True and SaveDataTable then refuses to write.
    ''' </summary>
    Private ListLoadFailed As Boolean = False
    Private Sub CTFollowTrading_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' 42 is the collapsed panel height and 220 the expanded one, matching Btn_DownUp_Click and
        ' the double-click handler.
        Panel_Add.Height = 42
        ' Restores the output folder saved by TB_AutoBackPath_IconRightClick; SetAdd and the
        ' SetAdd overload copy it into each new row.
        TB_AutoBackPath.Text = My.Settings.FollowTrading_Output
    End Sub

    Private Sub CTFollowTrading_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ActionGo = True
        EnsureScrollBars()
    End Sub

    ''' <summary>
    ''' The first call builds the helper that links the grid to the vertical bar, registers its
    ''' update and dispose callbacks, and refreshes at once. Every later call only queues a refresh.
    ''' </summary>
    Private Sub EnsureScrollBars()
        If ScrollBarsInitialized Then
            RequestScrollBarRefresh()
            Return
        End If

        vScrollHelper_FollowTrading = New Guna.UI2.WinForms.Helpers.DataGridViewScrollHelper(DataGridView_FollowTrading, Guna2VScrollBar_FollowTrading, True)

        ScrollLifecycle.Register(
            Sub()
                vScrollHelper_FollowTrading.UpdateScrollBar()
            End Sub,
            Sub()
                vScrollHelper_FollowTrading.Dispose()
            End Sub
        )

        ScrollBarsInitialized = True
        ' An immediate refresh lets the bar match the rows that are already loaded, without
        ' waiting for a resize.
        ScrollLifecycle.RefreshNow()
    End Sub

    Private Sub RequestScrollBarRefresh()
        ScrollLifecycle.RequestRefresh(Me)
    End Sub

    Private Sub DataGridView_FollowTrading_Resize(sender As Object, e As EventArgs) Handles DataGridView_FollowTrading.Resize
        ' A resize changes how many rows fit in view, so the bar's range has to be recalculated.
        RequestScrollBarRefresh()
    End Sub

    Private Sub CTFollowTrading_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ScrollLifecycle.Dispose()
    End Sub

#Region "功能函數 + 檔案目錄-刪除函數 + 檔案目錄-打開函數 + 檔案目錄-打開函數(MT) + 選擇路徑對話方塊 + 排成清單功能"

#Region "創建常駐資料清單 CreateModuleTable "
    ''' <summary>
    ''' Builds the schema first and then reads the XML into it, so the file only has to carry data.
    ''' The whole body sits in one Try with an empty Catch, so a failure in ReadXml also skips the
    ''' binding and SeteToroModel.
    ''' </summary>
    Sub CreateModuleTable()
        Try
            dt_FollowList = New DataTable("UserFollowList")
            With dt_FollowList
                .Columns.Add("跟單名稱", System.Type.GetType("System.String"))
                .Columns.Add("商品代碼", System.Type.GetType("System.String"))
                .Columns.Add("輸出位置", System.Type.GetType("System.String"))
                .Columns.Add("最大口數", System.Type.GetType("System.String"))
                .Columns.Add("刪除Img", System.Type.GetType("System.Byte[]"))
                ' SetAdd fills this key with a 14-digit yyyyMMddHHmmss stamp. Two rows added
                ' within the same second get the same key, so Rows.Add throws a constraint error,
                ' which SetAdd swallows.
                .Columns.Add("序號", System.Type.GetType("System.Int64"))
                .PrimaryKey = New DataColumn() {.Columns("序號")}
            End With
            If My.Computer.FileSystem.FileExists(Application.StartupPath & "/DB/" & TextXML_FollowList) Then
                ListLoadFailed = True
                dt_FollowList.ReadXml(Application.StartupPath & "/DB/" & TextXML_FollowList)
                ListLoadFailed = False
            End If
            ' Binding through the BindingSource lets SetSearch filter the grid without touching
            ' the table.
            BindingSource_FollowList.DataSource = dt_FollowList
            SeteToroModel()
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "MT清單寫入 SaveDataTable"
    Sub SaveDataTable()
        ' The DB folder must already exist. This write has no Catch, so a failure reaches the
        ' caller.
        ' A list file that could not be read is left as it is on disk.
        If ListLoadFailed Then Exit Sub
        ' Rows marked Deleted by the grid's delete column are left out of the written XML, so a
        ' delete takes effect on disk here.
        dt_FollowList.WriteXml(Application.StartupPath & "/DB/" & TextXML_FollowList)
    End Sub
#End Region


    Private Sub Btn_BackPage_Click(sender As Object, e As EventArgs) Handles Btn_BackPage.Click
        CloseFrom(True)
    End Sub

    ''' <summary>
    ''' With OpacitySwitch True the overlay is hidden first. The main form is brought to the front
    ''' only when the overlay ends up hidden.
    ''' </summary>
    Sub CloseFrom(ByVal OpacitySwitch As Boolean)
        If OpacitySwitch Then
            CTOpacityScreen.Hide()
        End If
        Me.Opacity = 0
        Me.Hide()
        If CTOpacityScreen.Visible <> True Then
            CTTrading.SetBringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Select() with no filter returns only current rows, so deleted rows are not counted. The
    ''' timer is started here but stopped by its own Tick, so each call with a non-empty list causes
    ''' one export.
    ''' </summary>
    Sub SeteToroModel()
        CTTrading.Btn_eToro.Visible = dt_FollowList.Select().Count > 0
        If dt_FollowList.Select().Count > 0 Then Timer_CheckFollow.Start()     '跟單清單使用中，輸出帳戶庫存
    End Sub
#Region "按下新增按鈕"
    Private Sub Btn_DownUp_Click(sender As Object, e As EventArgs) Handles Btn_DownUp.Click
        ' Checked True expands the panel. Checked False collapses it and resets the fields to add
        ' mode, which ends any edit in progress.
        Select Case Btn_DownUp.Checked
            Case True
                Panel_Add.Height = 220
                Btn_DownUp.Text = "關閉"
                Btn_DownUp.Image = My.Resources.arrow_down_line
            Case False
                Panel_Add.Height = 42
                Btn_DownUp.Text = "新增/編輯"
                Btn_DownUp.Image = My.Resources.arrow_up_line
                Call SetAddINI()
        End Select
    End Sub
#End Region


    ''' <summary>
    ''' Forces the collapsed, unchecked state directly, without going through Btn_DownUp_Click.
    ''' </summary>
    Sub SetLoadINI()
        Panel_Add.Height = 42
        Btn_DownUp.Checked = False
        Btn_DownUp.Text = "新增/編輯"
        Btn_DownUp.Image = My.Resources.arrow_up_line
        Call SetAddINI()
    End Sub

    ''' <summary>
    ''' Returns the panel to add mode and re-enables the two fields that the double-click edit
    ''' disables. TB_AutoBackPath keeps its text, because it holds the saved output folder.
    ''' </summary>
    Sub SetAddINI()
        Btn_Add.Text = "新增"

        TB_FollowName.Text = ""
        TB_SymbName.Text = ""
        TB_MaxQty.Text = ""


        Label_ErrorMasg1.Visible = False
        Label_ErrorMasg2.Visible = False
        Label_ErrorMasg3.Visible = False

        TB_FollowName.Enabled = True
        TB_AutoBackPath.Enabled = True
    End Sub


    Private Sub TB_SerachSymb_KeyUp(sender As Object, e As KeyEventArgs) Handles TB_SerachSymb.KeyUp
        SetSearch()
    End Sub

    Sub SetSearch()
        Try
            ' The search text is escaped by CTTrading.EscapeLikeValue before it goes into the LIKE
            ' pattern. An empty box gives '%%', which shows every row. If setting the filter
            ' throws, the previous filter stays in effect.
            BindingSource_FollowList.Filter = $"convert(商品代碼, 'System.String') Like '%{CTTrading.EscapeLikeValue(TB_SerachSymb.Text)}%' "

        Catch ex As Exception

        End Try
    End Sub

    Private Sub DataGridView_FollowTrading_RowStateChanged(sender As Object, e As DataGridViewRowStateChangedEventArgs) Handles DataGridView_FollowTrading.RowStateChanged
        Try
            ' Writes a 1-based row number into column 0 each time a row's state changes, so the
            ' row at index 0 shows 1.
            If e.Row.Index >= 0 Then
                DataGridView_FollowTrading.Rows(e.Row.Index).Cells(0).Value = e.Row.Index + 1
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' On success the error labels are hidden, because a failed attempt before this one may have
    ''' left one of them visible.
    ''' </summary>
    Private Sub Btn_Add_Click(sender As Object, e As EventArgs) Handles Btn_Add.Click
        If CheckFunStatus() <> True Then
            Exit Sub
        End If
        Call SetUpdateExchajge()
        Label_ErrorMasg1.Visible = False
        Label_ErrorMasg2.Visible = False
        Label_ErrorMasg3.Visible = False
    End Sub


    ''' <summary>
    ''' Uppercases and trims the name and symbol back into their text boxes, then checks name,
    ''' symbol, empty quantity and integer quantity in that order. It stops at the first failure and
    ''' shows only that label. For example, "3" passes and "3.5" fails TryParse. An exception leaves
    ''' the result True.
    ''' </summary>
    Function CheckFunStatus() As Boolean
        CheckFunStatus = True
        Try
            TB_FollowName.Text = UCase(TB_FollowName.Text.Trim)
            TB_SymbName.Text = UCase(TB_SymbName.Text.Trim)

            If TB_FollowName.Text = "" Then
                Label_ErrorMasg1.Visible = True
                Label_ErrorMasg1.Text = "交易所資料不可為空"
                CheckFunStatus = False
                Exit Function
            End If

            If TB_SymbName.Text = "" Then
                Label_ErrorMasg2.Visible = True
                Label_ErrorMasg2.Text = "商品代碼資料不可為空"
                CheckFunStatus = False
                Exit Function
            End If


            If TB_MaxQty.Text = "" Then
                Label_ErrorMasg3.Visible = True
                Label_ErrorMasg3.Text = "商品下單上限必須填寫"
                CheckFunStatus = False
                Exit Function
            End If

            Dim value As Integer
            If Int32.TryParse(TB_MaxQty.Text, value) <> True Then
                Label_ErrorMasg3.Visible = True
                Label_ErrorMasg3.Text = "商品下單上限必須是數字"
                CheckFunStatus = False
                Exit Function
            End If

        Catch ex As Exception

        End Try
    End Function

    Sub SetUpdateExchajge()
        ' The caption is set to "新增" by SetAddINI and to "編輯" by the double-click handler.
        ' SaveDataTable runs in both cases, even when SetAdd or SetEdit swallowed an error.
        Select Case Btn_Add.Text
            Case "新增"
                Call SetAdd()
            Case "編輯"
                Call SetEdit()
        End Select
        SaveDataTable()
    End Sub

    ''' <summary>
    ''' Adds a row from the text boxes, resets the form and shows the success banner. It then writes
    ''' the entry's first text file with quantity 0, tells the main form, and refreshes the visible
    ''' button and the timer.
    ''' </summary>
    Sub SetAdd()
        Try

            Dim newRow As DataRow
            Dim imageConverter As New System.Drawing.ImageConverter  '圖片
            newRow = dt_FollowList.NewRow
            newRow("跟單名稱") = TB_FollowName.Text
            newRow("商品代碼") = TB_SymbName.Text
            ' The backslash is added here because every file path is later built as folder plus
            ' name plus ".txt", with no separator in between.
            newRow("輸出位置") = TB_AutoBackPath.Text & "\"
            newRow("最大口數") = TB_MaxQty.Text
            ' The delete icon is stored as bytes in the row, so the grid can show it in the 刪除Img
            ' column.
            newRow("刪除Img") = imageConverter.ConvertTo(My.Resources.delete_bin_fill_y, System.Type.GetType("System.Byte[]"))
            newRow("序號") = Now.ToString("yyyyMMddHHmmss")
            dt_FollowList.Rows.Add(newRow)
            SetAddINI()
            SetSuccessINI()

            ' The quantity starts at 0. The real holdings are written later, when an account
            ' update reaches SeteToro.
            SetText(newRow, newRow("商品代碼"), 0)
            CTTrading.SetUpdateAccFun("新增了一筆eToro訊號，【" & newRow("商品代碼") & "】更新帳戶資訊")
            SeteToroModel()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Only adds the row. It writes no text file, does not save the XML and leaves the form
    ''' unchanged.
    ''' </summary>
    Sub SetAdd(Exchang As String, symb As String, chinese As String, Remark As String)
        Try
            Dim newRow As DataRow
            Dim imageConverter As New System.Drawing.ImageConverter  '圖片
            newRow = dt_FollowList.NewRow
            newRow("跟單名稱") = Exchang
            newRow("商品代碼") = symb
            newRow("輸出位置") = TB_AutoBackPath.Text & "\"
            newRow("最大口數") = Remark
            newRow("刪除Img") = imageConverter.ConvertTo(My.Resources.delete_bin_fill_y, System.Type.GetType("System.Byte[]"))
            newRow("序號") = Now.ToString("yyyyMMddHHmmss")
            dt_FollowList.Rows.Add(newRow)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Changes only the name, symbol, folder and maximum quantity. TB_FollowName and
    ''' TB_AutoBackPath are disabled during an edit, so they carry back the grid values unchanged,
    ''' including the trailing backslash that SetAdd added to the folder.
    ''' </summary>
    Sub SetEdit()
        Try
            Dim dr_index As DataRow
            ' EditingRowKey holds the hidden 序號 of the double-clicked row. If that row is gone, nothing
            ' changes but the form still resets and the banner still shows.
            dr_index = dt_FollowList.Rows.Find(EditingRowKey)
            If dr_index IsNot Nothing Then  '有找到
                dr_index("跟單名稱") = TB_FollowName.Text
                dr_index("商品代碼") = TB_SymbName.Text
                dr_index("輸出位置") = TB_AutoBackPath.Text
                dr_index("最大口數") = TB_MaxQty.Text
                ' SetText(DataRow) reads the existing file. If that file is missing or short, the
                ' exception skips SetAddINI and SetSuccessINI, but the row's new values are
                ' already set.
                If Not CTTrading.GetIsOptionSymb(dr_index("商品代碼").ToString()) Then SetText(dr_index)
            End If
            SetAddINI()
            SetSuccessINI()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Option symbols that contain "/" produce no file, since "A/B" splits into 2 parts. Futures
    ''' symbols go to the 30-field writer. Any error is logged, not rethrown.
    ''' </summary>
    Sub SetText(mydt As DataRow, symb As String, Qty As Int16)
        Try
            Dim type As Boolean = CTTrading.GetIsOptionSymb(symb)
            Select Case type
                Case False
                    SetWriteText_F(mydt, Qty)
                Case True
                    If symb.Split("/").Count > 1 Then Exit Sub
                    SetWriteText_OP(mydt, symb, Qty)
            End Select

        Catch ex As Exception
            CTTrading.Log_Add("異常", "eToro輸出文字檔事件，" & ex.Message, True, True)
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites the file named after 跟單名稱 in the row's folder. Only the symbol, 1 at position 4,
    ''' the maximum and current quantities and the name carry values; every other field is 0.
    ''' </summary>
    Sub SetWriteText_F(mydt As DataRow, Qty As Int16)
        Dim sname As String = mydt("商品代碼")
        Dim [When] As String = 0
        Dim lang As String = 0
        Dim Exchange As String = mydt("跟單名稱")
        Dim Rank As String = 1
        Dim MaxQty As String = mydt("最大口數")
        Dim CurentQty As String = Qty
        Dim AlreadyClosed As String = 0
        Dim Leverage As String = 0
        Dim Field9 As String = 0
        Dim Field10 As String = 0
        Dim Field11 As String = 0
        Dim Field12 As String = 0
        Dim Contact As String = 0
        Dim Field14 As String = 0
        Dim quoteUpdate As String = 0
        Dim Field16 As String = 0
        Dim Field17 As String = 0
        Dim Field18 As String = 0
        Dim Field19 As String = 0
        Dim Field20 As String = 0
        Dim Ver As String = 0
        Dim Field22 As String = 0
        Dim Field23 As String = 0
        Dim Field24 As String = 0
        Dim Field25 As String = 0
        Dim Field26 As String = 0
        Dim Field27 As String = 0
        Dim Field28 As String = 0
        Dim Field29 As String = 0

        ' There are exactly 30 placeholders, {0} to {29}, one per argument. SetText(DataRow) reads
        ' indices up to 29 from this same layout.
        Dim txtWrite As String = String.Format("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11},{12},{13},{14},{15},{16},{17},{18},{19},{20},{21},{22},{23},{24},{25},{26},{27},{28},{29}",
                                               sname,
                                               [When],
                                               lang,
                                               Exchange,
                                               Rank,
                                               MaxQty,
                                               CurentQty,
                                               AlreadyClosed,
                                               Leverage,
                                               Field9,
                                               Field10,
                                               Field11,
                                               Field12,
                                               Contact,
                                               Field14,
                                               quoteUpdate,
                                               Field16,
                                               Field17,
                                               Field18,
                                               Field19,
                                               Field20,
                                               Ver,
                                               Field22,
                                               Field23,
                                               Field24,
                                               Field25,
                                               Field26,
                                               Field27,
                                               Field28,
                                               Field29)
        My.Computer.FileSystem.WriteAllText(String.Format("{0}{1}.txt", mydt("輸出位置"), Exchange), txtWrite, False)

    End Sub
    ''' <summary>
    ''' Writes an 11-field line with Field4 and Field5 each used twice. Errors are swallowed.
    ''' </summary>
    Sub SetWriteText_F_byLitePro(mydt As DataRow, Qty As Int16)
        Try
            Dim Symb As String = mydt("商品代碼")
            Dim Exchange As String = mydt("跟單名稱")
            Dim Field2 As String = 0
            Dim Field3 As String = 0
            Dim Field4 As String = 0
            Dim lang As String = 0
            Dim Field8 As String = 0
            Dim Field5 As String = 0
            Dim Field10 As String = 0
            Dim txtWrite As String = String.Format("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10}",
                                                   Symb,
                                                   Exchange,
                                                   Field2,
                                                   Field3,
                                                   Field4,
                                                   Field5,
                                                   Field4,
                                                   lang,
                                                   Field8,
                                                   Field5,
                                                   Field10)
            My.Computer.FileSystem.WriteAllText(String.Format("{0}{1}.txt", mydt("輸出位置"), Exchange), txtWrite, False)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Names the file after the symbol and not after 跟單名稱, so each option symbol matched to one
    ''' entry gets its own two-field file.
    ''' </summary>
    Sub SetWriteText_OP(mydt As DataRow, symb As String, Qty As Int16)
        Dim SymbCode As String = symb
        Dim CurentQty As String = Qty
        Dim txtWrite As String = String.Format("{0},{1}",
                                               SymbCode,
                                               CurentQty)
        My.Computer.FileSystem.WriteAllText(String.Format("{0}{1}.txt", mydt("輸出位置"), SymbCode), txtWrite, False)
    End Sub

    ''' <summary>
    ''' Rewrites an existing 30-field file, replacing only index 0 with the symbol, index 3 with the
    ''' name and index 5 with the maximum. Index 6, the current quantity, is kept. For example, a
    ''' maximum changed from 5 to 8 turns ",1,5,3," into ",1,8,3,". A file with fewer than 30 fields
    ''' throws IndexOutOfRangeException to the caller.
    ''' </summary>
    Sub SetText(mydt As DataRow)
        Dim Symb As String = mydt("商品代碼")
        Dim exchg As String = mydt("跟單名稱")
        Dim Maxqty As String = mydt("最大口數")

        Dim TextData As String() = My.Computer.FileSystem.ReadAllText(String.Format("{0}{1}.txt", mydt("輸出位置"), exchg)).Split(",")

        Dim tickBase As String = TextData(1)
        Dim Tick As String = TextData(2)
        Dim Entry As String = TextData(4)
        Dim Exit1 As String = TextData(6)
        Dim Pnl As String = TextData(7)
        Dim Qty As String = TextData(8)
        Dim Action As String = TextData(9)
        Dim R As String = TextData(10)
        Dim Ts As String = TextData(11)


        Dim Field12 As String = TextData(12)
        Dim Field13 As String = TextData(13)
        Dim Field14 As String = TextData(14)
        Dim Field15 As String = TextData(15)
        Dim Field16 As String = TextData(16)
        Dim Field17 As String = TextData(17)
        Dim Field18 As String = TextData(18)
        Dim Field19 As String = TextData(19)
        Dim Field20 As String = TextData(20)
        Dim Field21 As String = TextData(21)
        Dim Field22 As String = TextData(22)
        Dim Field23 As String = TextData(23)
        Dim Field24 As String = TextData(24)
        Dim Field25 As String = TextData(25)
        Dim Field26 As String = TextData(26)
        Dim Field27 As String = TextData(27)
        Dim Field28 As String = TextData(28)
        Dim Field29 As String = TextData(29)

        Dim txtWrite = String.Format("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10},{11},{12},{13},{14},{15},{16},{17},{18},{19},{20},{21},{22},{23},{24},{25},{26},{27},{28},{29}",
                                     Symb, tickBase, Tick, exchg, Entry, Maxqty, Exit1, Pnl, Qty, Action, R, Ts,
                                     Field12, Field13, Field14, Field15, Field16, Field17, Field18, Field19, Field20, Field21,
                                     Field22, Field23, Field24, Field25, Field26, Field27, Field28, Field29)

        My.Computer.FileSystem.WriteAllText(String.Format("{0}{1}.txt", mydt("輸出位置"), exchg), txtWrite, False)

    End Sub


    ''' <summary>
    ''' Rebuilds the 11-field layout. The row's maximum goes to positions 5 and 9, TextData(4) to
    ''' positions 4 and 6, and TextData(5), (6) and (8) shift to positions 7, 8 and 10.
    ''' </summary>
    Sub SetText_byLitePro(mydt As DataRow)
        Try
            Dim Symb As String = mydt("商品代碼")
            Dim exchg As String = mydt("跟單名稱")

            Dim TextData As String() = My.Computer.FileSystem.ReadAllText(String.Format("{0}{1}.txt", mydt("輸出位置"), exchg)).Split(",")
            Dim Tick As String = TextData(2)
            Dim Entry As String = TextData(3)
            Dim Entry1 As String = TextData(4)
            Dim Exit1 As String = TextData(5)
            Dim PNL As String = TextData(6)
            Dim Qty As String = mydt("最大口數")
            Dim Action As String = TextData(8)
            Dim txtWrite As String = String.Format("{0},{1},{2},{3},{4},{5},{6},{7},{8},{9},{10}",
                                                   Symb, exchg, Tick, Entry, Entry1, Qty, Entry1, Exit1, PNL, Qty, Action)
            My.Computer.FileSystem.WriteAllText(String.Format("{0}{1}.txt", mydt("輸出位置"), exchg), txtWrite, False)


        Catch ex As Exception

        End Try
    End Sub




    ''' <summary>
    ''' The banner stays visible until the first tick of Timer_Seccuss.
    ''' </summary>
    Sub SetSuccessINI()
        Btn_Success.Visible = True
        Timer_Seccuss.Start()
    End Sub

    Private Sub Timer_Seccuss_Tick(sender As Object, e As EventArgs) Handles Timer_Seccuss.Tick
        Timer_Seccuss.Stop()
        Btn_Success.Visible = False
    End Sub

    Private Sub TB_AutoBackPath_IconRightClick(sender As Object, e As EventArgs) Handles TB_AutoBackPath.IconRightClick
        Try
            Dim FolderBro As New FolderBrowserDialog
            ' A cancelled dialog leaves the path as it was. A new path is saved to settings for
            ' later adds, but existing rows keep their own stored folders.
            Dim Result As Int16 = FolderBro.ShowDialog()
            If Result = DialogResult.OK Then
                TB_AutoBackPath.Text = FolderBro.SelectedPath
                My.Settings.FollowTrading_Output = TB_AutoBackPath.Text
            End If
        Catch ex As Exception
            CTTrading.Log_Add("異常", "設定資料夾位置，" & ex.Message, True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the account row by its primary key and exports 庫存 plus updateQty, so 3 with -1 exports
    ''' 2. A sum outside the Int16 range, or an account table without a key, throws and is logged.
    ''' </summary>
    Sub SeteToroFun1(accList As DataTable, sSymbCode As String, updateQty As Int16)
        Try
            Dim dr_index As DataRow
            dr_index = accList.Rows.Find(sSymbCode)
            If dr_index IsNot Nothing Then
                SeteToro(sSymbCode, dr_index("庫存") + updateQty, "e模式Fun1")
            End If
        Catch ex As Exception
            CTTrading.Log_Add("異常", "e模式Fun1，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the current 庫存 as it is, with no change applied.
    ''' </summary>
    Sub SeteToroFun2(accList As DataTable, sSymbCode As String)
        Try
            Dim dr_index As DataRow
            dr_index = accList.Rows.Find(sSymbCode)
            If dr_index IsNot Nothing Then
                SeteToro(sSymbCode, dr_index("庫存"), "e模式Fun2")
            End If
        Catch ex As Exception
            CTTrading.Log_Add("異常", "e模式Fun2，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' One Try wraps the whole loop, so a row whose 庫存 does not convert to Int16 stops the export
    ''' of every row after it.
    ''' </summary>
    Sub SeteToroFun3(accList As DataTable)
        Try
            For Each accRow As DataRow In accList.Rows
                Dim symbol As String = accRow("代碼").ToString()
                Dim quantity As String = accRow("庫存").ToString()
                SeteToro(symbol, quantity, "e模式Fun3")
            Next
        Catch ex As Exception
            CTTrading.Log_Add("異常", "e模式Fun3，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Behaves the same as SeteToroFun3 except for the note text. The timer uses this one.
    ''' </summary>
    Sub SeteToroFun4(accList As DataTable)
        Try
            For Each accRow As DataRow In accList.Rows
                Dim symbol As String = accRow("代碼").ToString()
                Dim quantity As String = accRow("庫存").ToString()
                SeteToro(symbol, quantity, "e模式Fun4")
            Next
        Catch ex As Exception
            CTTrading.Log_Add("異常", "e模式Fun4，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the first list row, in table order, whose code is a prefix of symb. With entries "AB"
    ''' then "ABC", the symbol "ABC1" goes to "AB". An empty code would match every symbol.
    ''' </summary>
    Sub SeteToro(symb As String, Qty As Int16, myNote As String)
        Try
            For Each itemDR As DataRow In dt_FollowList.Rows
                ' Reading a field of a Deleted row throws, so rows removed through the grid but
                ' still in the table are skipped.
                If itemDR.RowState = DataRowState.Deleted Then Continue For
                Dim CompareSymb As String = itemDR("商品代碼").ToString()
                If symb.StartsWith(CompareSymb) Then
                    SetText(itemDR, symb, Qty)
                    Exit For
                End If
            Next
        Catch ex As Exception
            CTTrading.Log_Add("異常", "e模式SeteToro，" & ex.Message, False, True)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same prefix match as SeteToro but deletes the file named after the incoming symbol,
    ''' the name SetWriteText_OP uses. A missing file throws and is logged.
    ''' </summary>
    Sub SeteToroDel(symb As String)
        Try
            For Each result As DataRow In dt_FollowList.Rows
                If result.RowState = DataRowState.Deleted Then Continue For
                Dim CompareSymb As String = result("商品代碼").ToString()
                If symb.StartsWith(CompareSymb) Then
                    My.Computer.FileSystem.DeleteFile(result("輸出位置") & symb & ".txt")
                    Exit For
                End If
            Next
        Catch ex As Exception
            CTTrading.Log_Add("異常", "刪除eToro更新文字檔，" & ex.Message, False, True)
        End Try
    End Sub
#End Region


#Region "定時執行"
#Region "定時，檢查跟單清單"
    ''' <summary>
    ''' Stopping first makes each Start produce exactly one export of all account rows.
    ''' </summary>
    Private Sub Timer_CheckFollow_Tick(sender As Object, e As EventArgs) Handles Timer_CheckFollow.Tick

        Timer_CheckFollow.Stop()
        Try
            SeteToroFun4(CTTrading.GetAccountList())

        Catch ex As Exception

        End Try

    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Select() skips Deleted rows, so this counts only live entries.
    ''' </summary>
    Function GetFollowCount() As Int16
        GetFollowCount = dt_FollowList.Select().Count
    End Function

    ''' <summary>
    ''' Doubles quotes for the filter expression. Unlike SeteToro, the match is exact, and a symbol
    ''' with no row throws IndexOutOfRangeException to the caller.
    ''' </summary>
    Function GetFollowURL(symb As String) As String
        GetFollowURL = dt_FollowList.Select("商品代碼='" & symb.Replace("'", "''") & "'")(0)("輸出位置").ToString
    End Function

    Private Sub DataGridView_FollowTrading_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView_FollowTrading.CellContentClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            Select Case e.ColumnIndex
                ' Column 5 shows the delete icon and cell 6 holds the hidden 序號 key. Delete only
                ' marks the row, so SaveDataTable and SeteToroModel then see it as removed. No
                ' output file is removed here.
                Case 5 '刪除
                    Dim dr_index As DataRow
                    dr_index = dt_FollowList.Rows.Find(DataGridView_FollowTrading.Rows(e.RowIndex).Cells(6).Value)

                    If dr_index IsNot Nothing Then  '有找到
                        dr_index.Delete()
                    End If

                    Call SaveDataTable()
                    Call SeteToroModel()


            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads cells 1 to 4 into the panel and the key from cell 6, then locks the name and folder.
    ''' The "編輯" caption routes the next Btn_Add click to SetEdit.
    ''' </summary>
    Private Sub DataGridView_FollowTrading_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView_FollowTrading.CellContentDoubleClick
        If e.RowIndex = -1 Then Exit Sub

        Panel_Add.Height = 220
        Btn_DownUp.Text = "關閉"
        Btn_DownUp.Image = My.Resources.arrow_down_line

        With DataGridView_FollowTrading.Rows(e.RowIndex)
            TB_FollowName.Text = .Cells(1).Value
            TB_SymbName.Text = .Cells(2).Value
            TB_AutoBackPath.Text = .Cells(3).Value
            TB_MaxQty.Text = .Cells(4).Value
            EditingRowKey = .Cells(6).Value


            TB_FollowName.Enabled = False
            TB_AutoBackPath.Enabled = False

        End With
        Btn_Add.Text = "編輯"
    End Sub

    Private Sub CTFollowTrading_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        CTTrading.BringToFront()
    End Sub

    Private Sub CTFollowTrading_Move(sender As Object, e As EventArgs) Handles MyBase.Move
        If Not ActionGo Then Exit Sub
        If MoveStatus = False Then Exit Sub

        ' Places the overlay and the main form so that this form sits pnMenu width + 6 to the
        ' right and pnHeader height + 3 below them. With this form at (500,200), a menu 200 wide
        ' and a header 60 high, both move to (294,137).
        CTOpacityScreen.Location = New Point(Me.Location.X - (CTTrading.pnMenu.Width + 6), Me.Location.Y - (CTTrading.pnHeader.Height + 3))
        CTTrading.Location = CTOpacityScreen.Location


    End Sub

    ''' <summary>
    ''' The Move handler reads this flag, so syncing stays off until outside code turns it on.
    ''' </summary>
    Sub SetMoveStatus(value As Boolean)
        MoveStatus = value
    End Sub

End Class

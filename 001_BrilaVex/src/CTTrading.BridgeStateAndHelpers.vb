' Holds bridge state types and a set of form helpers for the trading window. BridgeSourceState
' groups one source's strategy names with a pending set that is tagged by channel and generation.
' BridgeSharedCodeNoticeStore keeps a bounded, de-duplicated list of SHA-256 hashes of notice keys
' in a state file, so each key is reported once; TryRecord writes the file each time a new hash is
' added. Global exception handlers append to daily files under ErrLog, and LogHandler counts
' disconnect messages inside a 180 second window. The other helpers expose the form's tables, show
' help dialogs, check for simulated groups and count decimal places.
Imports System.IO
Imports System.Text
Imports System.Net.Http
Imports System.Threading
Imports System.Globalization
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports System.Runtime.CompilerServices
Imports Guna.UI2.WinForms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports MasterFutTrade.SqlCe.Provider
Imports MasterFutTrade.DataTable.Provider
Imports HZH_Controls.Controls
Imports MLSpdApi.SpdDataFormat
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports MaterialSkin


Partial Public Class CTTrading
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both collections compare strategy names with OrdinalIgnoreCase, so "ABC" and "abc" are one
    ''' entry. PendingGeneration starts at -1 until a caller sets it.
    ''' </summary>
    Private NotInheritable Class BridgeSourceState
        Public ReadOnly Strategies As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Public SourceName As String = String.Empty
        Public Channel As FenvodexBridgeSourceChannel
        Public ReadOnly PendingStrategies As New Dictionary(Of String, FenvodexBridgePosition)(
            StringComparer.OrdinalIgnoreCase
        )
        Public PendingOwner As FenvodexBridgeSourceChannel
        Public PendingGeneration As Long = -1
    End Class

    ''' <summary>
    ''' Only hashes are kept, never the keys. The list runs from oldest to newest, and trimming
    ''' depends on that order.
    ''' </summary>
    Private NotInheritable Class BridgeSharedCodeNoticeStore
        Private ReadOnly _stateDirectory As String
        Private ReadOnly _noticeHashes As New List(Of String)()

        ''' <summary>
        ''' Private, so instances come only from Load.
        ''' </summary>
        Private Sub New(stateDirectory As String)
            _stateDirectory = stateDirectory
        End Sub

        ''' <summary>
        ''' A Nothing directory gives an in-memory store that Save never writes. A missing file,
        ''' wrong header, bad line or read error each return an empty store, never partial data.
        ''' </summary>
        Public Shared Function Load(stateDirectory As String) As BridgeSharedCodeNoticeStore
            Dim store As New BridgeSharedCodeNoticeStore(stateDirectory)
            If stateDirectory Is Nothing Then
                Return store
            End If

            Try
                Dim noticeFilePath As String = Path.Combine(stateDirectory, BridgeSharedCodeNoticeFileName)
                If Not File.Exists(noticeFilePath) Then
                    Return store
                End If

                ' throwOnInvalidBytes makes malformed UTF-8 throw; the catch below then returns
                ' the empty store.
                Dim lines() As String = File.ReadAllLines(noticeFilePath, New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False, throwOnInvalidBytes:=True))
                ' The first line must match the header exactly, otherwise the whole file is
                ' ignored.
                If lines.Length = 0 OrElse Not String.Equals(lines(0), BridgeSharedCodeNoticeHeader, StringComparison.Ordinal) Then
                    Return store
                End If

                Dim loadedHashes As New List(Of String)()
                ' Blank lines are skipped. A single bad line discards every hash accepted so far,
                ' because the store returns before AddRange.
                For LineIndex As Integer = 1 To lines.Length - 1
                    If lines(LineIndex).Length = 0 Then Continue For
                    If Not IsNoticeHash(lines(LineIndex)) Then
                        Return store
                    End If
                    ' A duplicate keeps the position of its first occurrence.
                    If Not loadedHashes.Contains(lines(LineIndex)) Then
                        loadedHashes.Add(lines(LineIndex))
                    End If
                Next

                ' Trimming keeps the newest entries: if the limit were 3 and 5 hashes loaded,
                ' RemoveRange(0, 2) drops the two oldest.
                If loadedHashes.Count > MaximumBridgeSharedCodeNotices Then
                    loadedHashes.RemoveRange(0, loadedHashes.Count - MaximumBridgeSharedCodeNotices)
                End If
                store._noticeHashes.AddRange(loadedHashes)
            Catch ex As Exception
                Debug.WriteLine("橋接器同商品提醒紀錄讀取失敗，當作沒提醒過：" & ex.Message)
            End Try
            Return store
        End Function

        ''' <summary>
        ''' Returns True only the first time a key is seen while its hash is still retained, and
        ''' False on a repeat. Keys match by exact UTF-8 bytes, so case matters. Once a hash is
        ''' trimmed out, the same key returns True again. A failed Save is only logged, so the call
        ''' still returns True and memory keeps the entry.
        ''' </summary>
        Public Function TryRecord(noticeKey As String) As Boolean
            Dim noticeHash As String = ComputeNoticeHash(noticeKey)
            If _noticeHashes.Contains(noticeHash) Then
                Return False
            End If

            _noticeHashes.Add(noticeHash)
            If _noticeHashes.Count > MaximumBridgeSharedCodeNotices Then
                _noticeHashes.RemoveRange(0, _noticeHashes.Count - MaximumBridgeSharedCodeNotices)
            End If
            Save()
            Return True
        End Function

        ''' <summary>
        ''' Writes a temporary file and then swaps it in, so an interrupted write leaves the
        ''' previous file whole. No backup is kept, and Replace ignores metadata errors.
        ''' </summary>
        Private Sub Save()
            If _stateDirectory Is Nothing Then Return

            Dim temporaryPath As String = Nothing
            Try
                Directory.CreateDirectory(_stateDirectory)
                Dim noticeFilePath As String = Path.Combine(_stateDirectory, BridgeSharedCodeNoticeFileName)
                ' The GUID suffix keeps temporary names from colliding between saves.
                temporaryPath = noticeFilePath & ".tmp-" & Guid.NewGuid().ToString("N")
                Dim builder As New StringBuilder()
                builder.Append(BridgeSharedCodeNoticeHeader)
                builder.Append(ControlChars.CrLf)
                For Each noticeHash As String In _noticeHashes
                    builder.Append(noticeHash)
                    builder.Append(ControlChars.CrLf)
                Next

                File.WriteAllText(temporaryPath, builder.ToString(), New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False))
                If File.Exists(noticeFilePath) Then
                    File.Replace(temporaryPath, noticeFilePath, Nothing, True)
                Else
                    File.Move(temporaryPath, noticeFilePath)
                End If
            Catch ex As Exception
                Debug.WriteLine("橋接器同商品提醒紀錄寫入失敗：" & ex.Message)
            Finally
                ' Removes a temporary file left by a failed write or swap. After a successful
                ' Replace or Move it no longer exists.
                Try
                    If temporaryPath IsNot Nothing AndAlso File.Exists(temporaryPath) Then
                        File.Delete(temporaryPath)
                    End If
                Catch ex As Exception
                    Debug.WriteLine("橋接器同商品提醒暫存檔清理失敗：" & ex.Message)
                End Try
            End Try
        End Sub

        ''' <summary>
        ''' Produces 64 lowercase hex characters, the exact format IsNoticeHash accepts, so saved
        ''' lines reload.
        ''' </summary>
        Private Shared Function ComputeNoticeHash(noticeKey As String) As String
            Using hasher As SHA256 = SHA256.Create()
                Dim hashBytes As Byte() = hasher.ComputeHash(Encoding.UTF8.GetBytes(noticeKey))
                Return BitConverter.ToString(hashBytes).Replace("-", String.Empty).ToLowerInvariant()
            End Using
        End Function

        ''' <summary>
        ''' Accepts exactly 64 characters from 0-9 and a-f. Uppercase hex is rejected, which would
        ''' void the whole file on load.
        ''' </summary>
        Private Shared Function IsNoticeHash(value As String) As Boolean
            If value.Length <> 64 Then
                Return False
            End If
            For Each character As Char In value
                If (character < "0"c OrElse character > "9"c) AndAlso
                   (character < "a"c OrElse character > "f"c) Then
                    Return False
                End If
            Next
            Return True
        End Function
    End Class

    Public Class FenvodexPositionItem
        Public Property Id As String
        Public Property AccountId As String
        Public Property Market As String
        Public Property Exchange As String
        Public Property Commodity As String
        Public Property ContractMonth As String
        Public Property ProductCode As String
        Public Property AvgPrice As Decimal
        Public Property SignalQty As Integer
        Public Property StockQty As Integer
        Public Property DiffQty As Integer
        Public Property State As String
        Public Property SourceSeq As Long
        Public Property UpdatedAt As String
    End Class

#Region "2025/06/06 新增一個datatable 查詢設定檔時 只用一個datatable查詢就好"
#End Region
    Public Function GetSetExitStr() As Boolean
        ' True only while SetExitStr holds the logout text; MarkLoginSessionActive clears it.
        Return SetExitStr = "系統登出"
    End Function

    Public Sub MarkLoginSessionActive()
        ' Clearing the text makes GetSetExitStr return False. The screen-state update is skipped
        ' while _sync is Nothing.
        SetExitStr = String.Empty
        If _sync IsNot Nothing Then _sync.UpdateApScreenState("trading")
    End Sub

    '''Application ThreadeException 攔截全域未處理的例外錯誤
    Friend Sub Application_ThreadeException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        ' WriteLog swallows its own errors, so Application.Exit runs only if building the log text
        ' throws.
        Try
            Dim ex As Exception = e.Exception
            WriteLog(ex.Message & vbLf & vbLf & "ThreadeExcep Stack Trace:" & vbLf & ex.StackTrace)
        Catch ex As Exception
            Try
            Finally
                Application.Exit()
            End Try
        End Try
    End Sub

    ''' CurrentDomain UnhandledException 攔截全域未處理的例外錯誤
    Friend Sub CurrentDomain_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Try
            ' If ExceptionObject is not an Exception, CType throws and control goes to the exit
            ' path.
            Dim ex As Exception = CType(e.ExceptionObject, Exception)
            WriteLog(ex.Message & vbLf & vbLf & "Unhandled Stack Trace:" & vbLf & ex.StackTrace)
        Catch ex As Exception
            Try
            Finally
                Application.Exit()
            End Try
        End Try
    End Sub
    '將錯誤紀錄寫入檔案
    Private Sub WriteLog(ByVal str As String)
        Try
            If Not Directory.Exists("ErrLog") Then Directory.CreateDirectory("ErrLog")
            ' One file per day, opened in append mode. The relative path resolves against the
            ' current working directory.
            Using sw As StreamWriter = New StreamWriter("ErrLog\" & Date.Now.ToString("yyyy-MM-dd") & "ErrLog.txt", True)
                sw.WriteLine("***********************************************************************")
                sw.WriteLine(Date.Now.ToString("HH:mm:ss"))
                sw.WriteLine(str)
                sw.WriteLine("---------------------------------------------------------")
                sw.Close()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Lab_Title_Click(sender As Object, e As EventArgs) Handles Lab_Title.Click

    End Sub

    Private Sub Guna2CirclePictureBox1_Click(sender As Object, e As EventArgs) Handles Guna2CirclePictureBox1.Click

    End Sub

    ''' <summary>
    ''' The counters are Shared, so every caller updates one set under _lockObj.
    ''' </summary>
    Public Class LogHandler
        Private Shared _disconnectCount As Integer = 0
        Private Shared _lastDisconnectTime As DateTime = DateTime.MinValue
        Private Shared ReadOnly _lockObj As New Object()

        Public Shared ReadOnly Property DisconnectCount As Integer
            Get
                Return _disconnectCount
            End Get
        End Property

        ''' <summary>
        ''' Only this exact message counts. The window is anchored at the last reset, not at the
        ''' last disconnect. Trace: at start _lastDisconnectTime is MinValue, so the first
        ''' disconnect resets the count to 0 and sets the anchor; a second within 180 s makes it 1.
        ''' The first disconnect more than 180 s after the anchor resets it to 0 again.
        ''' </summary>
        Public Shared Sub AddLog(message As String)
            SyncLock _lockObj
                If message = "TradingView 伺服器連線中斷" Then
                    If DateTime.Now.Subtract(_lastDisconnectTime).TotalSeconds <= 180 Then
                        _disconnectCount += 1
                    Else
                        _disconnectCount = 0
                        _lastDisconnectTime = DateTime.Now
                    End If
                End If
            End SyncLock
        End Sub

        ''' <summary>
        ''' Resets only once 180 s or more have passed since the anchor; sooner calls leave the
        ''' count unchanged.
        ''' </summary>
        Public Shared Sub SetReSet()
            SyncLock _lockObj
                If DateTime.Now.Subtract(_lastDisconnectTime).TotalSeconds >= 180 Then
                    _disconnectCount = 0
                    _lastDisconnectTime = DateTime.Now
                End If
            End SyncLock
        End Sub
    End Class

    ''' <summary>
    ''' Returns True when any group row with this code has 模擬Check set to 'True'. It writes a log
    ''' entry on every call that returns True.
    ''' </summary>
    Public Function CheckSimulationStatus(SymbCode As String) As Boolean
        Dim matchingRows = dt_Group_Signal.Select($"模擬Check='True' and 代碼='{SymbCode}'")
        Dim result As Boolean = matchingRows.Count > 0
        If result Then
            Log_Add("訊號", $"【交易商品 : {SymbCode}】【校正部位 : 失敗】該商品有部分群組使用模擬交易", True, True)
        End If
        Return result
    End Function

    ''' <summary>
    ''' 過濾特殊字符
    ''' </summary>
    ''' <param name="input">可能包含特殊字符的字符串</param>
    ''' <returns>清理後的字符串</returns>
    Public Function RemoveSpecialCharacters(input As String) As String
        ' Every match of invalidChars is deleted. A Nothing input makes Regex.Replace throw.
        Return Regex.Replace(input, invalidChars, "") ' 過濾掉無效字符
    End Function

    Public Function GetStrategyDate() As DataTable
        Return dt_Strategy
    End Function

    Public Function GetGroupSignalDataTable() As DataTable
        Return dt_Group_Signal
    End Function

    Public Function GetAccDatatable(ByVal sSymbCode As String) As DataRow
        ' Rows.Find looks up by the table's primary key and returns Nothing when no row matches.
        Return dt_Acc_List.Rows.Find(sSymbCode)
    End Function

    Private Sub Guna2ImageButton14_Click(sender As Object, e As EventArgs) Handles Guna2ImageButton14.Click
        ' Fixed help text about mismatches between signal quantity and actual holdings, shown in
        ' the shared message dialog.
        Dim messageText = $"📌 訊號口數與真實持倉口數不一致的說明

當策略訊號與實際持倉不一致時，系統會提供提示，以確保交易部位與策略同步。

🔹 **範例情境**：
  ▪️ **策略訊號**：發出 2 口多單
  ▪️ **實際庫存**：目前持有 1 口多單（真實持倉）

📌 **狀態顯示說明**：
  ✅ **部位一致**：狀態欄顯示 **白色打勾**，表示策略訊號與真實持倉同步。
  ❌ **部位不一致**：狀態欄顯示 **紅色叉號**，提醒策略訊號與實際持倉不符，可能需要手動調整或確認交易紀錄。

這樣的機制能幫助你即時發現部位異常，確保交易策略執行與倉位管理的準確性。"
        SetMessageDialog("説明", messageText)
    End Sub

    Private Sub Guna2ImageButton28_Click(sender As Object, e As EventArgs) Handles Guna2ImageButton28.Click
        ' Fixed help text for the strategy area: signal sources, strategy list, groups and
        ' deletion.
        Dim messageText = "📌 **策略專區功能說明**

1️ **訊號存放位置**
   ▪ 支援多種交易平台與程式語言訊號來源，包括：
     🔹 TradingView 快訊
     🔹 Multicharts 指標訊號
     🔹 Python 文字檔輸出
     🔹 MT5 文字檔輸出
     🔹 VBA 文字檔輸出
   ▪ 預設存放位置已設定好，若需要變更儲存位置（如使用虛擬磁區），請點選 📤 上傳圖示 進行調整。

2️ **策略清單**
   ▪ 顯示目前成功串接的策略，可單獨設定每個策略的：
     🔹 **獨立管理**：單獨設置下單參數與交易商品。
     🔹 **群組管理**：支援多筆相同商品策略組合，並統一管理。
     🔹 **多空互補與比例下單**：適用於多策略綜合運行，可自動進行部位調整。

3️ **加入群組**
   ▪ 策略可靈活加入群組，支援以下功能：
     🔹 單一策略可加入多個群組，提高策略靈活性。
     🔹 群組內的策略可統一管理，達到最佳化交易效果。

4️ **刪除策略與群組**
   ▪ 刪除策略或群組的方法：
     🔹 點選刪除圖示 🗑️
     🔹 右鍵選擇批量刪除
   ▪ **刪除策略時的注意事項**：
     🔹 TradingView 快訊 必須先移除，再到 FenvoDex 刪除，才能完整清除策略訊號，避免仍收到舊訊號。
     🔹 其他來源訊號（如 **Multicharts、Python**）也需確保源頭不再輸出，否則策略仍可能收到訊號。

"
        SetMessageDialog("説明", messageText)
    End Sub


    Private Sub Guna2ImageButton29_Click(sender As Object, e As EventArgs) Handles Guna2ImageButton29.Click
        ' Fixed help text for the log page: records, search, date filter and uploads.
        Dim messageText = "📌 **日誌功能說明**

1️ **詳細 Log 紀錄**
   ▪ 完整記錄所有交易執行過程，包括：
     🔹 訊號觸發
     🔹 下單
     🔹 成交
     🔹 API 回報
   ▪ 方便用戶回溯交易歷程，掌握交易動態。

2️ **快速查詢**
   ▪ 點擊標籤或輸入關鍵字 🔍 即可快速篩選相關日誌內容，提高查找效率。

3️ **日期篩選**
   ▪ 右上角可選擇指定日期，快速查閱當日交易紀錄，避免資訊混雜。

4️ **客服支援**
   ▪ 若遇異常，可透過 上傳 Log 功能，將當日記錄提交給客服，協助分析與排除問題。

"
        SetMessageDialog("説明", messageText)
    End Sub

    '計算對應NinjaTrader中DecimalPlaces 要顯示小數點幾位數
    Public Function GetDecimalCount(value As Double) As Short
        ' InvariantCulture guarantees "." as the separator. 0.25 gives "0.25" and returns 2; 1
        ' gives "1" and returns 0. Exponent output changes the count: 1E-05 has no "." and returns
        ' 0, while 1.5E-05 counts "5E-05" and returns 5.
        Dim strValue As String = value.ToString(CultureInfo.InvariantCulture)
        ' 檢查字符串中是否有小數點，然後返回小數點後的位數
        If strValue.Contains(".") Then
            Return CShort(strValue.Substring(strValue.IndexOf(".") + 1).Length)
        Else
            Return 0 ' 如果沒有小數點，則返回 0
        End If
    End Function

End Class

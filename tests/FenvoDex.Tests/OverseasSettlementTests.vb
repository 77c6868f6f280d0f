Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports Xunit

''' <summary>
''' 海外期貨換倉資料：manifest → 下載 → SHA-256 → 解析 → 換倉清單更新。
''' host.rollover.example 的請求在測試裡轉到本機的 HttpListener（WebRequest.RegisterPrefix），程式碼與網址不變。
''' </summary>
<Collection("RolloverHost")>
Public Class OverseasSettlementTests

    ''' <summary>
    ''' The feed has two items and one product at revision 1.2.0, which are exactly the counts the
    ''' first test asserts.
    ''' </summary>
    Private Const Feed As String =
        "{""schema_version"":2,""revision"":""1.2.0"",""generated_at"":""2026-03-01T00:00:00Z""," &
        """exchange_aliases"":[{""broker"":""yuanta"",""broker_exchange"":""CME"",""exchange_codes"":[""CME""]}]," &
        """items"":[{""exchange_code"":""CME"",""product_code"":""ES"",""contract_month"":""202606"",""last_trade_date"":""2026-06-18"",""product_type"":""F""}," &
        "{""exchange_code"":""CME"",""product_code"":""NQ"",""contract_month"":""202606"",""last_trade_date"":""2026-06-18"",""product_type"":""F""}]," &
        """products"":[{""exchange_code"":""CME"",""product_code"":""ES"",""product_name"":""E-mini S&P"",""broker_codes"":[{""broker"":""yuanta"",""code"":""ES""}]}]}"

    ''' <summary>
    ''' Produces 64 lowercase hex digits without separators, the form the manifest's sha256 field
    ''' carries.
    ''' </summary>
    Private Shared Function Sha256Hex(bytes As Byte()) As String
        Using sha = SHA256.Create()
            Return BitConverter.ToString(sha.ComputeHash(bytes)).Replace("-", "").ToLowerInvariant()
        End Using
    End Function

    Private Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fdx-feed-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    <Fact>
    Public Sub FeedIsDownloadedCheckedAndUpdatesSettlementList()
        ' UTF8Encoding(False) writes no byte order mark, so the hash covers exactly the bytes the
        ' host serves.
        Dim feedBytes = New UTF8Encoding(False).GetBytes(Feed)
        Using host As New RolloverHost(feedBytes, Sha256Hex(feedBytes))
            Dim db = NewFolder()
            ' The current revision 1.1.0 goes into the manifest query. The same folder is passed
            ' for both folder arguments.
            Dim result = New FenvodexOverseasSettlementFeedClient().CheckAndStage("1.1.0", db, db, CancellationToken.None)
            Assert.True(result.HasUpdate)
            Assert.Equal("1.2.0", result.Revision)
            Assert.Equal(2, result.ItemCount)
            Assert.Equal(1, result.ProductCount)
            ' The first request the host saw must be the manifest, carrying the current revision
            ' as its query.
            Assert.Equal("/v1/rollover/manifest?current=1.1.0", host.Requests(0))

            ' 使用者的換倉清單：一列系統寫入的 ES 202606，最後交易日舊的
            Dim settlement As New DataTable("UserSettlementNew")
            For Each c In {"群組名稱", "商品代碼", "合約月份", "最後交易日", "提前天數", "換倉日期", "寫入狀態"}
                settlement.Columns.Add(c, GetType(String))
            Next
            ' The only row is marked as written by 系統, with a lead of three days and a last trade
            ' date one day later than the feed's.
            settlement.Rows.Add("G1", "ES", "202606", "2026/06/19", "3", "2026/06/16", "系統")
            settlement.WriteXml(Path.Combine(db, "UserSettlementNew"))

            Dim feedPath = Path.Combine(db, "OFSettlementList.json")
            FenvodexOverseasSettlementFeedClient.PersistValidatedFeedAtomically(result.StagedJsonPath, feedPath)
            ' Returns the number of user rows changed, which is 1 for the single matching ES row.
            Dim updated = CTTrading.ApplyOverseasSettlementFeed(feedPath, db)

            Assert.Equal(1, updated)
            Dim saved As New DataSet()
            saved.ReadXml(Path.Combine(db, "UserSettlementNew"))
            Assert.Equal("2026/06/18", CStr(saved.Tables(0).Rows(0)("最後交易日")))
            ' The switch date moves back one day together with the last trade date, keeping the
            ' three-day lead.
            Assert.Equal("2026/06/15", CStr(saved.Tables(0).Rows(0)("換倉日期")))
            Dim list As New DataSet()
            ' The list is also written as XML next to the JSON, with one row per feed item.
            list.ReadXml(Path.Combine(db, "OFSettlementList"))
            Assert.Equal(2, list.Tables(0).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub FeedWithWrongHashIsRefusedAndNothingIsKept()
        Dim feedBytes = New UTF8Encoding(False).GetBytes(Feed)
        ' The manifest claims a hash that differs from the feed's real one.
        Using host As New RolloverHost(feedBytes, New String("0"c, 64))
            Dim db = NewFolder()
            Dim ex = Assert.Throws(Of InvalidDataException)(
                Function() New FenvodexOverseasSettlementFeedClient().CheckAndStage("1.1.0", db, db, CancellationToken.None))
            Assert.Contains("SHA-256", ex.Message)
            ' Besides the exception, no staged or partial file may be left in the folder.
            Assert.Empty(Directory.GetFiles(db))
        End Using
    End Sub

    <Fact>
    Public Sub RevisionNoticeRules()
        Dim version As String = Nothing
        Dim problem As String = Nothing
        ' Frames without the HostSettlementRevision prefix are rejected.
        Assert.False(FenvodexOverseasSettlementFeedClient.TryParseRevisionFrame("其他|x", version, problem))
        ' Accepted as a revision frame, yet it yields an empty version and a non-empty problem
        ' text.
        Assert.True(FenvodexOverseasSettlementFeedClient.TryParseRevisionFrame("HostSettlementRevision|{""product"":""fproduct"",""version"":""1.3.0"",""publishedAt"":""2026-03-01T00:00:00Z""}", version, problem))
        Assert.Equal("", version)
        Assert.NotEqual("", problem)

        ' 2 分鐘內最多兩次檢查；同一版本不重複；舊版本不觸發
        Dim coordinator As New FenvodexOverseasSettlementRevisionCoordinator()
        Dim t0 = New DateTime(2026, 3, 2, 1, 0, 0, DateTimeKind.Utc)
        ' An announced version older than the current one does not queue a check. Announcing the
        ' same version again also returns False.
        Assert.False(coordinator.QueueNotification("1.0.0", "1.1.0", t0))
        Assert.True(coordinator.QueueNotification("1.2.0", "1.1.0", t0))
        Assert.False(coordinator.QueueNotification("1.2.0", "1.1.0", t0))
        Assert.False(coordinator.CompleteCheck("1.2.0", t0))
        ' A newer version ten seconds later still queues, giving two checks inside the window.
        Assert.True(coordinator.QueueNotification("1.3.0", "1.2.0", t0.AddSeconds(10)))
        Assert.False(coordinator.CompleteCheck("1.3.0", t0.AddSeconds(10)))
        ' 第三次在同一時窗內：延後到時窗結束
        Assert.True(coordinator.QueueNotification("1.4.0", "1.3.0", t0.AddSeconds(20)))
        Assert.False(coordinator.HasReservedCheck())
        ' The window is two minutes. At 20 seconds in, the deferred check waits 120 − 20 = 100
        ' seconds, and it can be reserved once the two minutes have passed.
        Assert.Equal(TimeSpan.FromSeconds(100), coordinator.GetDeferredCheckDelay("1.3.0", t0.AddSeconds(20)).Value)
        Assert.True(coordinator.TryReserveDeferredCheck("1.3.0", t0.AddMinutes(2)))
    End Sub
End Class

''' <summary>
''' Parallel runs are disabled because RolloverHost keeps its routing in shared fields, and the
''' prefix registration holds for the whole process.
''' </summary>
<CollectionDefinition("RolloverHost", DisableParallelization:=True)>
Public Class RolloverHostCollection
End Class

''' <summary>
''' 換倉資料主機：manifest 與 feed，由本機 HttpListener 回應。
''' </summary>
Friend NotInheritable Class RolloverHost
    Implements IDisposable, IWebRequestCreate

    ''' <summary>
    ''' The most recently created host. Create always routes to this host's port.
    ''' </summary>
    Private Shared Current As RolloverHost
    ''' <summary>
    ''' WebRequest.RegisterPrefix returns False for a prefix that is already registered. It is
    ''' therefore called once, and later hosts are reached through Current.
    ''' </summary>
    Private Shared Registered As Boolean
    Private ReadOnly listener As New HttpListener()
    Private ReadOnly port As Integer
    Private ReadOnly feed As Byte()
    Private ReadOnly sha As String
    Friend ReadOnly Requests As New List(Of String)

    Friend Sub New(feedBytes As Byte(), manifestSha256 As String)
        feed = feedBytes
        sha = manifestSha256
        ' Binding to port 0 lets the OS pick a free port. The probe is stopped so the HttpListener
        ' can take that port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        listener.Prefixes.Add($"http://127.0.0.1:{port}/")
        listener.Start()
        ' Only one accept is pending at a time. OnRequest queues the next one.
        listener.BeginGetContext(AddressOf OnRequest, Nothing)
        Current = Me
        If Not Registered Then
            Registered = WebRequest.RegisterPrefix("https://host.rollover.example/", Me)
        End If
    End Sub

    Private Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
        ' Keeps the path and query and swaps in the loopback host and this port, so the manifest
        ' and the feed download both reach the listener.
        Return WebRequest.CreateHttp($"http://127.0.0.1:{Current.port}{uri.PathAndQuery}")
    End Function

    Private Sub OnRequest(ar As IAsyncResult)
        Dim context As HttpListenerContext
        Try
            ' After Dispose closes the listener, EndGetContext throws, and the catch ends the
            ' accept loop.
            context = listener.EndGetContext(ar)
            ' The next accept is queued before this request is handled, so a second request is not
            ' blocked behind it.
            listener.BeginGetContext(AddressOf OnRequest, Nothing)
        Catch
            Return
        End Try
        Dim pathAndQuery = context.Request.Url.PathAndQuery
        ' Callbacks run on pool threads while the test reads Requests, hence the lock.
        SyncLock Requests
            Requests.Add(pathAndQuery)
        End SyncLock
        Dim body As Byte()
        If pathAndQuery.StartsWith("/v1/rollover/manifest") Then
            ' The manifest embeds the hash given to the constructor and the feed's real length.
            ' The file URL uses the registered prefix, so the download is routed back here as
            ' well.
            body = Encoding.UTF8.GetBytes(
                "{""ok"":true,""update"":true,""reason"":""update_available"",""product"":""ofsettlementlist"",""version"":""1.2.0""," &
                """files"":[{""name"":""OFSettlementList.json"",""url"":""https://host.rollover.example/v1/rollover/feed/1.2.0/OFSettlementList.json""," &
                $"""sha256"":""{sha}"",""size"":{feed.Length}}}]}}")
        ElseIf pathAndQuery.StartsWith("/v1/rollover/feed/") Then
            body = feed
        Else
            context.Response.StatusCode = 404
            body = New Byte() {}
        End If
        ' The content length is set before the body is written. A 404 is sent with an empty body.
        context.Response.ContentLength64 = body.Length
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub
End Class

Imports System.IO
Imports System.Net.Http
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Crypto.Encodings
Imports Org.BouncyCastle.Crypto.Engines
Imports Org.BouncyCastle.OpenSsl

''' <summary>
''' Sends six-digit SMS verification codes and remembers which phone numbers have passed
''' verification. SendVerifyCodeAsync validates the number, stores the code, phone and send time in
''' module-level fields, and posts the text through SendSmsAsync, which RSA-encrypts a service name
''' and uploads a multipart form to one of two gateway hosts. VerifyInputCode later checks a typed
''' code against those fields and, on a match, adds the phone to verifiedPhones and rewrites the
''' saved file after merging its existing lines. All state is shared module-wide, so only one
''' pending code exists at a time, and Init should run first so IsVerified sees numbers saved
''' earlier.
''' </summary>
Module SMSVerifier
    Private Const DEMO_HOST As String = "https://demo.sms-gateway.example/admin/api/api_server"
    Private Const HOST As String = "https://lib.sms-gateway.example/admin/api/api_server"
    Private Const FORM_METHOD As String = "POST"
    Private Const CONTENT_TYPE As String = "multipart/form-data"
    Private Const SendTag As String = "CTAuthCenter"
    ' 若是 True 則改用測試主機發送（開發測試用）
    Public Property UseMock As Boolean = False

    ' 你的 Firebase API Key
    Private ReadOnly apiKey As String = "YOUR_FIREBASE_API_KEY"
    ' 儲存的驗證碼資訊
    Private currentCode As String = ""
    Private currentPhone As String = ""
    ''' <summary>
    ''' sendTime drives code expiry while lastSendTime drives the cooldown checks; both start at
    ''' MinValue, so the cooldown checks pass before the first send.
    ''' </summary>
    Private sendTime As DateTime = DateTime.MinValue

    Private Const CODE_EXPIRE_SECONDS As Integer = 5 * 60 ' 驗證碼有效 5 分鐘
    Private Const COOLDOWN_SECONDS As Integer = 60 ' 每次冷卻 1 分鐘

    ' 最後發送時間
    Private lastSendTime As DateTime = DateTime.MinValue

    ' 已驗證的電話號碼集合
    Private verifiedPhones As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)


    ''' <summary>
    ''' Resolves under the user's application-data folder, in a CTSystem subfolder, one phone number
    ''' per line.
    ''' </summary>
    Private ReadOnly verifiedFilePath As String = Path.Combine(
    Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
    "CTSystem", "verified_phones.txt")


    ''' <summary>
    ''' Replaces the in-memory set with the file's lines, blank lines included; any exception is
    ''' swallowed and the set keeps its previous contents.
    ''' </summary>
    Public Sub Init()
        Try
            ' 假設 verifiedFilePath 是你儲存已驗證號碼的檔案路徑
            Dim dirPath = Path.GetDirectoryName(verifiedFilePath)
            If Not Directory.Exists(dirPath) Then
                Directory.CreateDirectory(dirPath)
            End If

            If File.Exists(verifiedFilePath) Then
                Dim lines = File.ReadAllLines(verifiedFilePath)
                verifiedPhones = New HashSet(Of String)(lines, StringComparer.OrdinalIgnoreCase)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ' 判斷是否已驗證過
    Public Function IsVerified(phone As String) As Boolean
        ' The whitelist is checked before the verified set, and both compare ignoring case.
        If String.IsNullOrWhiteSpace(phone) Then Return False
        Return skipVerifyphones.Contains(phone) OrElse verifiedPhones.Contains(phone)
    End Function

    ' 驗證輸入資訊
    Public Function VerifyInputCode(input As String, Optional phone As String = "") As Boolean
        ' currentCode stays empty until a code is sent, so verification fails before any send.
        If String.IsNullOrWhiteSpace(input) OrElse String.IsNullOrWhiteSpace(currentCode) Then
            Return False
        End If

        ' A code checked 300 seconds after sending is still accepted; at 301 seconds it is
        ' rejected.
        Dim isExpired As Boolean = (DateTime.Now - sendTime).TotalSeconds > CODE_EXPIRE_SECONDS
        If isExpired Then
            Return False
        End If

        ' Since currentPhone always holds a valid number once a code exists, leaving phone at its
        ' default of "" makes this check fail.
        If Not String.Equals(currentPhone, phone, StringComparison.OrdinalIgnoreCase) Then
            Return False
        End If

        ' Only the input is trimmed, and the code is not cleared on success, so it can be matched
        ' again until it expires.
        Dim isMatch As Boolean = input.Trim() = currentCode
        If isMatch AndAlso phone <> "" Then
            If Not verifiedPhones.Contains(phone) Then
                verifiedPhones.Add(phone)
                SaveVerifiedPhones()
            End If
        End If

        Return isMatch
    End Function

    ''' <summary>
    ''' Adds and persists the phone only when it is new; the directory is created first so
    ''' WriteAllLines cannot fail on a missing folder.
    ''' </summary>
    Public Sub SaveVerifiedPhones2(phone As String)
        Try
            Dim dirPath = Path.GetDirectoryName(verifiedFilePath)
            If Not Directory.Exists(dirPath) Then
                Directory.CreateDirectory(dirPath)
            End If

            ' 如果尚未存在，才加入並寫入檔案
            If Not verifiedPhones.Contains(phone) Then
                verifiedPhones.Add(phone)
                MergeVerifiedFromFile()
                File.WriteAllLines(verifiedFilePath, verifiedPhones)
            End If
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Writes the whole merged set; on failure the phone remains verified in memory for this
    ''' session only.
    ''' </summary>
    Private Sub SaveVerifiedPhones()
        Try
            Dim dirPath = Path.GetDirectoryName(verifiedFilePath)
            If Not Directory.Exists(dirPath) Then
                Directory.CreateDirectory(dirPath)
            End If
            MergeVerifiedFromFile()
            File.WriteAllLines(verifiedFilePath, verifiedPhones)
        Catch ex As Exception
        End Try
    End Sub

    ' 寫入前先合併檔案中既有的號碼，讀取失敗時不寫入
    Private Sub MergeVerifiedFromFile()
        ' The union keeps numbers added to the file since the set was loaded, so the following
        ' write does not drop them.
        If File.Exists(verifiedFilePath) Then
            verifiedPhones.UnionWith(File.ReadAllLines(verifiedFilePath))
        End If
    End Sub


    ''' <summary>
    ''' Whitelisted numbers count as verified without a code and are held in memory only, never
    ''' written to the file.
    ''' </summary>
    Private skipVerifyphones As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
    "0900123",
    ""
}
    ' 新增白名單功能
    Public Sub AddSkipVerifyEmail(phone As String)
        If Not skipVerifyphones.Contains(phone) Then
            skipVerifyphones.Add(phone)
        End If
    End Sub


    ' 檢查冷卻
    Public Function CanSend() As Boolean
        ' Returns True once 60 seconds have passed since the last send attempt.
        Return (DateTime.Now - lastSendTime).TotalSeconds >= COOLDOWN_SECONDS
    End Function

    Public Function GetRemainSeconds() As Integer
        ' Sent 12.3 seconds ago gives 47.7, rounded up to 48; any time past 60 seconds gives a
        ' negative value clamped to 0.
        Dim remain = COOLDOWN_SECONDS - (DateTime.Now - lastSendTime).TotalSeconds
        Return CInt(Math.Max(0, Math.Ceiling(remain)))
    End Function


    ' 檢查冷卻
    Public Function CanSend2() As Boolean
        ' Uses the 300-second expiry window instead of the 60-second cooldown, measured from the
        ' same lastSendTime.
        Return (DateTime.Now - lastSendTime).TotalSeconds >= CODE_EXPIRE_SECONDS
    End Function

    Public Function GetRemainSeconds2() As Integer
        Dim remain = CODE_EXPIRE_SECONDS - (DateTime.Now - lastSendTime).TotalSeconds
        Return CInt(Math.Max(0, Math.Ceiling(remain)))
    End Function

    ' 發送驗證碼
    Private Function SendViaFirebase(phone As String) As Boolean
        Try
            ' Blocks on Result; a non-success status or any exception is logged and the function
            ' returns False.
            Dim url As String = $"https://identitytoolkit.googleapis.com/v1/accounts:sendVerificationCode?key={apiKey}"
            Dim data = New With {.phoneNumber = phone, .recaptchaToken = "mock"}
            Using client As New HttpClient()
                Dim content As New StringContent(JsonConvert.SerializeObject(data), Encoding.UTF8, "application/json")
                Dim response = client.PostAsync(url, content).Result
                If response.IsSuccessStatusCode Then
                    Log("Firebase 簡訊發送成功")
                    Return True
                Else
                    Log($"Firebase 發送失敗：{response.StatusCode}")
                End If
            End Using
        Catch ex As Exception
            Log($"Firebase 發送錯誤：{ex.Message}")
        End Try
        Return False
    End Function
    Private Function EncryptServiceName(serviceName As String, pemPath As String) As String
        Try
            ' 讀取公鑰
            Dim publicKey As AsymmetricKeyParameter
            ' A relative pemPath is resolved against the process's current directory; the first
            ' PEM object must be a key parameter or the cast throws.
            Using sr As New StreamReader(pemPath)
                Dim reader As New PemReader(sr)
                publicKey = CType(reader.ReadObject(), AsymmetricKeyParameter)
            End Using

            ' 使用 PKCS1 Padding 進行加密
            Dim cipher As New Pkcs1Encoding(New RsaEngine())
            ' PKCS#1 v1.5 padding limits the UTF-8 input to the key size in bytes minus 11; longer
            ' input throws and yields Nothing.
            cipher.Init(True, publicKey)

            Dim inputBytes As Byte() = Encoding.UTF8.GetBytes(serviceName)
            Dim encryptedBytes As Byte() = cipher.ProcessBlock(inputBytes, 0, inputBytes.Length)

            ' 轉成 Base64
            Return Convert.ToBase64String(encryptedBytes)
        Catch ex As Exception
            Console.WriteLine("加密錯誤：" & ex.Message)
            Return Nothing
        End Try
    End Function
    ' 驗證台灣電話號碼格式（開發者改用）
    Public Function IsValidPhone2(phone As String) As Boolean
        ' Non-digits are stripped first, so "0912-345-678" becomes "0912345678" and "+886 912 345
        ' 678" becomes "886912345678", both accepted.
        Dim digits = Regex.Replace(phone, "[^\d]", "")
        Return Regex.IsMatch(digits, "^09\d{8}$") OrElse Regex.IsMatch(digits, "^8869\d{8}$")
    End Function

    ' 驗證台灣電話號碼用戶
    Public Function IsValidPhone(phone As String) As Boolean
        Dim digits = Regex.Replace(phone, "[^\d]", "")
        ' Only the local 09 form passes; the 886 country-code form is rejected here.
        Return Regex.IsMatch(digits, "^09\d{8}$")
    End Function

    ' 產生隨機 6 碼驗證碼
    Private Function GenerateCode() As String
        Using rnd = System.Security.Cryptography.RandomNumberGenerator.Create()
            Dim bytes(3) As Byte
            rnd.GetBytes(bytes)
            ' Four random bytes form a value of up to 4294967295; mod 900000 gives 0 to 899999,
            ' and adding 100000 keeps every code at six digits, e.g. 1234567 gives 334567 and then
            ' 434567.
            Dim value As UInteger = BitConverter.ToUInt32(bytes, 0) Mod 900000UI
            Return (100000UI + value).ToString()
        End Using
    End Function

    ' 記錄輸出（改成 Debug.WriteLine）
    Private Sub Log(msg As String)
        Debug.WriteLine("[SMSVerifier] " & msg)
    End Sub

    ' 非同步發送驗證碼
    Public Async Function SendVerifyCodeAsync(phone As String) As Task(Of Boolean)
        ' 驗證電話號碼是否有效
        If Not IsValidPhone(phone) Then Return False
        ' State is overwritten before sending, so a failed send still replaces the previous code
        ' and starts the cooldown.
        currentPhone = phone
        currentCode = GenerateCode()
        sendTime = DateTime.Now

        ' 冷卻時間設置
        lastSendTime = DateTime.Now
        ' 初始化驗證信息
        Dim sender As String = "【CT 註冊中心】"
        ' 構建簡訊內容
        Dim message As String = $"{sender}{vbCrLf}您的驗證碼為：{currentCode}{vbCrLf}請於 1 分鐘內完成輸入。"
        ' UseMock only selects the demo host; the message and tag are the same either way.
        If UseMock Then
            Return Await SendSmsAsync(phone, message, SendTag, True)
        Else
            Return Await SendSmsAsync(phone, message, SendTag)

        End If
    End Function
    ' 發送簡訊_主要、特殊功能
    Public Async Function SendSmsAsync(phone As String, message As String, tag As String, Optional usedemo As Boolean = False) As Task(Of Boolean)
        ' Encrypted on every call; a missing or invalid key file aborts before any request is
        ' made.
        Dim encrypted As String = EncryptServiceName("customer_send_sms", "public.pem") ' 確保 public.pem 在專案路徑中
        If String.IsNullOrEmpty(encrypted) Then
            Return False
        End If

        Dim post_url As String = If(usedemo, DEMO_HOST, HOST)

        Try
            Using client As New HttpClient()
                Using content As New MultipartFormDataContent()
                    ' The gateway receives four form fields: the encrypted service name, the tag,
                    ' the phone and the message text.
                    content.Add(New StringContent(encrypted), "encrypted")
                    content.Add(New StringContent(tag), "tag")
                    content.Add(New StringContent(phone), "phone")
                    content.Add(New StringContent(message), "message")

                    Dim response As HttpResponseMessage = Await client.PostAsync(post_url, content)
                    Dim result As String = Await response.Content.ReadAsStringAsync()

                    Console.WriteLine($"回應：{result}")
                    ' Success depends only on the HTTP status; the response body is printed but
                    ' not parsed.
                    Return response.IsSuccessStatusCode
                End Using
            End Using
        Catch ex As Exception
            Console.WriteLine($"錯誤：{ex.Message}")
            Return False
        End Try
    End Function

End Module

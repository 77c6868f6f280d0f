' Derives stable device and instance identifiers, and turns sync-host JSON messages into typed
' results. Instance names are filtered to letters, digits, '-' and '_', with a hash of the install
' path as the fallback. The normalized name picks a per-instance storage folder, and that folder
' holds a persisted device UUID. Binding messages are parsed into member lists and code event
' data. A single-slot tracker follows one binding-removal request at a time, from start through
' timeout or reply, and remembers recent timed-out ids so that late replies only trigger a
' refresh.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32
Imports Newtonsoft.Json.Linq

Public NotInheritable Class FenvodexDeviceIdentity
    ''' <summary>
    ''' The file sits inside the storage directory chosen by the caller, so each instance directory
    ''' keeps its own UUID.
    ''' </summary>
    Private Const DeviceUuidFileName As String = "ap-device-uuid.txt"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Drops every character that is not a letter, digit, '-' or '_'. For example, " My App!"
    ''' becomes "MyApp". If nothing is left, such as with "!!!", the result is the auto name, so the
    ''' result is never empty.
    ''' </summary>
    Public Shared Function NormalizeInstanceName(Optional instanceName As String = Nothing) As String
        Dim source = If(String.IsNullOrWhiteSpace(instanceName), GetAutoInstanceName(), instanceName.Trim())
        Dim builder As New StringBuilder()

        For Each ch In source
            If Char.IsLetterOrDigit(ch) OrElse ch = "-"c OrElse ch = "_"c Then
                builder.Append(ch)
            End If
        Next

        Dim normalized = builder.ToString()
        If String.IsNullOrWhiteSpace(normalized) Then
            normalized = GetAutoInstanceName()
        End If

        Return normalized
    End Function

    ''' <summary>
    ''' Hashes the trimmed, upper-cased base directory with SHA-256. The first 6 uppercase hex
    ''' characters (3 bytes) are kept, so hash bytes 1F A0 3C give "AP-1FA03C". The same install
    ''' path always yields the same name, and path case differences do not change it.
    ''' </summary>
    Public Shared Function GetAutoInstanceName() As String
        Dim basePath = AppDomain.CurrentDomain.BaseDirectory
        If String.IsNullOrWhiteSpace(basePath) Then
            basePath = Environment.CurrentDirectory
        End If

        Using sha = SHA256.Create()
            Dim bytes = Encoding.UTF8.GetBytes(basePath.Trim().ToUpperInvariant())
            Dim hash = sha.ComputeHash(bytes)
            ' BitConverter emits "1F-A0-3C-..." in uppercase, so removing the dashes leaves pure
            ' hex to cut from.
            Dim shortHash = BitConverter.ToString(hash).Replace("-", "").Substring(0, 6)
            Return "AP-" & shortHash
        End Using
    End Function

    ''' <summary>
    ''' The folder name is always the normalized instance name, which keeps it filesystem-friendly
    ''' and non-empty.
    ''' </summary>
    Public Shared Function GetInstanceStorageDirectory(Optional instanceName As String = Nothing) As String
        Return Path.Combine(GetDefaultStorageDirectory(), NormalizeInstanceName(instanceName))
    End Function

    Public Shared Function GetOrCreateApDeviceUuidForInstance(Optional instanceName As String = Nothing) As String
        Return GetOrCreateApDeviceUuid(GetInstanceStorageDirectory(instanceName))
    End Function

    ''' <summary>
    ''' Combines the machine name with the normalized instance name, so two instances on one machine
    ''' get different device names.
    ''' </summary>
    Public Shared Function BuildDeviceName(Optional instanceName As String = Nothing) As String
        Return Environment.MachineName & "-" & NormalizeInstanceName(instanceName)
    End Function

    ''' <summary>
    ''' Returns the stored UUID when the file holds a 36-character GUID. Otherwise it generates a
    ''' new one and overwrites the file. A missing, unreadable or malformed file therefore silently
    ''' produces a new identity. Results are always uppercase "D" format.
    ''' </summary>
    Public Shared Function GetOrCreateApDeviceUuid(Optional storageDirectory As String = Nothing) As String
        Dim directoryPath = If(String.IsNullOrWhiteSpace(storageDirectory), GetDefaultStorageDirectory(), storageDirectory)
        Dim filePath = Path.Combine(directoryPath, DeviceUuidFileName)
        Dim existing = ReadTextOrEmpty(filePath).Trim()
        If IsValidGuid36(existing) Then
            ' Upper-casing makes a lowercase GUID written by hand compare equal to generated ones.
            Return existing.ToUpperInvariant()
        End If

        Dim generated = Guid.NewGuid().ToString("D").ToUpperInvariant()
        ' Needed because the fallback storage directory is returned without being created.
        Directory.CreateDirectory(directoryPath)
        File.WriteAllText(filePath, generated, Encoding.UTF8)
        Return generated
    End Function

    ''' <summary>
    ''' Prefers the Windows MachineGuid (uppercased) and falls back to the machine name when the
    ''' registry value cannot be read.
    ''' </summary>
    Public Shared Function GetMachineId() As String
        Dim machineGuid = GetMachineGuid()
        If Not String.IsNullOrWhiteSpace(machineGuid) Then
            Return machineGuid.ToUpperInvariant()
        End If

        Return Environment.MachineName
    End Function

    ''' <summary>
    ''' The length check limits acceptance to the hyphenated "D" form. Braced (38 characters) and
    ''' digits-only (32 characters) forms fail even though Guid.TryParse accepts them.
    ''' </summary>
    Public Shared Function IsValidGuid36(value As String) As Boolean
        If String.IsNullOrWhiteSpace(value) Then Return False
        Dim parsed As Guid
        Return value.Trim().Length = 36 AndAlso Guid.TryParse(value.Trim(), parsed)
    End Function

    ''' <summary>
    ''' Tries the machine-wide application data folder first, creating it so that a permission
    ''' failure shows up here. On any exception it returns the per-user folder, which is not created
    ''' at this point.
    ''' </summary>
    Private Shared Function GetDefaultStorageDirectory() As String
        Dim preferredDirectory = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
            "FenvoDex",
            "MobileSync")

        Try
            Directory.CreateDirectory(preferredDirectory)
            Return preferredDirectory
        Catch
            Return Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                "FenvoDex",
                "MobileSync")
        End Try
    End Function

    ''' <summary>
    ''' A missing file and any read exception both give "", which callers treat as "no valid value".
    ''' </summary>
    Private Shared Function ReadTextOrEmpty(path As String) As String
        Try
            If File.Exists(path) Then
                Return File.ReadAllText(path, Encoding.UTF8)
            End If
        Catch
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Checks the 64-bit registry view first, then the 32-bit view, so a 32-bit process on 64-bit
    ''' Windows still finds the value.
    ''' </summary>
    Private Shared Function GetMachineGuid() As String
        Dim machineGuid = GetMachineGuidFromRegistryView(RegistryView.Registry64)
        If Not String.IsNullOrWhiteSpace(machineGuid) Then
            Return machineGuid.Trim()
        End If

        machineGuid = GetMachineGuidFromRegistryView(RegistryView.Registry32)
        If Not String.IsNullOrWhiteSpace(machineGuid) Then
            Return machineGuid.Trim()
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Missing keys, missing values and access errors all collapse to "", so the caller can fall
    ''' through to the next view.
    ''' </summary>
    Private Shared Function GetMachineGuidFromRegistryView(view As RegistryView) As String
        Try
            Using cryptographyKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, view).OpenSubKey("SOFTWARE\Microsoft\Cryptography", False)
                Dim machineGuid = cryptographyKey?.GetValue("MachineGuid")?.ToString()
                If Not String.IsNullOrWhiteSpace(machineGuid) Then
                    Return machineGuid
                End If
            End Using
        Catch
        End Try

        Return ""
    End Function

End Class

Public Class FenvodexCommandExecutionResult
    Public Property Success As Boolean
    Public Property Message As String

    ''' <summary>
    ''' The default message is used when a command succeeds without a specific text.
    ''' </summary>
    Public Shared Function Ok(Optional message As String = "AP 已完成指令。") As FenvodexCommandExecutionResult
        Return New FenvodexCommandExecutionResult() With {
            .Success = True,
            .Message = message
        }
    End Function

    Public Shared Function Fail(message As String) As FenvodexCommandExecutionResult
        Return New FenvodexCommandExecutionResult() With {
            .Success = False,
            .Message = message
        }
    End Function

End Class

Public Class FenvodexBindingCodeEventArgs
    Inherits EventArgs

    Public Sub New(binding As Newtonsoft.Json.Linq.JObject)
        Me.Binding = binding
    End Sub

    Public ReadOnly Property Binding As Newtonsoft.Json.Linq.JObject

    ''' <summary>
    ''' Code, QrUrl and ExpiresAt read straight from the JSON and are Nothing when the property is
    ''' absent.
    ''' </summary>
    Public ReadOnly Property Code As String
        Get
            Return Binding.Value(Of String)("code")
        End Get
    End Property

    Public ReadOnly Property QrUrl As String
        Get
            Return Binding.Value(Of String)("qrUrl")
        End Get
    End Property

    Public ReadOnly Property ExpiresAt As String
        Get
            Return Binding.Value(Of String)("expiresAt")
        End Get
    End Property

End Class

Public NotInheritable Class FenvodexBindingMember
    Public Property MemberId As String
    Public Property BindingId As String
    Public Property Label As String
    Public Property Providers As String()
    Public Property LinkedAt As String
    Public Property LastActiveAt As String

    ''' <summary>
    ''' Builds a member from one binding object, or returns Nothing when both id fields are blank.
    ''' Each missing id is copied from the other, so {"bindingId":"b1"} gives MemberId = BindingId =
    ''' "b1".
    ''' </summary>
    Friend Shared Function FromBinding(binding As Newtonsoft.Json.Linq.JObject) As FenvodexBindingMember
        If binding Is Nothing Then
            Return Nothing
        End If

        Dim resolvedMemberId = If(binding.Value(Of String)("memberId"), String.Empty).Trim()
        Dim resolvedBindingId = If(binding.Value(Of String)("bindingId"), String.Empty).Trim()
        If String.IsNullOrWhiteSpace(resolvedMemberId) Then
            resolvedMemberId = resolvedBindingId
        End If

        If String.IsNullOrWhiteSpace(resolvedBindingId) Then
            resolvedBindingId = resolvedMemberId
        End If

        If String.IsNullOrWhiteSpace(resolvedBindingId) Then
            Return Nothing
        End If

        ' A blank label is replaced with a fixed default display text.
        Dim resolvedLabel = If(binding.Value(Of String)("label"), String.Empty).Trim()
        If String.IsNullOrWhiteSpace(resolvedLabel) Then
            resolvedLabel = "手機帳號"
        End If

        Dim providerList As New List(Of String)()
        ' If "providers" is absent or not an array, the member gets an empty array, never Nothing.
        ' Blank entries inside the array are dropped.
        Dim providerArray = TryCast(binding("providers"), Newtonsoft.Json.Linq.JArray)
        If providerArray IsNot Nothing Then
            For Each providerToken In providerArray
                Dim provider = If(providerToken.Value(Of String)(), String.Empty).Trim()
                If Not String.IsNullOrWhiteSpace(provider) Then
                    providerList.Add(provider)
                End If
            Next
        End If

        Return New FenvodexBindingMember() With {
            .MemberId = resolvedMemberId,
            .BindingId = resolvedBindingId,
            .Label = resolvedLabel,
            .Providers = providerList.ToArray(),
            .LinkedAt = ReadIsoDateValue(binding, "linkedAt", "createdAt"),
            .LastActiveAt = ReadIsoDateValue(binding, "lastActiveAt")
        }
    End Function

    ''' <summary>
    ''' The first listed property that exists and is not null decides the result, even if its value
    ''' is an empty string. Date tokens, which Json.NET produces when parsing ISO date text, are
    ''' re-emitted as UTC round-trip ("o") strings. Any other token type is returned as its string
    ''' form. Nothing is returned when no property has a value.
    ''' </summary>
    Private Shared Function ReadIsoDateValue(binding As Newtonsoft.Json.Linq.JObject, ParamArray propertyNames As String()) As String
        For Each propertyName In propertyNames
            Dim token = binding(propertyName)
            If token Is Nothing OrElse token.Type = Newtonsoft.Json.Linq.JTokenType.Null Then
                Continue For
            End If

            If token.Type = Newtonsoft.Json.Linq.JTokenType.Date Then
                Dim rawDate = CType(token, Newtonsoft.Json.Linq.JValue).Value

                If TypeOf rawDate Is DateTimeOffset Then
                    Return CType(rawDate, DateTimeOffset).ToUniversalTime().ToString("o", System.Globalization.CultureInfo.InvariantCulture)
                End If

                If TypeOf rawDate Is Date Then
                    ' A plain DateTime is converted using its Kind. Local and unspecified values
                    ' take the local offset before the conversion to UTC.
                    Return New DateTimeOffset(CType(rawDate, Date)).ToUniversalTime().ToString("o", System.Globalization.CultureInfo.InvariantCulture)
                End If
            End If

            Return token.Value(Of String)()
        Next

        Return Nothing
    End Function
End Class

Public NotInheritable Class FenvodexBindingMembersResult
    Public Property RequestId As String
    Public Property DeviceId As String
    Public Property CanRemove As Boolean
    Public Property Members As FenvodexBindingMember()

    ''' <summary>
    ''' Missing or non-boolean "canRemove" leaves removal allowed, so the string "false" still
    ''' yields True. Binding entries that are not objects, or that have no usable id, are skipped.
    ''' </summary>
    Public Shared Function FromMessage(message As Newtonsoft.Json.Linq.JObject) As FenvodexBindingMembersResult
        If message Is Nothing Then
            Throw New ArgumentNullException(NameOf(message))
        End If

        Dim removeAllowed = True
        Dim canRemoveToken = message("canRemove")
        If canRemoveToken IsNot Nothing AndAlso canRemoveToken.Type = Newtonsoft.Json.Linq.JTokenType.Boolean Then
            removeAllowed = canRemoveToken.Value(Of Boolean)()
        End If

        Dim memberList As New List(Of FenvodexBindingMember)()
        Dim bindingArray = TryCast(message("bindings"), Newtonsoft.Json.Linq.JArray)
        If bindingArray IsNot Nothing Then
            For Each bindingToken In bindingArray
                Dim member = FenvodexBindingMember.FromBinding(TryCast(bindingToken, Newtonsoft.Json.Linq.JObject))
                If member IsNot Nothing Then
                    memberList.Add(member)
                End If
            Next
        End If

        Return New FenvodexBindingMembersResult() With {
            .RequestId = message.Value(Of String)("requestId"),
            .DeviceId = message.Value(Of String)("deviceId"),
            .CanRemove = removeAllowed,
            .Members = memberList.ToArray()
        }
    End Function
End Class

Public NotInheritable Class FenvodexBindingMembersEventArgs
    Inherits EventArgs

    Public Sub New(result As FenvodexBindingMembersResult)
        If result Is Nothing Then
            Throw New ArgumentNullException(NameOf(result))
        End If

        Me.Result = result
    End Sub

    Public ReadOnly Property Result As FenvodexBindingMembersResult
End Class

''' <summary>
''' Tracks at most one outstanding removal request. IsBusy depends only on PendingRequestId. The
''' outcome properties describe the last request that finished and are reset by TryBegin.
''' </summary>
Public NotInheritable Class FenvodexBindingRemovalTracker
    ''' <summary>
    ''' Once 16 late ids are stored, each new one evicts the oldest. The 17th timed-out id drops the
    ''' 1st.
    ''' </summary>
    Private Const MaximumLateRequestIds As Integer = 16
    Private ReadOnly LateRequestIds As New Queue(Of String)()

    Friend PendingRequestId As String
    Private PendingBindingId As String
    Private PendingLabel As String
    Private PendingDeadlineUtc As DateTimeOffset

    Public ReadOnly Property IsBusy As Boolean
        Get
            Return Not String.IsNullOrWhiteSpace(PendingRequestId)
        End Get
    End Property

    Public Property UserMessage As String
    Public Property RemovedLabel As String
    Public Property RemovedBindingId As String
    Public Property ShouldRefresh As Boolean
    Public Property RequiresOwnerVerification As Boolean

    ''' <summary>
    ''' Refuses while another request is pending or when either id is blank. On success it stores
    ''' trimmed values and clears every outcome field, including RequiresOwnerVerification.
    ''' </summary>
    Public Function TryBegin(requestId As String, bindingId As String, label As String, deadlineUtc As DateTimeOffset) As Boolean
        If IsBusy OrElse String.IsNullOrWhiteSpace(requestId) OrElse String.IsNullOrWhiteSpace(bindingId) Then
            Return False
        End If

        PendingRequestId = requestId.Trim()
        PendingBindingId = bindingId.Trim()
        PendingLabel = If(String.IsNullOrWhiteSpace(label), "手機帳號", label.Trim())
        PendingDeadlineUtc = deadlineUtc
        UserMessage = String.Empty
        RemovedLabel = String.Empty
        RemovedBindingId = String.Empty
        ShouldRefresh = False
        RequiresOwnerVerification = False
        Return True
    End Function

    ''' <summary>
    ''' A deadline equal to nowUtc counts as expired. The id is remembered so that a reply arriving
    ''' later can still refresh the list. ShouldRefresh stays False because no reply has been seen
    ''' yet.
    ''' </summary>
    Public Function TryTimeout(nowUtc As DateTimeOffset) As Boolean
        If Not IsBusy OrElse nowUtc < PendingDeadlineUtc Then
            Return False
        End If

        RememberLateRequest(PendingRequestId)
        ClearPending()
        UserMessage = "同步主機沒有回應，請稍後再試。"
        ShouldRefresh = False
        Return True
    End Function

    ''' <summary>
    ''' Late ids are checked before the pending id. This way a reply to a request that already timed
    ''' out only asks for a refresh and never reports success or failure.
    ''' </summary>
    Public Function Complete(message As Newtonsoft.Json.Linq.JObject, nowUtc As DateTimeOffset) As FenvodexBindingRemovalDisposition
        If message Is Nothing Then
            Return FenvodexBindingRemovalDisposition.Ignored
        End If

        Dim requestId = If(message.Value(Of String)("requestId"), String.Empty).Trim()
        If String.IsNullOrWhiteSpace(requestId) Then
            Return FenvodexBindingRemovalDisposition.Ignored
        End If

        If LateRequestIds.Contains(requestId) Then
            RemoveLateRequest(requestId)
            ShouldRefresh = True
            Return FenvodexBindingRemovalDisposition.RefreshOnly
        End If

        If Not String.Equals(requestId, PendingRequestId, StringComparison.Ordinal) Then
            Return FenvodexBindingRemovalDisposition.Ignored
        End If

        ' A reply that beats TryTimeout but arrives at or after the deadline is treated like a
        ' timeout, except that it does request a refresh.
        If nowUtc >= PendingDeadlineUtc Then
            RememberLateRequest(requestId)
            ClearPending()
            UserMessage = "同步主機沒有回應，請稍後再試。"
            ShouldRefresh = True
            Return FenvodexBindingRemovalDisposition.RefreshOnly
        End If

        Dim messageType = If(message.Value(Of String)("type"), String.Empty)
        ' Label and binding id are copied out first because ClearPending nulls the fields they
        ' come from.
        Dim label = PendingLabel
        Dim bindingId = PendingBindingId
        ClearPending()

        If String.Equals(messageType, "binding.removed", StringComparison.Ordinal) Then
            RemovedLabel = label
            RemovedBindingId = bindingId
            ShouldRefresh = True
            UserMessage = String.Empty
            Return FenvodexBindingRemovalDisposition.AppliedSuccess
        End If

        Dim code = If(message.Value(Of String)("code"), String.Empty)
        ' Only an owner-proof code sets the verification flag. Only a not-found code requests a
        ' refresh, because the list is then known to be stale.
        RequiresOwnerVerification = String.Equals(code, "AP_OWNER_PROOF_REQUIRED", StringComparison.OrdinalIgnoreCase)
        ShouldRefresh = String.Equals(code, "BINDING_NOT_FOUND", StringComparison.OrdinalIgnoreCase)
        UserMessage = MessageForFailureCode(code)
        Return FenvodexBindingRemovalDisposition.AppliedFailure
    End Function

    Public Shared Function ShouldSend(choice As FenvodexBindingConfirmationChoice) As Boolean
        Return choice = FenvodexBindingConfirmationChoice.Remove
    End Function

    ''' <summary>
    ''' Only BINDING_NOT_FOUND has its own message, compared case-insensitively. Every other code,
    ''' including an empty one, gets the generic failure text.
    ''' </summary>
    Public Shared Function MessageForFailureCode(code As String) As String
        If String.Equals(code, "BINDING_NOT_FOUND", StringComparison.OrdinalIgnoreCase) Then
            Return "這支手機已經不在清單中，清單已重新整理。"
        End If
        Return "移除失敗，請稍後再試。"
    End Function

    ''' <summary>
    ''' Duplicate and blank ids are ignored, so each id occupies at most one slot.
    ''' </summary>
    Private Sub RememberLateRequest(requestId As String)
        If String.IsNullOrWhiteSpace(requestId) OrElse LateRequestIds.Contains(requestId) Then
            Return
        End If

        LateRequestIds.Enqueue(requestId)
        While LateRequestIds.Count > MaximumLateRequestIds
            LateRequestIds.Dequeue()
        End While
    End Sub

    ''' <summary>
    ''' Rebuilds the queue without the given id and keeps the order of the others, since Queue has
    ''' no direct removal.
    ''' </summary>
    Private Sub RemoveLateRequest(requestId As String)
        Dim retained As New Queue(Of String)()
        While LateRequestIds.Count > 0
            Dim existing = LateRequestIds.Dequeue()
            If Not String.Equals(existing, requestId, StringComparison.Ordinal) Then
                retained.Enqueue(existing)
            End If
        End While

        While retained.Count > 0
            LateRequestIds.Enqueue(retained.Dequeue())
        End While
    End Sub

    Private Sub ClearPending()
        PendingRequestId = Nothing
        PendingBindingId = Nothing
        PendingLabel = Nothing
        ' Resetting the deadline is not what ends IsBusy. Only the null PendingRequestId does
        ' that.
        PendingDeadlineUtc = DateTimeOffset.MinValue
    End Sub

End Class

Public Class FenvodexCommandEventArgs
    Inherits EventArgs

    Public Sub New(message As Newtonsoft.Json.Linq.JObject)
        Me.Message = message
    End Sub

    Public ReadOnly Property Message As Newtonsoft.Json.Linq.JObject

    Public ReadOnly Property CommandId As String
        Get
            Return Message.Value(Of String)("commandId")
        End Get
    End Property

    Public ReadOnly Property CommandType As String
        Get
            Return Message.Value(Of String)("commandType")
        End Get
    End Property

    Public ReadOnly Property AccountId As String
        Get
            Return Message.Value(Of String)("accountId")
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when "payload" is missing or is not a JSON object.
    ''' </summary>
    Public ReadOnly Property Payload As Newtonsoft.Json.Linq.JObject
        Get
            Return TryCast(Message("payload"), Newtonsoft.Json.Linq.JObject)
        End Get
    End Property

End Class

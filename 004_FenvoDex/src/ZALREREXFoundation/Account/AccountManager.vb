' Keeps one registry of trading accounts, split into stock-exchange (TWSE), overseas and other
' domestic accounts. AccountInfo holds one account's identity fields and derives its lookup key,
' adding the normalized branch code for TWSE accounts. AccountManager stores instances in three
' dictionaries, each locked on itself, and AddAccountInfo keeps a single instance per key, merging
' later data into it. When auto-creation is switched on through SetAutoCreateAccount, the lookup
' methods can build and register accounts that are not yet known.
Option Strict On
Imports System.Collections.Concurrent

Namespace ZALREREXFoundation.Account

    ''' <summary>
    ''' One account's identity, broker codes and type. Only the private constructor, used for
    ''' EmptyAccount, sets IsEmpty to True.
    ''' </summary>
    Public Class AccountInfo

        Public Delegate Sub ExecutionReport(sender As Object, rpt As Object, isRecover As Boolean)

        Private Const AccountLen As Integer = 7

        Private _broker As String = ""
        Private _brokerEx As String = ""
        ''' <summary>
        ''' 期權帳號
        ''' </summary>
        Private ReadOnly _acno As String = "".PadRight(AccountLen, "0"c)
        Private _idno As String = ""
        Private _custName As String = ""
        Private _seller As String = ""
        Private _dealAcct As String = ""
        Private _groups As String = ""

        ''' <summary>
        ''' True for instances from either public constructor. AccountManager.AddAccountInfo does
        ''' not merge such instances into an existing entry.
        ''' </summary>
        Private _isGenerateByExecutionReport As Boolean = False
        Private _riskType As RiskManagerType = RiskManagerType.All

        Protected _accountType As AccountType = AccountType.Undefine

        Private _lstExecutions As List(Of Object) = Nothing

        Public ExecutionsLock As Object = New Object()

        Private Shared ReadOnly _emptyAccount As AccountInfo = New AccountInfo()
        Public Shared ReadOnly Property EmptyAccount As AccountInfo
            Get
                Return AccountInfo._emptyAccount
            End Get
        End Property

        Public ReadOnly Property IsOverseas As Boolean
            Get
                Return _accountType = AccountType.Overseas
            End Get
        End Property

        Public ReadOnly Property IsTWSEAccount As Boolean
            Get
                Return _accountType = AccountType.TWSE
            End Get
        End Property

        ''' <summary>
        ''' Any type other than TWSE or Overseas counts here, including Future and Undefine.
        ''' </summary>
        Public ReadOnly Property IsTAIFEXAccount As Boolean
            Get
                Return (Not IsTWSEAccount AndAlso Not IsOverseas)
            End Get
        End Property

        Public ReadOnly Property BrokerEx As String
            Get
                Return If(String.IsNullOrWhiteSpace(_brokerEx), _broker, _brokerEx)
            End Get
        End Property

        Public ReadOnly Property Broker As String
            Get
                Return _broker
            End Get
        End Property

        Public ReadOnly Property Acno As String
            Get
                Return _acno
            End Get
        End Property

        ''' <summary>
        ''' 期權帳號
        ''' </summary>
        Public ReadOnly Property UIAccount As String
            Get
                Return _acno
            End Get
        End Property

        ''' <summary>
        ''' 帳號唯一鍵
        ''' </summary>
        ''' <remarks>證券需搭配分公司</remarks>
        Public ReadOnly Property AccountKey As String
            Get
                ' TWSE accounts are keyed with their branch as "acno@BrokerEx". Every other type
                ' uses the account number alone, matching the dictionary keys in AccountManager.
                Return If(Me.IsTWSEAccount, Me.UIAccount & "@" & Me.BrokerEx, Me.UIAccount)
            End Get
        End Property

        ''' <summary>
        ''' 證券產生帳號唯一鍵
        ''' </summary>
        Public Shared Function MakeTWSEAccountKey(acno As String, brkno As String) As String
            If String.IsNullOrWhiteSpace(acno) OrElse String.IsNullOrWhiteSpace(brkno) Then
                Return String.Empty
            End If
            ' Normalizes the branch the same way SetBroker does, so a key built here matches
            ' AccountKey. For example, "1234567" with branch "123" gives "1234567@1123", while a
            ' four-character branch is used as is.
            Return acno & "@" & If(brkno.Length = 3, brkno.Substring(0, 1) & brkno, brkno)
        End Function

        Public ReadOnly Property IDNO As String
            Get
                Return _idno
            End Get
        End Property

        Public ReadOnly Property CustName As String
            Get
                Return _custName
            End Get
        End Property

        Public ReadOnly Property Seller As String
            Get
                Return _seller
            End Get
        End Property

        Public ReadOnly Property Groups As String
            Get
                Return _groups
            End Get
        End Property

        Public ReadOnly Property IsGenerateByExecutionReport As Boolean
            Get
                Return _isGenerateByExecutionReport
            End Get
        End Property

        Public ReadOnly Property RiskType As RiskManagerType
            Get
                Return _riskType
            End Get
        End Property

        Public Property IsEmpty As Boolean = False

        ''' <summary>
        ''' Returns a copy taken under ExecutionsLock, so callers can enumerate it while reports are
        ''' cleared. Returns an empty array when no list exists.
        ''' </summary>
        Public ReadOnly Property Executions As Object()
            Get

                If _lstExecutions IsNot Nothing Then
                    SyncLock ExecutionsLock
                        Return _lstExecutions.ToArray()
                    End SyncLock
                End If
                Return New Object() {}

            End Get
        End Property

        Private Sub New()
            Me.IsEmpty = True
        End Sub

        ''' <summary>
        ''' Builds an account in which the number doubles as ID number and customer name. The
        ''' subAccount argument is not used.
        ''' </summary>
        Public Sub New(acno As String, sbkno As String, subAccount As String, actType As AccountType)
            Me._isGenerateByExecutionReport = True
            Me._accountType = actType
            Me._acno = acno
            Me._idno = acno
            SetBroker(sbkno)
            Me._custName = UIAccount
        End Sub

        ''' <summary>
        ''' For a sub-account, subAccount becomes the account number, the main number goes to
        ''' _dealAcct, and the branch is stored unnormalized as broker, extended broker and groups.
        ''' Otherwise it behaves like the four-argument constructor.
        ''' </summary>
        Public Sub New(acno As String, sbkno As String, subAccount As String, isSubAccount As Boolean, actType As AccountType)
            Me._isGenerateByExecutionReport = True
            Me._accountType = actType

            If isSubAccount Then
                If Not String.IsNullOrWhiteSpace(sbkno) Then
                    Me._groups = sbkno
                    Me._broker = sbkno
                    Me._brokerEx = sbkno
                End If
                If Not String.IsNullOrWhiteSpace(subAccount) Then
                    Me._acno = subAccount
                    Me._idno = "SUB" & subAccount
                End If
                Me._dealAcct = acno
            Else
                Me._acno = acno
                Me._idno = acno
                SetBroker(sbkno)
            End If

            Me._custName = UIAccount
        End Sub

        Private Sub SetBroker(sbkno As String)
            If Not String.IsNullOrWhiteSpace(sbkno) Then
                ' A three-character branch gets its first character repeated in front for
                ' BrokerEx, so "123" gives "123"/"1123". A four-character branch drops its first
                ' character for Broker, so "1123" gives "123"/"1123". Other lengths are stored
                ' unchanged in both, and a blank code leaves both as they were.
                If sbkno.Length = 3 Then
                    Me._broker = sbkno
                    Me._brokerEx = sbkno.Substring(0, 1) & sbkno
                ElseIf sbkno.Length = 4 Then
                    Me._broker = sbkno.Substring(1)
                    Me._brokerEx = sbkno
                Else
                    Me._broker = sbkno
                    Me._brokerEx = sbkno
                End If
            End If
        End Sub

        ''' <summary>
        ''' Copies every field except the account number, IsEmpty and the execution list, so the
        ''' registered instance keeps its identity and reports. BrokerEx is read through the
        ''' property, so an empty extended code arrives as the source's Broker.
        ''' </summary>
        Public Sub Assign(accountInfo As AccountInfo)
            Me._isGenerateByExecutionReport = accountInfo.IsGenerateByExecutionReport
            Me._broker = accountInfo.Broker
            Me._brokerEx = accountInfo.BrokerEx
            Me._custName = accountInfo.CustName
            Me._idno = accountInfo._idno
            Me._dealAcct = accountInfo._dealAcct
            Me._seller = accountInfo.Seller
            Me._groups = accountInfo.Groups
            Me._riskType = accountInfo.RiskType
            Me._accountType = accountInfo._accountType
        End Sub

        Public Sub SetCustName(custName As String)
            Me._custName = custName
        End Sub

        Public Sub ClearExecutionReports()
            SyncLock Me.ExecutionsLock
                If Me._lstExecutions IsNot Nothing Then
                    Me._lstExecutions.Clear()
                End If
            End SyncLock
        End Sub

        Public Overrides Function ToString() As String
            Return Me.UIAccount
        End Function
    End Class

    Public Class AccountManager

        ''' <summary>
        ''' The only instance created here, since the constructor is private. The lookup methods
        ''' register auto-created accounts through it.
        ''' </summary>
        Public Shared DefaultManager As AccountManager = New AccountManager()

        Private ReadOnly _twseAccounts As Dictionary(Of String, AccountInfo)
        Private ReadOnly _domesticAccounts As Dictionary(Of String, AccountInfo)
        Private ReadOnly _overseasAccounts As Dictionary(Of String, AccountInfo)
        Private _autoCreate As Boolean = False

        Private Sub New()
            Me._twseAccounts = New Dictionary(Of String, AccountInfo)()
            Me._domesticAccounts = New Dictionary(Of String, AccountInfo)()
            Me._overseasAccounts = New Dictionary(Of String, AccountInfo)()
        End Sub

        Public Sub SetAutoCreateAccount(autoCreate As Boolean)
            Me._autoCreate = autoCreate
        End Sub

        ''' <summary>
        ''' Returns the instance callers should use: EmptyAccount for a blank key, or the argument
        ''' when its key is new. Otherwise it returns the stored instance, which first takes the
        ''' argument's data via Assign unless the argument came from an execution report. Overseas
        ''' is checked before TWSE, and everything else goes to the domestic table.
        ''' </summary>
        Public Function AddAccountInfo(actInfo As AccountInfo) As AccountInfo
            If String.IsNullOrWhiteSpace(actInfo.AccountKey) Then
                Return AccountInfo.EmptyAccount
            End If
            Dim ht As Dictionary(Of String, AccountInfo)
            If actInfo.IsOverseas Then
                ht = Me._overseasAccounts
            ElseIf actInfo.IsTWSEAccount Then
                ht = Me._twseAccounts
            Else
                ht = Me._domesticAccounts
            End If
            SyncLock ht
                If Not ht.ContainsKey(actInfo.AccountKey) Then
                    ht.Add(actInfo.AccountKey, actInfo)
                    Return actInfo
                End If
                If Not actInfo.IsGenerateByExecutionReport Then
                    ht(actInfo.AccountKey).Assign(actInfo)
                End If
                Return ht(actInfo.AccountKey)
            End SyncLock
        End Function

        ''' <summary>
        ''' A blank account gives Nothing. A blank branch scans all TWSE accounts and returns the
        ''' first whose Acno matches, in dictionary order. Otherwise it looks up the normalized key;
        ''' an unknown key gives Nothing unless auto-creation registers a new TWSE account.
        ''' </summary>
        Public Function GetTWSEAccountInfo(account As String, Optional sbkno As String = "", Optional subAccount As String = "") As AccountInfo
            Dim ht As Dictionary(Of String, AccountInfo) = Me._twseAccounts

            If String.IsNullOrWhiteSpace(account) Then
                Return Nothing
            End If
            If String.IsNullOrWhiteSpace(sbkno) Then
                SyncLock ht
                    For Each info As AccountInfo In ht.Values
                        If info.Acno = account Then
                            Return info
                        End If
                    Next
                End SyncLock
                Return Nothing
            End If

            Dim accountInfo As AccountInfo = Nothing

            Dim key As String = AccountInfo.MakeTWSEAccountKey(account, sbkno)
            If String.IsNullOrWhiteSpace(key) Then
                Return AccountInfo.EmptyAccount
            End If

            SyncLock ht
                If ht.ContainsKey(key) Then
                    accountInfo = ht(key)
                ElseIf Me._autoCreate AndAlso Not String.IsNullOrWhiteSpace(sbkno) Then
                    accountInfo = New AccountInfo(account, sbkno, subAccount, AccountType.TWSE)
                    ' AddAccountInfo locks this same dictionary again. Monitor locks are
                    ' re-entrant for the thread holding them, so the nested SyncLock does not
                    ' block.
                    AccountManager.DefaultManager.AddAccountInfo(accountInfo)
                End If
            End SyncLock

            Return accountInfo
        End Function

        ''' <summary>
        ''' The account number itself is the key in the overseas or domestic table. A blank number
        ''' returns EmptyAccount, and an unknown one returns Nothing, unless auto-creation builds an
        ''' Overseas or Future account whose branch is normalized by SetBroker.
        ''' </summary>
        Public Function GetAccountInfo(account As String, isOverseas As Boolean, Optional sbkno As String = "") As AccountInfo
            Dim accountInfo As AccountInfo = Nothing
            Dim ht As Dictionary(Of String, AccountInfo) = If(isOverseas, Me._overseasAccounts, Me._domesticAccounts)

            Dim key As String = account
            If String.IsNullOrWhiteSpace(key) Then
                Return AccountInfo.EmptyAccount
            End If

            SyncLock ht
                If ht.ContainsKey(key) Then
                    accountInfo = ht(key)
                ElseIf Me._autoCreate Then
                    accountInfo = New AccountInfo(account, sbkno, String.Empty, If(isOverseas, AccountType.Overseas, AccountType.Future))
                    AccountManager.DefaultManager.AddAccountInfo(accountInfo)
                End If
            End SyncLock

            Return accountInfo
        End Function

        Public Function GetTWSEAccounts() As AccountInfo()
            Dim ht As Dictionary(Of String, AccountInfo) = Me._twseAccounts
            SyncLock ht
                Dim accounts = ht.Values
                ' ToArray runs inside the lock, so the sorted snapshot is complete before another
                ' thread can change the table.
                Return accounts.OrderBy(Function(a) a.UIAccount).ToArray()
            End SyncLock
        End Function

        ''' <summary>
        ''' Passing False clears both the domestic and the TWSE accounts. Each table lock is taken
        ''' in turn and held while each account takes its ExecutionsLock, so here the table lock
        ''' always comes first.
        ''' </summary>
        Public Sub ClearExecutionReports(isOverseas As Boolean)
            If isOverseas Then
                SyncLock _overseasAccounts
                    For Each ai As AccountInfo In _overseasAccounts.Values
                        ai.ClearExecutionReports()
                    Next
                End SyncLock
            Else
                SyncLock _domesticAccounts
                    For Each ai As AccountInfo In _domesticAccounts.Values
                        ai.ClearExecutionReports()
                    Next
                End SyncLock
                SyncLock _twseAccounts
                    For Each ai As AccountInfo In _twseAccounts.Values
                        ai.ClearExecutionReports()
                    Next
                End SyncLock
            End If
        End Sub
    End Class
End Namespace

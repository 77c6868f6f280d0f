' Represents one trade fill on top of ReportBase and converts it to and from a flat text record.
' FromDSV parses key=value pairs separated by character 31 and resolves the commodity through
' CommodityManager. It then looks up the account through AccountManager and fills the protected
' fields. ToDSV writes the same keys back. Add merges fills of the same side and product,
' SetParent links a fill to its order, and Duplicate gives a shallow copy.
Option Strict On
Option Explicit On
Imports FenvoDex.ZALREREXFoundation.Commodities

Namespace ZALREREXFoundation.Order
Public Class DealReport
    Inherits ReportBase

    ''' <summary>
    ''' Starts False in the constructor and is neither read by FromDSV nor written by ToDSV, so it
    ''' does not survive a text round trip.
    ''' </summary>
    Public Overridable Property IsLocalCreate As Boolean

    ''' <summary>
    ''' Shared by ToDSV for writing and by the exact parse in FromDSV, so changing it stops older
    ''' records from parsing their match time.
    ''' </summary>
    Public Const MatchTimeFormat As String = "yyyyMMdd HH:mm:ss.fff"

#Region "Public Members"
    Protected _transID As String
    Protected _origTransID As String
    Protected _matchTime As DateTime
    Protected _matchQty As Integer
    Protected _matchPrice As Double
    Protected _side As BSType
    Protected _parentOrder As OrderBase
    Protected _tradeLeg As FenvoDex.ZALREREXFoundation.Commodities.SpreadType
    ''' <summary>
    ''' Only loaded from and written to the text record; no property exposes it.
    ''' </summary>
    Protected _uniqueKey As String
    Public ReadOnly Property ParentOrder As OrderBase
        Get
            Return Me._parentOrder
        End Get
    End Property
    Public ReadOnly Property TransID As String
        Get
            Return Me._transID
        End Get
    End Property
    Public ReadOnly Property OrigTransID As String
        Get
            Return Me._origTransID
        End Get
    End Property
    Public ReadOnly Property MatchTime As DateTime
        Get
            Return Me._matchTime
        End Get
    End Property
    Public ReadOnly Property MatchQty As Integer
        Get
            Return Me._matchQty
        End Get
    End Property
    Public ReadOnly Property MatchPrice As Double
        Get
            Return Me._matchPrice
        End Get
    End Property
    Public ReadOnly Property Side As BSType
        Get
            Return Me._side
        End Get
    End Property
    Public ReadOnly Property SummaryKey As String
        Get
            Return Me.ShortID & "@" & Me.MatchPrice.ToString("G12")
        End Get
    End Property
    Public ReadOnly Property TradeLeg As FenvoDex.ZALREREXFoundation.Commodities.SpreadType
        Get
            Return Me._tradeLeg
        End Get
    End Property
    ''' <summary>
    ''' Parent defaults to OrderBase.DummyOrder rather than Nothing, so ParentOrder is never null
    ''' before SetParent is called.
    ''' </summary>
    Protected Sub New()
        Me._transID = String.Empty
        Me._origTransID = String.Empty
        Me._matchTime = DateTime.Now
        Me._matchQty = 0
        Me._matchPrice = 0
        Me._side = BSType.Undefine
        Me._parentOrder = OrderBase.DummyOrder
        Me._tradeLeg = SpreadType.Undefine
        Me._uniqueKey = String.Empty
        Me.IsLocalCreate = False
    End Sub

#End Region

    ''' <summary>
    ''' Accumulates only quantity; price, time and IDs stay those of this instance, e.g. Buy 3 plus
    ''' Buy 2 of the same product gives 5, while a Sell or another product returns False unchanged.
    ''' </summary>
    Public Overridable Function Add(ByVal deal As DealReport) As Boolean
        If deal.Side <> Me._side Then Return False
        If deal.ProductID <> Me.ProductID Then Return False
        Me._matchQty += deal.MatchQty
        Return True
    End Function

    Public Shared Function FromDSV(ByVal dsv As String) As DealReport
        ' A blank or null record yields Nothing instead of an empty report.
        If String.IsNullOrWhiteSpace(dsv) Then Return Nothing
        Dim kvs = {"="c}
        Dim parts As String() = dsv.Split({ChrW(31)})
        ' Parts that do not split into exactly two pieces are dropped, so a value containing "="
        ' is lost, and a key repeated in one record makes ToDictionary throw.
        Dim pairs = parts.Select(Function(part) part.Split(kvs)).Where(Function(part) part.Length = 2).ToDictionary(Function(sp) sp(0), Function(sp) sp(1))
        Dim ret As New DealReport
        If pairs.ContainsKey("Acno") Then ret.Acno = pairs("Acno")
        If pairs.ContainsKey("BrokerEx") Then ret._broker = pairs("BrokerEx")
        If pairs.ContainsKey("Symbol") Then ret._symbol = pairs("Symbol")
        ' Symbol is already read at this point because the TWSE lookup falls back to it when
        ' ProductID is missing or blank.
        Dim productID As String = If(pairs.ContainsKey("ProductID"), pairs("ProductID"), String.Empty)

        If pairs.ContainsKey("Exchange") Then
            Dim ex As String = pairs("Exchange")

            If ex = "TWSE" Then
                ret._commodity = CommodityManager.DefaultManager.GetTWSEStock(If(String.IsNullOrWhiteSpace(productID), ret._symbol, productID))
            Else
                ret._commodity = CommodityManager.DefaultManager.GetCommodity(productID)
            End If
        Else
            ret._commodity = CommodityManager.DefaultManager.GetCommodity(productID)
        End If

        ' The account lookup needs the resolved commodity, so an unknown product leaves both the
        ' exchange and the account info unset.
        If Not ret._commodity Is Nothing Then
            ret._exchange = ret._commodity.Exchange
            If ret._commodity.Exchange = "TWSE" Then
                ret._actInfo = Account.AccountManager.DefaultManager.GetTWSEAccountInfo(ret._ivacNo, ret._broker, "")
            Else
                ret._actInfo = Account.AccountManager.DefaultManager.GetAccountInfo(ret._ivacNo, ret._commodity.IsOverseas, "")
            End If
        End If


        If pairs.ContainsKey("OrderNo") Then ret._orderNo = pairs("OrderNo")
        If pairs.ContainsKey("TransID") Then ret._transID = pairs("TransID")
        If pairs.ContainsKey("OrigTransID") Then ret._origTransID = pairs("OrigTransID")
        ' A failed TryParse writes the type's default into the field and overwrites the
        ' constructor value; a malformed MatchTime, for example, becomes DateTime.MinValue, while
        ' a missing one keeps DateTime.Now.
        If pairs.ContainsKey("Side") Then [Enum].TryParse(pairs("Side"), ret._side)
        If pairs.ContainsKey("MatchQty") Then Integer.TryParse(pairs("MatchQty"), ret._matchQty)
        If pairs.ContainsKey("MatchPrice") Then Double.TryParse(pairs("MatchPrice"), ret._matchPrice)
        If pairs.ContainsKey("MatchTime") Then
            DateTime.TryParseExact(pairs("MatchTime"), MatchTimeFormat, System.Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, ret._matchTime)
        End If
        If pairs.ContainsKey("TradeLeg") Then [Enum].TryParse(pairs("TradeLeg"), ret._tradeLeg)


        If pairs.ContainsKey("Origin") Then ret.Origin = pairs("Origin")
        If pairs.ContainsKey("UniqueKey") Then ret._uniqueKey = pairs("UniqueKey")
        ' The Type key that ToDSV writes is never checked here.
        Return ret
    End Function
    Public Overridable Sub SetParent(ByVal ord As OrderBase)
        Me._parentOrder = ord
    End Sub
    ''' <summary>
    ''' The key order must stay readable by FromDSV, which matches keys by name and ignores order.
    ''' </summary>
    Public Function ToDSV() As String
        Dim sb As New System.Text.StringBuilder
        sb.Append("Type=DealReport" & ChrW(31)).
            Append("Acno=" & Me._ivacNo & ChrW(31)).
            Append("BrokerEx=" & Me.Broker & ChrW(31)).
            Append("Exchange=" & Me.Exchange & ChrW(31)).
            Append("Symbol=" & Me.Symbol & ChrW(31)).
            Append("ProductID=" & Me.ProductID & ChrW(31)).
            Append("OrderNo=" & Me.OrderNo & ChrW(31)).
            Append("TransID=" & Me._transID & ChrW(31))
        ' OrigTransID and UniqueKey are written only when non-blank; an absent key makes FromDSV
        ' keep the empty-string default.
        If Not String.IsNullOrWhiteSpace(Me._origTransID) Then
            sb.Append("OrigTransID=" & Me._origTransID & ChrW(31))
        End If

        sb.Append("Side=" & Me._side.ToString() & ChrW(31)).
            Append("MatchQty=" & Me._matchQty.ToString() & ChrW(31)).
            Append("MatchPrice=" & Me._matchPrice.ToString("F8").Trim() & ChrW(31)).
            Append("MatchTime=" & Me._matchTime.ToString(MatchTimeFormat) & ChrW(31)).
            Append("TradeLeg=" & Me._tradeLeg.ToString() & ChrW(31)).
            Append("Origin=" & Me.Origin & ChrW(31))
        If Not String.IsNullOrWhiteSpace(_uniqueKey) Then
            ' As the last field it carries no trailing separator; without it the record ends in
            ' one, and FromDSV drops the resulting empty part.
            sb.Append("UniqueKey=" & Me._uniqueKey)
        End If
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' MemberwiseClone copies field values only, so the copy shares the same parent order and
    ''' commodity objects.
    ''' </summary>
    Public Overridable Function Duplicate() As DealReport
        Return DirectCast(Me.MemberwiseClone(), DealReport)
    End Function
End Class
End Namespace

' Builds a TAIFEX contract description from one of three sources: an XML node, a downloaded API
' field array, or explicit values. The XML constructor relies on the base class to read the node
' and then fills gaps from attributes. The other two constructors start from TAIFEXDefault and
' then overwrite its defaults with whatever the input supplies.
Imports FenvoDex.ZALREREXFoundation.Commodities
Imports System.Xml

Namespace ZALREREXFoundation.Commodities
Public Class TAIFEXContractInfo
    Inherits ContractInfo

    Private ReadOnly _underlying As String = String.Empty

    Public ReadOnly Property Underlying As String
        Get
            Return _underlying
        End Get
    End Property


    ''' <summary>
    ''' for XML Reader, won't read 2 string
    ''' </summary>
    ''' <param name="node"></param>
    Public Sub New(node As XmlNode)
        MyBase.New(node)
        Dim btimestr As String = "0"
        Dim etimestr As String = "080000"

        ' A missing ETIME or CTIME attribute falls back to a fixed HHMMSS string.
        Dim etimeValue As String = If(node.Attributes("ETIME") IsNot Nothing, node.Attributes("ETIME").Value, "140000")
        Dim ctimeValue As String = If(node.Attributes("CTIME") IsNot Nothing, node.Attributes("CTIME").Value, "050500")

        SetTradingTime(etimestr, etimeValue, ctimeValue, btimestr)
        Exchange = "TAIFEX"
        If node.Attributes("UNDERLYING") IsNot Nothing Then
            _underlying = node.Attributes("UNDERLYING").Value
        End If
        ' MType here comes from the base constructor reading the node, so other values keep the
        ' base spread type.
        If (Me.MType = "1") OrElse (Me.MType = "2") Then
            Me._spreadType = SpreadType.Leg2
        End If
        ' SIZE is consulted only when the base left TickAmount at zero; a missing attribute gives
        ' 1, and an unparseable value leaves TickAmount at zero.
        If Me.TickAmount = 0 Then
            Dim sizestring As String = If(node.Attributes("SIZE") IsNot Nothing, node.Attributes("SIZE").Value, "1")
            Dim size As Double = 1.0
            If Double.TryParse(sizestring, size) Then
                TickAmount = size
            End If
        End If

    End Sub

    ''' <summary>
    ''' TAIFEX Default Setting
    ''' </summary>
    Private Sub TAIFEXDefault()
        Exchange = "TAIFEX"
        BTime = New TimeSpan(8, 0, 0)
        ETime = New TimeSpan(13, 50, 0)
        CTime = New TimeSpan(5, 0, 0)
        _isTradingTimeReady = True
        CanDayTrade = True
        CanLimitStopOrder = False
        CanStopOrder = False
        CanMarketOrder = True
    End Sub

    ''' <summary>
    ''' For Api Download
    ''' </summary>
    ''' <param name="fields"></param>
    Public Sub New(fields As String())
        TAIFEXDefault()
        ' Drops the last two characters, e.g. "ABCD12" becomes "ABCD"; a value shorter than two
        ' characters throws.
        ContractID = fields(2).Substring(0, fields(2).Length - 2)
        If Not String.IsNullOrWhiteSpace(fields(3)) Then
            ' Only the text before the first space is kept as the name.
            Dim nameParts = fields(3).Split(" "c)
            ChineseName = nameParts(0)
        End If
        ZALREREXCategory = fields(1)
        Dim size As Double
        Dim sizestring As String
        ' Trailing zeros and then the dot are stripped, e.g. "50.000" becomes "50" and "0.500"
        ' becomes "0.5"; values without a dot are left untouched so "100" keeps its zeros.
        If Not String.IsNullOrWhiteSpace(fields(7)) AndAlso fields(7).Contains(".") Then
            sizestring = fields(7).TrimEnd("0"c).TrimEnd("."c)
        Else
            sizestring = fields(7)
        End If
        ' Zero, negative or unparseable sizes leave the TickAmount set by TAIFEXDefault.
        If Double.TryParse(sizestring, size) AndAlso size > 0 Then
            Me.TickAmount = size
        End If
        If fields.Length > 6 Then
            _underlying = fields(6)
        End If
        Currency = "TWD"
        _spreadType = SpreadType.Leg2
    End Sub

    Public Sub New(type As String, contractID As String, constractName As String, zalrerexCategory As String, tickAmount As Double, tickPoint As Double, eTime As String, cTime As String, underlying As String, currency As String)
        TAIFEXDefault()
        ' Any type other than "Option" is treated as "1".
        Me.MType = If(type = "Option", "2", "1")
        Me.ContractID = contractID
        Me.ChineseName = constractName
        _underlying = underlying
        Me.ZALREREXCategory = zalrerexCategory

        Dim tryInt As Integer
        If Integer.TryParse(eTime, tryInt) Then
            ' Reads HHMMSS as an integer, e.g. "134500" gives 13:45:00 and "050000" parses as
            ' 50000, giving 05:00:00; unparseable text keeps the default.
            Me.ETime = New TimeSpan(tryInt \ 10000, tryInt \ 100 Mod 100, tryInt Mod 100)
        End If
        If Integer.TryParse(cTime, tryInt) Then
            Me.CTime = New TimeSpan(tryInt \ 10000, tryInt \ 100 Mod 100, tryInt Mod 100)
        End If
        Me.TickAmount = tickAmount


        ' A non-positive tickPoint leaves TickPoint at its default.
        If tickPoint > 0 Then
            Me.TickPoint = tickPoint
        End If

        Me.Currency = currency

        If (Me.MType = "1") OrElse (Me.MType = "2") Then
            Me._spreadType = SpreadType.Leg2
        End If
    End Sub
End Class
End Namespace

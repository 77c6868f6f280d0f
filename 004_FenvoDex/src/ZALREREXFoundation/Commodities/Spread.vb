' Models a two-leg TAIFEX combination as a Futures product, and holds the static rules that
' classify a pair of legs and build its compound short ID. Each Is* predicate checks the contract,
' month, call/put side and strike. Its Build* partner orders the legs, swapping the caller's ByRef
' variables, and emits ID text in the shapes that CommodityManager.CreateSpread and
' CreateOptionCompound parse back into leg names. GetOptionCompoundShortID tries the pairs in a
' fixed order. Every constructor ends by registering the spread with a leg's contract, so the leg
' fields must be set before that call.
Namespace ZALREREXFoundation.Commodities
Public Class Spread
    Inherits Futures

    ''' <summary>
    ''' Display labels for the strategy kinds, order sides and call/put.
    ''' </summary>
    Public Const spSingle = "單式"
    Public Const spCombo = "複式"
    Public Const spPriceSpread = "Price Spread 價差"
    Public Const spTimeSpread = "Time Spread 跨月"
    Public Const spStraddle = "Stradele 跨式"
    Public Const spStrangle = "Strangle 勒式"
    Public Const spConversionOrReversals = "Conversion Or Reversals"
    Public Const spWeeklyTimeSpread = "Weekly Time Spread 跨週"

    Public Const sBuy = "Buy"
    Public Const sSell = "Sell"

    Public Const cpCall = "Call"
    Public Const cpPut = "Put"

    ''' <summary>
    ''' Undefine is the default whenever a leg pair or a short ID fits no rule.
    ''' </summary>
    Public Enum OptionStrategy
        Undefine = 0
        iSingle = 1
        PriceSpread = 2
        TimeSpread = 3
        Straddle = 4
        Strangle = 5
        ConversionOrReversals = 6
        WeeklyTimeSpread = 7
    End Enum

    ''' <summary>
    ''' Set through the Strategy property, whose setter is protected, so only the constructors and
    ''' subclasses change it.
    ''' </summary>
    Protected _strategy As OptionStrategy = OptionStrategy.Undefine

    ''' <summary>
    ''' CommodityManager.CreateSpread tests the second-to-last character of a leg short ID against
    ''' these classes; a match means that leg carries its own month code, A–L for calls and M–X for
    ''' puts.
    ''' </summary>
    Public Shared rexCallMonth As New System.Text.RegularExpressions.Regex("[ABCDEFGHIJKL]")
    Public Shared rexPutMonth As New System.Text.RegularExpressions.Regex("[MNOPQRSTUVWX]")

    ''' <summary>
    ''' 單式/複式
    ''' </summary>
    Public Property Strategy As OptionStrategy
        Get
            Return _strategy
        End Get
        Protected Set(value As OptionStrategy)
            _strategy = value
        End Set
    End Property

    ''' <summary>
    ''' Relies on the leg fields as the base constructor sets them; with no legs there, no contract
    ''' registration happens.
    ''' </summary>
    Public Sub New(node As System.Xml.XmlNode)
        MyBase.New(node)

        AddSpreadProductToContract()
    End Sub

    Public Sub New(fields As String())
        MyBase.New(fields)

        AddSpreadProductToContract()
    End Sub

    ''' <summary>
    ''' Leg1 is preferred as the source of type, contract ID and contract, with leg2 as the fallback
    ''' when leg1 is Nothing.
    ''' </summary>
    Public Sub New(shortID As String, leg1 As Futures, leg2 As Futures, strategy As OptionStrategy, Optional exchange As String = "TAIFEX", Optional spreadType As SpreadType = SpreadType.Leg2)
        Me.Strategy = strategy
        _spreadType = spreadType

        _type = If(leg1 IsNot Nothing, leg1.Type, If(leg2 IsNot Nothing, leg2.Type, _type))
        _exchange = exchange
        _shortID = shortID
        _productID = _exchange & "." & _shortID
        _shortName = shortID
        _name = shortID

        _leg1Commodity = leg1
        _leg2Commodity = leg2
        _contractID = If(leg1 IsNot Nothing, leg1.ContractID, If(leg2 IsNot Nothing, leg2.ContractID, String.Empty))
        _contractInfo = If(leg1 Is Nothing, leg2?.Contract, leg1.Contract)

        ' The display name joins leg1's name with the differing part of leg2's name: leg1's first
        ' word is removed from it, and for price spreads, strangles and straddles so is leg2's
        ' settle month with its trailing space. Other strategies take their separator from the
        ' short ID.
        If leg1 IsNot Nothing AndAlso leg2 IsNot Nothing Then
            If Not String.IsNullOrWhiteSpace(leg1.Name) AndAlso
                Not String.IsNullOrWhiteSpace(leg2.Name) AndAlso
                Not String.IsNullOrWhiteSpace(leg2.SettleMonth) Then
                If strategy = OptionStrategy.PriceSpread Then
                    _name = leg1.Name & " / " & leg2.Name.Replace(leg1.Name.Split(" ")(0), "").Replace(leg2.SettleMonth & " ", "")
                ElseIf strategy = OptionStrategy.Strangle OrElse strategy = OptionStrategy.Straddle Then
                    _name = leg1.Name & " : " & leg2.Name.Replace(leg1.Name.Split(" ")(0), "").Replace(leg2.SettleMonth & " ", "")
                Else
                    Dim separator As String = If(shortID.Contains(":"), " :", If(shortID.Contains("/"), " /", If(shortID.Contains("-"), " -", "")))
                    _name = leg1.Name & separator & leg2.Name.Replace(leg1.Name.Split(" ")(0), "")
                End If
            End If
        End If

        If _leg1Commodity IsNot Nothing AndAlso _leg2Commodity IsNot Nothing Then
            If Not String.IsNullOrWhiteSpace(_leg1Commodity.EndDate) AndAlso
                Not String.IsNullOrWhiteSpace(_leg2Commodity.EndDate) Then
                ' The spread ends with its earlier leg, chosen by string comparison of the two
                ' EndDate values.
                _endDate = If(String.Compare(_leg1Commodity.EndDate, _leg2Commodity.EndDate) <= 0, _leg1Commodity.EndDate, _leg2Commodity.EndDate)
            End If
            If Not String.IsNullOrWhiteSpace(Leg1SettleMonth) AndAlso Not String.IsNullOrWhiteSpace(Leg2SettleMonth) AndAlso Not _contractInfo Is Nothing Then
                ' The contract's SpreadType fixes the prefixes: Leg2 gives "S<leg1 month>|B<leg2
                ' month>", Leg1 swaps the S and B, and any other type leaves the month empty.
                If _contractInfo.SpreadType = SpreadType.Leg2 Then
                    _settleMonth = "S" & Leg1SettleMonth & "|B" & Leg2SettleMonth
                ElseIf _contractInfo.SpreadType = SpreadType.Leg1 Then
                    _settleMonth = "B" & Leg1SettleMonth & "|S" & Leg2SettleMonth
                Else
                    _settleMonth = String.Empty
                End If
            End If
        End If
        ' Runs last so the contract receives a spread whose legs, name and dates are already set.
        AddSpreadProductToContract()
    End Sub

    ''' <summary>
    ''' Registers with leg1's contract when it has one, else with leg2's; with neither, the spread
    ''' is not registered anywhere.
    ''' </summary>
    Protected Sub AddSpreadProductToContract()
        If _leg1Commodity IsNot Nothing AndAlso _leg1Commodity.Contract IsNot Nothing Then
            _leg1Commodity.Contract.AddSpreadProduct(Me)
        ElseIf _leg2Commodity IsNot Nothing AndAlso _leg2Commodity.Contract IsNot Nothing Then
            _leg2Commodity.Contract.AddSpreadProduct(Me)
        End If
    End Sub

    ''' <summary>
    ''' Returns the ID of the first strategy that matches and reports it through strategy, with
    ''' Undefine and "" when none does; the Build* call may swap leg1 and leg2 in the caller's
    ''' variables.
    ''' </summary>
    Public Shared Function GetOptionCompoundShortID(ByRef leg1 As Futures, ByRef leg2 As Futures, ByRef strategy As OptionStrategy) As String
        strategy = OptionStrategy.Undefine
        Dim builtShortID As String = String.Empty
        If leg1 Is Nothing OrElse leg2 Is Nothing Then Return builtShortID
        If leg1.Type <> CommodityType.Option OrElse leg2.Type <> CommodityType.Option Then Return builtShortID

        If IsPriceSpread(leg1, leg2) Then
            strategy = OptionStrategy.PriceSpread
            Return BuildPriceSpreadShortID(leg1, leg2)
        ElseIf IsTimeSpread(leg1, leg2) Then
            strategy = OptionStrategy.TimeSpread
            Return BuildTimeSpreadShortID(leg1, leg2)
        ElseIf IsStraddle(leg1, leg2) Then
            strategy = OptionStrategy.Straddle
            Return BuildStraddleShortID(leg1, leg2)
        ElseIf IsStrangle(leg1, leg2) Then
            strategy = OptionStrategy.Strangle
            Return BuildStrangleShortID(leg1, leg2)
        ElseIf IsConversionOrReversals(leg1, leg2) Then
            strategy = OptionStrategy.ConversionOrReversals
            Return BuildConversionOrReversalsShortID(leg1, leg2)
        ElseIf IsWeeklyTimeSpread(leg1, leg2) Then
            strategy = OptionStrategy.WeeklyTimeSpread
            Return BuildWeeklyTimeSpreadShortID(leg1, leg2)
        End If
        Return builtShortID
    End Function

    ''' <summary>
    ''' Both legs need the same contract, month and call/put side; the strikes are compared on the
    ''' StrikePrice text.
    ''' </summary>
    Public Shared Function IsPriceSpread(leg1 As Futures, leg2 As Futures) As Boolean
        If leg1 Is Nothing OrElse leg2 Is Nothing Then Return False
        If leg1.Type <> CommodityType.Option OrElse leg2.Type <> CommodityType.Option Then Return False
        If leg1.ContractID <> leg2.ContractID OrElse String.IsNullOrWhiteSpace(leg1.ContractID) Then Return False
        If leg1.SettleMonth <> leg2.SettleMonth OrElse String.IsNullOrWhiteSpace(leg1.SettleMonth) Then Return False
        If leg1.CallPut <> leg2.CallPut OrElse leg1.CallPut = CallPut.None Then Return False

        '不can成立if兩個履約價相同
        If leg1.StrikePrice = leg2.StrikePrice OrElse String.IsNullOrWhiteSpace(leg1.StrikePrice) Then Return False

        Return True
    End Function

    Public Shared Function BuildPriceSpreadShortID(ByRef f1 As Futures, ByRef f2 As Futures) As String
        Dim builtShortID As String = String.Empty
        If Not IsPriceSpread(f1, f2) Then Return builtShortID

        If Not String.IsNullOrWhiteSpace(f1.ShortID) AndAlso Not String.IsNullOrWhiteSpace(f2.ShortID) Then
            If f1.ShortID.Length > 5 AndAlso f2.ShortID.Length > 5 Then
                Dim front As Futures = Nothing
                Dim back As Futures = Nothing
                ' Calls put the higher strike in front, puts the lower strike.
                If f1.CallPut = CallPut.iCall Then
                    If f1.Strike > f2.Strike Then
                        front = f1
                        back = f2
                    Else
                        front = f2 : back = f1 : f1 = front : f2 = back
                    End If
                Else
                    If f1.Strike < f2.Strike Then
                        front = f1
                        back = f2
                    Else
                        front = f2 : back = f1 : f1 = front : f2 = back
                    End If
                End If
                ' Calls "TXO17000C3" and "TXO17100C3" swap, so the front is 17100: "TXO17100" &
                ' "/" & "17000C3" = "TXO17100/17000C3", which CreateSpread maps back to the same
                ' two legs.
                builtShortID = front.ShortID.Substring(0, front.ShortID.Length - 2) & "/" & back.ShortID.Substring(3)
                Return builtShortID
            End If
        End If
        Return builtShortID
    End Function

    ''' <summary>
    ''' Time Spread, 跨月價差
    ''' </summary>
    Public Shared Function IsTimeSpread(leg1 As Futures, leg2 As Futures) As Boolean
        If leg1 Is Nothing OrElse leg2 Is Nothing Then Return False
        If leg1.Type <> CommodityType.Option OrElse leg2.Type <> CommodityType.Option Then Return False
        If leg1.ContractID <> leg2.ContractID OrElse String.IsNullOrWhiteSpace(leg1.ContractID) Then Return False
        ' The months must differ and both be present; unlike IsPriceSpread, the strikes are
        ' compared numerically through Strike.
        If (leg1.SettleMonth = leg2.SettleMonth OrElse String.IsNullOrWhiteSpace(leg1.SettleMonth)) OrElse String.IsNullOrWhiteSpace(leg2.SettleMonth) Then Return False
        If leg1.CallPut <> leg2.CallPut OrElse leg1.CallPut = CallPut.None Then Return False

        '兩個履約價必需要一樣
        If leg1.Strike <> leg2.Strike OrElse leg1.Strike = 0.0 Then Return False

        Return True
    End Function

    Public Shared Function BuildTimeSpreadShortID(ByRef f1 As Futures, ByRef f2 As Futures) As String
        Dim builtShortID As String = String.Empty
        If Not IsTimeSpread(f1, f2) Then Return builtShortID

        If Not String.IsNullOrWhiteSpace(f1.ShortID) AndAlso Not String.IsNullOrWhiteSpace(f2.ShortID) Then
            If f1.ShortID.Length > 5 AndAlso f2.ShortID.Length > 5 Then
                Dim front As Futures = Nothing
                Dim back As Futures = Nothing
                ' The earlier settle month by String.Compare goes in front; equal months give an
                ' empty ID.
                Dim compare As Integer = String.Compare(f1.SettleMonth, f2.SettleMonth)
                If compare < 0 Then
                    front = f1
                    back = f2
                ElseIf compare > 0 Then
                    front = f2
                    back = f1
                    f1 = front
                    f2 = back
                Else
                    Return builtShortID
                End If
                ' Front "TXO17000C3" and back "TXO17000D3" give "TXO17000C3/D3", the two-character
                ' form of CreateSpread's time-spread branch.
                builtShortID = front.ShortID & "/" & back.ShortID.Substring(back.ShortID.Length - 2)
                Return builtShortID
            End If
        End If
        Return builtShortID
    End Function

    Public Shared Function IsStraddle(leg1 As Futures, leg2 As Futures) As Boolean
        If leg1 Is Nothing OrElse leg2 Is Nothing Then Return False
        If leg1.Type <> CommodityType.Option OrElse leg2.Type <> CommodityType.Option Then Return False
        If leg1.ContractID <> leg2.ContractID OrElse String.IsNullOrWhiteSpace(leg1.ContractID) Then Return False
        If leg1.SettleMonth <> leg2.SettleMonth OrElse String.IsNullOrWhiteSpace(leg1.SettleMonth) Then Return False
        ' Needs one call and one put, both with a side set, at the same non-zero strike and month.
        If (leg1.CallPut = leg2.CallPut OrElse leg1.CallPut = CallPut.None) OrElse leg2.CallPut = CallPut.None Then Return False

        If leg1.Strike <> leg2.Strike OrElse leg1.Strike = 0.0 Then Return False

        Return True
    End Function

    Public Shared Function BuildStraddleShortID(ByRef f1 As Futures, ByRef f2 As Futures) As String
        Dim builtShortID As String = String.Empty
        If Not IsStraddle(f1, f2) Then Return builtShortID

        If Not String.IsNullOrWhiteSpace(f1.ShortID) AndAlso Not String.IsNullOrWhiteSpace(f2.ShortID) Then
            If f1.ShortID.Length > 5 AndAlso f2.ShortID.Length > 5 Then
                Dim front As Futures = Nothing
                Dim back As Futures = Nothing
                ' The call goes first whichever order the legs arrive in.
                If f1.CallPut = CallPut.iCall AndAlso f2.CallPut = CallPut.Put Then
                    front = f1
                    back = f2
                ElseIf f1.CallPut = CallPut.Put AndAlso f2.CallPut = CallPut.iCall Then
                    front = f2 : back = f1 : f1 = front : f2 = back
                Else
                    Return builtShortID
                End If

                ' Call "TXO17000C3" with put "TXO17000O3" gives "TXO17000C3:O3", which
                ' CreateOptionCompound reads as a Straddle.
                builtShortID = front.ShortID & ":" & back.ShortID.Substring(back.ShortID.Length - 2)
                Return builtShortID
            End If
        End If
        Return builtShortID
    End Function

    Public Shared Function IsStrangle(leg1 As Futures, leg2 As Futures) As Boolean
        If leg1 Is Nothing OrElse leg2 Is Nothing Then Return False
        If leg1.Type <> CommodityType.Option OrElse leg2.Type <> CommodityType.Option Then Return False
        If leg1.ContractID <> leg2.ContractID OrElse String.IsNullOrWhiteSpace(leg1.ContractID) Then Return False
        If leg1.SettleMonth <> leg2.SettleMonth OrElse String.IsNullOrWhiteSpace(leg1.SettleMonth) Then Return False
        If (leg1.CallPut = leg2.CallPut OrElse leg1.CallPut = CallPut.None) OrElse leg2.CallPut = CallPut.None Then Return False

        ' Differs from IsStraddle only in requiring two different non-zero strikes.
        If (leg1.Strike = leg2.Strike OrElse leg1.Strike = 0.0) OrElse leg2.Strike = 0.0 Then Return False

        Return True
    End Function

    Public Shared Function BuildStrangleShortID(ByRef f1 As Futures, ByRef f2 As Futures) As String
        Dim builtShortID As String = String.Empty
        If Not IsStrangle(f1, f2) Then Return builtShortID

        If Not String.IsNullOrWhiteSpace(f1.ShortID) AndAlso Not String.IsNullOrWhiteSpace(f2.ShortID) Then
            If f1.ShortID.Length > 5 AndAlso f2.ShortID.Length > 5 Then
                Dim front As Futures = Nothing
                Dim back As Futures = Nothing
                If f1.CallPut = CallPut.iCall AndAlso f2.CallPut = CallPut.Put Then
                    front = f1
                    back = f2
                ElseIf f1.CallPut = CallPut.Put AndAlso f2.CallPut = CallPut.iCall Then
                    front = f2 : back = f1 : f1 = front : f2 = back
                Else
                    Return builtShortID
                End If

                ' Strips the back leg's contract prefix, using ContractID's length or 3 when it is
                ' blank: call "TXO17000C3" and put "TXO16800O3" give "TXO17000C3:16800O3".
                Dim skipLength = If(String.IsNullOrWhiteSpace(back.ContractID), 3, back.ContractID.Length)
                builtShortID = front.ShortID & ":" & back.ShortID.Substring(skipLength)
                Return builtShortID
            End If
        End If
        Return builtShortID
    End Function

    Public Shared Function IsConversionOrReversals(leg1 As Futures, leg2 As Futures) As Boolean
        If leg1 Is Nothing OrElse leg2 Is Nothing Then Return False
        If leg1.Type <> CommodityType.Option OrElse leg2.Type <> CommodityType.Option Then Return False
        If leg1.ContractID <> leg2.ContractID OrElse String.IsNullOrWhiteSpace(leg1.ContractID) Then Return False
        If leg1.SettleMonth <> leg2.SettleMonth OrElse String.IsNullOrWhiteSpace(leg1.SettleMonth) Then Return False
        If (leg1.CallPut = leg2.CallPut OrElse leg1.CallPut = CallPut.None) OrElse leg2.CallPut = CallPut.None Then Return False

        If leg1.Strike <> leg2.Strike OrElse leg1.Strike = 0.0 Then Return False

        Return True
    End Function

    Public Shared Function BuildConversionOrReversalsShortID(ByRef f1 As Futures, ByRef f2 As Futures) As String
        Dim builtShortID As String = String.Empty
        If Not IsConversionOrReversals(f1, f2) Then Return builtShortID

        If Not String.IsNullOrWhiteSpace(f1.ShortID) AndAlso Not String.IsNullOrWhiteSpace(f2.ShortID) Then
            If f1.ShortID.Length > 5 AndAlso f2.ShortID.Length > 5 Then
                Dim front As Futures = Nothing
                Dim back As Futures = Nothing
                If f1.CallPut = CallPut.iCall AndAlso f2.CallPut = CallPut.Put Then
                    front = f1
                    back = f2
                ElseIf f1.CallPut = CallPut.Put AndAlso f2.CallPut = CallPut.iCall Then
                    front = f2 : back = f1 : f1 = front : f2 = back
                Else
                    Return builtShortID
                End If
                ' Call "TXO17000C3" with put "TXO17000O3" gives "TXO17000C3-O3";
                ' CreateOptionCompound maps "-" with a two-character second part to
                ' ConversionOrReversals.
                builtShortID = front.ShortID & "-" & back.ShortID.Substring(back.ShortID.Length - 2)
                Return builtShortID
            End If
        End If
        Return builtShortID
    End Function

    Public Shared Function IsWeeklyTimeSpread(leg1 As Futures, leg2 As Futures) As Boolean
        If leg1 Is Nothing OrElse leg2 Is Nothing Then Return False
        ' Both legs must be options, or both futures; their contract IDs must share the first two
        ' characters, and exactly one leg is weekly. Option legs must also share the call/put side
        ' and a non-zero strike, while their months may differ or match.
        If leg1.Type <> leg2.Type OrElse
            (leg1.Type <> CommodityType.Option AndAlso leg1.Type <> CommodityType.Futures) Then Return False
        If (String.IsNullOrWhiteSpace(leg1.ContractID) OrElse leg1.ContractID.Length < 3) OrElse String.IsNullOrWhiteSpace(leg2.ContractID) OrElse leg2.ContractID.Length < 3 Then Return False
        If leg1.ContractID.Substring(0, 2) <> leg2.ContractID.Substring(0, 2) Then Return False
        If leg1.IsWeekly = leg2.IsWeekly Then Return False

        If leg1.Type = CommodityType.Option Then
            If String.IsNullOrWhiteSpace(leg1.SettleMonth) OrElse String.IsNullOrWhiteSpace(leg2.SettleMonth) Then Return False
            If leg1.CallPut <> leg2.CallPut OrElse leg1.CallPut = CallPut.None Then Return False
            If leg1.Strike <> leg2.Strike OrElse leg1.Strike = 0.0 Then Return False
        End If
        Return True
    End Function

    Public Shared Function BuildWeeklyTimeSpreadShortID(ByRef f1 As Futures, ByRef f2 As Futures) As String
        Dim builtShortID As String = String.Empty
        If Not IsWeeklyTimeSpread(f1, f2) Then Return builtShortID

        If Not String.IsNullOrWhiteSpace(f1.ShortID) AndAlso Not String.IsNullOrWhiteSpace(f2.ShortID) Then
            ' Five-character short IDs pass here, whereas the other builders need more than five.
            If f1.ShortID.Length >= 5 AndAlso f2.ShortID.Length >= 5 Then
                If String.IsNullOrWhiteSpace(f1.EndDate) OrElse String.IsNullOrWhiteSpace(f2.EndDate) Then Return builtShortID
                Dim front As Futures = Nothing
                Dim back As Futures = Nothing
                ' The leg with the earlier EndDate goes in front; blank or equal end dates give an
                ' empty ID.
                Dim compare As Integer = String.Compare(f1.EndDate, f2.EndDate)
                If compare < 0 Then
                    front = f1
                    back = f2
                ElseIf compare > 0 Then
                    front = f2
                    back = f1
                    f1 = front
                    f2 = back
                Else
                    Return builtShortID
                End If

                ' Futures keep the whole back ID. For options the back ID keeps only its
                ' three-character prefix and its last two characters: front "TX117000C3" and back
                ' "TXO17000C3" give "TX117000C3/TXOC3", which CreateSpread rebuilds into
                ' "TXO17000C3".
                If front.Type = CommodityType.Futures Then
                    builtShortID = front.ShortID & "/" & back.ShortID
                Else
                    Dim s1 = back.ShortID.Substring(0, 3)
                    Dim s2 = back.ShortID.Substring(back.ShortID.Length - 2)
                    builtShortID = front.ShortID & "/" & s1 & s2
                End If

                Return builtShortID
            End If
        End If
        Return builtShortID
    End Function
End Class

End Namespace

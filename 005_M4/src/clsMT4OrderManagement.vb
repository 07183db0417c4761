''' <summary>
''' Wraps one MetaTrader connection together with the fields of a single order: symbol, operation
''' type, volume, price, slippage, stop loss, take profit, comment, expiration and ticket. Callers
''' fill these through the properties, then call OrderSend, which stores the returned ticket.
''' ModifyOrder and the profit and commission helpers select the order again by that stored ticket.
''' The MT property creates the connection on first read, so every method shares one lazily built
''' instance. Further helpers turn pip counts into stop and target prices from the live Bid, Ask and
''' Point of the current Symbol. Gap-trading helpers derive entry levels and lot counts from a price
''' gap and the account's free margin.
''' </summary>
Public Class clsMT4OrderManagement

#Region " Properties "

    ''' <summary>
    ''' Stays Nothing until the MT getter or the setter assigns it; every broker call in this class
    ''' goes through the MT property rather than this field.
    ''' </summary>
    Private m_MT As MetaTraderApi.MetaTrader
    Private m_symbol As String
    Private m_operationtype As MetaTraderApi.Op
    Private m_volume As String
    Private m_orderprice As Double
    Private m_slippage As Double
    Private m_stoploss As Double
    Private m_takeprofit As Double
    Private m_comment As String
    Private m_expiration As Date
    Private m_ticket As Integer
    ''' <summary>
    ''' Receives the exception message when the lazy creation in the MT getter fails; otherwise it
    ''' keeps its empty initial value.
    ''' </summary>
    Public exceptionFromMT As String = String.Empty

    Public Property Symbol() As String
        Get
            Return Me.m_symbol
        End Get
        Set(ByVal value As String)
            Me.m_symbol = value
        End Set
    End Property
    Public Property Operationtype() As MetaTraderApi.Op
        Get
            Return Me.m_operationtype
        End Get
        Set(ByVal value As MetaTraderApi.Op)
            Me.m_operationtype = value
        End Set
    End Property
    Public Property Volume() As Double
        Get
            Return Me.m_volume
        End Get
        Set(ByVal value As Double)
            Me.m_volume = value
        End Set
    End Property
    Public Property OrderPrice() As Double
        Get
            Return Me.m_orderprice
        End Get
        Set(ByVal value As Double)
            Me.m_orderprice = value
        End Set
    End Property
    Public Property Slippage() As Double
        Get
            Return Me.m_slippage
        End Get
        Set(ByVal value As Double)
            Me.m_slippage = value
        End Set
    End Property
    Public Property StopLoss() As Double
        Get
            Return Me.m_stoploss
        End Get
        Set(ByVal value As Double)
            Me.m_stoploss = value
        End Set
    End Property
    Public Property TakeProfit() As Double
        Get
            Return Me.m_takeprofit
        End Get
        Set(ByVal value As Double)
            Me.m_takeprofit = value
        End Set
    End Property
    Public Property Comment() As String
        Get
            Return Me.m_comment
        End Get
        Set(ByVal value As String)
            Me.m_comment = value
        End Set
    End Property
    Public Property Ticket() As Integer
        Get
            Return Me.m_ticket
        End Get
        Set(ByVal value As Integer)
            Me.m_ticket = value
        End Set
    End Property
    Public Property Expiration() As Date
        Get
            Return Me.m_expiration
        End Get
        Set(ByVal value As Date)
            Me.m_expiration = value
        End Set
    End Property


    Public Property MT() As MetaTraderApi.MetaTrader
        Get

            ' Created only on first read. If construction throws, m_MT stays Nothing and the next
            ' read tries again.
            If Me.m_MT Is Nothing Then
                Me.m_MT = InitializeMT(exceptionFromMT)
            End If

            Return Me.m_MT
        End Get
        Set(ByVal value As MetaTraderApi.MetaTrader)
            Me.m_MT = value
        End Set
    End Property

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Assigns through the MT setter, so m_MT already holds the new instance when it is returned.
    ''' On failure only excep is written, and the previous m_MT is returned, which is Nothing when
    ''' this is reached from the getter.
    ''' </summary>
    Public Function InitializeMT(ByRef excep As String) As MetaTraderApi.MetaTrader
        Try
            Me.MT = New MetaTraderApi.MetaTrader(Nothing, 0)
        Catch ex As Exception
            excep = ex.Message
        End Try
        Return Me.m_MT
    End Function

    ''' <summary>
    ''' Sends the order with no stop loss or take profit; callers set them afterwards with
    ''' ModifyOrder.
    ''' </summary>
    Public Function OrderSend(ByRef lastError As String) As Integer
        Return OrderSend(lastError, 0, 0)
    End Function

    ''' <summary>
    ''' Keeps sl and tp in the fields so a later ModifyOrder reuses them. Here they go to the broker
    ''' without normalizing. A ticket of zero or less means failure; lastError is written only then
    ''' and is otherwise left as the caller passed it.
    ''' </summary>
    Public Function OrderSend(ByRef lastError As String, ByVal sl As Decimal, ByVal tp As Decimal) As Integer


        Me.m_stoploss = sl
        Me.m_takeprofit = tp

        Me.m_ticket = Me.MT.OrderSend(Me.m_symbol, Me.m_operationtype, Me.m_volume, Me.m_orderprice, Me.m_slippage, sl, tp, Me.m_comment)

        If Me.m_ticket <= 0 Then
            lastError = Me.MT.GetLastErrorDescription()
        End If
        Return Me.m_ticket

    End Function

    ''' <summary>
    ''' Unlike the overload above, this one rounds price, stop loss and take profit to PriceDecimal
    ''' digits with NormalizeDouble before sending, and also passes the expiration through.
    ''' </summary>
    Public Function OrderSend(ByRef lastError As String, ByVal sl As Decimal, ByVal tp As Decimal, ByVal expiration As Date) As Integer

        Me.m_stoploss = sl
        Me.m_takeprofit = tp
        Me.m_expiration = expiration


        Me.m_ticket = Me.MT.OrderSend(Me.m_symbol, _
                                 Me.m_operationtype, _
                                 Me.m_volume, _
                                 Me.MT.NormalizeDouble(Me.m_orderprice, Me.PriceDecimal), Me.m_slippage, _
                                 Me.MT.NormalizeDouble(sl, Me.PriceDecimal), _
                                 Me.MT.NormalizeDouble(tp, Me.PriceDecimal), Me.m_comment, 0, expiration)

        If Me.m_ticket <= 0 Then
            lastError = Me.MT.GetLastErrorDescription()
        End If
        Return Me.m_ticket

    End Function

    Public Function ModifyOrder(ByRef lastError As String) As Boolean

        Dim contractSymbol As String = String.Empty

        ' OrderOpenPrice and OrderExpiration read the currently selected order, so the stored
        ' ticket must be selected first. The result of OrderSelect is not checked.
        Me.MT.OrderSelect(Me.Ticket, MetaTraderApi.SelectMode.SELECT_BY_TICKET)


        ' Only stop loss and take profit change. The open price and expiration are copied from the
        ' selected order, and the new levels come from the fields, rounded to PriceDecimal digits.
        If Me.MT.OrderModify(Me.Ticket, Me.MT.OrderOpenPrice, _
                             Me.MT.NormalizeDouble(Me.m_stoploss, Me.PriceDecimal), _
                             Me.MT.NormalizeDouble(Me.TakeProfit, Me.PriceDecimal), Me.MT.OrderExpiration) Then
            lastError = String.Empty
            Return True

        Else
            lastError = "Can not modify the order. Error:" & Me.MT.GetLastErrorDescription()
            Return False
        End If

    End Function

    ''' <summary>
    ''' A fixed digit count used by every NormalizeDouble call in this class. It does not depend on
    ''' the symbol's MODE_DIGITS.
    ''' </summary>
    Public Function PriceDecimal() As Double
        Return 5
    End Function

    Public Function Point() As Decimal
        ' Point, Bid and Ask query the broker on each call for the current Symbol, so Symbol must
        ' be set before calling them.
        Return Me.MT.MarketInfo(Me.m_symbol, MetaTraderApi.InfoMode.MODE_POINT)
    End Function

    Public Function Bid() As Decimal
        Return Me.MT.MarketInfo(Me.m_symbol, MetaTraderApi.InfoMode.MODE_BID)
    End Function

    Public Function Ask() As Decimal
        Return Me.MT.MarketInfo(Me.m_symbol, MetaTraderApi.InfoMode.MODE_ASK)
    End Function

    Public Function CalculatedStopLossForBuy(ByVal slByUser As Decimal) As Decimal
        ' The stop goes below Ask by slByUser points. For example, with Ask 1.10500, Point 0.00001
        ' and slByUser 200, the result is 1.10500 - 0.00200 = 1.10300. The sell version mirrors
        ' this above Bid.
        Return Me.MT.MarketInfo(Me.m_symbol, MetaTraderApi.InfoMode.MODE_ASK) - (slByUser * Me.MT.MarketInfo(Me.Symbol, MetaTraderApi.InfoMode.MODE_POINT))
    End Function

    Public Function CalculatedStopLossForSell(ByVal slByUser As Decimal) As Decimal
        Return Me.MT.MarketInfo(Me.m_symbol, MetaTraderApi.InfoMode.MODE_BID) + (slByUser * Me.MT.MarketInfo(Me.Symbol, MetaTraderApi.InfoMode.MODE_POINT))
    End Function

    Public Function CalculatedTakeProfitForBuy(ByVal tpByUser As Decimal) As Decimal
        ' Take-profit levels are the mirror image of the stops: Ask plus the points for a buy, Bid
        ' minus the points for a sell.
        Return Me.MT.MarketInfo(Me.m_symbol, MetaTraderApi.InfoMode.MODE_ASK) + (tpByUser * Me.MT.MarketInfo(Me.Symbol, MetaTraderApi.InfoMode.MODE_POINT))
    End Function

    Public Function CalculatedTakeProfitForSell(ByVal tpByUser As Decimal) As Decimal
        Return Me.MT.MarketInfo(Me.m_symbol, MetaTraderApi.InfoMode.MODE_BID) - (tpByUser * Me.MT.MarketInfo(Me.Symbol, MetaTraderApi.InfoMode.MODE_POINT))
    End Function

    ''' <summary>
    ''' Returns False only when the symbol quotes 5 digits, or is a JPY symbol quoting 3 digits, and
    ''' either count is below 3. For example, 5 digits with slCnt 2 gives False, while a 4-digit
    ''' symbol always gives True.
    ''' </summary>
    Public Function ShowDigitMessage(ByVal slCnt As Integer, ByVal tpCnt As Integer) As Boolean
        Dim m_pipdecimal As Integer = CInt(Me.MT.MarketInfo(Me.m_symbol, MetaTraderApi.InfoMode.MODE_DIGITS))
        ' IIf evaluates both branches before choosing one. The JPY test is case-insensitive
        ' because of ToLower.
        If m_pipdecimal = 5 Or IIf(Symbol.ToLower.Contains("jpy"), m_pipdecimal = 3, False) Then
            If slCnt < 3 Or tpCnt < 3 Then
                Return False
            Else
                Return True
            End If
        Else
            Return True
        End If
    End Function

    Public Function FreeMarginCheck() As Double
        ' Uses the current symbol, operation type and volume fields, so those must be set before
        ' the call.
        Return Me.MT.FreeMarginCheck(Me.m_symbol, Me.m_operationtype, Me.m_volume)
    End Function

    Public Function AccountFreeMargin() As Double
        Return Me.MT.AccountFreeMargin
    End Function

    Public Function OrderProfit() As Double
        ' OrderProfit and OrderCommission read the selected order, hence the select by the stored
        ' ticket first. These two helpers are only meaningful after OrderSend has stored a ticket.
        Me.MT.OrderSelect(Me.m_ticket, MetaTraderApi.SelectMode.SELECT_BY_TICKET)
        Return Me.MT.OrderProfit
    End Function

    Public Function OrderCommission() As Double
        Me.MT.OrderSelect(Me.m_ticket, MetaTraderApi.SelectMode.SELECT_BY_TICKET)
        Return Me.MT.OrderCommission
    End Function


#End Region
#Region " Shared Functions "

    ''' <summary>
    ''' Matches the exact, case-sensitive labels that OperationTypeToString produces. Any other text
    ''' falls through the empty Case Else and returns the Op enum's default value.
    ''' </summary>
    Shared Function OperationTypeFromString(ByVal Value As String) As MetaTraderApi.Op
        Dim m_return As MetaTraderApi.Op
        Select Case Value
            Case "Buy"
                m_return = MetaTraderApi.Op.OP_BUY
            Case "Buy Limit"
                m_return = MetaTraderApi.Op.OP_BUYLIMIT
            Case "Buy Stop"
                m_return = MetaTraderApi.Op.OP_BUYSTOP
            Case "Sell"
                m_return = MetaTraderApi.Op.OP_SELL
            Case "Sell Limit"
                m_return = MetaTraderApi.Op.OP_SELLLIMIT
            Case "Sell Stop"
                m_return = MetaTraderApi.Op.OP_SELLSTOP
            Case Else

        End Select

        Return m_return
    End Function

    ''' <summary>
    ''' An Op value outside the six listed cases leaves m_return unassigned, so Nothing is returned.
    ''' </summary>
    Shared Function OperationTypeToString(ByVal Value As MetaTraderApi.Op) As String
        Dim m_return As String
        Select Case Value
            Case MetaTraderApi.Op.OP_BUY
                m_return = "Buy"
            Case MetaTraderApi.Op.OP_BUYLIMIT
                m_return = "Buy Limit"
            Case MetaTraderApi.Op.OP_BUYSTOP
                m_return = "Buy Stop"
            Case MetaTraderApi.Op.OP_SELL
                m_return = "Sell"
            Case MetaTraderApi.Op.OP_SELLLIMIT
                m_return = "Sell Limit"
            Case MetaTraderApi.Op.OP_SELLSTOP
                m_return = "Sell Stop"
        End Select

        Return m_return
    End Function

#End Region

#Region " Special-Functions "

    ''' <summary>
    ''' Returns six values. Indexes 0 and 1 are two price levels below open, indexes 2 and 3 are one
    ''' identical price distance, and indexes 4 and 5 are the buy and sell counts. Gap is taken in
    ''' points.
    ''' </summary>
    Public Function CalculationForGapTrading(ByVal open As Double, ByVal close As Double, ByVal gap As Double, ByVal actType As String, ByVal risk As Double) As Double()
        Dim retValue() As Double = {0, 0, 0, 0, 0, 0}
        Dim slForBuy As Double = 0
        Dim tpForBuy As Double = 0
        Dim slForSell As Double = 0
        Dim tpForSell As Double = 0

        Dim pointValue As Double = Me.MT.MarketInfo(Me.Symbol, MetaTraderApi.InfoMode.MODE_POINT)
        Dim lotSize As Double = 0

        ' The gap band picks the ratios. For example, with gap 50, open 1.20000 and point 0.00001,
        ' index 0 = 1.2 - 0.000309 = 1.199691, index 1 = 1.2 - 0.00025 = 1.19975, and indexes 2
        ' and 3 = Floor(30.9) x point = 0.0003.
        Select Case gap
            Case Is < 20
                ' Gaps under 20 return all zeros at once, before free margin is queried.
                Return retValue
            Case Is < 40
                retValue(0) = open - (gap * 0.786 * pointValue)
                retValue(1) = open - (gap * 0.618 * pointValue)
                retValue(2) = Math.Floor(gap * 0.786) * pointValue
                retValue(3) = Math.Floor(gap * 0.786) * pointValue
            Case Is < 60
                retValue(0) = open - (gap * 0.618 * pointValue)
                retValue(1) = open - (gap * 0.5 * pointValue)
                retValue(2) = Math.Floor(gap * 0.618) * pointValue
                retValue(3) = Math.Floor(gap * 0.618) * pointValue
            Case Is < 100
                retValue(0) = open - (gap * 0.5 * pointValue)
                retValue(1) = open - (gap * 0.382 * pointValue)
                retValue(2) = Math.Floor(gap * 0.5) * pointValue
                retValue(3) = Math.Floor(gap * 0.5) * pointValue
            Case Is >= 100
                retValue(0) = open - (gap * 0.382 * pointValue)
                ' In the top band the second level is a fixed 30 points above the first instead of
                ' a second ratio.
                retValue(1) = retValue(0) + (30 * pointValue)
                retValue(2) = Math.Floor(gap * 0.382) * pointValue
                retValue(3) = Math.Floor(gap * 0.382) * pointValue
        End Select

        ' Repeats the band's first ratio, so contractSize is the same floored count used for
        ' indexes 2 and 3, which is 30 in the gap-50 example.
        Dim contractSize As Integer = Math.Floor(IIf(gap < 20, gap, IIf(gap < 40, gap * 0.786, IIf(gap < 60, gap * 0.618, IIf(gap < 100, gap * 0.5, IIf(gap >= 100, gap * 0.382, 0))))))
        Dim numberOfPips As Integer = 0
        Dim buyLotSize As Integer = 0
        Dim sellLotSize As Integer = 0

        Dim FreeMargin As Double = 0
        Dim risk_limit As Double = 0

        FreeMargin = Me.AccountFreeMargin
        ' risk is a percentage of free margin. For example, 10000 of free margin at risk 2 gives
        ' 200.
        risk_limit = FreeMargin * (risk / 100.0)

        ' The match is exact and case-sensitive. The multipliers are 0.1, 1 and 10 times
        ' contractSize.
        Select Case actType
            Case "micro"
                lotSize = 0.1 * contractSize
            Case "mini"
                lotSize = 1 * contractSize
            Case "regular"
                lotSize = 10 * contractSize
        End Select


        ' For example, risk_limit 200 on a "mini" account with contractSize 30 and point 0.00001
        ' gives Round(200 / 0.0003) = 666667. That is split two thirds to buy (444445) and one
        ' third to sell (222222). Math.Round rounds halves to even.
        numberOfPips = Math.Round(risk_limit / (lotSize * pointValue))
        buyLotSize = Math.Round((numberOfPips / 3) * 2)
        sellLotSize = Math.Round((numberOfPips / 3) * 1)


        ' Only the four price values are rounded to PriceDecimal digits. The two counts are
        ' already whole numbers.
        retValue(0) = Me.MT.NormalizeDouble(retValue(0), Me.PriceDecimal)
        retValue(1) = Me.MT.NormalizeDouble(retValue(1), Me.PriceDecimal)
        retValue(2) = Me.MT.NormalizeDouble(retValue(2), Me.PriceDecimal)
        retValue(3) = Me.MT.NormalizeDouble(retValue(3), Me.PriceDecimal)

        retValue(4) = buyLotSize
        retValue(5) = sellLotSize

        Return retValue
    End Function

    Public Function DecideOperationTypeForGapTrading(ByVal open As Double, ByVal close As Double) As String
        ' Open above close counts as a downtrend and gives "Sell". An equal open and close gives
        ' "Buy". The returned text matches the labels OperationTypeFromString accepts.
        If (open - close) > 0 Then  'Decide if is on downtrend
            Return "Sell"
        Else
            Return "Buy"
        End If
    End Function

    Public Function CalculateOrderPriceForGapTrading(ByVal open As Double, ByVal close As Double) As Double
        ' Uses the same test as DecideOperationTypeForGapTrading, so a "Sell" decision pairs with
        ' Bid and a "Buy" decision with Ask.
        If (open - close) > 0 Then  'Decide if is on downtrend
            Return Me.Bid
        Else
            Return Me.Ask
        End If
    End Function


#End Region
End Class

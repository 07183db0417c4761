''' <summary>
''' Works out the value of one pip of a pair in a chosen base currency from live ask quotes. Results
''' come out only through the read-only properties, which hold whatever the last call to
''' CalculateUsingSpreadsheetLogic set.
''' </summary>
Public Class clsDetermineCurrencyValue
    'HOW DO WE DETERMINCRE THE VALUE OF 1 PIP FOR ANY GIVEN CURRENCY PAIR>>>>
    'gets the current price of the pair because that is the conversion currency. 
    'We then get the price of the conversion currency/second currency in the pair.
    'Then divide the 1 pip number 0.0001 by the conversion currency price.   
    '10/21/2009 changed to first currency/second currency

    Private m_ctlData As ctlData


    'sync it with the desired base currency.
    Dim m_sFirstCurrency As String = ""
    Dim m_sLastCurrency As String = ""
    ''' <summary>
    ''' Stays 0 until a calculation reaches its last step. A call that fails part way keeps the
    ''' previous amount, while Currency and CurrencyQuote may already show the new pair.
    ''' </summary>
    Dim m_PipDollarAmount As Double = 0.0

    'need to have the most recent currency quote for the CurrencyPair that is the focus.
    Dim m_CurrencyQuote As Double = 0.0
    'the base quote for the pip value.
    Dim m_BaseCurrencyQuote As Double = 0.0

    Dim m_Currency As String = ""
    Dim m_BaseCurrency As String = ""

    Public ReadOnly Property FirstCurrency() As String
        Get
            Return m_sFirstCurrency
        End Get
    End Property


    ''' <summary>
    ''' The second and last currency of the currency pair.
    ''' </summary>
    Public ReadOnly Property LastCurrency() As String
        Get
            Return m_sLastCurrency
        End Get
    End Property


    ''' <summary>
    ''' The Cash/Dollar amount of a pip.
    ''' </summary>
    Public ReadOnly Property PipDollarAmount() As Double
        Get
            Return m_PipDollarAmount
        End Get
    End Property

    ''' <summary>
    ''' This is the when we ask for all of the rates on a given currency, eg USDCHF
    ''' </summary>
    Public ReadOnly Property CurrencyQuote() As Double
        Get
            Return m_CurrencyQuote
        End Get
    End Property


    ''' <summary>
    ''' Get the currency that was sent to the method that determine the value for.
    ''' </summary>
    Public ReadOnly Property Currency() As String
        Get
            Return m_Currency
        End Get
    End Property

    ''' <summary>
    ''' This is the price needed to calculate a pip against the base currency.
    ''' </summary>
    Public ReadOnly Property BaseCurrencyQuote() As Double
        Get
            Return m_BaseCurrencyQuote
        End Get
    End Property

    ''' <summary>
    ''' The pair that we calculated the Pip $ value for.  This only retunrs something after the 
    ''' CurrencyPairDollarAmount method is called..
    ''' </summary>
    Public ReadOnly Property BaseCurrency() As String
        Get
            Return m_BaseCurrency
        End Get
    End Property

    ''' <summary>
    ''' All quotes are read through oData, so it must not be Nothing when a calculation runs; if it
    ''' is, the calculation raises its generic exception.
    ''' </summary>
    Public Sub New(ByVal oData As ctlData)
        'pass the data object to the class.
        m_ctlData = oData
    End Sub


    ''' <summary>
    ''' This is what I am putting together based on the spread sheet.
    ''' I think that it is important to first get a dollar amount in our base currency 
    ''' and eventually go for the sub pennies in the currency that we are trading.
    ''' </summary>
    ''' <param name="currencyPair">Pair we are trying to calculate </param>
    ''' <param name="p_baseCurrency">What is our base currency; USD, EUR... whatever</param>
    ''' <remarks>10/21/2009 10/28/2009 This is not correct, most of the 
    ''' let me make it simpler. 1. if the, currency pair has the base currency in the first pair to get the "pip value"
    ''' 1/pip value. EG USDJPY, "USD" 1/"price" for the Pip Value.  1/"Price" wouldn't this be the same as
    ''' if the Base currency was in the second pair.
    ''' </remarks>
    Public Sub CalculateUsingSpreadsheetLogic(ByVal currencyPair As String, ByVal p_baseCurrency As String, ByVal p_lotSize As Integer)

        'THIS IS VERY IMPORTANT, maybe I shouldn't write the method to figure out the pip in the currency value of the 
        'order.  I could restrict the product that we can create and trade by making this method try to 
        'try to find a 3rd currency that would make the pip value in the base currency.

        'What is the value of a pip that we are trading
        'aogainst the 'doller' eg base currency. your base currency.  Because of the way 
        'that the spead sheets all work; Make our base currency = "USD" for futher work in our EMScript 
        'It is kind of neat to work based on the 
        'the first rate will always be the defined currency of the amount that we want to figure to $. 
        'like USDCHF
        'a formula like =IF(I3-I2>1.1,100,IF(I3-I2<-0.1,100,"Bad Currency Pairing")) 

        'what I have to keep a V  on in all this is that the consistant translation of the currecny to the correct "pip" value.
        'and the correct 1pip value so that it retunres a positve number on the negatives and a positve number on the 
        'postve numbers.



        'UPDATED THIS WITH THE SPREADSHEET IDEAS WHICH ARE SOUND.
        'the new logic according to the spread sheet.
        Dim dCurrentPairPrice As Double
        ' The pair is six letters with no separator after the feed's "^", e.g. "^EURJPY" gives
        ' "EUR" and "JPY"; the crosses below are looked up with the same prefix. These lines run
        ' before the Try, so Nothing or a pair shorter than three characters throws its own
        ' exception instead of the wrapped one.
        Dim prefix As String = If(currencyPair.StartsWith("^"), "^", "")
        Dim sourceCurrency As String = currencyPair.Substring(prefix.Length, 3) 'from first to second
        Dim targetCurrency As String = currencyPair.Substring(prefix.Length + 3)
        ' A pip is 0.0001, or 0.01 when JPY is on either side of the pair.
        Dim onepip As Double = 0.0001
        Dim source2target As Double = 0
        Dim target2source As Double = 0

        Try
            'We need to find the rate on the currency pair that we are today looking to trade.
            If frmMain.m_Datafeed = "TIC Data Server" Then
                ' If the datafeed setting matches neither branch the price stays 0. Dividing a
                ' Double by 0 gives Infinity, not an error.
                dCurrentPairPrice = m_ctlData.m_Client.GetAsk(currencyPair)
            ElseIf frmMain.m_Datafeed = "Barchart" Then
                'pass the request of the currency pair into the new Barchart datastream to get last traded pair.
                dCurrentPairPrice = m_ctlData.GetLatestItem(currencyPair, "ask")
            End If

            'what is the currency that we want to get the value of.
            m_Currency = currencyPair
            m_CurrencyQuote = dCurrentPairPrice

            If String.Compare(sourceCurrency, "JPY") = 0 Or String.Compare(targetCurrency, "JPY") = 0 Then
                onepip = 0.01
            End If

            ' Set only when the base currency is in the pair. Base first means the quote is target
            ' per base, so it is inverted; base second means a pip is already in the base
            ' currency. Otherwise it stays 0 and the cross lookup below decides.
            If String.Compare(sourceCurrency, p_baseCurrency) = 0 Or String.Compare(targetCurrency, p_baseCurrency) = 0 Then
                Try
                    If String.Compare(sourceCurrency, p_baseCurrency) = 0 Then
                        source2target = 1 / dCurrentPairPrice
                    Else
                        source2target = 1

                    End If

                Catch ex As Exception
                    Throw ex
                End Try

            End If

            ' Looks up a cross between the base currency and the pair's second currency. It tries
            ' base+target first (e.g. "USDJPY"), then target+base (e.g. "GBPUSD") if that gives 0
            ' or throws.
            If p_baseCurrency = targetCurrency Then
                target2source = 1
            Else
                'This is the part of the equation that determines the Dollar value of the requested currency so that
                'we can calcuate the exchange rate out to 
                Dim baseCurrencyPrice As Double = 0.0
                Dim firstCurrency As String = ""
                Dim SecondCurrency As String = ""
                ' Cleared on each pass so it names only a cross fetched in this call. It stays
                ' empty when the base+target cross is the traded pair itself.
                m_BaseCurrency = ""
                'Try to get midway where the base currency is in the pair or if the base pair is not in the pair
                'as a third leg into the pair
                'find the third pair in the currencies in our base currency/already traded pair combination with out the currency check
                Try
                    'capture the first and second currency in the pair.
                    firstCurrency = p_baseCurrency
                    SecondCurrency = targetCurrency
                    'Base currency + second currency in the pair into the first currency.
                    Dim bcCurrencyPair As String = prefix + p_baseCurrency + targetCurrency
                    'Me is trading Data TIC Server
                    If frmMain.m_Datafeed = "TIC Data Server" Then
                        baseCurrencyPrice = m_ctlData.m_Client.GetAsk(bcCurrencyPair)
                        'BARCHART Datafeed!
                    ElseIf frmMain.m_Datafeed = "Barchart" Then
                        'pass the request of the currency pair into the new Barchart datastream to get last traded pair.
                        baseCurrencyPrice = m_ctlData.GetLatestItem(bcCurrencyPair, "ask")
                    End If
                    'find the third pair in the currencies in our base currency/already traded pair combination with out the currency check
                    If (String.Compare(bcCurrencyPair, currencyPair) <> 0) Then
                        m_BaseCurrencyQuote = baseCurrencyPrice
                        m_BaseCurrency = bcCurrencyPair
                    End If
                Catch ex As Exception
                    baseCurrencyPrice = 0
                End Try

                'ugh confusing
                If baseCurrencyPrice = 0 Then
                    'try the other pair
                    'get the pair in the alternative way
                    Try
                        'capture the first and second currency in the pair.
                        firstCurrency = targetCurrency
                        SecondCurrency = p_baseCurrency
                        'Second currency in the pair + Base currency into the first currency.
                        Dim bcCurrencyPair As String = prefix + targetCurrency + p_baseCurrency
                        'Me is trading Data TIC Server
                        If frmMain.m_Datafeed = "TIC Data Server" Then
                            baseCurrencyPrice = m_ctlData.m_Client.GetAsk(bcCurrencyPair)
                            'BARCHART Datafeed!
                        ElseIf frmMain.m_Datafeed = "Barchart" Then
                            'pass the request of the currency pair into the new Barchart datastream to get last traded pair.
                            baseCurrencyPrice = m_ctlData.GetLatestItem(bcCurrencyPair, "ask")
                        End If

                        ' The reversed lookup records its pair and quote every time it runs.
                        m_BaseCurrencyQuote = baseCurrencyPrice
                        m_BaseCurrency = bcCurrencyPair
                        'find the third pair in the currencies in our base currency/already traded pair combination with out the currency check
                        If (String.Compare(bcCurrencyPair, currencyPair) <> 0) Then
                            m_BaseCurrencyQuote = baseCurrencyPrice
                            m_BaseCurrency = bcCurrencyPair
                        End If
                    Catch ex As Exception
                        baseCurrencyPrice = 0
                    End Try
                End If

                ' firstCurrency shows which orientation was used: a base-first quote is inverted,
                ' a target-first quote is used as is. If both lookups fail the price is 0 and the
                ' pip amount comes out 0.
                If String.Compare(p_baseCurrency, firstCurrency) = 0 Then
                    target2source = 1 / baseCurrencyPrice
                Else
                    target2source = baseCurrencyPrice
                End If

            End If

            ' source2target is used whenever the base currency is in the pair. The cross rate is
            ' used only for pairs that do not contain it.
            If source2target > 0 Then
                'Based on the integer sent in ( a value in one of the futures contract sizes, 1000,10000...)
                'mulitiply the "1 pip by the dollar value of a pip."
                'for the given currency by current day price on the combination of the currecny we are trading aginst the base currency.
                'a long formula
                m_PipDollarAmount = (p_lotSize * 10000) * source2target * onepip
            Else
                'Based on the integer sent in ( a value in one of the futures contract sizes, 1000,10000...)
                'mulitiply the "1 pip by the dollar value of a pip."
                'for the given currency by current day price on the combination of the currecny we are trading aginst the base currency.
                m_PipDollarAmount = (p_lotSize * 10000) * target2source * onepip
            End If

        Catch ex As Exception

            ' Any failure above is replaced by this message, and the original exception is not
            ' attached as the inner exception.
            Throw New Exception("Problem retrieving information for Currency Pair " & currencyPair)
        End Try
    End Sub

    ''' <summary>
    ''' This is just a wrapper that send a call that you need to determine the US dollar amount in 1 pip of the currency pair that you required
    ''' to figure it out against.
    ''' </summary>
    ''' <param name="currencyPair">the pair sent in to get the value for</param>
    Public Sub CalculateCurrencyPairDollarAmount(ByVal currencyPair As String)
        'we are going to make this the determinant for the base curreny against the pip.
        'by that I mean we will start out with USD as the base currency.  You can figure out the other 
        'base currencies using the currency conversion scrips.


        Try
            'determine everything with USD as a wrapper.
            CalculateUsingSpreadsheetLogic(currencyPair, "USD", 10)

        Catch ex As Exception
            Throw ex
        End Try


    End Sub
End Class

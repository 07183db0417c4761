''' <summary>
''' The purpos is to create a structure like the TTickslice structure that has been in use in the code up until this time.
''' However this structure also demonstrates the significance of speed in the business that we are in.
''' The time that it takes to store and pass a new tick from one place to another is vitially important. Here we combine all of our tradeable into one
''' object so that we can reduce the time it take to bounce a tick from place to place in the case we invoke a trading strategy.
'''   
''' 2/25/2009
''' Creating new Object at the foundation level so that everything uses it for consistency and so that it can be expaned easily.
''' </summary>
Public Class clsAllDataInOneTick


    ''' <summary>
    ''' The strength fields start at 0 and only change through their matching property setters. Ten
    ''' of them (all except the _CS one) can also be read by currency code through the
    ''' strengthAtCurrency indexer.
    ''' </summary>
    Private m_rsUSD As Double
    Private m_rsEUR As Double
    Private m_rsGBP As Double
    Private m_rsCAD As Double
    Private m_rsCHF As Double
    Private m_rsJPY As Double
    Private m_rsAUD As Double
    Private m_rsNZD As Double
    Private m_rsXAU As Double
    Private m_rsXAG As Double
    'continuous second 9/25/2009 starting lvl
    Private m_rsUSD_CS As Double

    ''' <summary>
    ''' Stamped with the local clock when the object is constructed. ProcessTick or the
    ''' TimeTickOccurred setter can later overwrite it, so a tick that is never processed keeps its
    ''' construction time.
    ''' </summary>
    Private m_dTimeTickOccurred As DateTime = Now


    'For this reason I will AND do first, 
    '1. expose the pair at the same time 

    Private m_gbpUSDCurrencyPair As CurrencyPairPointInTime
    ''' <summary>
    ''' Every pair field starts as Nothing, and nothing in this class assigns them except their own
    ''' property setters. A reader must handle a pair that the feed code has not yet filled.
    ''' </summary>
    Private m_eurUSDCurrencyPair As CurrencyPairPointInTime
    Private m_usdJPYCurrencyPair As CurrencyPairPointInTime
    Private m_audUSDCurrencyPair As CurrencyPairPointInTime
    Private m_usdCHFCurrencyPair As CurrencyPairPointInTime
    Private m_usdCADCurrencyPair As CurrencyPairPointInTime
    Private m_eurJPYCurrencyPair As CurrencyPairPointInTime
    Private m_eurGBPCurrencyPair As CurrencyPairPointInTime
    Private m_eurCHFCurrencyPair As CurrencyPairPointInTime
    Private m_eurAUDCurrencyPair As CurrencyPairPointInTime
    Private m_gbpJPYCurrencyPair As CurrencyPairPointInTime
    Private m_gbpCHFCurrencyPair As CurrencyPairPointInTime
    Private m_nzdUSDCurrencyPair As CurrencyPairPointInTime
    Private m_xauUSDCurrencyPair As CurrencyPairPointInTime
    Private m_xagUSDCurrencyPair As CurrencyPairPointInTime
    Private m_nzdCHFCurrencyPair As CurrencyPairPointInTime
    Private m_eurCADCurrencyPair As CurrencyPairPointInTime
    Private m_cadCHFCurrencyPair As CurrencyPairPointInTime
    Private m_cadJPYCurrencyPair As CurrencyPairPointInTime
    Private m_gbpCADCurrencyPair As CurrencyPairPointInTime
    Private m_audCADCurrencyPair As CurrencyPairPointInTime
    Private m_nzdJPYCurrencyPair As CurrencyPairPointInTime
    Private m_audJPYCurrencyPair As CurrencyPairPointInTime

    ''' <summary>
    ''' Each pair property stores and returns the field with no validation. Setting Nothing is
    ''' accepted and simply clears that pair for later readers.
    ''' </summary>
    Public Property gbpUSDCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_gbpUSDCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_gbpUSDCurrencyPair = value
        End Set
    End Property
    Public Property eurUSDCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_eurUSDCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_eurUSDCurrencyPair = value
        End Set
    End Property
    Public Property usdJPYCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_usdJPYCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_usdJPYCurrencyPair = value
        End Set
    End Property
    Public Property audUSDCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_audUSDCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_audUSDCurrencyPair = value
        End Set
    End Property
    Public Property usdCHFCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_usdCHFCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_usdCHFCurrencyPair = value
        End Set
    End Property
    Public Property usdCADCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_usdCADCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_usdCADCurrencyPair = value
        End Set
    End Property
    Public Property eurJPYCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_eurJPYCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_eurJPYCurrencyPair = value
        End Set
    End Property
    Public Property eurGBPCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_eurGBPCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_eurGBPCurrencyPair = value
        End Set
    End Property
    Public Property eurCHFCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_eurCHFCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_eurCHFCurrencyPair = value
        End Set
    End Property
    Public Property eurAUDCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_eurAUDCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_eurAUDCurrencyPair = value
        End Set
    End Property
    Public Property gbpJPYCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_gbpJPYCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_gbpJPYCurrencyPair = value
        End Set
    End Property
    Public Property gbpCHFCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_gbpCHFCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_gbpCHFCurrencyPair = value
        End Set
    End Property
    Public Property nzdUSDCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_nzdUSDCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_nzdUSDCurrencyPair = value
        End Set
    End Property
    Public Property xauUSDCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_xauUSDCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_xauUSDCurrencyPair = value
        End Set
    End Property
    Public Property xagUSDCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_xagUSDCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_xagUSDCurrencyPair = value
        End Set
    End Property
    Public Property nzdCHFCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_nzdCHFCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_nzdCHFCurrencyPair = value
        End Set
    End Property
    Public Property eurCADCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_eurCADCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_eurCADCurrencyPair = value
        End Set
    End Property
    Public Property cadCHFCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_cadCHFCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_cadCHFCurrencyPair = value
        End Set
    End Property
    Public Property cadJPYCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_cadJPYCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_cadJPYCurrencyPair = value
        End Set
    End Property
    Public Property gbpCADCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_gbpCADCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_gbpCADCurrencyPair = value
        End Set
    End Property
    Public Property audCADCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_audCADCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_audCADCurrencyPair = value
        End Set
    End Property
    Public Property nzdJPYCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_nzdJPYCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_nzdJPYCurrencyPair = value
        End Set
    End Property
    Public Property audJPYCurrencyPair() As CurrencyPairPointInTime
        Get
            Return m_audJPYCurrencyPair
        End Get
        Set(ByVal value As CurrencyPairPointInTime)
            m_audJPYCurrencyPair = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing is initialised here, so a new tick has all strengths at 0, all pairs at Nothing, and
    ''' the time of construction. Callers fill the fields through the properties afterwards.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Restamps the tick with the current local time and touches no price or strength. If it is
    ''' called after the fields are filled, TimeTickOccurred marks when the filling finished rather
    ''' than when the object was created.
    ''' </summary>
    Public Sub ProcessTick()

        m_dTimeTickOccurred = Now

    End Sub

    ''' <summary>
    ''' The strength properties store any Double as given, including negatives and NaN. No range is
    ''' enforced here.
    ''' </summary>
    Public Property rsUSD() As Double
        Get
            Return m_rsUSD
        End Get
        Set(ByVal value As Double)
            m_rsUSD = value
        End Set
    End Property
    Public Property rsEUR() As Double
        Get
            Return m_rsEUR
        End Get
        Set(ByVal value As Double)
            m_rsEUR = value
        End Set
    End Property
    Public Property rsGBP() As Double
        Get
            Return m_rsGBP
        End Get
        Set(ByVal value As Double)
            m_rsGBP = value
        End Set
    End Property
    Public Property rsCAD() As Double
        Get
            Return m_rsCAD
        End Get
        Set(ByVal value As Double)
            m_rsCAD = value
        End Set
    End Property
    Public Property rsCHF() As Double
        Get
            Return m_rsCHF
        End Get
        Set(ByVal value As Double)
            m_rsCHF = value
        End Set
    End Property
    Public Property rsJPY() As Double
        Get
            Return m_rsJPY
        End Get
        Set(ByVal value As Double)
            m_rsJPY = value
        End Set
    End Property
    Public Property rsAUD() As Double
        Get
            Return m_rsAUD
        End Get
        Set(ByVal value As Double)
            m_rsAUD = value
        End Set
    End Property
    Public Property rsNZD() As Double
        Get
            Return m_rsNZD
        End Get
        Set(ByVal value As Double)
            m_rsNZD = value
        End Set
    End Property
    Public Property rsXAU() As Double
        Get
            Return m_rsXAU
        End Get
        Set(ByVal value As Double)
            m_rsXAU = value
        End Set
    End Property
    Public Property rsXAG() As Double
        Get
            Return m_rsXAG
        End Get
        Set(ByVal value As Double)
            m_rsXAG = value
        End Set
    End Property
    ''' <summary>
    ''' Kept apart from the other strengths: the indexer below has no case for it, so
    ''' strengthAtCurrency("USD") returns rsUSD, never this value.
    ''' </summary>
    Public Property rsUSD_CS() As Double
        Get
            Return m_rsUSD_CS
        End Get
        Set(ByVal value As Double)
            m_rsUSD_CS = value
        End Set
    End Property


    ''' <summary>
    ''' A direct set replaces the stamp from the constructor or ProcessTick. The most recent of the
    ''' three writes wins.
    ''' </summary>
    Public Property TimeTickOccurred() As DateTime
        Get
            Return m_dTimeTickOccurred
        End Get
        Set(ByVal value As DateTime)
            m_dTimeTickOccurred = value
        End Set
    End Property


    ''' <summary>
    ''' This is the class's default property, so tick("EUR") and tick.strengthAtCurrency("EUR") give
    ''' the same result. Lookup is by three-letter code and returns the value stored through the
    ''' matching rs property.
    ''' </summary>
    Default Public ReadOnly Property strengthAtCurrency(ByVal currencyID As String) As Double
        Get
            Dim dReturnVal As Double

            ' Ten codes are handled. For example, "GBP" returns rsGBP and "XAU" returns rsXAU. A
            ' string such as "EURUSD" or "" matches no case and falls to the Else branch.
            Select Case currencyID
                Case "AUD"
                    dReturnVal = rsAUD
                Case "CAD"
                    dReturnVal = rsCAD
                Case "CHF"
                    dReturnVal = rsCHF
                Case "EUR"
                    dReturnVal = rsEUR
                Case "GBP"
                    dReturnVal = rsGBP
                Case "JPY"
                    dReturnVal = rsJPY
                Case "NZD"
                    dReturnVal = rsNZD
                Case "USD"
                    dReturnVal = rsUSD
                Case "XAG"
                    dReturnVal = rsXAG
                Case "XAU"
                    dReturnVal = rsXAU
                Case Else
                    ' Unknown codes return 0, which is also the default of any strength never set.
                    ' A caller therefore cannot tell an unrecognised code from a currency whose
                    ' strength has not been assigned yet.
                    dReturnVal = 0

            End Select

            ' A single exit point keeps the indexer free of side effects. Reading a strength never
            ' changes the tick's state or its timestamp.
            Return dReturnVal

        End Get
    End Property
End Class

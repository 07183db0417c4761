''' <summary>
''' Holds the shared values used across the program: data-feed names, caret-prefixed currency-pair
''' symbols, an array that groups those symbols, three-letter currency codes, colours packed as
''' integers, range thresholds and labels, and a lot size. Nearly every member is a compile-time
''' Const. Three are ordinary module fields: the symbol array and the two global variables. Any code
''' in the project can reassign these fields, and every reader sees the change. LastTickTime keeps
''' the default Date value until something assigns it.
''' </summary>
Module Constants

    '
    ' DataFeed symbol options
    '

    Public Const DATAFEED_DS As String = "TIC Data Server"
    Public Const DATAFEED_BARCHART As String = "Barchart"

    ''' <summary>
    ''' Each symbol is a caret followed by a base code and a quote code, and both codes match the
    ''' CURRENCY_ constants further down. For example, "^EURJPY" is "^" &amp; CURRENCY_EUR &amp;
    ''' CURRENCY_JPY.
    ''' </summary>
    Public Const CURRENCY_TYPE_GBP_USD As String = "^GBPUSD"
    Public Const CURRENCY_TYPE_EUR_USD As String = "^EURUSD"
    Public Const CURRENCY_TYPE_USD_JPY As String = "^USDJPY"
    Public Const CURRENCY_TYPE_AUD_USD As String = "^AUDUSD"
    Public Const CURRENCY_TYPE_USD_CHF As String = "^USDCHF"
    Public Const CURRENCY_TYPE_USD_CAD As String = "^USDCAD"
    Public Const CURRENCY_TYPE_EUR_JPY As String = "^EURJPY"
    Public Const CURRENCY_TYPE_EUR_GBP As String = "^EURGBP"
    Public Const CURRENCY_TYPE_EUR_CHF As String = "^EURCHF"
    Public Const CURRENCY_TYPE_EUR_AUD As String = "^EURAUD"
    Public Const CURRENCY_TYPE_GBP_JPY As String = "^GBPJPY"
    Public Const CURRENCY_TYPE_GBP_CHF As String = "^GBPCHF"
    Public Const CURRENCY_TYPE_NZD_USD As String = "^NZDUSD"
    Public Const CURRENCY_TYPE_XAU_USD As String = "^XAUUSD"
    Public Const CURRENCY_TYPE_XAG_USD As String = "^XAGUSD"
    Public Const CURRENCY_TYPE_NZD_CHF As String = "^NZDCHF"
    Public Const CURRENCY_TYPE_EUR_CAD As String = "^EURCAD"
    Public Const CURRENCY_TYPE_CAD_CHF As String = "^CADCHF"
    Public Const CURRENCY_TYPE_CAD_JPY As String = "^CADJPY"
    Public Const CURRENCY_TYPE_GBP_CAD As String = "^GBPCAD"
    Public Const CURRENCY_TYPE_AUD_CAD As String = "^AUDCAD"
    Public Const CURRENCY_TYPE_NZD_JPY As String = "^NZDJPY"
    Public Const CURRENCY_TYPE_AUD_JPY As String = "^AUDJPY"
    Public Const CURRENCY_TYPE_AUD_NZD As String = "^AUDNZD"
    Public Const CURRENCY_TYPE_CHF_JPY As String = "^CHFJPY"
    Public Const CURRENCY_TYPE_GBP_AUD As String = "^GBPAUD"

    ''' <summary>
    ''' Lists each of the 26 pair constants exactly once, in a different order from the
    ''' declarations. It is a public array field rather than a Const, so callers can replace it or
    ''' overwrite its elements, and every user of the module would see that.
    ''' </summary>
    Public WELVARIX_CURRENCIES() As String = _
    {CURRENCY_TYPE_USD_CHF, _
     CURRENCY_TYPE_AUD_USD, _
     CURRENCY_TYPE_GBP_USD,
     CURRENCY_TYPE_EUR_USD,
     CURRENCY_TYPE_USD_JPY,
     CURRENCY_TYPE_USD_CAD,
     CURRENCY_TYPE_NZD_USD, _
     CURRENCY_TYPE_EUR_GBP,
     CURRENCY_TYPE_EUR_CHF, _
     CURRENCY_TYPE_GBP_CHF, _
     CURRENCY_TYPE_EUR_CAD, _
    CURRENCY_TYPE_CAD_CHF, _
    CURRENCY_TYPE_CAD_JPY, _
    CURRENCY_TYPE_GBP_CAD, _
     CURRENCY_TYPE_GBP_AUD, _
     CURRENCY_TYPE_EUR_AUD, _
     CURRENCY_TYPE_AUD_CAD, _
     CURRENCY_TYPE_AUD_JPY, _
     CURRENCY_TYPE_AUD_NZD, _
     CURRENCY_TYPE_EUR_JPY, _
     CURRENCY_TYPE_GBP_JPY, _
     CURRENCY_TYPE_CHF_JPY, _
     CURRENCY_TYPE_NZD_CHF, _
     CURRENCY_TYPE_NZD_JPY, _
     CURRENCY_TYPE_XAU_USD, _
     CURRENCY_TYPE_XAG_USD}

    '
    ' Currencies 
    '

    Public Const CURRENCY_USD As String = "USD"
    ''' <summary>
    ''' These bare codes are the halves of the pair symbols above. The metal codes XAU and XAG also
    ''' appear as bases, each quoted against USD.
    ''' </summary>
    Public Const CURRENCY_EUR As String = "EUR"
    Public Const CURRENCY_GBP As String = "GBP"
    Public Const CURRENCY_CAD As String = "CAD"
    Public Const CURRENCY_CHF As String = "CHF"
    Public Const CURRENCY_AUD As String = "AUD"
    Public Const CURRENCY_JPY As String = "JPY"
    Public Const CURRENCY_NZD As String = "NZD"
    Public Const CURRENCY_XAU As String = "XAU"
    Public Const CURRENCY_XAG As String = "XAG"

    ''' <summary>
    ''' Each colour is packed as &amp;HRRGGBB with red in the high byte. For example,
    ''' COLOR_DARK_ORANGE &amp;HFF8C00 gives red 255, green 140 and blue 0. The top byte is always
    ''' zero, so every value is a positive Integer. A consumer that expects another byte order has
    ''' to swap the bytes.
    ''' </summary>
    Public Const COLOR_BLACK As Integer = &H0
    Public Const COLOR_RED As Integer = &HFF0000
    Public Const COLOR_GREEN As Integer = &HFF00
    Public Const COLOR_BLUE As Integer = &HFF
    Public Const COLOR_YELLOW As Integer = &HFFFF00
    Public Const COLOR_LIGHT_BLUE As Integer = &HFFFF
    Public Const COLOR_PURPLE As Integer = &HFF00FF
    Public Const COLOR_GRAY As Integer = &HC0C0C0
    Public Const COLOR_DARK_GREEN As Integer = &H6400
    Public Const color_DARK_MAGENTA As Integer = &H8B008B
    Public Const COLOR_DARK_ORANGE As Integer = &HFF8C00
    Public Const COLOR_DEEP_PINK As Integer = &HFF1493
    Public Const COLOR_GOLD As Integer = &HFFD700
    Public Const COLOR_SLATE_BLUE As Integer = &H4169E1
    Public Const COLOR_PALE_GREEN As Integer = &H98FB98
    Public Const COLOR_MIDNIGHT_BLUE As Integer = &H191970
    Public Const COLOR_MAROON As Integer = &H800000
    Public Const COLOR_DARK_GOLDENROD As Integer = &HB8860B
    Public Const COLOR_TEST As Integer = &H660000

    Public Const RS_LEVEL_RED_RANGE As Integer = 7
    Public Const RS_LEVEL_GREEN_RANGE As Integer = 2


    Public Const RS_RANGE_HIGH As String = "HIGH"
    Public Const RS_RANGE_LOW As String = "LOW"
    Public Const RS_RANGE_NONE As String = ""

    ''' <summary>
    ''' This is a Double so that dividing by it keeps fractions. For example, 2500 /
    ''' STANDARD_LOT_SIZE gives 2.5 rather than an integer result.
    ''' </summary>
    Public Const STANDARD_LOT_SIZE As Double = 1000

    ''' <summary>
    ''' A mutable flag shared by the whole program. It is False until some code sets it, and nothing
    ''' here resets it.
    ''' </summary>
    Public IsWPFIndicatorLoaded As Boolean

    '
    ' Global variables
    '
    Public LastTickTime As Date

End Module

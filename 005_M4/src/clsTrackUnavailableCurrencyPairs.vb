' Tracks which of 23 currency pairs, keyed with a leading caret such as "^EURUSD", are currently
' available, and from that which single currencies can still be used for strength display.
' Unavailable reports are queued to the thread pool and recorded under a lock on the pair table.
' The user message is then posted through an AsyncOperation, so it runs on the synchronization
' context of the thread that built this object. Available reports are applied at once on the
' caller's thread. Each pair change fans out to its two component currencies, updating a
' per-currency flag and a list of newly affected currencies. The new-error lists grow until
' ResetNewErrors clears them, while ResetAllErrorsReported restores the pair table and the flags.
Imports System.ComponentModel

Public Class clsTrackUnavailableCurrencyPairs

#Region "Variables and Property"
#Region "individual pairs"
    Private availGBP_USD As Boolean = True
    Private availEUR_USD As Boolean = True
    Private availUSD_JPY As Boolean = True
    Private availAUD_USD As Boolean = True
    Private availUSD_CHF As Boolean = True
    Private availUSD_CAD As Boolean = True
    Private availEUR_JPY As Boolean = True
    Private availEUR_GBP As Boolean = True
    Private availEUR_CHF As Boolean = True
    Private availEUR_AUD As Boolean = True
    Private availGBP_JPY As Boolean = True
    Private availGBP_CHF As Boolean = True
    Private availNZD_USD As Boolean = True
    Private availXAU_USD As Boolean = True
    Private availXAG_USD As Boolean = True
    Private availNZD_CHF As Boolean = True
    Private availEUR_CAD As Boolean = True
    Private availCAD_CHF As Boolean = True
    Private availCAD_JPY As Boolean = True
    Private availGBP_CAD As Boolean = True
    Private availAUD_CAD As Boolean = True
    Private availNZD_JPY As Boolean = True
    Private availAUD_JPY As Boolean = True
#End Region

#Region "CurrenciesAffected"
    Private currencyStrengthAvailAUD As Boolean = True
    Private currencyStrengthAvailCAD As Boolean = True
    Private currencyStrengthAvailCHF As Boolean = True
    ''' <summary>
    ''' EUR is the only currency flag exposed as a property. The class itself writes through this
    ''' property rather than the backing field, and the setter skips the assignment when the value
    ''' is unchanged.
    ''' </summary>
    Public Property currencyStrengthAvailEUR() As Boolean
        Get
            Return m_currencyStrengthAvailEUR
        End Get
        Set(ByVal value As Boolean)
            If value = m_currencyStrengthAvailEUR Then Return
            m_currencyStrengthAvailEUR = value
        End Set
    End Property
    Private m_currencyStrengthAvailEUR As Boolean = True
    Private currencyStrengthAvailGBP As Boolean = True
    Private currencyStrengthAvailJPY As Boolean = True
    Private currencyStrengthAvailNZD As Boolean = True
    Private currencyStrengthAvailUSD As Boolean = True
    ''' <summary>
    ''' Cleared by the six pairs that set USD against AUD, EUR, GBP, CAD, CHF or JPY, but not by
    ''' NZDUSD or the metal pairs. Restored when any one of those six is reported available again.
    ''' IsCurrencyStrengthAvail has no case for it.
    ''' </summary>
    Private currencyStrengthAvailUSD_CS As Boolean = True
    Private currencyStrengthAvailXAG As Boolean = True
    Private currencyStrengthAvailXAU As Boolean = True
#End Region

    ''' <summary>
    ''' Maps caret-prefixed pair keys to Boolean availability and also serves as the lock object for
    ''' every pair update. A key missing from the table reads back as Nothing, which CBool turns
    ''' into False.
    ''' </summary>
    Public htCurrencyPairsAvailable As New Hashtable()
    Private bErrorOccurredPopulating As Boolean = False
    ''' <summary>
    ''' Set by each newly unavailable pair and cleared only by ResetNewErrors, so it stays True even
    ''' after every listed pair has recovered.
    ''' </summary>
    Private newError As Boolean = False
    ''' <summary>
    ''' Pairs that went unavailable since the last ResetNewErrors. newErrorPairsCount, not the array
    ''' length, says how many entries are real, because a reset leaves one empty slot.
    ''' </summary>
    Private newErrorPairs() As String
    Private newErrorPairsCount As Integer = 0
    ''' <summary>
    ''' Currencies newly made unavailable since the last ResetNewErrors, with the same
    ''' count-versus-length rule as newErrorPairs.
    ''' </summary>
    Private newCurrencyStrengthsAffected() As String
    Private newCurrencyStrengthsAffectedCount As Integer = 0
    Private m_ctlData As ctlData
#End Region

    ''' <summary>
    ''' Created while the object is constructed, so it captures the synchronization context of the
    ''' constructing thread; posts made later from pool threads run there.
    ''' </summary>
    Private asyncOp As AsyncOperation = AsyncOperationManager.CreateOperation(Nothing)

    ''' <summary>
    ''' Restores every pair key and every currency flag to available but leaves newError and both
    ''' new-error lists as they are. Calling Add instead of assigning is only possible because Clear
    ''' runs first, since Hashtable.Add throws on a duplicate key.
    ''' </summary>
    Public Sub ResetAllErrorsReported()
        htCurrencyPairsAvailable.Clear()
        htCurrencyPairsAvailable.Add("^GBPUSD", True)
        htCurrencyPairsAvailable.Add("^EURUSD", True)
        htCurrencyPairsAvailable.Add("^USDJPY", True)
        htCurrencyPairsAvailable.Add("^AUDUSD", True)
        htCurrencyPairsAvailable.Add("^USDCHF", True)
        htCurrencyPairsAvailable.Add("^USDCAD", True)
        htCurrencyPairsAvailable.Add("^EURJPY", True)
        htCurrencyPairsAvailable.Add("^EURGBP", True)
        htCurrencyPairsAvailable.Add("^EURCHF", True)
        htCurrencyPairsAvailable.Add("^EURAUD", True)
        htCurrencyPairsAvailable.Add("^GBPJPY", True)
        htCurrencyPairsAvailable.Add("^GBPCHF", True)
        htCurrencyPairsAvailable.Add("^NZDUSD", True)
        htCurrencyPairsAvailable.Add("^XAUUSD", True)
        htCurrencyPairsAvailable.Add("^XAGUSD", True)
        htCurrencyPairsAvailable.Add("^NZDCHF", True)
        htCurrencyPairsAvailable.Add("^EURCAD", True)
        htCurrencyPairsAvailable.Add("^CADCHF", True)
        htCurrencyPairsAvailable.Add("^CADJPY", True)
        htCurrencyPairsAvailable.Add("^GBPCAD", True)
        htCurrencyPairsAvailable.Add("^AUDCAD", True)
        htCurrencyPairsAvailable.Add("^NZDJPY", True)
        htCurrencyPairsAvailable.Add("^AUDJPY", True)
        currencyStrengthAvailAUD = True
        currencyStrengthAvailCAD = True
        currencyStrengthAvailCHF = True
        currencyStrengthAvailEUR = True
        currencyStrengthAvailGBP = True
        currencyStrengthAvailJPY = True
        currencyStrengthAvailNZD = True
        currencyStrengthAvailUSD = True
        currencyStrengthAvailUSD_CS = True
        currencyStrengthAvailXAG = True
        currencyStrengthAvailXAU = True
    End Sub



    Public Sub New()
        ResetAllErrorsReported()
    End Sub

    Public Sub New(ByVal oData As ctlData)
        m_ctlData = oData
        ResetAllErrorsReported()
    End Sub

    Public Sub InformUser(ByVal o As Object)
        ' The message uses the key exactly as reported, caret included, for example "Data Server:
        ' ^EURUSD is not available".
        m_ctlData.OutputWindow1.DisplayAlertOrMessage("Data Server: " + CStr(o) + " is not available", OutputWindow.OutputIcon.Report, "", "")
    End Sub

    ''' <summary>
    ''' Runs on a pool thread. Only the first report for a pair that is currently available changes
    ''' state. Repeat reports, and keys missing from the table (which read as False), leave
    ''' everything unchanged.
    ''' </summary>
    Private Sub ReportPairIsUnavailableThread(ByVal o As Object)
        Dim strCurrencyPair As String = CStr(o)
        SyncLock htCurrencyPairsAvailable
        Dim bAvailable As Boolean = CBool(htCurrencyPairsAvailable(strCurrencyPair))

        If bAvailable = True Then
            ' The read, the write and the list updates below all run under the table lock.
            htCurrencyPairsAvailable(strCurrencyPair) = False
            setStrengthsUnAvailForCurrencyPair(strCurrencyPair)
            newError = True

            newErrorPairsCount += 1
            ' Grows the array by one for each entry: when the count goes from 1 to 2, ReDim
            ' Preserve resizes to indices 0..1, keeping the old entry, and the new pair fills
            ' index 1.
            ReDim Preserve newErrorPairs(newErrorPairsCount - 1)
            newErrorPairs(newErrorPairsCount - 1) = strCurrencyPair
        End If
        End SyncLock

        ' Sits outside the If, so a message is posted for every report, repeats and unknown keys
        ' included. It runs on the captured context rather than on this pool thread.
        asyncOp.Post(New System.Threading.SendOrPostCallback(AddressOf InformUser), strCurrencyPair)
    End Sub
    'this sub keeps track of whether or not a pair is available
    'it will notify the user when the pair becomes unavailable
    'it has the byproduct of keeping track of what currency strengths
    'should be displayed/not displayed on the Currency Strength Indicator
    Public Sub ReportPairIsUnavailable(ByVal strCurrencyPair As String)
        ' Nothing or empty names are ignored, because a Nothing key would make the Hashtable
        ' lookup throw. The update runs later on a pool thread, so a ReportPairIsAvailable or
        ' PairIsAvailable call made right after this one may still see the pair as available.
        If String.IsNullOrEmpty(strCurrencyPair) Then Return
        'we don't want to block the calling thread with a sub like this one
        'so start a new thread

        System.Threading.ThreadPool.QueueUserWorkItem( _
        New System.Threading.WaitCallback( _
            AddressOf ReportPairIsUnavailableThread), _
            (strCurrencyPair))

    End Sub
    'this sub keeps track of whether or not a pair is available
    'it has the byproduct of keeping track of what currency strengths
    'should be displayed/not displayed on the Currency Strength Indicator
    Public Sub ReportPairIsAvailable(ByVal strCurrencyPair As String)
        ' Applied at once, under the same table lock as the unavailable path. A key absent from
        ' the table reads as False, so an unknown pair is added here as available.
        SyncLock htCurrencyPairsAvailable
        Dim bAvailable As Boolean = CBool(htCurrencyPairsAvailable(strCurrencyPair))
        If bAvailable = False Then
            htCurrencyPairsAvailable(strCurrencyPair) = True
            setStrengthsAvailForCurrencyPair(strCurrencyPair)
            Dim idx As Integer = -1
            Dim i As Integer
            For i = 0 To newErrorPairsCount - 1
                If newErrorPairs(i) = strCurrencyPair Then
                    idx = i
                    Exit For
                End If
            Next
            If idx > -1 Then
                newErrorPairs.SetValue("", idx)
                ' Removal trick: the matched slot is blanked, and the empty string sorts first, so
                ' reversing moves it to the end. For example, ["^GBPUSD","^EURUSD"] with GBPUSD
                ' removed becomes ["","^EURUSD"], then ["^EURUSD",""] after Reverse, and the trim
                ' below leaves ["^EURUSD"]. The entries left over end up in descending order.
                Array.Sort(newErrorPairs)
                Array.Reverse(newErrorPairs)
                ' Length minus 2 is the new upper bound, which drops the blank now in the last
                ' slot. Removing the only entry gives a bound of -1, which leaves an empty array.
                ReDim Preserve newErrorPairs(newErrorPairs.Length() - 2)
                newErrorPairsCount -= 1
            End If
        End If
        End SyncLock
    End Sub

    Public Function PairIsAvailable(ByVal strCurrencyPair As String) As Boolean
        Dim bAvailable As Boolean = True
        ' Reads without taking the table lock. A key not in the table gives False, and a queued
        ' unavailable report may not have been applied yet.
        bAvailable = CBool(htCurrencyPairsAvailable(strCurrencyPair))
        Return bAvailable
    End Function

    Public Sub ResetNewErrors()
        newError = False

        ' ReDim (0) leaves a single Nothing element with a count of zero. Until new errors arrive,
        ' the getters therefore return a one-slot array, and its length alone does not show
        ' whether anything failed.
        ReDim newErrorPairs(0)
        newErrorPairsCount = 0

        ReDim newCurrencyStrengthsAffected(0)
        newCurrencyStrengthsAffectedCount = 0
    End Sub

    Public Function AreThereNewPairErrors() As Boolean
        Return newError
    End Function

    Public Function GetNewErrorPairs() As String()
        ' Returns the internal array itself, not a copy. Before the first reset or the first error
        ' it is Nothing.
        Return newErrorPairs
    End Function

    ''' <summary>
    ''' Currencies appear in the order they first became unavailable, until a removal re-sorts the
    ''' remaining entries into descending order.
    ''' </summary>
    Public Function GetNewCurrencyErrors() As String()
        Return newCurrencyStrengthsAffected
    End Function

    ''' <summary>
    ''' Reached only from the unavailable path, with the table lock held. Whatever happens to the
    ''' list, the Select after the Try marks the currency unavailable. The availability checks
    ''' inside the Try therefore have to run before that Select.
    ''' </summary>
    Private Sub addCurrencyToErrorList(ByVal strCurrency As String)
        If String.IsNullOrEmpty(strCurrency) Then Return
        Try
            ' An entry is skipped when it is already listed or the currency was already
            ' unavailable, so the list holds only currencies newly affected since the last reset.
            If newCurrencyStrengthsAffectedCount = 0 AndAlso IsCurrencyStrengthAvail(strCurrency) Then
                newCurrencyStrengthsAffectedCount += 1
                ' ReDim without Preserve discards any slot left by a reset and starts a
                ' one-element list.
                ReDim newCurrencyStrengthsAffected(0)
                newCurrencyStrengthsAffected(0) = strCurrency
            Else
                Dim bFound As Boolean = False
                Dim i As Integer = 0
                For i = 0 To newCurrencyStrengthsAffectedCount - 1
                    If newCurrencyStrengthsAffected(i) = strCurrency Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = False Then
                    Dim bAvail As Boolean = True
                    Select Case strCurrency
                        Case "AUD"
                            bAvail = currencyStrengthAvailAUD
                        Case "CAD"
                            bAvail = currencyStrengthAvailCAD
                        Case "CHF"
                            bAvail = currencyStrengthAvailCHF
                        Case "EUR"
                            bAvail = currencyStrengthAvailEUR
                        Case "GBP"
                            bAvail = currencyStrengthAvailGBP
                        Case "JPY"
                            bAvail = currencyStrengthAvailJPY
                        Case "NZD"
                            bAvail = currencyStrengthAvailNZD
                        Case "USD"
                            bAvail = currencyStrengthAvailUSD
                        Case "XAG"
                            bAvail = currencyStrengthAvailXAG
                        Case "XAU"
                            bAvail = currencyStrengthAvailXAU
                    End Select
                    ' A currency that is already unavailable is treated like one that is already
                    ' listed and is not added again. A code outside the ten cases keeps bAvail
                    ' True and would be appended.
                    If bAvail = False Then
                        bFound = True
                    End If
                End If
                If bFound = False Then
                    ' Appends the same way newErrorPairs does: the array grows by one and the
                    ' currency is written into the new last slot.
                    SyncLock newCurrencyStrengthsAffected
                        newCurrencyStrengthsAffectedCount += 1
                        ReDim Preserve newCurrencyStrengthsAffected(newCurrencyStrengthsAffectedCount - 1)
                        newCurrencyStrengthsAffected(newCurrencyStrengthsAffectedCount - 1) = strCurrency
                    End SyncLock
                End If
            End If

        Catch ex As ArgumentOutOfRangeException
            'do nothing
        Catch ex As Exception
            'do nothing
        End Try
        ' Runs even when the Try swallowed an exception, so the flag is cleared for any of the ten
        ' known codes.
        Select Case strCurrency
            Case "AUD"
                currencyStrengthAvailAUD = False
            Case "CAD"
                currencyStrengthAvailCAD = False
            Case "CHF"
                currencyStrengthAvailCHF = False
            Case "EUR"
                currencyStrengthAvailEUR = False
            Case "GBP"
                currencyStrengthAvailGBP = False
            Case "JPY"
                currencyStrengthAvailJPY = False
            Case "NZD"
                currencyStrengthAvailNZD = False
            Case "USD"
                currencyStrengthAvailUSD = False
            Case "XAG"
                currencyStrengthAvailXAG = False
            Case "XAU"
                currencyStrengthAvailXAU = False
        End Select
    End Sub
    ''' <summary>
    ''' Inverse of addCurrencyToErrorList, reached only with the table lock held. No count is kept
    ''' of how many pairs hold a currency down, so a single pair's recovery lifts the currency's
    ''' listing and its flag.
    ''' </summary>
    Private Sub removeCurrencyFromErrorList(ByVal strCurrency As String)
        Dim idx As Integer = -1
        Dim i As Integer
        For i = 0 To newCurrencyStrengthsAffectedCount - 1
            If newCurrencyStrengthsAffected(i) = strCurrency Then
                idx = i
                Exit For
            End If
        Next
        If idx > -1 Then
            newCurrencyStrengthsAffected.SetValue("", idx)
            ' Uses the same blank-sort-reverse-trim removal as ReportPairIsAvailable.
            Array.Sort(newCurrencyStrengthsAffected)
            Array.Reverse(newCurrencyStrengthsAffected)
            ReDim Preserve newCurrencyStrengthsAffected(newCurrencyStrengthsAffected.Length() - 2)
            newCurrencyStrengthsAffectedCount -= 1
        End If
        ' Runs whether or not the currency was in the list, so a currency that became unavailable
        ' before the last ResetNewErrors is still restored.
        Select Case strCurrency
            Case "AUD"
                currencyStrengthAvailAUD = True
            Case "CAD"
                currencyStrengthAvailCAD = True
            Case "CHF"
                currencyStrengthAvailCHF = True
            Case "EUR"
                currencyStrengthAvailEUR = True
            Case "GBP"
                currencyStrengthAvailGBP = True
            Case "JPY"
                currencyStrengthAvailJPY = True
            Case "NZD"
                currencyStrengthAvailNZD = True
            Case "USD"
                currencyStrengthAvailUSD = True
            Case "XAG"
                currencyStrengthAvailXAG = True
            Case "XAU"
                currencyStrengthAvailXAU = True
        End Select
    End Sub
    ''' <summary>
    ''' Maps a caret pair key to its two currencies. The metal pairs touch only XAG or XAU and leave
    ''' USD alone, and keys without a case fall through with no effect.
    ''' </summary>
    Private Sub setStrengthsUnAvailForCurrencyPair(ByVal strCurrencyPair As String)
        Select Case strCurrencyPair
            Case "^AUDCAD"
                addCurrencyToErrorList("CAD")
                addCurrencyToErrorList("AUD")
            Case "^AUDJPY"
                addCurrencyToErrorList("AUD")
                addCurrencyToErrorList("JPY")
            Case "^AUDUSD"
                addCurrencyToErrorList("USD")
                addCurrencyToErrorList("AUD")
                currencyStrengthAvailUSD_CS = False
            Case "^CADCHF"
                addCurrencyToErrorList("CAD")
                addCurrencyToErrorList("CHF")
            Case "^CADJPY"
                addCurrencyToErrorList("CAD")
                addCurrencyToErrorList("JPY")
            Case "^EURAUD"
                addCurrencyToErrorList("AUD")
                addCurrencyToErrorList("EUR")
            Case "^EURCAD"
                addCurrencyToErrorList("EUR")
                addCurrencyToErrorList("CAD")
            Case "^EURCHF"
                addCurrencyToErrorList("EUR")
                addCurrencyToErrorList("CHF")
            Case "^EURGBP"
                addCurrencyToErrorList("EUR")
                addCurrencyToErrorList("GBP")
            Case "^EURJPY"
                addCurrencyToErrorList("EUR")
                addCurrencyToErrorList("JPY")
            Case "^EURUSD"
                addCurrencyToErrorList("EUR")
                addCurrencyToErrorList("USD")
                currencyStrengthAvailUSD_CS = False
            Case "^GBPCAD"
                addCurrencyToErrorList("CAD")
                addCurrencyToErrorList("GBP")
            Case "^GBPCHF"
                addCurrencyToErrorList("CHF")
                addCurrencyToErrorList("GBP")
            Case "^GBPJPY"
                addCurrencyToErrorList("GBP")
                addCurrencyToErrorList("JPY")
            Case "^GBPUSD"
                addCurrencyToErrorList("GBP")
                addCurrencyToErrorList("USD")
                currencyStrengthAvailUSD_CS = False
            Case "^NZDCHF"
                addCurrencyToErrorList("CHF")
                addCurrencyToErrorList("NZD")
            Case "^NZDJPY"
                addCurrencyToErrorList("JPY")
                addCurrencyToErrorList("NZD")
            Case "^NZDUSD"
                addCurrencyToErrorList("NZD")
                addCurrencyToErrorList("USD")
            Case "^USDCAD"
                addCurrencyToErrorList("CAD")
                addCurrencyToErrorList("USD")
                currencyStrengthAvailUSD_CS = False
            Case "^USDCHF"
                addCurrencyToErrorList("CHF")
                addCurrencyToErrorList("USD")
                currencyStrengthAvailUSD_CS = False
            Case "^USDJPY"
                addCurrencyToErrorList("JPY")
                addCurrencyToErrorList("USD")
                currencyStrengthAvailUSD_CS = False
            Case "^XAGUSD"
                addCurrencyToErrorList("XAG")
            Case "^XAUUSD"
                addCurrencyToErrorList("XAU")
        End Select
    End Sub
    ''' <summary>
    ''' Mirrors setStrengthsUnAvailForCurrencyPair with the same pair-to-currency mapping. The two
    ''' Select blocks have to change together when a pair is added.
    ''' </summary>
    Private Sub setStrengthsAvailForCurrencyPair(ByVal strCurrencyPair As String)
        Select Case strCurrencyPair
            Case "^AUDCAD"
                removeCurrencyFromErrorList("CAD")
                removeCurrencyFromErrorList("AUD")
            Case "^AUDJPY"
                removeCurrencyFromErrorList("AUD")
                removeCurrencyFromErrorList("JPY")
            Case "^AUDUSD"
                removeCurrencyFromErrorList("USD")
                removeCurrencyFromErrorList("AUD")
                currencyStrengthAvailUSD_CS = True
            Case "^CADCHF"
                removeCurrencyFromErrorList("CAD")
                removeCurrencyFromErrorList("CHF")
            Case "^CADJPY"
                removeCurrencyFromErrorList("CAD")
                removeCurrencyFromErrorList("JPY")
            Case "^EURAUD"
                removeCurrencyFromErrorList("AUD")
                removeCurrencyFromErrorList("EUR")
            Case "^EURCAD"
                removeCurrencyFromErrorList("EUR")
                removeCurrencyFromErrorList("CAD")
            Case "^EURCHF"
                removeCurrencyFromErrorList("EUR")
                removeCurrencyFromErrorList("CHF")
            Case "^EURGBP"
                removeCurrencyFromErrorList("EUR")
                removeCurrencyFromErrorList("GBP")
            Case "^EURJPY"
                removeCurrencyFromErrorList("EUR")
                removeCurrencyFromErrorList("JPY")
            Case "^EURUSD" 'eurusd
                removeCurrencyFromErrorList("EUR")
                removeCurrencyFromErrorList("USD")
                currencyStrengthAvailUSD_CS = True
            Case "^GBPCAD"
                removeCurrencyFromErrorList("CAD")
                removeCurrencyFromErrorList("GBP")
            Case "^GBPCHF"
                removeCurrencyFromErrorList("CHF")
                removeCurrencyFromErrorList("GBP")
            Case "^GBPJPY"
                removeCurrencyFromErrorList("GBP")
                removeCurrencyFromErrorList("JPY")
            Case "^GBPUSD" 'gbpusd
                removeCurrencyFromErrorList("GBP")
                removeCurrencyFromErrorList("USD")
                currencyStrengthAvailUSD_CS = True
            Case "^NZDCHF"
                removeCurrencyFromErrorList("CHF")
                removeCurrencyFromErrorList("NZD")
            Case "^NZDJPY"
                removeCurrencyFromErrorList("JPY")
                removeCurrencyFromErrorList("NZD")
            Case "^NZDUSD"
                removeCurrencyFromErrorList("NZD")
                removeCurrencyFromErrorList("USD")
            Case "^USDCAD" 'usdcad
                removeCurrencyFromErrorList("CAD")
                removeCurrencyFromErrorList("USD")
                currencyStrengthAvailUSD_CS = True
            Case "^USDCHF" 'usdchf
                removeCurrencyFromErrorList("CHF")
                removeCurrencyFromErrorList("USD")
                currencyStrengthAvailUSD_CS = True
            Case "^USDJPY" 'usdjpy
                removeCurrencyFromErrorList("JPY")
                removeCurrencyFromErrorList("USD")
                currencyStrengthAvailUSD_CS = True
            Case "^XAGUSD" 'xagusd
                removeCurrencyFromErrorList("XAG")
            Case "^XAUUSD" 'xauusd
                removeCurrencyFromErrorList("XAU")
        End Select
    End Sub
    ''' <summary>
    ''' Any code without a case, including USD_CS, falls to Case Else and returns True. bAvail
    ''' serves only as that default.
    ''' </summary>
    Public Function IsCurrencyStrengthAvail(ByVal strCurrency As String) As Boolean
        Dim bAvail As Boolean = True
        Select Case strCurrency
            Case "AUD"
                Return currencyStrengthAvailAUD
            Case "CAD"
                Return currencyStrengthAvailCAD
            Case "CHF"
                Return currencyStrengthAvailCHF
            Case "EUR"
                Return currencyStrengthAvailEUR
            Case "GBP"
                Return currencyStrengthAvailGBP
            Case "JPY"
                Return currencyStrengthAvailJPY
            Case "NZD"
                Return currencyStrengthAvailNZD
            Case "USD"
                Return currencyStrengthAvailUSD
            Case "XAU"
                Return currencyStrengthAvailXAU
            Case "XAG"
                Return currencyStrengthAvailXAG
            Case Else
                Return bAvail
        End Select
    End Function
End Class

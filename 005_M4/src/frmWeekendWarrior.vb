#Region " Overview "

' Summary:
' A strategy that trades weekly high/low breakouts.
' Many currencies tend to play the same range week after week. 
' These currencies constitute a basket that can potentially 
' be traded on a range breakout. The idea is to sell at high 
' of the week and buy at the low of the week with a stop out 
' order in the middle of the range. The main downside to be 
' aware of is that breakouts often fail on low volumes. 
' Therefore, the trailing stop should be defined with this 
' in mind.

#End Region 'End of Overview

''' <summary>
''' Shows, for each currency pair the user ticks, last Friday's close, the open of the bar that
''' follows it and the gap between them measured in units of P, and keeps each row's last price
''' refreshed. Every checkbox handler stores its Tag in wwSymbol and then calls FetchRecentWeekData
''' or RemoveFromGrid, which both read that shared field, so it must be set first.
''' FetchRecentWeekData pulls about eight days of daily bars, finds the latest Friday followed by
''' another weekday, and hands the values to AddToGrid, which writes one row into dtWWValues, the
''' table the grid is bound to. Load must build that table's columns before any row is added. Once a
''' row exists, the timer refreshes prices and classifies each row by direction and range size.
''' </summary>
Public Class frmWeekendWarrior
    Inherits Nevron.UI.WinForm.Controls.NForm

#Region " Variables and Declarations "

    ''' <summary>
    ''' Symbol of the checkbox changed last; every fetch, add and remove acts on this value, so each
    ''' handler assigns it before calling them.
    ''' </summary>
    Private wwSymbol As String = String.Empty

    ''' <summary>
    ''' Source of the palette and of the data control used for history and latest prices; it stays
    ''' Nothing when the parameterless constructor is used.
    ''' </summary>
    Private m_frmMain As frmMain
    ''' <summary>
    ''' Divisor that turns a price gap into range units: Point, or 1 if Point is 0, times 10 when
    ''' Digits is 5 or 3.
    ''' </summary>
    Private P As Double = 0
    Private Point As Double = 0
    Private Digits As Integer = 0

    ''' <summary>
    ''' Created anew on each fetch that finds no existing row for the symbol.
    ''' </summary>
    Private MT As MetaTraderApi.MetaTrader


    Private dsWWValues As New DataSet
    ''' <summary>
    ''' Backs dgvWWValues; Load adds its columns as Symbol, Open, Range, Close, Last, and AddToGrid
    ''' writes them by position.
    ''' </summary>
    Private dtWWValues As New DataTable

#End Region 'End of Variables and Declarations

#Region " Constructors "

    ''' <summary>
    ''' Leaves m_frmMain unset, so the fetch and the price refresh need the other constructor.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByVal objFrmMain As frmMain)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.m_frmMain = objFrmMain
        ' Copies the main form's palette so this form is drawn to match it.
        Me.Palette = m_frmMain.Palette
    End Sub

#End Region 'End of Constructors

#Region " Private Methods "

    ''' <summary>
    ''' Fetches only when wwSymbol has no row yet, so checking a symbol that is already listed
    ''' fetches nothing.
    ''' </summary>
    Private Sub FetchRecentWeekData()

        Dim WWValues(3) As Double

        Try
            Dim rows() As DataRow


            rows = dtWWValues.Select("Symbol = '" & wwSymbol & "'")

            If rows.Count <= 0 Then

                Dim startDate = Now
                Dim getTime = Now
                ' Eight days back from now gives a window longer than one full week of daily bars.
                Dim fromTime As DateTime = getTime.AddDays(-8)

                Dim prevClose As Double = 0
                Dim currOpen As Double = 0
                Dim Difference As Double = 0
                Dim Range As Double = 0

                Dim _Days As Integer
                Dim _dayofWeek As Integer

                'Instantiate MetaTrader Object

                MT = New MetaTraderApi.MetaTrader(Nothing, 0)
                Point = MT.MarketInfo(wwSymbol, MetaTraderApi.InfoMode.Point)
                P = Point
                ' Keeps the division at the range step from dividing by a zero Point.
                If P = 0 Then P = 1
                Digits = MT.MarketInfo(wwSymbol, MetaTraderApi.InfoMode.Digits)
                ' Example: Point 0.00001 with Digits 5 gives P 0.0001; Point 0.001 with Digits 3
                ' gives P 0.01.
                If Digits = 5 Or Digits = 3 Then P = P * 10

                Dim ChartData As DDFDataManager.ChartData = Nothing

                'Fetch recent data
                ChartData = m_frmMain.m_ctlData.GetMT4HistoryData(wwSymbol, M4.DataServer.Interface.Periodicity.Day, 1, fromTime, startDate)

                If ChartData IsNot Nothing Then

                    Dim lstBarData As List(Of M4.DataServer.Interface.BarData) = ChartData.lstBarData

                    ' With no bar list nothing is added and the timer is not started.
                    If (lstBarData Is Nothing) Then Return

                    'find the latest Friday bar and the bar that follows it
                    For i As Integer = lstBarData.Count - 1 To 1 Step -1

                        ' Walks adjacent bar pairs from newest to oldest, so the first match is
                        ' the most recent one; with fewer than two bars the loop never runs and
                        ' nothing is added.
                        _dayofWeek = lstBarData(i - 1).TradeDate.DayOfWeek
                        _Days = lstBarData(i).TradeDate.DayOfWeek

                        ' DayOfWeek 5 is Friday; a pair is used only when the earlier bar is a
                        ' Friday and the later bar falls on another weekday, otherwise the empty
                        ' branch moves on to the next older pair.
                        If _dayofWeek <> 5 Or _dayofWeek = _Days Then

                        Else
                            'Fetch Prev Close and Current Open
                            prevClose = lstBarData(i - 1).ClosePrice
                            currOpen = lstBarData(i).OpenPrice

                            'Substract Open of the Week -close of the prev week
                            Difference = Math.Abs(currOpen - prevClose)

                            ' Example: prevClose 1.3000, currOpen 1.3025 and P 0.0001 give
                            ' Difference 0.0025 and Range 25; Abs makes a gap down give the same
                            ' positive value.
                            Range = Difference / P

                            'Populate Prev Close Value
                            WWValues(0) = prevClose

                            'Populate Diff Value
                            WWValues(1) = Format(Range, "N")

                            'Populate Current Open Value
                            WWValues(2) = currOpen

                            ' values(0) is the close, values(1) the range after rounding through
                            ' the N format and converting back to Double, and values(2) the open.
                            AddToGrid(WWValues)

                            ' Starts the price refresh once the first row exists; starting a timer
                            ' that is already running changes nothing.
                            tmrWW.Start()

                            ' Stops at the most recent Friday pair, so each fetch yields at most
                            ' one row.
                            Exit For

                        End If

                    Next i

                End If

            End If
        Catch ex As Exception
            ' Failures are told apart by message text: a connection failure opens the installation
            ' steps dialog, a trial-expiry message gets its own notice, and anything else is shown
            ' as it is.
            If (ex.Message.Contains("Unable connect to 'localhost:55555'")) Then
                Dim objinstallation As New frmMT4InstallationSteps
                objinstallation.ShowDialog()
            ElseIf ex.Message.ToLower.Contains("trial period expired") Then
                MessageBox.Show(("MT4 API : Trial period expired. Probably you have not installed full version of MT4 API. To configure or remove the existing version of this product, use 'Add/Remove Programs on the control panel'. Application will install full version of Api next time when you are using any operation related with Metatrader."), "Install MT4 Api", MessageBoxButtons.OK)
            Else
                MessageBox.Show(ex.Message, "PrineVan", MessageBoxButtons.OK)
            End If
            ' The form closes on every failure path, whatever rows it already shows.
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Fills columns by position: index 1 gets values(2), index 2 gets values(1) and index 3 gets
    ''' values(0). Reordering the columns in Load changes what lands where. A second row for the
    ''' same symbol is never added.
    ''' </summary>
    Private Sub AddToGrid(ByVal values() As Double)
        Dim rows() As DataRow
        rows = dtWWValues.Select("Symbol = '" & wwSymbol & "'")
        If rows.Count > 0 Then Exit Sub

        Dim row As DataRow = dtWWValues.NewRow
        row(0) = wwSymbol
        row(1) = values(2)
        row(2) = values(1)
        row(3) = values(0)
        ' Last comes from the main data control's latest prices, keyed by "^" plus the symbol, and
        ' is formatted to four decimals before it goes into the Double column.
        row(4) = String.Format("{0:n4}", m_frmMain.m_ctlData.m_latestPrices("^" & wwSymbol).Price)

        dtWWValues.Rows.Add(row)

        ' The grid stays hidden from Load until the first row arrives; removing rows never hides
        ' it again.
        dgvWWValues.Visible = True


    End Sub

    ''' <summary>
    ''' Removes only the first match, which is the whole entry because AddToGrid keeps at most one
    ''' row per symbol; a symbol with no row changes nothing.
    ''' </summary>
    Private Sub RemoveFromGrid()
        Dim rows() As DataRow
        rows = dtWWValues.Select("Symbol = '" & wwSymbol & "'")
        If rows.Count > 0 Then
            dtWWValues.Rows.Remove(rows(0))
        End If
    End Sub

#End Region 'Private Methods

#Region "Event Handlers "

    Private Sub frmWeekendWarrior_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Column order here is the order AddToGrid relies on: Symbol 0, Open 1, Range 2, Close 3,
        ' Last 4.
        Dim TitleColumn As New DataColumn("Symbol", Type.GetType("System.String"))

        dtWWValues.Columns.Add(TitleColumn)

        Dim dtCurrentPrice As New DataColumn("Open", Type.GetType("System.Double"))
        dtWWValues.Columns.Add(dtCurrentPrice)

        Dim StopLoss As New DataColumn("Range", Type.GetType("System.Double"))
        dtWWValues.Columns.Add(StopLoss)

        Dim Indicator As New DataColumn("Close", Type.GetType("System.Double"))
        dtWWValues.Columns.Add(Indicator)

        Dim ReadyToTrade As New DataColumn("Last", Type.GetType("System.Double"))
        dtWWValues.Columns.Add(ReadyToTrade)

        dgvWWValues.DataSource = dtWWValues
        ' Hidden until AddToGrid adds the first row.
        dgvWWValues.Visible = False

        dgvWWValues.RowTemplate.Height = 25
        dgvWWValues.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders

    End Sub

    ''' <summary>
    ''' Every checkbox handler below follows this pattern: set wwSymbol from the Tag, then fetch on
    ''' check or remove on uncheck. The Tag text is what goes to the history request and to the
    ''' price lookup.
    ''' </summary>
    Private Sub chkAUDUSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAUDUSD.CheckedChanged

        wwSymbol = CStr(chkAUDUSD.Tag)

        If chkAUDUSD.Checked = True Then

            Dim WWValues(3) As Double

            FetchRecentWeekData()

            Dim lastPrice As Double = MT.MarketInfo("AUDUSD", MetaTraderApi.InfoMode.TickValue)

        Else

            RemoveFromGrid()

        End If

    End Sub

    Private Sub chkUSDCAD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUSDCAD.CheckedChanged

        wwSymbol = CStr(chkUSDCAD.Tag)
        If chkUSDCAD.Checked = True Then

            Dim WWValues(3) As Double

            FetchRecentWeekData()

        Else

            RemoveFromGrid()

        End If

    End Sub

    Private Sub chkCHFUSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCHFUSD.CheckedChanged

        wwSymbol = CStr(chkCHFUSD.Tag)
        If chkCHFUSD.Checked = True Then

            Dim WWValues(3) As Double

            FetchRecentWeekData()

        Else

            RemoveFromGrid()

        End If


    End Sub

    Private Sub chkEURUSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEURUSD.CheckedChanged

        wwSymbol = CStr(chkEURUSD.Tag)
        If chkEURUSD.Checked = True Then

            Dim WWValues(3) As Double

            FetchRecentWeekData()


        Else

            RemoveFromGrid()

        End If

    End Sub

    Private Sub chkGBPUSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGBPUSD.CheckedChanged

        wwSymbol = CStr(chkGBPUSD.Tag)
        If chkGBPUSD.Checked = True Then

            Dim WWValues(3) As Double

            FetchRecentWeekData()

        Else

            RemoveFromGrid()

        End If


    End Sub

    Private Sub chkNZDUSD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNZDUSD.CheckedChanged

        wwSymbol = CStr(chkNZDUSD.Tag)
        If chkNZDUSD.Checked = True Then

            Dim WWValues(3) As Double

            FetchRecentWeekData()

        Else

            RemoveFromGrid()

        End If

    End Sub

    Private Sub chkUSDJPY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUSDJPY.CheckedChanged

        wwSymbol = CStr(chkUSDJPY.Tag)
        If chkUSDJPY.Checked = True Then

            Dim WWValues(3) As Double

            FetchRecentWeekData()

        Else

            RemoveFromGrid()

        End If


    End Sub

    Private Sub chkAUDJPY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAUDJPY.CheckedChanged

        wwSymbol = CStr(chkAUDJPY.Tag)
        If chkAUDJPY.Checked = True Then

            Dim WWValues(3) As Double

            FetchRecentWeekData()

        Else

            RemoveFromGrid()

        End If

    End Sub

    Private Sub chkEURJPY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEURJPY.CheckedChanged

        wwSymbol = CStr(chkEURJPY.Tag)
        If chkEURJPY.Checked = True Then

            Dim WWValues(3) As Double

            FetchRecentWeekData()

        Else

            RemoveFromGrid()

        End If


    End Sub

    Private Sub chkGBPJPY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkGBPJPY.CheckedChanged

        wwSymbol = CStr(chkGBPJPY.Tag)
        If chkGBPJPY.Checked = True Then

            Dim WWValues(3) As Double

            FetchRecentWeekData()

        Else

            RemoveFromGrid()

        End If


    End Sub

    Private Sub chkNZDJPY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNZDJPY.CheckedChanged

        wwSymbol = CStr(chkNZDJPY.Tag)
        If chkNZDJPY.Checked = True Then

            Dim WWValues(3) As Double

            FetchRecentWeekData()

        Else

            RemoveFromGrid()

        End If

    End Sub

    Private Sub chkEURGBP_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkEURGBP.CheckedChanged

        wwSymbol = CStr(chkEURGBP.Tag)
        If chkEURGBP.Checked = True Then

            Dim WWValues(3) As Double

            FetchRecentWeekData()

        Else

            RemoveFromGrid()

        End If

    End Sub

    ''' <summary>
    ''' Runs only after a first row has been added; the Rows.Count check covers a table emptied by
    ''' unchecking.
    ''' </summary>
    Private Sub tmrWW_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrWW.Tick

        ' Refreshes Last for every row in the grid.
        UpdatePrice()

        Dim prevOpen As Double = 0
        Dim prevClose As Double = 0
        Dim Difference As Double = 0
        Dim taskID As Integer = 0
        Dim orderType As MetaTraderApi.Op
        Dim slippage As Integer = 0
        Dim Range As Double = 0
        Dim BWLimit As Double = 0
        Dim BWLoss As Double = 0

        If dtWWValues.Rows.Count > 0 Then

            For i As Integer = 0 To (dtWWValues.Rows.Count - 1)

                prevOpen = dtWWValues.Rows(i).Item("Open")
                prevClose = dtWWValues.Rows(i).Item("Close")
                Range = dtWWValues.Rows(i).Item("Range")

                ' An Open above last Friday's Close picks a sell; an equal or lower Open picks a
                ' buy. Example: Open 1.3025 and Close 1.3000 select OpSell.
                If (prevOpen - prevClose) > 0 Then

                    orderType = MetaTraderApi.Op.OpSell

                Else

                    orderType = MetaTraderApi.Op.OpBuy

                End If

                ' Ranges of 20 to 39, 40 to 59 and 60 to 99 each set BWLimit and BWLoss as fixed
                ' offsets below Open; for example Range 45 gives Open minus 18.54 and Open minus
                ' 15. Ranges of 100 or more and any value matched by no case set nothing, so both
                ' keep what the previous row left.
                Select Case Range
                    Case 20 To 39

                        BWLimit = prevOpen - 23.58
                        BWLoss = prevOpen - 18.54

                    Case 40 To 59

                        BWLimit = prevOpen - 18.54
                        BWLoss = prevOpen - 15

                    Case 60 To 99

                        BWLimit = prevOpen - 15
                        BWLoss = prevOpen - 11.46

                    Case Is >= 100


                End Select

            Next i

        End If

    End Sub

    ''' <summary>
    ''' Uses the same "^" plus symbol key as AddToGrid and overwrites Last in place for every row.
    ''' </summary>
    Private Sub UpdatePrice()

        For Each row As DataRow In dtWWValues.Rows

            row("Last") = String.Format("{0:n4}", m_frmMain.m_ctlData.m_latestPrices("^" & CStr(row("Symbol"))).Price)

        Next

    End Sub

#End Region 'Event Handlers
End Class

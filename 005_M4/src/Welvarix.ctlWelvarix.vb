' Draws the currency strength chart and runs the auto-trading tab of the control. Resizing a tab
' redraws its chart. The trading fields are validated and then added as rows to the shared
' AutoTrading table of the main form, whose waiting list stops the same market symbol from being
' queued twice. Editing goes in a fixed order: a right-click records editRow and editSymbol, Edit
' stops tmrAutoTrading and loads the fields, and Update writes them back and restarts the timer
' through the Cancel handler. Processed rows have both currencies blanked, and RemoveRows later
' deletes them.
Option Strict On

Imports ChartDirector

Imports Nevron.UI.WinForm.Controls

Partial Public Class ctlWelvarix
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds a ChartDirector bar chart of currency strength (left axis) and pip range (right axis)
    ''' for 23 symbols at the current point in time, then gives the viewer its image and clickable
    ''' tooltip map.
    ''' </summary>
    Private Sub GenerateStrengthChart()
        Dim ccWidth As Integer = Me.tabStrength.Size.Width - chartStrength.Location.X
        Dim ccHeight As Integer = Me.tabStrength.Size.Height - chartStrength.Location.Y
        ' Sizing happens before the data check, so the viewer follows the tab even when no chart
        ' is drawn. For example, a tab 800 wide with the viewer at X=11 gives ccWidth 789 and a
        ' viewer width of 782.
        chartStrength.SetBounds(11, 11, ccWidth - 7, ccHeight - MARGIN_HEIGHT)

        ' With no point data, or empty point data, the method returns and the viewer keeps
        ' whatever image it already had.
        If oPointData Is Nothing Then
            Exit Sub
        Else
            If oPointData.IsEmpty Then
                Exit Sub
            End If
        End If

        Dim viewPortStartPercent As Double = chartStrength.ViewPortLeft
        Dim viewPortEndPercent As Double = chartStrength.ViewPortWidth

        ' The chart is built at the same size as the viewer bounds above, so the image fills the
        ' viewer exactly.
        Dim c As New XYChart(ccWidth - 7, ccHeight - MARGIN_HEIGHT, &HCCFFFF, 0, 1)
        c.setRoundedFrame()
        ' The plot starts 110 px from the left and 55 px from the top, and its width leaves 150 px
        ' for axes and margins. With ccWidth 789 the plot is 632 px wide.
        c.setPlotArea(110, 55, ccWidth - 150 - 7, ccHeight - 110 - MARGIN_HEIGHT, &HCCCCCC, -1, -1, &HFFFFFF, &HCCCCCC)
        c.addTitle("Strength", "Times New Roman Bold Italic", 15).setBackground(&HCCCCFF, 0, Chart.glassEffect())
        ' Strength is drawn on a fixed scale of -10 to 10 and pip ranges on a fixed scale of 0 to
        ' 600, so bars stay comparable between redraws whatever the data.
        c.yAxis().setLinearScale(-10, 10, 0, 0)
        c.yAxis2().setLinearScale(0, 600, 0, 0)
        c.xAxis().setLabelStyle("Arial Bold", 10, &H8000).setFontAngle(45)
        ' The pair list is filled one symbol at a time from the current point in time.
        ' CurrencyLabels, StrengthForPairs and PipRanges are read from it below and share the x
        ' axis, so each bar sits under its symbol's label.
        Dim myPipRanges As New clsPipRanges
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^EURUSD")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^GBPUSD")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^USDJPY")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^AUDUSD")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^USDCHF")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^USDCAD")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^EURJPY")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^EURGBP")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^EURCHF")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^EURAUD")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^GBPJPY")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^GBPCHF")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^NZDUSD")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^XAUUSD")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^XAGUSD")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^NZDCHF")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^EURCAD")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^CADCHF")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^CADJPY")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^GBPCAD")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^AUDCAD")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^NZDJPY")
        myPipRanges.addCurrencyPairToList(oPointData.CurrentPointInTime, "^AUDJPY")

        Dim stackedBarLayer As BarLayer = c.addBarLayer2(0)
        Dim stackedPipRange As BarLayer = c.addBarLayer2(0)

        ' Pip-range bars are bound to the second y axis, the 0 to 600 scale, so they do not
        ' squeeze into the -10 to 10 strength scale.
        stackedPipRange.setUseYAxis2()

        c.xAxis().setLabels(myPipRanges.CurrencyLabels)
        ' Strength is split into a non-negative selection and a negative selection, added as two
        ' datasets of one layer. Both use the same colour, so they read as a single series above
        ' and below zero.
        stackedBarLayer.addDataSet(New ArrayMath(myPipRanges.StrengthForPairs).selectGEZ().result, &H6666FF)
        stackedBarLayer.addDataSet(New ArrayMath(myPipRanges.StrengthForPairs).selectLTZ().result, &H6666FF)
        ' Only non-negative pip ranges are plotted on the right axis.
        stackedPipRange.addDataSet(New ArrayMath(myPipRanges.PipRanges).selectGEZ().result, &H66FFFF)

        stackedBarLayer.setAggregateLabelStyle()

        chartStrength.Chart = c
        stackedBarLayer.setHTMLImageMap("", "", "title='Series ""Strength"" Point ""{xLabel}"" Value: {value}'")
        stackedPipRange.setHTMLImageMap("", "", "title='Series ""Piprange"" Point ""{xLabel}"" Value: {value}'")

        ' makeImage lays the chart out. The image map is read after it so the hot spots match the
        ' drawn bars, with tooltips from the title templates set above.
        chartStrength.Image = c.makeImage()
        chartStrength.ImageMap = c.getHTMLImageMap("clickable")
        c = Nothing

    End Sub

    ''' <summary>
    ''' The history chart is regenerated before the scrollbar is repositioned, so the scrollbar is
    ''' set against the new chart.
    ''' </summary>
    Private Sub tabPageHistory_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabPageHistory.Resize
        GenerateHistoryChart()
        setHscrollBarPosition()
    End Sub

    Private Sub tabPipRanges_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabPipRanges.Resize
        GeneratePipRangeChart()
    End Sub

    Private Sub tabStrength_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabStrength.Resize
        GenerateStrengthChart()
    End Sub

#Region "Common methods for trading and tabpage strength"
    ''' <summary>
    ''' Maps the combo's currency code, in any letter case, to that currency's value at the current
    ''' point in time and colours the text box from it. oPointData must not be Nothing here. A code
    ''' not in the list leaves selectedValue at its default of 0, so the colour is chosen for 0.
    ''' </summary>
    Private Sub SetSelectedCurrencyValue(ByVal txt As NTextBox, ByVal cbo As NComboBox)
        Dim selectedValue As Double
        Select Case cbo.Text.ToUpper
            Case "AUD"
                selectedValue = oPointData.CurrentPointInTime.rsAUD
            Case "CAD"
                selectedValue = oPointData.CurrentPointInTime.rsCAD
            Case "CHF"
                selectedValue = oPointData.CurrentPointInTime.rsCHF
            Case "EUR"
                selectedValue = oPointData.CurrentPointInTime.rsEUR
            Case "GBP"
                selectedValue = oPointData.CurrentPointInTime.rsGBP
            Case "JPY"
                selectedValue = oPointData.CurrentPointInTime.rsJPY
            Case "NZD"
                selectedValue = oPointData.CurrentPointInTime.rsNZD
            Case "USD"
                selectedValue = oPointData.CurrentPointInTime.rsUSD
        End Select
        SetTxtBackgroundColor(txt, selectedValue)
    End Sub

    ''' <summary>
    ''' Picks the response from the error text. A failed connection to the local port
    ''' (case-sensitive match) opens the installation steps dialog. "trial period expired" (matched
    ''' in any case) shows the install notice. Anything else shows the raw message as an order
    ''' error.
    ''' </summary>
    Private Sub DisplayMT4Exception(ByVal errorMsg As String)
        If errorMsg.Contains("Unable connect to 'localhost:55555'") Then
            Dim f As New frmMT4InstallationSteps
            f.ShowDialog()
        ElseIf errorMsg.ToLower.Contains("trial period expired") Then
            MessageBox.Show("MT4 API : Trial period expired. Probably you have not installed full version of MT4 API. To configure or remove the existing version of this product, use 'Add/Remove Programs on the control panel'. Application will install full version of Api next time when you are using any operation related with Metatrader.", "Install MT4 Api", MessageBoxButtons.OK)
        Else
            MessageBox.Show(errorMsg, "Error in placing order", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Appends one filled order to the Mt4Orders table, storing most values as strings. Commission
    ''' and profit come from the shared myOrder, so myOrder must already hold the order being
    ''' recorded when this is called.
    ''' </summary>
    Private Sub DispalyAllOrders(ByRef symbol As String, ByVal token As Integer, ByRef operationType As String, ByVal price As Double, _
                       ByVal volume As Double, ByVal sl As Double, ByVal tp As Double)
        Dim dRow As WelvarixDs.Mt4OrdersRow
        dRow = DsWelvarix.Mt4Orders.NewMt4OrdersRow

        dRow.Order = CStr(token)
        ' The time is stored as the local time's string form in the current culture, not as a
        ' Date.
        dRow.Time = CStr(Date.Now)
        dRow.Type = operationType
        dRow.Size = CStr(volume)
        dRow.Symbol = symbol
        dRow.Price = CStr(price)
        dRow.SL = CStr(sl)
        dRow.TL = CStr(tp)
        dRow.Last = CStr(0)

        dRow.Commission = CDec(myOrder.OrderCommission)
        dRow.Profit = CStr(myOrder.OrderProfit)
        DsWelvarix.Mt4Orders.AddMt4OrdersRow(dRow)
        ' AcceptChanges marks the new row unchanged before the grid is rebound to the table.
        DsWelvarix.AcceptChanges()
        dgvFilledOrders.DataSource = DsWelvarix.Tables("Mt4Orders")
    End Sub
#End Region

    'Auto Trading

    Private Function GetCurrentValueOfCurrency(ByRef currency As String) As String
        ' Returns the text of the trading box for a currency code, or Nothing for an unknown code.
        ' Matching is case-sensitive, so codes must be upper case. Unlike
        ' SetSelectedCurrencyValue, this also covers XAU and XAG.
        Select Case currency
            Case "USD"
                Return txtTradingUSD.Text
            Case "EUR"
                Return txtTradingEUR.Text
            Case "GBP"
                Return txtTradingGBP.Text
            Case "CHF"
                Return txtTradingCHF.Text
            Case "CAD"
                Return txtTradingCAD.Text
            Case "AUD"
                Return txtTradingAUD.Text
            Case "JPY"
                Return txtTradingJPY.Text
            Case "NZD"
                Return txtTradingNZD.Text
            Case "XAU"
                Return txtTradingXAU.Text
            Case "XAG"
                Return txtTradingXAG.Text
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Takes the symbol off the main form's waiting list and blanks both currencies. Two empty
    ''' currency fields are the marker RemoveRows uses to find rows to delete.
    ''' </summary>
    Private Sub RemoveProcessedOrErrorSymbols(ByRef dr As WelvarixDs.AutoTradingRow, ByRef symbol As String)
        m_frmMain.m_SymbolInWaiting.Remove(symbol)
        dr.Currency1 = String.Empty
        dr.Currency2 = String.Empty
    End Sub

    ''' <summary>
    ''' Deletes every AutoTrading row whose two currencies are empty; the filter becomes
    ''' Currency1='' AND Currency2=''. The timer is restarted only when rows were removed and some
    ''' remain. If nothing matches, the method does nothing. The parameter takes the place of the
    ''' DsWelvarix field inside this method.
    ''' </summary>
    Private Sub RemoveRows(ByRef DsWelvarix As WelvarixDs)
        Dim dt As DataTable
        dt = DsWelvarix.Tables("AutoTrading")
        Dim rows() As WelvarixDs.AutoTradingRow = CType(dt.Select("Currency1='" + String.Empty + "' AND Currency2='" + String.Empty + "'"), WelvarixDs.AutoTradingRow())
        If rows.Count > 0 Then
            ' The array from Select is separate from the table's row collection, so removing rows
            ' inside this loop does not disturb the iteration.
            For Each dr As WelvarixDs.AutoTradingRow In rows
                DsWelvarix.Tables("AutoTrading").Rows.Remove(dr)
            Next
            DsWelvarix.AcceptChanges()
            If DsWelvarix.Tables("AutoTrading").Rows.Count > 0 Then
                tmrAutoTrading.Start()
                dgvWorkingOrders.DataSource = DsWelvarix.Tables("TradingDetails")
            End If
        End If
    End Sub


    ''' <summary>
    ''' Queues a new auto-trading row keyed by the two codes joined, such as "EUR" + "USD" →
    ''' "EURUSD". The new row is added only when that symbol is not already in the main form's
    ''' waiting list; otherwise the user is told the symbol is waiting.
    ''' </summary>
    Private Sub AddToAutotradingList()
        If Not m_frmMain.m_SymbolInWaiting.Contains(cboTradingCurrency1.Text + cboTradingCurrency2.Text) Then
            DsWelvarix = m_frmMain.dsWelvarix
            Dim dr As WelvarixDs.AutoTradingRow
            dr = DsWelvarix.AutoTrading.NewAutoTradingRow
            dr.Currency1 = cboTradingCurrency1.Text
            dr.Currency2 = cboTradingCurrency2.Text
            dr.Symbol = cboTradingCurrency1.Text + cboTradingCurrency2.Text
            ' CDbl throws on text that isn't a number, so every field read below must hold numeric
            ' text before this runs.
            dr.C1Current = CDbl(txtTradingC1Current.Text)
            dr.C2Current = CDbl(txtTradingC2Current.Text)
            dr.MaxSpread = CDbl(txtTradingMaxSpread.Text)
            dr.High = CDbl(txtTradingHigh.Text)
            dr.Low = CDbl(txtTradingLow.Text)
            ' Pips go through CDbl and then CInt, which rounds: "12.6" becomes 13, while "12.5"
            ' becomes 12 by banker's rounding.
            dr.Pips = CInt(CDbl(txtTradingPips.Text))
            dr.SL = CDbl(txtTradingSL.Text)
            dr.TP = CDbl(txtTradingTP.Text)
            ' The label text is converted to a number and back, so non-numeric text throws here
            ' and the stored string is normalised, for example "1.23400" → "1.234".
            dr.BuySL = CStr(CDbl(lblTradingBuySL.Text))
            dr.BuyTP = CStr(CDbl(lblTradingBuyTP.Text))
            dr.SellSL = CStr(CDbl(lblTradingSellSL.Text))
            dr.SellTP = CStr(CDbl(lblTradingSellTP.Text))
            dr.Volume = CDbl(txtTradingVolume.Text)
            ' Only market orders are put in the waiting list below. A pending order does not block
            ' a later row for the same symbol.
            dr.AtMarket = CBool(IIf(rbtnTradingMarketYes.Checked, True, False))
            Dim inserted As Boolean = dr.AtMarket
            dr.Confirm = True
            ' Confirm stays True unless the user chose no confirmation and then answers Yes to the
            ' prompt.
            If rbtnTradingConfirmNo.Checked Then
                Dim result As System.Windows.Forms.DialogResult
                result = MessageBox.Show("Are you sure you Do NOT want each order confirmed?", "Confirm Order", _
                              MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = Windows.Forms.DialogResult.Yes Then
                    dr.Confirm = False
                Else
                    dr.Confirm = True
                End If
            End If
            DsWelvarix.AutoTrading.AddAutoTradingRow(dr)
            dgvWorkingOrders.DataSource = DsWelvarix.Tables("AutoTrading")
            If inserted Then
                m_frmMain.m_SymbolInWaiting.Add(cboTradingCurrency1.Text + cboTradingCurrency2.Text)
            End If
        Else
            MessageBox.Show("Symbol '" & cboTradingCurrency1.Text + cboTradingCurrency2.Text & "' is in waiting stage.")
        End If
    End Sub

    Private Function ValidateSettings() As Boolean
        Dim isValid As Boolean = False

        ' Only the first empty field gets an error, checked in this order.
        If cboTradingCurrency1.Text = String.Empty Then
            epTrading.SetError(cboTradingCurrency1, "Select Currency1")
            isValid = False
        ElseIf cboTradingCurrency2.Text = String.Empty Then
            epTrading.SetError(cboTradingCurrency2, "Select Currency2")
            isValid = False
        ElseIf txtTradingMaxSpread.Text = String.Empty Then
            epTrading.SetError(txtTradingMaxSpread, "Enter Spread Value")
            isValid = False
        ElseIf txtTradingLow.Text = String.Empty Then
            epTrading.SetError(txtTradingLow, "Enter Low Value")
            isValid = False
        ElseIf txtTradingHigh.Text = String.Empty Then
            epTrading.SetError(txtTradingHigh, "Enter High Value")
            isValid = False
        ElseIf txtTradingPips.Text = String.Empty Then
            epTrading.SetError(txtTradingPips, "Enter Pips Value")
            isValid = False
        ElseIf txtTradingVolume.Text = String.Empty Then
            epTrading.SetError(txtTradingVolume, "Enter Volume Value")
            isValid = False
        ElseIf txtTradingSL.Text = String.Empty Then
            epTrading.SetError(txtTradingSL, "Enter Stop Loss Value")
            isValid = False
        ElseIf txtTradingTP.Text = String.Empty Then
            epTrading.SetError(txtTradingTP, "Enter Take Profit Value")
            isValid = False
        ElseIf cboTradingCurrency1.Text <> String.Empty And cboTradingCurrency2.Text <> String.Empty Then
            ' Both combos are non-empty by the time this branch is reached, so the pair check
            ' decides the result.
            isValid = ValidateCurrencyPair()
        Else
            isValid = True
        End If
        Return isValid
    End Function

    ''' <summary>
    ''' Checks that the pair exists as "^" plus both codes in WELVARIX_CURRENCIES, for example
    ''' "^EURUSD". If it doesn't, a dialog offers valid pairs, the combos are set from the choice
    ''' and the check runs again. The digit check runs only when the pair is valid, because AndAlso
    ''' short-circuits.
    ''' </summary>
    Private Function ValidateCurrencyPair() As Boolean
        Dim isValid As Boolean = True
        If cboTradingCurrency1.Text <> String.Empty And cboTradingCurrency2.Text <> String.Empty Then
            Dim currentpair As String = cboTradingCurrency1.Text + cboTradingCurrency2.Text
            If Not Constants.WELVARIX_CURRENCIES.Contains("^" + currentpair) Then
                isValid = False

                Dim f As New frmValidCurrencyPairs(cboTradingCurrency1.Text, cboTradingCurrency2.Text)
                f.ShowDialog()

                ' The chosen pair is split into its first three characters and the remainder. A
                ' code missing from the combo gives IndexOf -1, which clears that combo's
                ' selection.
                cboTradingCurrency1.SelectedIndex = cboTradingCurrency1.Items.IndexOf(f.ValidCurrency.Substring(0, 3))
                cboTradingCurrency2.SelectedIndex = cboTradingCurrency2.Items.IndexOf(f.ValidCurrency.Substring(3))
                f.Dispose()
                ' The pair now in the combos, the one chosen, is checked again.
                isValid = Constants.WELVARIX_CURRENCIES.Contains("^" + cboTradingCurrency1.Text + cboTradingCurrency2.Text)

            End If
            Return isValid AndAlso ShowDigitMessage(currentpair)
        Else
            Return isValid
        End If
    End Function

    ''' <summary>
    ''' Stores the pair on the shared myOrder and, when stop loss or take profit is non-zero, has
    ''' myOrder judge the typed digit counts, showing a notice on failure. When both are zero the
    ''' check passes. CDbl throws on non-numeric text.
    ''' </summary>
    Private Function ShowDigitMessage(ByVal currencyPair As String) As Boolean
        myOrder.Symbol = currencyPair
        If CDbl(txtTradingSL.Text) <> 0.0 Or CDbl(txtTradingTP.Text) <> 0.0 Then
            Dim isValid As Boolean = myOrder.ShowDigitMessage(txtTradingSL.Text.Length, txtTradingTP.Text.Length)
            If Not isValid Then
                MessageBox.Show("Your Broker uses 3 numbers for JPY pairs and 5 numbers for other pairs.  Please use three digits for your Stop Loss and Take Profit", "Digit Info", MessageBoxButtons.OK)
            End If
            Return isValid
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Choosing a currency refreshes the colour of its current-value box from the latest strength
    ''' values.
    ''' </summary>
    Private Sub cboTradingCurrency1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTradingCurrency1.SelectedIndexChanged
        SetSelectedCurrencyValue(txtTradingC1Current, cboTradingCurrency1)
    End Sub

    Private Sub cboTradingCurrency2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTradingCurrency2.SelectedIndexChanged
        SetSelectedCurrencyValue(txtTradingC2Current, cboTradingCurrency2)
    End Sub

    ''' <summary>
    ''' Typing clears any volume error. Only digits, control keys and "." get through; more than one
    ''' "." is still accepted.
    ''' </summary>
    Private Sub txtTradingVolume_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTradingVolume.KeyPress
        epTrading.SetError(txtTradingVolume, String.Empty)
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Or CStr(e.KeyChar) = ".") Then
            e.Handled = True
        End If

        If Asc(e.KeyChar) = CInt(Keys.Back) Then
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' This also fires when Edit loads a non-market row and switches this button on, so the notice
    ''' can appear during editing as well.
    ''' </summary>
    Private Sub rbtnTradingMarketNo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnTradingMarketNo.CheckedChanged
        If rbtnTradingMarketNo.Checked Then
            MessageBox.Show("You have selected Pending Order.  The software will require you to manually enter the price to send to the broker for execution.", "Pending Execution", MessageBoxButtons.OK)
        End If
    End Sub


    ''' <summary>
    ''' Swaps the install button for Proceed. The trading controls appear only after Proceed finds
    ''' the API installed and the file copy returns True.
    ''' </summary>
    Private Sub btnTradingInstallApi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTradingInstallApi.Click
        btnTradingInstallApi.Visible = False
        btnTradingProceed.Visible = True
        lblTradingInstallationMsg.Text = "After the installation of MT4 Api, Click 'Proceed' button."
        m_frmMain.ShowMetaTraderMessageForInstallation()
    End Sub

    Private Sub btnTradingProceed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTradingProceed.Click
        If Not m_frmMain.IsMT4ApiInstalled Then
            lblTradingInstallationMsg.Text = "MT4 Api installation not yet completed. Please click after the installation."
            Exit Sub
        End If
        If m_frmMain.CopyMT4File() Then
            pnlTradingControls.Visible = True
            pnlTradingMsg.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Leaves edit mode and restarts the timer that Edit stopped. Update calls this after saving so
    ''' both paths end the same way.
    ''' </summary>
    Private Sub btnTradingCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTradingCancel.Click
        ClearControls()
        btnTradingSaveSettings.Visible = True
        btnTradingCancel.Visible = False
        btnTradingUpdate.Visible = False
        tmrAutoTrading.Start()
    End Sub

    ''' <summary>
    ''' Finds the row being edited by the recorded symbol, with single quotes doubled for the Select
    ''' filter, and overwrites the first match only after validation passes. The Symbol key is
    ''' rebuilt from the combos, so the row's key changes if the pair was changed.
    ''' </summary>
    Private Sub btnTradingUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTradingUpdate.Click
        If editSymbol <> String.Empty Then
            Dim rows() As WelvarixDs.AutoTradingRow = CType(m_frmMain.dsWelvarix.AutoTrading.Select("Symbol='" & editSymbol.Replace("'", "''") & "'"), WelvarixDs.AutoTradingRow())
            If rows.Length > 0 Then
                If ValidateSettings() Then
                    rows(0).Currency1 = cboTradingCurrency1.Text
                    rows(0).Currency2 = cboTradingCurrency2.Text
                    rows(0).High = CDbl(txtTradingHigh.Text)
                    rows(0).Low = CDbl(txtTradingLow.Text)
                    rows(0).MaxSpread = CDbl(txtTradingMaxSpread.Text)
                    rows(0).SL = CDbl(txtTradingSL.Text)
                    rows(0).TP = CDbl(txtTradingTP.Text)
                    ' CInt on the text rounds numeric input, so "12.6" is stored as 13.
                    rows(0).Pips = CInt(txtTradingPips.Text)
                    rows(0).Volume = CDbl(txtTradingVolume.Text)
                    rows(0).AtMarket = rbtnTradingMarketYes.Checked
                    rows(0).Confirm = rbtnTradingConfirmYes.Checked
                    rows(0).Symbol = cboTradingCurrency1.Text + cboTradingCurrency2.Text
                    m_frmMain.dsWelvarix.AutoTrading.AcceptChanges()
                    btnTradingCancel_Click(Nothing, Nothing)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' On a right-click of a data row (header clicks give index -1 and are ignored), this selects
    ''' only that row and records its index and the symbol in column 2 for Edit and Update, then
    ''' opens the menu.
    ''' </summary>
    Private Sub dgvWorkingOrders_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvWorkingOrders.CellMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If e.RowIndex >= 0 Then
                For Each row As DataGridViewRow In dgvWorkingOrders.SelectedRows
                    row.Selected = False
                Next
                dgvWorkingOrders.Rows(e.RowIndex).Selected = True
                If dgvWorkingOrders.SelectedRows.Count > 0 Then
                    editRow = e.RowIndex
                    editSymbol = CStr(dgvWorkingOrders.Rows(e.RowIndex).Cells(2).Value)
                    cmsTradingOrders.Show(dgvWorkingOrders, New Point(e.X, e.Y))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stops the timer so the table is not processed while editing, splits the symbol (for example
    ''' "EURUSD" into "EUR" and "USD") and fills the fields from grid columns 5 to 13 by position.
    ''' The grid column order must match these indexes. Setting the combos also fires their
    ''' SelectedIndexChanged handlers, which refresh the current-value boxes.
    ''' </summary>
    Private Sub EditToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditToolStripMenuItem.Click
        If editRow >= 0 Then
            tmrAutoTrading.Stop()
            Dim currency1 As String = dgvWorkingOrders.Rows(editRow).Cells(2).Value.ToString.Substring(0, 3)
            Dim currency2 As String = dgvWorkingOrders.Rows(editRow).Cells(2).Value.ToString.Substring(3)

            cboTradingCurrency1.SelectedIndex = cboTradingCurrency1.Items.IndexOf(currency1)
            cboTradingCurrency2.SelectedIndex = cboTradingCurrency2.Items.IndexOf(currency2)

            editSymbol = currency1 & currency2

            txtTradingMaxSpread.Text = CStr(dgvWorkingOrders.Rows(editRow).Cells(5).Value)
            txtTradingHigh.Text = CStr(dgvWorkingOrders.Rows(editRow).Cells(6).Value)
            txtTradingLow.Text = CStr(dgvWorkingOrders.Rows(editRow).Cells(7).Value)
            txtTradingPips.Text = CStr(dgvWorkingOrders.Rows(editRow).Cells(8).Value)
            txtTradingSL.Text = CStr(dgvWorkingOrders.Rows(editRow).Cells(9).Value)
            txtTradingTP.Text = CStr(dgvWorkingOrders.Rows(editRow).Cells(10).Value)
            txtTradingVolume.Text = CStr(dgvWorkingOrders.Rows(editRow).Cells(11).Value)
            If CBool(dgvWorkingOrders.Rows(editRow).Cells(12).Value) Then
                rbtnTradingMarketYes.Checked = True
            Else
                rbtnTradingMarketNo.Checked = True
            End If
            If CBool(dgvWorkingOrders.Rows(editRow).Cells(13).Value) Then
                rbtnTradingConfirmYes.Checked = True
            Else
                rbtnTradingConfirmNo.Checked = True
            End If

            ' Puts the buttons into edit mode; Cancel or a successful Update puts them back.
            btnTradingSaveSettings.Visible = False
            btnTradingUpdate.Visible = True
            btnTradingCancel.Visible = True
        End If
    End Sub

End Class

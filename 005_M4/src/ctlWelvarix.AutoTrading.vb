' Runs an automatic trading panel. The user's High/Low thresholds, spread limit, volume and SL/TP
' distances are saved as AutoTrading rows, and tmrAutoTrading then polls those rows. On each tick,
' the current values of a row's two currencies are compared with its High and Low. A matching
' at-market row sends an order through the shared myOrder object, and once the order has been
' handled the row is removed. The timer is stopped around dialogs and order sending and restarted
' only on the success paths. The KeyPress filters and LostFocus previews keep the input fields
' numeric and show the resulting buy and sell SL/TP prices.
Imports System.Data.SqlClient
Imports System.Resources

Partial Public Class ctlWelvarix
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Symbol of the working order being edited; the cancel handler uses it both to filter
    ''' AutoTrading rows and as the key into m_SymbolInWaiting.
    ''' </summary>
    Dim editSymbol As String

#Region "MT4 Trading Section"

    ''' <summary>
    ''' The timer is stopped first so that no tick reads the AutoTrading table while the
    ''' confirmation dialog is open or while a row is being removed.
    ''' </summary>
    Private Sub CancelOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelOrderToolStripMenuItem.Click
        tmrAutoTrading.Stop()
        Dim result As DialogResult = MessageBox.Show("Do you want to delete the selected order?", "Confirm Delete", MessageBoxButtons.YesNo)
        If result = DialogResult.Yes Then
            ' The filter is expected to match at least one row, and only the first match is
            ' removed.
            Dim rowsDelete As WelvarixDs.AutoTradingRow() = m_frmMain.dsWelvarix.AutoTrading.Select("Symbol='" & editSymbol & "'")
            m_frmMain.dsWelvarix.AutoTrading.Rows.Remove(rowsDelete(0))

            m_frmMain.m_SymbolInWaiting.Remove(editSymbol)
        End If
        ' Reuses the cancel button's handler with Nothing arguments to reset the panel, whichever
        ' answer was given, and the timer is then restarted.
        btnTradingCancel_Click(Nothing, Nothing)
        tmrAutoTrading.Start()
    End Sub

    ''' <summary>
    ''' Refreshes the buy and sell stop-loss previews when the field loses focus. CalculateSL
    ''' rethrows its errors, so HandleException decides between the installation dialog and a plain
    ''' message.
    ''' </summary>
    Private Sub txtTradingSL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTradingSL.LostFocus
        Try
            CalculateSL()
        Catch ex As Exception
            HandleException(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the SL handler, but for the take-profit previews.
    ''' </summary>
    Private Sub txtTradingTP_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTradingTP.LostFocus
        Try
            CalculateTP()
        Catch ex As Exception
            HandleException(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears any earlier validation error as soon as the user types. Only digits, control
    ''' characters and '.' are accepted, so a key is swallowed by setting e.Handled.
    ''' </summary>
    Private Sub txtMaxSpread_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTradingMaxSpread.KeyPress
        epTrading.SetError(txtTradingMaxSpread, String.Empty)
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Or e.KeyChar = ".") Then
            e.Handled = True
        End If
        ' Character code 8 (backspace) is let through explicitly, whatever the filter above
        ' decided.
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

    Private Sub btnTradingSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTradingSaveSettings.Click
        Try


            Dim copyMt4FileResult As Boolean = True
            ' An empty MT4Path setting means the MT4 files have not been copied yet, so
            ' CopyMT4File runs first and its result gates the save.
            Dim mt4Path As String = frmMain.GetM4Setting("MT4Path", "")
            If m_frmMain.m_IsMt4ApiInstalled And mt4Path = "" Then
                copyMt4FileResult = m_frmMain.CopyMT4File()
            End If

            ' VB's And does not short-circuit, so ValidateSettings runs even when the file copy
            ' failed; the row is added only if both are True.
            If ValidateSettings() And copyMt4FileResult Then
                Try

                    AddToAutotradingList()
                    tmrAutoTrading.Start()
                    ClearControls()
                Catch ex As Exception
                    ' A refused connection to the local MT4 API port opens the installation steps
                    ' and stops the save; other messages from this inner block produce no dialog
                    ' apart from the trial-expiry notice.
                    If ex.Message.Contains("Unable connect to 'localhost:55555'") Then
                        Dim frm As New frmMT4InstallationSteps
                        frm.ShowDialog()
                        Exit Sub
                    End If
                    If ex.Message.ToLower.Contains("trial period expired") Then
                        Dim result As DialogResult = MessageBox.Show("MT4 API : Trial period expired. Probably you have not installed full version of MT4 API. To configure or remove the existing version of this product, use 'Add/Remove Programs on the control panel'. Application will install full version of Api next time when you are using any operation related with Metatrader.", "Install MT4 Api", MessageBoxButtons.OK)
                    End If
                End Try
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error in placing Mt4Orders")
        End Try
    End Sub

    ''' <summary>
    ''' Same filter as the max spread field: digits, control characters and '.'.
    ''' </summary>
    Private Sub txtTradingLow_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTradingLow.KeyPress
        epTrading.SetError(txtTradingLow, String.Empty)

        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Or e.KeyChar = ".") Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

    Private Sub txtTradingHigh_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTradingHigh.KeyPress
        epTrading.SetError(txtTradingHigh, String.Empty)
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Or e.KeyChar = ".") Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

    ''' <summary>
    ''' Pips is used as slippage, so no decimal point is accepted here.
    ''' </summary>
    Private Sub txtTradingPips_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTradingPips.KeyPress
        epTrading.SetError(txtTradingPips, String.Empty)
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

    ''' <summary>
    ''' Polls every AutoTrading row and places orders for rows whose thresholds are crossed. Rows
    ''' processed or failed are handed to RemoveProcessedOrErrorSymbols, and RemoveRows runs after
    ''' the loop.
    ''' </summary>
    Private Sub tmrAutoTrading_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAutoTrading.Tick
        Dim drNewRow As WelvarixDs.AutoTradingRow
        Dim symbol As String = String.Empty
        Dim errorString As String = String.Empty
        Try

            If DsWelvarix.Tables("AutoTrading").Rows.Count > 0 Then

                ' Rebinding the grid on each tick keeps the working-orders view in step with the
                ' table.
                dgvWorkingOrders.DataSource = DsWelvarix.Tables("AutoTrading")
                Dim ask As Double
                Dim bid As Double
                Dim op As MetaTraderApi.Op = 0
                Dim currency1bid As Double = 0
                Dim currency2ask As Double = 0
                For Each drNewRow In DsWelvarix.Tables("AutoTrading").Rows
                    symbol = drNewRow.Symbol

                    ' Setting the symbol first makes myOrder's Bid, Ask and PriceDecimal refer to
                    ' this row.
                    myOrder.Symbol = symbol
                    currency1bid = GetCurrentValueOfCurrency(drNewRow.Currency1)
                    currency2ask = GetCurrentValueOfCurrency(drNewRow.Currency2)
                    'Create the Order.

                    If (currency1bid > drNewRow.High And currency2ask <= drNewRow.Low) Or (currency1bid <= drNewRow.Low And currency2ask > drNewRow.High) Then
                        ' Reached when currency1 is above High while currency2 is at or below Low,
                        ' or the reverse. With High 1.20 and Low 1.10, currency1 at 1.25 and
                        ' currency2 at 1.05 takes the first case.
                        If (drNewRow.AtMarket) Then
                            ' Convert.ToInt32 rounds Bid minus Ask to the nearest integer, with
                            ' midpoints going to even. Bid 1.2345 and Ask 1.2347 give -0.0002,
                            ' which becomes 0, so any MaxSpread above 0 passes.
                            Dim spread As Integer = Convert.ToInt32(myOrder.Bid - myOrder.Ask)

                            If spread < drNewRow.MaxSpread Then
                                ' A WinForms timer ticks on the UI thread, and the modal message
                                ' boxes below pump messages, so the timer is stopped to keep ticks
                                ' from re-entering while this order is in progress.
                                tmrAutoTrading.Stop()
                                bid = myOrder.Bid
                                ask = myOrder.Ask
                                Dim pricedecimal As Integer = CInt(myOrder.PriceDecimal)
                                Dim slLast As Double = 0
                                Dim tpLast As Double = 0
                                ' Currency1 above High buys at the ask with the row's buy SL/TP,
                                ' and currency1 below Low sells at the bid. When currency1 equals
                                ' Low exactly, neither branch runs, so myOrder keeps its previous
                                ' type and price and both SL and TP stay 0.
                                If currency1bid > drNewRow.High Then
                                    myOrder.Operationtype = clsMT4OrderManagement.OperationTypeFromString("Buy")
                                    myOrder.OrderPrice = (ask)
                                    slLast = drNewRow.BuySL
                                    tpLast = drNewRow.BuyTP
                                ElseIf currency1bid < drNewRow.Low Then
                                    myOrder.Operationtype = clsMT4OrderManagement.OperationTypeFromString("Sell")
                                    myOrder.OrderPrice = (bid)
                                    slLast = drNewRow.SellSL
                                    tpLast = drNewRow.SellTP
                                End If
                                ' Defaults to Yes, so rows without Confirm are sent without
                                ' asking.
                                Dim resultConfirmation As DialogResult = DialogResult.Yes
                                If drNewRow.Confirm Then
                                    resultConfirmation = MessageBox.Show("Order is going to be placed for the symbol " & symbol & ". Are you sure?", "Automatic Trading", MessageBoxButtons.YesNo)
                                End If
                                If resultConfirmation = DialogResult.Yes Then

                                    If Not m_frmMain.m_ctlPortfolio Is Nothing Then

                                        ' Starts the portfolio's SL/TP refresh timer only when
                                        ' that control exists.
                                        m_frmMain.m_ctlPortfolio.tmrUpdateMt4OrdersSLTP.Start()

                                    End If


                                    myOrder.Volume = drNewRow.Volume
                                    myOrder.Slippage = drNewRow.Pips


                                    ' The order is sent with zero SL and TP, and any SL/TP is
                                    ' applied afterwards by ModifyOrder. A ticket of 0 or less is
                                    ' a failure: the row is handed off for removal and the thrown
                                    ' error reaches the outer catch, which ends this tick's loop.
                                    Dim ticket As Integer = myOrder.OrderSend(errorString, (0), (0))
                                    myOrder.Ticket = ticket

                                    If ticket <= 0 Then
                                        RemoveProcessedOrErrorSymbols(drNewRow, symbol)
                                        Throw New Exception(errorString)
                                    End If
                                    ' Asks before modifying; on No, this branch does nothing more
                                    ' and the timer stays stopped.
                                    If (slLast > 0 Or tpLast > 0) Then
                                        Dim resultModification As DialogResult = MessageBox.Show("Order got placed with ticket no:" & ticket.ToString() & " SL:" & "0" & " and TP:" & "0" & ". Do you want to modify the order for SL:" & slLast.ToString() & " and TP:" & tpLast.ToString(), "Confirm order modification", MessageBoxButtons.YesNo)
                                        If resultModification = DialogResult.Yes Then
                                            myOrder.StopLoss = slLast
                                            myOrder.TakeProfit = tpLast
                                            If (myOrder.ModifyOrder(errorString)) Then
                                                MessageBox.Show("#" & ticket & op.ToString & " " & drNewRow.Volume.ToString & " " & symbol & " successful")
                                                DispalyAllOrders(symbol, ticket, op.ToString, FormatNumber(CStr(myOrder.OrderPrice), pricedecimal), drNewRow.Volume, myOrder.StopLoss, myOrder.TakeProfit)
                                                RemoveProcessedOrErrorSymbols(drNewRow, symbol)
                                                ClearControls()
                                                tmrAutoTrading.Start()
                                            Else
                                                DispalyAllOrders(symbol, ticket, op.ToString, FormatNumber(CStr(myOrder.OrderPrice), pricedecimal), drNewRow.Volume, myOrder.StopLoss, myOrder.TakeProfit)
                                                RemoveProcessedOrErrorSymbols(drNewRow, symbol)
                                                MessageBox.Show(errorString)
                                            End If
                                        End If
                                    Else
                                        ' Path with no SL or TP: the order is reported, listed and
                                        ' removed, and the timer is restarted.
                                        MessageBox.Show("#" & ticket & op.ToString & " " & drNewRow.Volume.ToString & " " & symbol & " successful")
                                        DispalyAllOrders(symbol, ticket, op.ToString, FormatNumber(CStr(myOrder.OrderPrice), pricedecimal), drNewRow.Volume, myOrder.StopLoss, myOrder.TakeProfit)
                                        RemoveProcessedOrErrorSymbols(drNewRow, symbol)
                                        ClearControls()
                                        tmrAutoTrading.Start()
                                    End If
                                End If
                            Else
                                ' The row stays in the table, and polling remains stopped after
                                ' this message.
                                tmrAutoTrading.Stop()
                                MessageBox.Show("Spread above the maximum", "Trading", MessageBoxButtons.OK)
                            End If
                        Else
                            ' Rows not marked AtMarket open the new-order form preset to "Sell
                            ' Limit" for this symbol, so the order is completed manually.
                            tmrAutoTrading.Stop()
                            Dim oNE As New frmMT4NewOrder(m_frmMain, "Sell Limit", symbol)
                            oNE.ShowDialog()
                        End If

                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure stops polling and removes the current symbol from m_SymbolInWaiting so
            ' that it can be added again.
            tmrAutoTrading.Stop()
            m_frmMain.m_SymbolInWaiting.Remove(symbol)
            DisplayMT4Exception(ex.Message)
        End Try
        ' Runs after the try block, whether or not an exception was caught.
        RemoveRows(DsWelvarix)
    End Sub


    ''' <summary>
    ''' Builds the symbol from the two currency combo boxes and stores PriceDecimal in the
    ''' pricedecimal field, which CalculateTP also reads for its formatting. An empty or zero
    ''' distance leaves the labels as they are, and non-numeric text makes CDbl throw to the caller.
    ''' </summary>
    Private Sub CalculateSL()
        Try
            If txtTradingSL.Text <> String.Empty Then
                If CDbl(txtTradingSL.Text) <> 0 Then
                    Dim symbol As String = cboTradingCurrency1.Text & cboTradingCurrency2.Text
                    myOrder.Symbol = symbol
                    pricedecimal = CInt(myOrder.PriceDecimal)
                    lblTradingBuySL.Text = FormatNumber(CStr(myOrder.CalculatedStopLossForBuy(CDbl(txtTradingSL.Text))), pricedecimal)
                    lblTradingSellSL.Text = FormatNumber(CStr(myOrder.CalculatedStopLossForSell(CDbl(txtTradingSL.Text))), pricedecimal)
                End If
            End If
        Catch ex As Exception
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Mirrors CalculateSL for take-profit, but it formats with whatever pricedecimal was last
    ''' stored instead of reading it from myOrder.
    ''' </summary>
    Private Sub CalculateTP()
        Try


            If txtTradingTP.Text <> String.Empty Then
                If CDbl(txtTradingTP.Text) <> 0 Then
                    Dim symbol As String = cboTradingCurrency1.Text & cboTradingCurrency2.Text
                    myOrder.Symbol = symbol
                    lblTradingBuyTP.Text = FormatNumber(CStr(myOrder.CalculatedTakeProfitForBuy(CDbl(txtTradingTP.Text))), pricedecimal)
                    lblTradingSellTP.Text = FormatNumber(CStr(myOrder.CalculatedTakeProfitForSell(CDbl(txtTradingTP.Text))), pricedecimal)
                End If
            End If
        Catch ex As Exception
            Throw ex

        End Try
    End Sub


    ''' <summary>
    ''' Matches the local MT4 API connection error by its message text and shows installation help;
    ''' any other message is displayed as is.
    ''' </summary>
    Private Sub HandleException(ByVal excep As String)
        If excep.Contains("Unable connect to 'localhost:55555'") Then
            Dim frm As New frmMT4InstallationSteps
            frm.ShowDialog()
        Else
            MessageBox.Show(excep)
        End If
    End Sub
    ''' <summary>
    ''' SL and TP reset to "0", so CalculateSL and CalculateTP skip them until a nonzero value is
    ''' entered.
    ''' </summary>
    Private Sub ClearControls()
        txtTradingHigh.Text = String.Empty
        txtTradingLow.Text = String.Empty
        txtTradingMaxSpread.Text = String.Empty
        txtTradingVolume.Text = String.Empty
        txtTradingSL.Text = CStr(0)
        txtTradingTP.Text = CStr(0)
        lblTradingBuySL.Text = CStr(0)
        lblTradingBuyTP.Text = CStr(0)
        lblTradingSellSL.Text = CStr(0)
        lblTradingSellTP.Text = CStr(0)
        txtTradingPips.Text = String.Empty
    End Sub

    ''' <summary>
    ''' SL and TP distances accept digits and control characters only.
    ''' </summary>
    Private Sub txtTradingSL_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTradingSL.KeyPress
        epTrading.SetError(txtTradingSL, String.Empty)
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub
    Private Sub txtTradingTP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTradingTP.KeyPress
        epTrading.SetError(txtTradingTP, String.Empty)
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then
            e.Handled = True
        End If
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

#End Region

End Class

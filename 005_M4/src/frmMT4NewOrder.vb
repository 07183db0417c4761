' Collects and places MetaTrader orders through one shared clsMT4OrderManagement instance,
' myOrder, which every handler changes: symbol, operation type, volume, price, slippage and
' comment are set, then OrderSend returns a ticket. Instant Buy and Sell send at the current Ask
' or Bid with no SL/TP. If the pip-derived SL/TP labels are nonzero and the user confirms,
' ModifyOrder then applies them. Pending orders send their SL, TP and optional expiry in the same
' call. A timer refreshes Bid/Ask and recomputes the SL/TP labels. Each successful order is added
' to the Mt4Orders table, and the whole dataset is rewritten to Mt4Order.xml; IsError decides
' whether the OK buttons restore the entry controls or close the form.
Imports MetaTraderApi

''' <summary>
''' Order entry dialog. It covers instant Buy/Sell with pip-based SL/TP and pending limit/stop
''' orders, and records each placed order in DsWelvarix.
''' </summary>
Public Class frmMT4NewOrder
    ''' <summary>
    ''' Single order object shared by all handlers, so state carries between calls; for example, a
    ''' ticket stored by one send is still on it when LoadMt4OrderData and later modifications run.
    ''' </summary>
    Dim myOrder As New clsMT4OrderManagement
    ''' <summary>
    ''' Becomes "All" only when a constructor receives "All"; in that case LoadData leaves both Buy
    ''' and Sell visible instead of showing just the matching button.
    ''' </summary>
    Private fillType As String = String.Empty
    Private ticket As Integer
    Private symbol As String
    ''' <summary>
    ''' Digit count used for every FormatNumber call; it stays 0 until Load or the first timer tick
    ''' reads myOrder.PriceDecimal.
    ''' </summary>
    Private priceDecimal As Integer = 0
    ''' <summary>
    ''' Set by any failed send or failed record write, and read by both OK buttons; only
    ''' ShowControlsForInstantExecution and ShowControlsForPendingOrder clear it.
    ''' </summary>
    Private IsError As Boolean = False

    ''' <summary>
    ''' Shared, so the chart assigned by one instance is the value every instance sees; only the
    ''' chart constructor assigns it.
    ''' </summary>
    Public Shared wpfChart As Object

    Dim Portfolio As ctlPortfolio
    Dim DsWelvarix As WelvarixDs


    Dim m_frmMain As frmMain

    ''' <summary>
    ''' Chart entry point, which takes the clicked price as the starting order price. LoadData runs
    ''' last because it looks up the combo items by the symbol and operation type set above.
    ''' </summary>
    Public Sub New(ByVal chartSymbol As String, ByVal orderOption As String, ByVal price As Double, ByRef activeChart As Object, ByRef mainFrm As frmMain)
        InitializeComponent()

        ' TrimStart removes every leading caret, so "^^EURUSD" becomes "EURUSD".
        If chartSymbol.StartsWith("^") Then
            chartSymbol = chartSymbol.TrimStart("^")
        End If
        myOrder.Symbol = chartSymbol


        ' "All" leaves the operation type unset on myOrder and records the choice in fillType
        ' instead.
        If orderOption <> "All" Then
            myOrder.Operationtype = clsMT4OrderManagement.OperationTypeFromString(orderOption)
        Else
            fillType = orderOption
        End If

        myOrder.OrderPrice = price

        wpfChart = activeChart

        Portfolio = mainFrm.m_ctlPortfolio

        DsWelvarix = mainFrm.dsWelvarix

        m_frmMain = mainFrm 'pass frmMain to access Mt4 Account initialization


        Call LoadData()
    End Sub

    ''' <summary>
    ''' Menu entry point: unlike the chart constructor, it sets no order price and no chart, and it
    ''' starts the refresh timer itself.
    ''' </summary>
    Public Sub New(ByRef mainFrm As frmMain, ByRef orderOption As String, ByRef chartSymbol As String)
        Call InitializeComponent()
        tmrRefreshBuySell.Start()
        Portfolio = mainFrm.m_ctlPortfolio


        If orderOption <> "All" Then
            myOrder.Operationtype = clsMT4OrderManagement.OperationTypeFromString(orderOption)
        Else
            fillType = orderOption
        End If


        If chartSymbol.StartsWith("^") Then
            chartSymbol = chartSymbol.TrimStart("^")
        End If
        myOrder.Symbol = chartSymbol

        DsWelvarix = mainFrm.dsWelvarix

        m_frmMain = mainFrm

        Call LoadData()
    End Sub

    Private Sub frmMT4NewOrder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    ''' <summary>
    ''' Reads the digit count and point size once so the up-down controls step by one point. For
    ''' example, 5 digits with point 0.00001 gives five decimals and a step of 0.00001 per arrow
    ''' click.
    ''' </summary>
    Private Sub frmMT4NewOrder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Calling Start again on a timer the constructor already started just keeps it
            ' enabled.
            tmrRefreshBuySell.Start()
            priceDecimal = myOrder.PriceDecimal

            Dim point As Decimal = myOrder.Point
            lblBid.Text = FormatNumber(CStr(myOrder.Bid), priceDecimal)
            lblAsk.Text = FormatNumber(CStr(myOrder.Ask), priceDecimal)

            udStoploss.DecimalPlaces = priceDecimal
            udTakeprofit.DecimalPlaces = priceDecimal
            udPriceAt.DecimalPlaces = priceDecimal

            udStoploss.Increment = point
            udTakeprofit.Increment = point
            udPriceAt.Increment = point
        Catch ex As Exception
            Call HandleException(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Polls prices and recomputes SL/TP each tick. Any exception stops the timer before it is
    ''' reported, so a lost connection yields one message and closes the form rather than repeating
    ''' every tick.
    ''' </summary>
    Private Sub tmrRefreshBuySell_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRefreshBuySell.Tick

        Try


            Dim currentSymbol As String = myOrder.Symbol

            priceDecimal = myOrder.PriceDecimal

            lblBid.Text = FormatNumber(CStr(myOrder.Bid), priceDecimal)
            lblAsk.Text = FormatNumber(CStr(myOrder.Ask), priceDecimal)


            Call CalculateSL()
            Call CalculateTP()
        Catch ex As Exception
            tmrRefreshBuySell.Stop()
            Call HandleException(ex.Message)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Instant buy: the order is sent at Ask without stops, and the computed SL/TP are applied
    ''' afterward by ModifyOrder only if the user agrees.
    ''' </summary>
    Private Sub cmdBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuy.Click
        If ShowDigitMessage(myOrder.Symbol) Then
            ' Disabled for the duration of the send so a second click cannot place a duplicate
            ' order; it is re-enabled after success or failure.
            cmdBuy.Enabled = False

            ' The labels hold absolute prices derived from the pip boxes; ClearControls keeps them
            ' at "0" so CDbl always has a number to parse.
            Dim orgSL As Double = CDbl(lblBuySL.Text)
            Dim orgTP As Double = CDbl(lblBuyTP.Text)
            Dim msg As String = String.Empty

            Dim fSL As Double = 0, fTP As Double = 0
            Dim slString As String = "", tpString As String = ""

            Try
                myOrder.Operationtype = clsMT4OrderManagement.OperationTypeFromString("Buy")
                myOrder.Volume = CDbl(cboVolume.Text)
                myOrder.OrderPrice = CDbl(myOrder.Ask)
                ' Slippage is the selected pip value only while the pips box is ticked, otherwise
                ' 0.
                myOrder.Slippage = IIf(chkPips.Checked = True, CInt(cboPips.Text), 0)
                myOrder.Comment = txtComment.Text

                ticket = myOrder.OrderSend(msg)

                ' A ticket of zero or less counts as failure, and msg becomes the exception text
                ' shown by the Catch below.
                If ticket <= 0 Then
                    Throw New Exception(msg)
                Else
                    'We need to modify position
                    If ticket > 0 And (orgSL > 0 Or orgTP > 0) Then
                        ' Asked only when at least one of SL or TP is positive. Declining keeps
                        ' the position open without stops, and fSL/fTP stay 0 in the stored
                        ' record.
                        Dim res As DialogResult = MessageBox.Show("Order got placed with ticket" & ticket.ToString & " SL:0 and TP:0. Do you want to modify the order for SL:" & orgSL.ToString & " and TP:" & orgTP.ToString, "Confirm order modification", MessageBoxButtons.YesNo)
                        If (res = Windows.Forms.DialogResult.Yes) Then
                            myOrder.StopLoss = orgSL
                            myOrder.TakeProfit = orgTP
                            myOrder.Ticket = ticket
                            If (myOrder.ModifyOrder(msg)) Then
                                fSL = myOrder.StopLoss
                                fTP = myOrder.TakeProfit
                                ' Only nonzero parts appear in the result text; for example, SL
                                ' 1.2345 and TP 0 produce " sl:1.2345" and an empty TP part.
                                slString = IIf(orgSL = 0, "", " sl:" & fSL)
                                tpString = IIf(orgTP = 0, "", " tp:" & fTP)

                            Else
                                MessageBox.Show(msg)
                            End If
                        End If
                    End If

                    Call LoadMt4OrderData(myOrder.Symbol, "BUY", cboVolume.Text, myOrder.OrderPrice, fSL, fTP, lblAsk.Text, ticket)
                    ShowMessage("#" & ticket & " buy " & cboVolume.Text & " " & myOrder.Symbol & " at " & myOrder.OrderPrice & slString & tpString & " successful")


                End If

            Catch ex As Exception
                ' The failure path resets the SL/TP fields and sets IsError, so cmdOK brings back
                ' the Buy/Sell buttons instead of closing the form.
                Call ShowMessage(ex.Message & " Values: SL:" & orgSL.ToString & "  TP:" & orgTP.ToString & " Price:" & myOrder.OrderPrice.ToString)
                lblErrorMessage.Visible = True
                Call ClearControls()
                ticket = 0
                IsError = True

            End Try
            cmdBuy.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Mirror of cmdBuy_Click for the sell side: it sends at Bid and keeps its ticket on
    ''' myOrder.Ticket, which ModifyOrder then uses without setting it again.
    ''' </summary>
    Private Sub cmdSell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSell.Click

        If ShowDigitMessage(cboSymbols.Text) Then
            cmdSell.Enabled = False

            Dim orgSL As Double = CDbl(lblSellSL.Text)
            Dim orgTP As Double = CDbl(lblSellTP.Text)

            Dim fSL As Double = 0

            Dim slString As String = "", tpString As String = ""
            ' Kept as strings that start at "0" so the stored record holds "0" when no
            ' modification happens.
            Dim sl As String = "0", tp As String = "0"

            Dim msg As String = String.Empty
            Try
                myOrder.Slippage = IIf(chkPips.Checked = True, CInt(cboPips.Text), 0)
                myOrder.Operationtype = clsMT4OrderManagement.OperationTypeFromString("Sell")
                myOrder.Volume = CDbl(cboVolume.Text)
                myOrder.OrderPrice = CDbl(myOrder.Bid)
                myOrder.Comment = txtComment.Text
                myOrder.Ticket = myOrder.OrderSend(msg)

                If myOrder.Ticket <= 0 Then
                    Throw New Exception(msg)
                Else

                    If myOrder.Ticket > 0 And (orgSL > 0 Or orgTP > 0) Then
                        Dim res As DialogResult = MessageBox.Show("Order got placed with ticket no:" & myOrder.Ticket.ToString & " SL:0 and TP:0. Do you want to modify the order for SL:" & orgSL.ToString & " and TP:" & orgTP.ToString, "Confirm order modification", MessageBoxButtons.YesNo)
                        If (res = Windows.Forms.DialogResult.Yes) Then

                            myOrder.StopLoss = orgSL
                            myOrder.TakeProfit = orgTP

                            If (myOrder.ModifyOrder(msg)) Then
                                sl = myOrder.StopLoss
                                tp = myOrder.TakeProfit
                                slString = IIf(sl = 0, "", " sl:" & sl)
                                tpString = IIf(tp = 0, "", " tp:" & tp)

                            Else
                                MessageBox.Show(msg)
                            End If
                        End If
                    End If

                    ShowMessage("#" & myOrder.Ticket.ToString & " sell " & cboVolume.Text & " " & myOrder.Symbol & " at " & myOrder.OrderPrice & slString & tpString & " successful")
                    LoadMt4OrderData(myOrder.Symbol, "SELL", cboVolume.Text, myOrder.OrderPrice, sl, tp, lblAsk.Text, myOrder.Ticket.ToString)

                End If

            Catch ex As Exception
                Call ShowMessage(ex.Message & " Values: SL:" & orgSL.ToString & "  TP:" & orgTP.ToString & " Price:" & myOrder.OrderPrice.ToString)
                lblErrorMessage.Visible = True
                Call ClearControls()
                ticket = 0
                IsError = True

            End Try
            cmdSell.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Switching symbol returns the dialog to its entry state and zeroes the price inputs. Bid/Ask
    ''' are formatted with the previous symbol's digit count until the next tick re-reads it.
    ''' </summary>
    Private Sub cboSymbols_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSymbols.SelectedIndexChanged
        Try

            myOrder.Symbol = cboSymbols.Text
            cmdBuy.Visible = True
            cmdSell.Visible = True
            lblResult.Visible = False
            lblResult.Text = ""
            cmdOK.Visible = False


            lblSymbolAndVolume.Text = cboSymbols.Text & " " & cboVolume.Text

            udPriceAt.Value = 0D
            udStoploss.Value = 0D
            udTakeprofit.Value = 0D

            lblBid.Text = FormatNumber(CStr(myOrder.Bid), priceDecimal)
            lblAsk.Text = FormatNumber(CStr(myOrder.Ask), priceDecimal)

            Call ClearControls()
        Catch ex As Exception
            Call HandleException(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Enables the slippage combo only while the box is ticked; cmdBuy_Click and cmdSell_Click then
    ''' ignore its value when it is unticked.
    ''' </summary>
    Private Sub chkPips_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPips.CheckedChanged
        If chkPips.Checked = True Then
            cboPips.Enabled = True
        Else
            cboPips.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Swaps between the instant and pending layouts. The pending group is moved onto the instant
    ''' group's position, and the first pending type is preselected so cboPendingType.Text is never
    ''' empty.
    ''' </summary>
    Private Sub cboType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboType.SelectedIndexChanged
        If cboType.Text = "Instant Execution" Then
            gbOrderType.Visible = True
            gbPendingOrder.Visible = False
            cmdBuy.Visible = True
            cmdSell.Visible = True
            cmdBuy.Location = New Point(180, 59)
            cmdSell.Location = New Point(25, 59)
            pnlPendingSLTP.Visible = False
            pnlInstantSLTP.Visible = True
        Else
            gbOrderType.Visible = False
            gbPendingOrder.Visible = True
            gbPendingOrder.Location = gbOrderType.Location
            cboPendingType.SelectedIndex = 0
            pnlInstantSLTP.Visible = False
            pnlPendingSLTP.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' After a failure, OK returns to the entry controls for another try; after a success, it
    ''' closes the dialog.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If IsError = True Then
            Call ShowControlsForInstantExecution()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub cmdPendingOrderOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPendingOrderOK.Click
        If IsError = True Then
            Call ShowControlsForPendingOrder()
        Else
            Me.Close()
        End If
    End Sub

    Private Sub cboVolume_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboVolume.SelectedIndexChanged
        lblSymbolAndVolume.Text = cboSymbols.Text & " " & cboVolume.Text
    End Sub

    ''' <summary>
    ''' Pending order: the type comes from the combo text. If the text matches none of the four
    ''' cases, myOrder keeps the operation type it already had.
    ''' </summary>
    Private Sub cmdPlaceOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPlaceOrder.Click
        Dim msg As String = String.Empty

        Dim userMargin As Double
        Select Case cboPendingType.Text
            Case "Buy Limit"
                myOrder.Operationtype = clsMT4OrderManagement.OperationTypeFromString("Buy Limit")
            Case "Buy Stop"
                myOrder.Operationtype = clsMT4OrderManagement.OperationTypeFromString("Buy Stop")
            Case "Sell Limit"
                myOrder.Operationtype = clsMT4OrderManagement.OperationTypeFromString("Sell Limit")
            Case "Sell Stop"
                myOrder.Operationtype = clsMT4OrderManagement.OperationTypeFromString("Sell Stop")
        End Select
        myOrder.Volume = CDbl(cboVolume.Text)
        myOrder.OrderPrice = CDbl(udPriceAt.Value)
        myOrder.Comment = txtComment.Text


        Try
            'Margin Call Check
            Try
                ' Only an exception from FreeMarginCheck stops the order here; the order is then
                ' abandoned without sending and without setting IsError.
                userMargin = myOrder.FreeMarginCheck
            Catch ex As Exception
                MessageBox.Show("You do not have enough available margin.  Please check your open orders and account balance in your Metatrader program", "Trading Message", MessageBoxButtons.OK)
                Exit Sub
            End Try

            ' The expiry is sent only while the date picker's checkbox is ticked; LoadData starts
            ' it unticked.
            If dtpExpiry.Checked Then
                myOrder.Ticket = myOrder.OrderSend(msg, CDbl(udStoploss.Value), CDbl(udTakeprofit.Value), dtpExpiry.Value)
            Else
                myOrder.Ticket = myOrder.OrderSend(msg, CDbl(udStoploss.Value), CDbl(udTakeprofit.Value))
            End If


            If myOrder.Ticket <= 0 Then
                Throw New Exception(msg)
            Else
                ShowMessageOrderPending("#" & myOrder.Ticket & cboPendingType.Text & cboVolume.Text & myOrder.Symbol & " at " & udPriceAt.Value & " successful")

                ' Zero SL/TP are stored as the text "0", and other values as their own text.
                LoadMt4OrderData(myOrder.Symbol, cboPendingType.Text, cboVolume.Text, udPriceAt.Value, IIf(udStoploss.Value = 0, "0", udStoploss.Value.ToString), IIf(udTakeprofit.Value = 0, "0", udTakeprofit.Value.ToString), lblAsk.Text, myOrder.Ticket)

            End If


            ' Reached only on success, because the Throw above jumps straight to the Catch.
            cmdPlaceOrder.Visible = False
            cmdPendingOrderOK.Visible = True
            cmdPendingOrderOK.Location = cmdPlaceOrder.Location
        Catch ex As Exception
            ShowMessageOrderPending(ex.Message)
            ticket = 0
            IsError = True

        End Try
    End Sub

    ''' <summary>
    ''' A click while the value is 0, or one increment from 0, seeds the box with the current Bid so
    ''' the user starts near market. For example, with increment 0.00001, a value of 0.00001 minus
    ''' the increment gives 0.
    ''' </summary>
    Private Sub udStoploss_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles udStoploss.Click
        Try
            If CDbl(udStoploss.Text) - CDbl(udStoploss.Increment) = 0 Or CDbl(udStoploss.Text) + CDbl(udStoploss.Increment) = 0 Or CDbl(udStoploss.Text) = 0 Or udStoploss.Text = "0.00000" Then
                Dim orderPrice As Double = CDbl(myOrder.Bid)
                udStoploss.Value = orderPrice
            End If
        Catch ex As Exception
            Call HandleException(ex.Message)
        End Try
    End Sub

    Private Sub udTakeprofit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles udTakeprofit.Click
        Try
            If CDbl(udTakeprofit.Text) - CDbl(udTakeprofit.Increment) = 0 Or CDbl(udTakeprofit.Text) + CDbl(udTakeprofit.Increment) = 0 Or CDbl(udTakeprofit.Text) = 0 Or udTakeprofit.Text = "0.00000" Then
                Dim orderPrice As Double = CDbl(myOrder.Bid)
                udTakeprofit.Value = orderPrice
            End If
        Catch ex As Exception
            Call HandleException(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Same seeding rule as the SL and TP boxes, without the "0.00000" text check.
    ''' </summary>
    Private Sub udPriceAt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles udPriceAt.Click
        Try
            If CDbl(udPriceAt.Text) - CDbl(udPriceAt.Increment) = 0 Or CDbl(udPriceAt.Text) + CDbl(udPriceAt.Increment) = 0 Or CDbl(udPriceAt.Text) = 0 Then
                Dim orderPrice As Double = CDbl(myOrder.Bid)
                udPriceAt.Value = orderPrice
            End If
        Catch ex As Exception
            Call HandleException(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Only digits and control characters get through, so pip distances are whole numbers.
    ''' </summary>
    Private Sub txtSL_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSL.KeyPress
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then e.Handled = True
        ' Guarantees that character code 8 is never blocked, whatever the test above decided.
        If Asc(e.KeyChar) = 8 Then e.Handled = False
    End Sub

    Private Sub txtTP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTP.KeyPress
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar)) Then e.Handled = True
        If Asc(e.KeyChar) = 8 Then e.Handled = False

    End Sub

    ''' <summary>
    ''' Recomputes as soon as the box loses focus instead of waiting for the next timer tick.
    ''' </summary>
    Private Sub txtSL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSL.LostFocus
        Try
            Call CalculateSL()
        Catch ex As Exception
            Call HandleException(ex.Message)
        End Try
    End Sub

    Private Sub txtTP_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTP.LostFocus
        Try
            Call CalculateTP()
        Catch ex As Exception
            Call HandleException(ex.Message)
        End Try
    End Sub


#Region "Symbol"
    ''' <summary>
    ''' Fills the symbol combo from ForexSymbols.txt, a relative path resolved against the process's
    ''' current directory.
    ''' </summary>
    Private Sub LoadSymbol()

        Dim list() As String
        Dim str As String

        Dim mSeparator() As Char = New Char() {Chr(13)}

        Try
            Dim srFile As System.IO.StreamReader = System.IO.File.OpenText("ForexSymbols.txt")
            Try
                ' Splits on carriage return only; the Trim below strips the line feed left at each
                ' line start. For example, "EURUSD" CR LF "GBPUSD" yields "EURUSD" and "GBPUSD".
                list = srFile.ReadToEnd().Split(mSeparator, StringSplitOptions.RemoveEmptyEntries)

                Dim listIndex As Integer = 0
                While listIndex < list.Length
                    str = list(listIndex)
                    str = str.Trim
                    ' Duplicate lines are added only once.
                    If Not cboSymbols.Items.Contains(str) Then
                        cboSymbols.Items.Add(str)
                    End If
                    listIndex += 1
                End While
            Finally
                If Not srFile Is Nothing Then
                    CType(srFile, System.IDisposable).Dispose()
                End If
            End Try
        Catch
            ' Any read failure leaves the combo with whatever items were already added; the symbol
            ' lookup in LoadData then runs against that list.
            MessageBox.Show("Could not load Forex Symbols List")
        End Try

    End Sub
#End Region


#Region "Private"

    ''' <summary>
    ''' Display message after buy or sell
    ''' </summary>
    Private Sub ShowMessage(ByVal Msg As String)
        ' Replaces the Buy/Sell buttons and quotes with the result text and an OK button.
        cmdBuy.Visible = False
        cmdSell.Visible = False

        pnlBidAsk.Visible = False

        lblResult.Visible = True
        ' Capitalises the first character; Msg must be non-empty, or Substring(0, 1) throws.
        Dim tmp As String = Msg.Substring(0, 1).ToUpper & Msg.Substring(1)
        lblResult.Text = tmp
        pnlPips.Visible = False

        cmdOK.Visible = True
    End Sub

    ''' <summary>
    ''' Chooses which buttons to restore from the caption LoadData set from the operation type name;
    ''' a caption containing neither word shows both.
    ''' </summary>
    Private Sub ShowControlsForInstantExecution()
        If Text.ToLower.Contains("buy") Then
            cmdBuy.Visible = True
        ElseIf Text.ToLower.Contains("sell") Then
            cmdSell.Visible = True
        Else
            cmdBuy.Visible = True
            cmdSell.Visible = True
        End If

        pnlBidAsk.Visible = True

        lblResult.Visible = False
        lblResult.Text = ""
        cmdOK.Visible = False
        pnlPips.Visible = True
        lblErrorMessage.Visible = False
        IsError = False
        Call ClearControls()
    End Sub

    ''' <summary>
    ''' Resets to "0" rather than empty, so the CDbl calls in the click handlers still parse.
    ''' </summary>
    Private Sub ClearControls()
        txtSL.Text = 0
        txtTP.Text = 0
        lblBuySL.Text = 0
        lblBuyTP.Text = 0
        lblSellSL.Text = 0
        lblSellTP.Text = 0
    End Sub
    ''' <summary>
    ''' Puts the place button back where the OK button sat and clears the error flag.
    ''' </summary>
    Private Sub ShowControlsForPendingOrder()
        lblPendingOrderMsg.Visible = False
        cmdPlaceOrder.Visible = True
        cmdPendingOrderOK.Visible = False
        cmdPlaceOrder.Location = cmdPendingOrderOK.Location
        IsError = False
    End Sub

    ''' <summary>
    ''' Shows the result and swaps in the OK button, on both the success and failure paths of
    ''' cmdPlaceOrder_Click.
    ''' </summary>
    Private Sub ShowMessageOrderPending(ByVal Msg As String)
        lblPendingOrderMsg.Visible = True
        lblPendingOrderMsg.Text = Msg.Substring(0, 1).ToUpper & Msg.Substring(1)

        cmdPlaceOrder.Visible = False
        cmdPendingOrderOK.Visible = True
    End Sub

    ''' <summary>
    ''' Sets up the initial selections from myOrder. Any exception is rethrown, so it reaches the
    ''' constructor's caller instead of being shown here.
    ''' </summary>
    Private Sub LoadData()
        Try
            Call LoadSymbol()

            cboPips.SelectedIndex = 0
            cboPips.Enabled = False

            ' The combo items are looked up by their text, so "1.0" and the symbol must exist in
            ' the lists.
            cboVolume.SelectedIndex = cboVolume.Items("1.0").Index

            cboSymbols.SelectedIndex = cboSymbols.Items(myOrder.Symbol).Index
            ' Only Buy Limit and Sell Limit open the pending layout; stop types and market types
            ' open the instant layout.
            If myOrder.Operationtype = clsMT4OrderManagement.OperationTypeFromString("Buy Limit") Or myOrder.Operationtype = clsMT4OrderManagement.OperationTypeFromString("Sell Limit") Then
                cboType.SelectedIndex = cboType.Items("Pending Order").Index
                cboPendingType.SelectedIndex = cboPendingType.Items(clsMT4OrderManagement.OperationTypeToString(myOrder.Operationtype)).Index
                Me.Text = clsMT4OrderManagement.OperationTypeToString(myOrder.Operationtype) & " (Pending Order)"

            Else
                cboType.SelectedIndex = cboType.Items("Instant Execution").Index
                If fillType <> "All" Then
                    ' Each Visible receives the result of comparing the button's Tag with the type
                    ' name, so only the matching button shows, moved onto the OK button's spot.
                    cmdBuy.Visible = cmdBuy.Tag = clsMT4OrderManagement.OperationTypeToString(myOrder.Operationtype)
                    cmdSell.Visible = cmdSell.Tag = clsMT4OrderManagement.OperationTypeToString(myOrder.Operationtype)

                    cmdBuy.Location = cmdOK.Location
                    cmdSell.Location = cmdOK.Location

                    Me.Text = clsMT4OrderManagement.OperationTypeToString(myOrder.Operationtype) & " at market"

                End If


            End If

            ' Formats to four decimals whatever the symbol's digit count.
            udPriceAt.Text = String.Format("{0:n4}", myOrder.OrderPrice)
            gbOrderType.Text = cboType.Text

            dtpExpiry.Checked = False


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub InitializeMT4()

    End Sub

    ''' <summary>
    ''' Appends one order row, accepts changes, and overwrites Mt4Order.xml with the whole dataset
    ''' (the False argument replaces the file).
    ''' </summary>
    Private Sub LoadMt4OrderData(ByVal symbol As String, ByVal type As String, ByVal size As String, ByVal price As String, ByVal sl As String, ByVal tp As String, ByVal last As String, ByVal ticket As Integer)
        Try
            Dim orderFile As String = System.Windows.Forms.Application.StartupPath & "\Mt4Order.xml"
            Dim orderRow As WelvarixDs.Mt4OrdersRow
            orderRow = DsWelvarix.Mt4Orders.NewMt4OrdersRow
            orderRow.Order = ticket.ToString
            orderRow.Time = CStr(Date.Now)
            orderRow.Type = type
            orderRow.Size = size
            orderRow.Symbol = symbol
            orderRow.Price = price
            orderRow.SL = sl
            orderRow.TL = tp
            orderRow.Last = last
            ' The ticket is stored on myOrder before OrderProfit and OrderCommission are read for
            ' the row.
            myOrder.Ticket = ticket


            orderRow.Profit = myOrder.OrderProfit
            orderRow.Commission = myOrder.OrderCommission

            DsWelvarix.Mt4Orders.AddMt4OrdersRow(orderRow)
            DsWelvarix.AcceptChanges()

            Dim dataWriter As New System.IO.StreamWriter(orderFile, False)
            DsWelvarix.WriteXml(dataWriter)

            dataWriter.Close()
        Catch ex As Exception
            ' Failures set IsError, so the OK button treats the order as failed even when the
            ' broker accepted it.
            ticket = 0
            IsError = True
            Call HandleException(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the pip distance into absolute buy and sell stop prices. An empty or zero entry leaves
    ''' the labels unchanged; only ClearControls sets them back to 0.
    ''' </summary>
    Private Sub CalculateSL()
        Try

            If txtSL.Text <> String.Empty Then
                If CDbl(txtSL.Text) <> 0 Then
                    lblBuySL.Text = FormatNumber(CStr(myOrder.CalculatedStopLossForBuy(CDbl(txtSL.Text))), priceDecimal)

                    lblSellSL.Text = FormatNumber(CStr(myOrder.CalculatedStopLossForSell(CDbl(txtSL.Text))), priceDecimal)
                End If
            End If

        Catch ex As Exception
            ' Rethrown to the caller: the timer closes the form, and LostFocus shows the message.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Take-profit counterpart of CalculateSL, with the same empty, zero and exception rules.
    ''' </summary>
    Private Sub CalculateTP()

        Try
            If txtTP.Text <> String.Empty Then
                If CDbl(txtTP.Text) <> 0 Then
                    lblBuyTP.Text = FormatNumber(CStr(myOrder.CalculatedTakeProfitForBuy(CDbl(txtTP.Text))), priceDecimal)
                    lblSellTP.Text = FormatNumber(CStr(myOrder.CalculatedTakeProfitForSell(CDbl(txtTP.Text))), priceDecimal)
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Function ShowDigitMessage(ByVal currencyPair As String) As Boolean
        ' The digit-count check runs only when both SL and TP are positive. Val reads a box left
        ' empty as 0.
        If Val(txtSL.Text) > 0 And Val(txtTP.Text) > 0 Then
            Dim res As Boolean

            Try
                ' Sets myOrder.Symbol as a side effect before checking the lengths; for example,
                ' entries "30" and "60" pass 2 and 2.
                myOrder.Symbol = currencyPair
                res = myOrder.ShowDigitMessage(txtSL.Text.Length, txtTP.Text.Length)
                If Not res Then
                    MessageBox.Show("Your Broker uses 3 numbers for JPY pairs and 5 numbers for other pairs.  Please use three digits for your Stop Loss and Take Profit", "Digit Info", MessageBoxButtons.OK)
                End If
                Return res
            Catch ex As Exception
                Throw ex
            End Try
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A message containing the local connection text opens the installation steps modally and then
    ''' closes this form; any other message is shown as it is.
    ''' </summary>
    Private Sub HandleException(ByVal excep As String)
        If excep.Contains("Unable connect to 'localhost:55555'") Then
            Dim mt4InstallSteps As New frmMT4InstallationSteps
            mt4InstallSteps.ShowDialog()
            Me.Close()
        Else
            MessageBox.Show(excep)
        End If
    End Sub

#End Region

End Class

''' <summary>
''' The MT4 orders placed from the program (frmMain.dsWelvarix.Mt4Orders). While
''' tmrUpdateMt4OrdersSLTP runs, each order's stop loss, take profit and profit are read back from
''' MetaTrader, so changes made there, such as the SL/TP set after an automatic order, show here.
''' </summary>
Public Class ctlPortfolio

    Private m_frmMain As frmMain
    Private m_Order As New clsMT4OrderManagement

    Public Sub New(ByVal oMain As frmMain)
        InitializeComponent()
        m_frmMain = oMain
        dgvOrders.DataSource = oMain.dsWelvarix.Mt4Orders
    End Sub

    Private Sub tmrUpdateMt4OrdersSLTP_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUpdateMt4OrdersSLTP.Tick
        Try
            If m_Order.MT Is Nothing Then Throw New Exception(m_Order.exceptionFromMT)
            For Each row As WelvarixDs.Mt4OrdersRow In m_frmMain.dsWelvarix.Mt4Orders
                m_Order.Ticket = CInt(row.Order)
                ' OrderProfit selects the order by its ticket; the SL and TP are read from it.
                row.Profit = CStr(m_Order.OrderProfit)
                row.SL = CStr(m_Order.MT.OrderStopLoss)
                row.TL = CStr(m_Order.MT.OrderTakeProfit)
            Next
            m_frmMain.dsWelvarix.Mt4Orders.AcceptChanges()
        Catch ex As Exception
            ' Stays stopped until the next automatic order starts it again.
            tmrUpdateMt4OrdersSLTP.Stop()
            m_frmMain.ShowStatus("Portfolio: " & ex.Message)
        End Try
    End Sub

End Class

' Contract for data receivers: supplies a window handle and accepts bar updates and per-tick price
' and volume updates for a symbol.
Imports M4.ServiceReference1

Public Interface IDataSubscriber
    Function GetHandle() As IntPtr
    Sub BarUpdate(ByVal Symbol As String, ByVal BarType As M4.DataServer.Interface.Periodicity, ByVal Bar As DataManager.BarData)
    Sub PriceUpdate(ByVal Symbol As String, ByVal TradeDate As Date, ByVal LastPrice As Double, ByVal Volume As Long)
End Interface

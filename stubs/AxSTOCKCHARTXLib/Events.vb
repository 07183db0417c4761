' Stand-in for the event-argument classes and handler delegates of AxSTOCKCHARTXLib, the WinForms
' wrapper of the StockChartX ActiveX chart control. Public fields, as the wrapper has them.

Public Class _DStockChartXEvents_EnumIndicatorEvent
    Public indicatorName As String

    Public Sub New(ByVal indicatorName As String)
        Me.indicatorName = indicatorName
    End Sub
End Class

Public Class _DStockChartXEvents_EnumSeriesEvent
    Public name As String

    Public Sub New(ByVal name As String)
        Me.name = name
    End Sub
End Class

Public Class _DStockChartXEvents_ItemRightClickEvent
    Public objectType As STOCKCHARTXLib.ObjectType
    Public name As String

    Public Sub New(ByVal objectType As STOCKCHARTXLib.ObjectType, ByVal name As String)
        Me.objectType = objectType
        Me.name = name
    End Sub
End Class

Public Class _DStockChartXEvents_MouseMoveEvent
    Public x As Integer
    Public y As Integer
    ''' <summary>The record under the pointer (1-based), 0 when the chart is empty.</summary>
    Public record As Integer

    Public Sub New(ByVal x As Integer, ByVal y As Integer, ByVal record As Integer)
        Me.x = x
        Me.y = y
        Me.record = record
    End Sub
End Class

Public Delegate Sub _DStockChartXEvents_EnumIndicatorEventHandler(ByVal sender As Object, ByVal e As _DStockChartXEvents_EnumIndicatorEvent)
Public Delegate Sub _DStockChartXEvents_EnumSeriesEventHandler(ByVal sender As Object, ByVal e As _DStockChartXEvents_EnumSeriesEvent)
Public Delegate Sub _DStockChartXEvents_ItemRightClickEventHandler(ByVal sender As Object, ByVal e As _DStockChartXEvents_ItemRightClickEvent)
Public Delegate Sub _DStockChartXEvents_MouseMoveEventHandler(ByVal sender As Object, ByVal e As _DStockChartXEvents_MouseMoveEvent)

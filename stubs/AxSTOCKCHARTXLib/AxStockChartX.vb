' Stand-in for AxSTOCKCHARTXLib.AxStockChartX, the WinForms (AxHost) wrapper of the StockChartX
' ActiveX financial chart control, a commercial renderer that is not available here.
' A plain WinForms control: it keeps the panels, series, values by record, trend lines, texts,
' symbols, colours, scales and view (zoom/scroll) that the program sets and returns them when
' read; SaveFile/LoadFile write and read that state as XML; it draws the price series plainly
' (candles, bars or lines), line series, trend lines, texts and symbols, and raises the mouse events.
' It does not compute the control's own built-in indicators: AddIndicatorSeries only adds the series.
' Records are 1-based; the Julian dates are astronomical (ToJulianDate of 1899-12-30 is 2415018.5).
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.Xml.Linq
Imports STOCKCHARTXLib

''' <summary>
''' Derives from Control, not from AxHost as the aximp-generated wrapper does, so no ActiveX control
''' is created or hosted; everything the chart draws or returns comes from this class.
''' </summary>
Public Class AxStockChartX
    Inherits Control
    Implements ISupportInitialize

    Private Const NullValue As Double = DataType.chartLINE_SKIP_VALUE
    Private Const JulianOffset As Double = 2415018.5
    Private Const ScaleWidth As Integer = 64
    Private Const XLabelHeight As Integer = 18
    Private Const HitDistance As Double = 4

    Private Class Series
        Public Name As String
        Public Type As STOCKCHARTXLib.SeriesType
        Public Panel As Integer
        Public Color As Integer
        Public Weight As Integer = 1
        Public Indicator As Integer = -1
        Public JDates As New List(Of Double)
        Public Values As New List(Of Double)
        Public BarColors As New Dictionary(Of Integer, Integer)
    End Class

    ''' <summary>Kind 0: trend line, text or symbol; 1: vertical line; 2: horizontal line.</summary>
    Private Class ChartObject
        Public Type As ObjectType
        Public Key As String
        Public Kind As Integer
        Public Panel As Integer
        Public Record1 As Integer
        Public Value1 As Double
        Public Record2 As Integer
        Public Value2 As Double
        Public X As Integer
        Public Y As Integer
        Public Text As String = ""
        Public Color As Integer
        Public Weight As Integer = 1
        Public Style As Integer
        Public Selectable As Boolean = True
        Public Study As Integer = -1

        Public Function Clone() As ChartObject
            Return CType(MemberwiseClone(), ChartObject)
        End Function
    End Class

    Private ReadOnly m_series As New List(Of Series)
    ''' <summary>Top of each panel as a fraction of the plot height; panel 0 starts at 0.</summary>
    Private ReadOnly m_panelTops As New List(Of Double)
    ''' <summary>Fixed scales by panel: {max, min}.</summary>
    Private ReadOnly m_fixedScales As New Dictionary(Of Integer, Double())
    Private ReadOnly m_objects As New List(Of ChartObject)
    ''' <summary>Number of visible records (0: all) and records hidden right of the view.</summary>
    Private m_viewSpan As Integer
    Private m_viewOffset As Integer
    Private m_currentPanel As Integer
    Private m_mouseRecord As Integer
    Private m_selected As ChartObject
    Private m_clipboard As ChartObject
    Private m_changed As Boolean
    Private m_userEditing As Boolean
    Private m_studyKey As String
    Private m_study As StudyType
    Private m_studyStart As ChartObject
    Private ReadOnly m_priceStyleParams As New Dictionary(Of Integer, Double)

    Public Event ClickEvent As EventHandler
    Public Event OnLButtonDown As EventHandler
    Public Event OnLButtonUp As EventHandler
    Public Event OnRButtonDown As EventHandler
    Public Event OnRButtonUp As EventHandler
    Public Event ShowDialog As EventHandler
    Public Event HideDialog As EventHandler
    Public Event DialogCancel As EventHandler
    Public Event EnumIndicator As _DStockChartXEvents_EnumIndicatorEventHandler
    Public Event EnumSeriesEvent As _DStockChartXEvents_EnumSeriesEventHandler
    Public Event ItemRightClick As _DStockChartXEvents_ItemRightClickEventHandler
    Public Event MouseMoveEvent As _DStockChartXEvents_MouseMoveEventHandler

    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
    End Sub

#Region " Designer "

    ''' <summary>The designer's saved OCX state; the stand-in keeps it and needs none.</summary>
    Public Property OcxState As AxHost.State

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    ''' <summary>
    ''' Empty in this stub, unlike AxHost, whose EndInit goes on to create the hosted ActiveX
    ''' control through its parent once the designer's initialization ends.
    ''' </summary>
    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

#End Region

#Region " Settings "

    Public Property Symbol As String = ""
    Public Property PriceStyle As STOCKCHARTXLib.PriceStyle = STOCKCHARTXLib.PriceStyle.psStandard
    Public Property ThreeDStyle As Boolean
    Public Property HorizontalSeparators As Boolean
    Public Property DisplayTitles As Boolean
    Public Property RealTimeXLabels As Boolean
    Public Property DarvasBoxes As Boolean
    Public Property XGrid As Boolean = True
    Public Property YGrid As Boolean = True
    Public Property IgnoreSeriesLengthErrors As Boolean
    ''' <summary>0 linear, 1 semi-logarithmic; kept, drawn linear.</summary>
    Public Property ScaleType As Integer
    Public Property ScalePrecision As Integer = 4
    Public Property YScaleMinTick As Double
    Public Property UpColor As Color = Color.Lime
    Public Property DownColor As Color = Color.Red
    Public Property ChartForeColor As Color = Color.Black
    Public Property ChartBackColor As Color = Color.White
    Public Property BackGradientTop As Color = Color.Empty
    Public Property BackGradientBottom As Color = Color.Empty
    Public Property Gridcolor As Color = Color.Silver
    Public Property HorizontalSeparatorColor As Color = Color.Silver

    ''' <summary>True after series, panels or objects changed since the last SaveFile/LoadFile.</summary>
    Public ReadOnly Property Changed As Boolean
        Get
            Return m_changed
        End Get
    End Property

    ''' <summary>True while a mouse button is held on the chart.</summary>
    Public ReadOnly Property UserEditing As Boolean
        Get
            Return m_userEditing
        End Get
    End Property

    Public ReadOnly Property SelectedKey As String
        Get
            If m_selected Is Nothing Then Return ""
            Return m_selected.Key
        End Get
    End Property

    ''' <summary>Redraws the chart.</summary>
    Public Shadows Sub Update()
        Invalidate()
        MyBase.Update()
    End Sub

#End Region

#Region " Series and values "

    Private Function FindSeries(ByVal name As String) As Series
        Return m_series.Find(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function

    Public ReadOnly Property RecordCount As Integer
        Get
            Dim count As Integer = 0
            For Each s As Series In m_series
                count = Math.Max(count, s.Values.Count)
            Next
            Return count
        End Get
    End Property

    Public ReadOnly Property SeriesCount As Integer
        Get
            Return m_series.Count
        End Get
    End Property

    Public ReadOnly Property SeriesName(ByVal index As Integer) As String
        Get
            If index < 0 OrElse index >= m_series.Count Then Return ""
            Return m_series(index).Name
        End Get
    End Property

    Public Property SeriesType(ByVal name As String) As STOCKCHARTXLib.SeriesType
        Get
            Dim s As Series = FindSeries(name)
            If s Is Nothing Then Return STOCKCHARTXLib.SeriesType.stLineChart
            Return s.Type
        End Get
        Set(ByVal value As STOCKCHARTXLib.SeriesType)
            Dim s As Series = FindSeries(name)
            If s IsNot Nothing Then s.Type = value : m_changed = True
        End Set
    End Property

    ''' <summary>OLE colour (0x00BBGGRR).</summary>
    Public Property SeriesColor(ByVal name As String) As Integer
        Get
            Dim s As Series = FindSeries(name)
            If s Is Nothing Then Return 0
            Return s.Color
        End Get
        Set(ByVal value As Integer)
            Dim s As Series = FindSeries(name)
            If s IsNot Nothing Then s.Color = value : m_changed = True
        End Set
    End Property

    Public Property SeriesWeight(ByVal name As String) As Integer
        Get
            Dim s As Series = FindSeries(name)
            If s Is Nothing Then Return 0
            Return s.Weight
        End Get
        Set(ByVal value As Integer)
            Dim s As Series = FindSeries(name)
            If s IsNot Nothing Then s.Weight = value : m_changed = True
        End Set
    End Property

    ''' <summary>Adds a series to a panel (panels up to it are added) and returns its position.</summary>
    Public Function AddSeries(ByVal name As String, ByVal type As STOCKCHARTXLib.SeriesType, ByVal panel As Integer) As Integer
        While m_panelTops.Count <= panel
            AddChartPanel()
        End While
        Dim s As Series = FindSeries(name)
        If s Is Nothing Then
            s = New Series With {.Name = name, .Color = ColorTranslator.ToOle(ChartForeColor)}
            m_series.Add(s)
        End If
        s.Type = type
        s.Panel = panel
        m_changed = True
        Return m_series.IndexOf(s)
    End Function

    Public Sub RemoveSeries(ByVal name As String)
        Dim s As Series = FindSeries(name)
        If s Is Nothing Then Return
        m_series.Remove(s)
        m_changed = True
        If s.Panel > 0 AndAlso Not m_series.Exists(Function(o) o.Panel = s.Panel) Then RemovePanel(s.Panel)
    End Sub

    ''' <summary>Removes every series, panel and object.</summary>
    Public Sub RemoveAllSeries()
        m_series.Clear()
        m_panelTops.Clear()
        m_fixedScales.Clear()
        m_objects.Clear()
        m_selected = Nothing
        ResetZoom()
        m_changed = True
    End Sub

    ''' <summary>Empties every series, keeping the series.</summary>
    Public Sub ClearAllSeries()
        For Each s As Series In m_series
            s.JDates.Clear()
            s.Values.Clear()
            s.BarColors.Clear()
        Next
        ResetZoom()
    End Sub

    Public Sub AppendValue(ByVal name As String, ByVal jDate As Double, ByVal value As Double)
        Dim s As Series = FindSeries(name)
        If s Is Nothing Then Return
        s.JDates.Add(jDate)
        s.Values.Add(value)
    End Sub

    ''' <summary>Sets the value of the latest record of the series that has this date.</summary>
    Public Sub EditValue(ByVal name As String, ByVal jDate As Double, ByVal value As Double)
        Dim s As Series = FindSeries(name)
        If s Is Nothing Then Return
        Dim i As Integer = s.JDates.LastIndexOf(jDate)
        If i >= 0 Then s.Values(i) = value
    End Sub

    Public Sub EditValueByRecord(ByVal name As String, ByVal record As Integer, ByVal value As Double)
        Dim s As Series = FindSeries(name)
        If s IsNot Nothing AndAlso record >= 1 AndAlso record <= s.Values.Count Then s.Values(record - 1) = value
    End Sub

    ''' <summary>Gives the record a new date in every series that has it.</summary>
    Public Sub EditJDate(ByVal record As Integer, ByVal jDate As Double)
        For Each s As Series In m_series
            If record >= 1 AndAlso record <= s.JDates.Count Then s.JDates(record - 1) = jDate
        Next
    End Sub

    ''' <summary>The value at a record, or the skip value (-987654321) where there is none.</summary>
    Public Function GetValue(ByVal name As String, ByVal record As Integer) As Double
        Dim s As Series = FindSeries(name)
        If s Is Nothing OrElse record < 1 OrElse record > s.Values.Count Then Return NullValue
        Return s.Values(record - 1)
    End Function

    Public Function GetJDate(ByVal name As String, ByVal record As Integer) As Double
        Dim s As Series = FindSeries(name)
        If s Is Nothing OrElse record < 1 OrElse record > s.JDates.Count Then Return 0
        Return s.JDates(record - 1)
    End Function

    Public Function GetMinValue(ByVal name As String) As Double
        Dim s As Series = FindSeries(name)
        If s Is Nothing Then Return 0
        Dim found As Boolean = False
        Dim result As Double = 0
        For Each v As Double In s.Values
            If v <> NullValue AndAlso (Not found OrElse v < result) Then result = v : found = True
        Next
        Return result
    End Function

    Public Function GetMaxValue(ByVal name As String) As Double
        Dim s As Series = FindSeries(name)
        If s Is Nothing Then Return 0
        Dim found As Boolean = False
        Dim result As Double = 0
        For Each v As Double In s.Values
            If v <> NullValue AndAlso (Not found OrElse v > result) Then result = v : found = True
        Next
        Return result
    End Function

    ''' <summary>Colour of one bar (record) of a series, OLE colour.</summary>
    Public Sub SetSeriesColorAtIndex(ByVal name As String, ByVal record As Integer, ByVal color As Integer)
        Dim s As Series = FindSeries(name)
        If s IsNot Nothing Then s.BarColors(record) = color
    End Sub

    Public Sub EnumSeries()
        For Each s As Series In m_series.ToArray()
            RaiseEvent EnumSeriesEvent(Me, New _DStockChartXEvents_EnumSeriesEvent(s.Name))
        Next
    End Sub

    Public Function ToJulianDate(ByVal year As Integer, ByVal month As Integer, ByVal day As Integer, ByVal hour As Integer, ByVal minute As Integer, ByVal second As Integer) As Double
        Return New DateTime(year, month, day, hour, minute, second).ToOADate() + JulianOffset
    End Function

    ''' <summary>The date as text in the current culture, to the second.</summary>
    Public Function FromJulianDate(ByVal jDate As Double) As String
        Return JulianToDate(jDate).ToString(CultureInfo.CurrentCulture)
    End Function

    Private Shared Function JulianToDate(ByVal jDate As Double) As DateTime
        Dim oa As Double = jDate - JulianOffset
        If oa < -657434 OrElse oa > 2958465 Then Return DateTime.MinValue
        Dim d As DateTime = DateTime.FromOADate(oa)
        Return New DateTime(((d.Ticks + TimeSpan.TicksPerSecond \ 2) \ TimeSpan.TicksPerSecond) * TimeSpan.TicksPerSecond)
    End Function

#End Region

#Region " Indicators "

    ''' <summary>Adds the indicator's series; its values are not computed by the stand-in.</summary>
    Public Function AddIndicatorSeries(ByVal type As Indicator, ByVal key As String, ByVal panel As Integer, ByVal userParams As Boolean) As Boolean
        AddSeries(key, STOCKCHARTXLib.SeriesType.stLineChart, panel)
        FindSeries(key).Indicator = type
        Return True
    End Function

    Public Function GetIndicatorCountByType(ByVal type As Indicator) As Integer
        Return m_series.FindAll(Function(s) s.Indicator = type).Count
    End Function

    ''' <summary>Raises EnumIndicator with the title of each Indicator, in order.</summary>
    Public Sub EnumIndicators()
        For Each name As String In [Enum].GetNames(GetType(Indicator))
            Dim title As String = System.Text.RegularExpressions.Regex.Replace(name, "(?<=[a-z])(?=[A-Z])", " ")
            RaiseEvent EnumIndicator(Me, New _DStockChartXEvents_EnumIndicatorEvent(title))
        Next
    End Sub

    ''' <summary>The stand-in has no indicator parameters to edit: the dialog opens and closes.</summary>
    Public Sub ShowIndicatorDialog(ByVal key As String)
        RaiseEvent ShowDialog(Me, EventArgs.Empty)
        RaiseEvent HideDialog(Me, EventArgs.Empty)
    End Sub

#End Region

#Region " Panels and scales "

    Private ReadOnly Property PlotWidth As Integer
        Get
            Return Math.Max(1, ClientSize.Width - ScaleWidth)
        End Get
    End Property

    Private ReadOnly Property PlotHeight As Integer
        Get
            Return Math.Max(1, ClientSize.Height - XLabelHeight)
        End Get
    End Property

    Public ReadOnly Property PanelCount As Integer
        Get
            Return m_panelTops.Count
        End Get
    End Property

    ''' <summary>The panel under the pointer at the last mouse move or click.</summary>
    Public ReadOnly Property CurrentPanel As Integer
        Get
            Return Math.Max(0, Math.Min(m_currentPanel, m_panelTops.Count - 1))
        End Get
    End Property

    ''' <summary>A new panel takes the bottom fifth; the panels above share the rest.</summary>
    Public Function AddChartPanel() As Integer
        If m_panelTops.Count = 0 Then
            m_panelTops.Add(0)
        Else
            For i As Integer = 0 To m_panelTops.Count - 1
                m_panelTops(i) *= 0.8
            Next
            m_panelTops.Add(0.8)
        End If
        m_changed = True
        Return m_panelTops.Count - 1
    End Function

    Private Sub RemovePanel(ByVal panel As Integer)
        m_panelTops.RemoveAt(panel)
        m_series.RemoveAll(Function(s) s.Panel = panel)
        m_objects.RemoveAll(Function(o) o.Panel = panel)
        For Each s As Series In m_series
            If s.Panel > panel Then s.Panel -= 1
        Next
        For Each o As ChartObject In m_objects
            If o.Panel > panel Then o.Panel -= 1
        Next
        Dim scales As New Dictionary(Of Integer, Double())
        For Each pair As KeyValuePair(Of Integer, Double()) In m_fixedScales
            If pair.Key < panel Then scales(pair.Key) = pair.Value
            If pair.Key > panel Then scales(pair.Key - 1) = pair.Value
        Next
        m_fixedScales.Clear()
        For Each pair As KeyValuePair(Of Integer, Double()) In scales
            m_fixedScales(pair.Key) = pair.Value
        Next
    End Sub

    ''' <summary>Top of a panel in pixels; setting it moves the border with the panel above.</summary>
    Public Property PanelY1(ByVal panel As Integer) As Integer
        Get
            If panel < 0 OrElse panel >= m_panelTops.Count Then Return 0
            Return CInt(m_panelTops(panel) * PlotHeight)
        End Get
        Set(ByVal value As Integer)
            If panel < 1 OrElse panel >= m_panelTops.Count Then Return
            Dim lower As Double = m_panelTops(panel - 1) + 0.05
            Dim upper As Double = If(panel + 1 < m_panelTops.Count, m_panelTops(panel + 1), 1.0) - 0.05
            m_panelTops(panel) = Math.Max(lower, Math.Min(upper, value / PlotHeight))
            m_changed = True
        End Set
    End Property

    Public ReadOnly Property PanelY2(ByVal panel As Integer) As Integer
        Get
            If panel < 0 OrElse panel >= m_panelTops.Count Then Return 0
            If panel + 1 < m_panelTops.Count Then Return CInt(m_panelTops(panel + 1) * PlotHeight)
            Return PlotHeight
        End Get
    End Property

    Private Function PanelAt(ByVal y As Integer) As Integer
        For p As Integer = m_panelTops.Count - 1 To 0 Step -1
            If y >= PanelY1(p) Then Return p
        Next
        Return 0
    End Function

    Public Function GetPanelBySeriesName(ByVal name As String) As Integer
        Dim s As Series = FindSeries(name)
        If s Is Nothing Then Return -1
        Return s.Panel
    End Function

    ''' <summary>Fixes the panel's scale; SetYScale takes the top value first.</summary>
    Public Sub SetYScale(ByVal panel As Integer, ByVal max As Double, ByVal min As Double)
        m_fixedScales(panel) = New Double() {max, min}
    End Sub

    Public Sub ResetYScale(ByVal panel As Integer)
        m_fixedScales.Remove(panel)
    End Sub

    Public Function GetPanelMinValue(ByVal panel As Integer) As Double
        Dim min, max As Double
        GetScale(panel, min, max)
        Return min
    End Function

    Public Function GetPanelMaxValue(ByVal panel As Integer) As Double
        Dim min, max As Double
        GetScale(panel, min, max)
        Return max
    End Function

    ''' <summary>The fixed scale, or the range of the panel's visible values with a small margin.</summary>
    Private Sub GetScale(ByVal panel As Integer, ByRef min As Double, ByRef max As Double)
        Dim fixedScale As Double() = Nothing
        If m_fixedScales.TryGetValue(panel, fixedScale) Then
            max = fixedScale(0)
            min = fixedScale(1)
            Return
        End If
        Dim first, last As Integer
        GetView(first, last)
        Dim found As Boolean = False
        For Each s As Series In m_series
            If s.Panel <> panel Then Continue For
            If s.Type = STOCKCHARTXLib.SeriesType.stVolumeChart Then
                If Not found OrElse min > 0 Then min = 0
                If Not found Then max = 0
                found = True
            End If
            For r As Integer = first To Math.Min(last, s.Values.Count)
                Dim v As Double = s.Values(r - 1)
                If v = NullValue Then Continue For
                If Not found Then
                    min = v : max = v : found = True
                Else
                    min = Math.Min(min, v) : max = Math.Max(max, v)
                End If
            Next
        Next
        If Not found Then min = 0 : max = 1
        If max = min Then
            Dim pad As Double = If(max = 0, 1, Math.Abs(max) * 0.01)
            min -= pad : max += pad
        End If
        Dim margin As Double = (max - min) * 0.05
        min -= margin : max += margin
    End Sub

    Public Function GetYPixel(ByVal panel As Integer, ByVal value As Double) As Integer
        Dim min, max As Double
        GetScale(panel, min, max)
        Dim top As Integer = PanelY1(panel)
        Dim bottom As Integer = PanelY2(panel)
        Return CInt(top + (max - value) / (max - min) * (bottom - top))
    End Function

    ''' <summary>The value at a pixel row of the panel under it.</summary>
    Public Function GetYValueByPixel(ByVal pixel As Integer) As Double
        Dim panel As Integer = PanelAt(pixel)
        Dim min, max As Double
        GetScale(panel, min, max)
        Dim top As Integer = PanelY1(panel)
        Dim bottom As Integer = Math.Max(top + 1, PanelY2(panel))
        Return max - (pixel - top) / (bottom - top) * (max - min)
    End Function

#End Region

#Region " View: zoom and scroll "

    Private Sub GetView(ByRef first As Integer, ByRef last As Integer)
        Dim count As Integer = RecordCount
        If count = 0 Then first = 0 : last = 0 : Return
        Dim span As Integer = If(m_viewSpan <= 0, count, Math.Min(m_viewSpan, count))
        Dim offset As Integer = Math.Max(0, Math.Min(m_viewOffset, count - span))
        last = count - offset
        first = last - span + 1
    End Sub

    Public ReadOnly Property FirstVisibleRecord As Integer
        Get
            Dim first, last As Integer
            GetView(first, last)
            Return first
        End Get
    End Property

    Public ReadOnly Property LastVisibleRecord As Integer
        Get
            Dim first, last As Integer
            GetView(first, last)
            Return last
        End Get
    End Property

    ''' <summary>Shows that many records fewer, keeping the right end.</summary>
    Public Sub ZoomIn(ByVal records As Integer)
        Dim first, last As Integer
        GetView(first, last)
        m_viewSpan = Math.Max(2, last - first + 1 - records)
        m_viewOffset = RecordCount - last
    End Sub

    ''' <summary>Shows that many records more, to the left first, then to the right.</summary>
    Public Sub ZoomOut(ByVal records As Integer)
        Dim first, last As Integer
        GetView(first, last)
        Dim span As Integer = last - first + 1 + records
        If span >= RecordCount Then ResetZoom() : Return
        m_viewSpan = span
        m_viewOffset = Math.Min(RecordCount - last, RecordCount - span)
    End Sub

    Public Sub ResetZoom()
        m_viewSpan = 0
        m_viewOffset = 0
    End Sub

    ''' <summary>Moves the view that many records back in time.</summary>
    Public Sub ScrollLeft(ByVal records As Integer)
        Dim first, last As Integer
        GetView(first, last)
        m_viewOffset = RecordCount - last + Math.Min(records, first - 1)
    End Sub

    Public Sub ScrollRight(ByVal records As Integer)
        Dim first, last As Integer
        GetView(first, last)
        m_viewOffset = Math.Max(0, RecordCount - last - records)
    End Sub

    Private Function BarSpacing() As Double
        Dim first, last As Integer
        GetView(first, last)
        Return PlotWidth / Math.Max(1, last - first + 1)
    End Function

    ''' <summary>X pixel of a record given relative to the first visible record (0 = first).</summary>
    Public Function GetXPixel(ByVal record As Integer) As Integer
        Return CInt((record + 0.5) * BarSpacing())
    End Function

    Private Function RecordAt(ByVal x As Integer) As Integer
        Dim first, last As Integer
        GetView(first, last)
        If last = 0 Then Return 0
        Return Math.Max(first, Math.Min(last, first + CInt(Math.Floor(x / BarSpacing()))))
    End Function

#End Region

#Region " Objects "

    Private Function FindObject(ByVal type As ObjectType, ByVal key As String) As ChartObject
        Return m_objects.Find(Function(o) o.Type = type AndAlso String.Equals(o.Key, key, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Sub AddObject(ByVal o As ChartObject)
        Dim old As ChartObject = FindObject(o.Type, o.Key)
        If old IsNot Nothing Then m_objects.Remove(old)
        m_objects.Add(o)
        m_changed = True
    End Sub

    ''' <summary>The user draws the study: two left clicks on the chart give its two points.</summary>
    Public Sub DrawLineStudy(ByVal type As StudyType, ByVal key As String)
        m_study = type
        m_studyKey = key
    End Sub

    ''' <summary>Parameters of the price style (box size, reversal, lines), by index.</summary>
    Public Property PriceStyleParam(ByVal index As Integer) As Double
        Get
            Dim v As Double
            m_priceStyleParams.TryGetValue(index, v)
            Return v
        End Get
        Set(ByVal value As Double)
            m_priceStyleParams(index) = value
            m_changed = True
        End Set
    End Property

    Public Sub DrawTrendLine(ByVal panel As Integer, ByVal leftValue As Double, ByVal leftRecord As Integer, ByVal rightValue As Double, ByVal rightRecord As Integer, ByVal key As String)
        AddObject(New ChartObject With {.Type = ObjectType.objLine, .Key = key, .Panel = panel, .Value1 = leftValue, .Record1 = leftRecord,
                                        .Value2 = rightValue, .Record2 = rightRecord, .Color = ColorTranslator.ToOle(ChartForeColor)})
    End Sub

    ''' <summary>Moves the trend line with this key; returns 0 when there is none.</summary>
    Public Function UpdateTrendLine(ByVal key As String, ByVal leftValue As Double, ByVal leftRecord As Integer, ByVal rightValue As Double, ByVal rightRecord As Integer) As Integer
        Dim o As ChartObject = FindObject(ObjectType.objLine, key)
        If o Is Nothing Then Return 0
        o.Value1 = leftValue : o.Record1 = leftRecord
        o.Value2 = rightValue : o.Record2 = rightRecord
        Return 1
    End Function

    ''' <summary>Line type 2 is a horizontal line at the value; 1 a vertical line at the record last under the pointer.</summary>
    Public Sub AddHorizontalLine(ByVal panel As Integer, ByVal value As Double, ByVal key As String, ByVal lineType As Short)
        AddObject(New ChartObject With {.Type = ObjectType.objLine, .Key = key, .Panel = panel, .Kind = If(lineType = 1, 1, 2),
                                        .Value1 = value, .Record1 = m_mouseRecord, .Color = ColorTranslator.ToOle(ChartForeColor)})
    End Sub

    Public Sub RemoveHorizontalLine(ByVal panel As Integer, ByVal value As Double)
        If m_objects.RemoveAll(Function(o) o.Kind = 2 AndAlso o.Panel = panel AndAlso o.Value1 = value) > 0 Then m_changed = True
    End Sub

    ''' <summary>A text at a pixel position (x, y is its top left).</summary>
    Public Sub AddStaticText(ByVal panel As Integer, ByVal text As String, ByVal key As String, ByVal color As Integer, ByVal selectable As Boolean, ByVal x As Integer, ByVal y As Integer)
        AddObject(New ChartObject With {.Type = ObjectType.objStaticText, .Key = key, .Panel = panel, .Text = text, .Color = color,
                                        .Selectable = selectable, .X = x, .Y = y})
    End Sub

    ''' <summary>A symbol at a record; stVertical is a vertical line through the panel with its text.</summary>
    Public Sub AddSymbolObject(ByVal panel As Integer, ByVal value As Double, ByVal record As Integer, ByVal type As SymbolType, ByVal key As String, ByVal text As String)
        AddObject(New ChartObject With {.Type = ObjectType.objSymbol, .Key = key, .Panel = panel, .Value1 = value, .Record1 = record,
                                        .Text = text, .Color = ColorTranslator.ToOle(ChartForeColor), .Style = 2})
    End Sub

    Public Sub RemoveObject(ByVal type As ObjectType, ByVal key As String)
        Dim o As ChartObject = FindObject(type, key)
        If o Is Nothing Then Return
        m_objects.Remove(o)
        If o Is m_selected Then m_selected = Nothing
        m_changed = True
    End Sub

    ''' <summary>Number of objects of a type; -1 counts all.</summary>
    Public Function GetObjectCount(ByVal type As ObjectType) As Integer
        If type = -1 Then Return m_objects.Count
        Return m_objects.FindAll(Function(o) o.Type = type).Count
    End Function

    ''' <summary>Removes trend lines, texts and symbols; horizontal and vertical lines stay.</summary>
    Public Sub ClearDrawings()
        m_objects.RemoveAll(Function(o) o.Kind = 0)
        m_selected = Nothing
        m_changed = True
    End Sub

    Public Sub Copy()
        If m_selected IsNot Nothing Then m_clipboard = m_selected.Clone()
    End Sub

    Public Sub Paste(ByVal key As String)
        If m_clipboard Is Nothing Then Return
        Dim o As ChartObject = m_clipboard.Clone()
        o.Key = key
        AddObject(o)
    End Sub

    ''' <summary>OLE colour (0x00BBGGRR).</summary>
    Public Property ObjectColor(ByVal type As ObjectType, ByVal key As String) As Integer
        Get
            Dim o As ChartObject = FindObject(type, key)
            If o Is Nothing Then Return 0
            Return o.Color
        End Get
        Set(ByVal value As Integer)
            Dim o As ChartObject = FindObject(type, key)
            If o IsNot Nothing Then o.Color = value : m_changed = True
        End Set
    End Property

    Public Property ObjectSelectable(ByVal type As ObjectType, ByVal key As String) As Boolean
        Get
            Dim o As ChartObject = FindObject(type, key)
            Return o IsNot Nothing AndAlso o.Selectable
        End Get
        Set(ByVal value As Boolean)
            Dim o As ChartObject = FindObject(type, key)
            If o IsNot Nothing Then o.Selectable = value
        End Set
    End Property

    ''' <summary>0 solid, 1 dash, 2 dot, 3 dash-dot.</summary>
    Public Property ObjectStyle(ByVal type As ObjectType, ByVal key As String) As Integer
        Get
            Dim o As ChartObject = FindObject(type, key)
            If o Is Nothing Then Return 0
            Return o.Style
        End Get
        Set(ByVal value As Integer)
            Dim o As ChartObject = FindObject(type, key)
            If o IsNot Nothing Then o.Style = value : m_changed = True
        End Set
    End Property

    Public Property ObjectText(ByVal type As ObjectType, ByVal key As String) As String
        Get
            Dim o As ChartObject = FindObject(type, key)
            If o Is Nothing Then Return ""
            Return o.Text
        End Get
        Set(ByVal value As String)
            Dim o As ChartObject = FindObject(type, key)
            If o IsNot Nothing Then o.Text = value : m_changed = True
        End Set
    End Property

    Public Property ObjectWeight(ByVal type As ObjectType, ByVal key As String) As Integer
        Get
            Dim o As ChartObject = FindObject(type, key)
            If o Is Nothing Then Return 0
            Return o.Weight
        End Get
        Set(ByVal value As Integer)
            Dim o As ChartObject = FindObject(type, key)
            If o IsNot Nothing Then o.Weight = value : m_changed = True
        End Set
    End Property

#End Region

#Region " Mouse "

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        Focus()
        m_userEditing = True
        m_currentPanel = PanelAt(e.Y)
        m_mouseRecord = RecordAt(e.X)
        If e.Button = MouseButtons.Left Then
            Dim hit As ChartObject = HitObject(e.X, e.Y)
            m_selected = If(hit IsNot Nothing AndAlso hit.Selectable, hit, Nothing)
            Invalidate()
            RaiseEvent OnLButtonDown(Me, EventArgs.Empty)
        ElseIf e.Button = MouseButtons.Right Then
            RaiseEvent OnRButtonDown(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>A right release over an object or series raises ItemRightClick before OnRButtonUp.</summary>
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        m_userEditing = False
        If e.Button = MouseButtons.Left Then
            If m_studyKey IsNot Nothing AndAlso m_studyStart Is Nothing Then
                m_studyStart = New ChartObject With {.Record1 = m_mouseRecord, .Value1 = GetYValueByPixel(e.Y), .Panel = m_currentPanel}
            ElseIf m_studyKey IsNot Nothing Then
                Dim o As ChartObject = m_studyStart
                o.Type = If(m_study = StudyType.lsRectangle, ObjectType.objRectangle, ObjectType.objLine)
                o.Key = m_studyKey : o.Study = m_study : o.Color = ColorTranslator.ToOle(ChartForeColor)
                o.Record2 = RecordAt(e.X) : o.Value2 = GetYValueByPixel(e.Y)
                AddObject(o)
                m_studyKey = Nothing : m_studyStart = Nothing
                Invalidate()
            End If
            RaiseEvent OnLButtonUp(Me, EventArgs.Empty)
        ElseIf e.Button = MouseButtons.Right Then
            Dim hit As ChartObject = HitObject(e.X, e.Y)
            If hit IsNot Nothing Then
                RaiseEvent ItemRightClick(Me, New _DStockChartXEvents_ItemRightClickEvent(hit.Type, hit.Key))
            Else
                Dim s As Series = HitSeries(e.X, e.Y)
                If s IsNot Nothing Then
                    Dim type As ObjectType = ObjectType.objBaseSeries
                    If s.Name.EndsWith(".open", StringComparison.OrdinalIgnoreCase) Then type = ObjectType.objOpenSeries
                    If s.Name.EndsWith(".high", StringComparison.OrdinalIgnoreCase) Then type = ObjectType.objHighSeries
                    If s.Name.EndsWith(".low", StringComparison.OrdinalIgnoreCase) Then type = ObjectType.objLowSeries
                    If s.Name.EndsWith(".close", StringComparison.OrdinalIgnoreCase) Then type = ObjectType.objCloseSeries
                    RaiseEvent ItemRightClick(Me, New _DStockChartXEvents_ItemRightClickEvent(type, s.Name))
                End If
            End If
            RaiseEvent OnRButtonUp(Me, EventArgs.Empty)
        End If
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        RaiseEvent ClickEvent(Me, e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        m_currentPanel = PanelAt(e.Y)
        m_mouseRecord = RecordAt(e.X)
        RaiseEvent MouseMoveEvent(Me, New _DStockChartXEvents_MouseMoveEvent(e.X, e.Y, m_mouseRecord))
    End Sub

    Private Function HitObject(ByVal x As Integer, ByVal y As Integer) As ChartObject
        Dim first, last As Integer
        GetView(first, last)
        For i As Integer = m_objects.Count - 1 To 0 Step -1
            Dim o As ChartObject = m_objects(i)
            If o.Panel >= m_panelTops.Count Then Continue For
            Select Case True
                Case o.Type = ObjectType.objStaticText
                    Dim size As Size = TextRenderer.MeasureText(o.Text, Font)
                    If New Rectangle(o.X, o.Y, size.Width, size.Height).Contains(x, y) Then Return o
                Case o.Kind = 2
                    If Math.Abs(GetYPixel(o.Panel, o.Value1) - y) <= HitDistance Then Return o
                Case o.Kind = 1 OrElse o.Type = ObjectType.objSymbol
                    If Math.Abs(GetXPixel(o.Record1 - first) - x) <= HitDistance Then Return o
                Case Else
                    Dim p1 As New PointF(GetXPixel(o.Record1 - first), GetYPixel(o.Panel, o.Value1))
                    Dim p2 As New PointF(GetXPixel(o.Record2 - first), GetYPixel(o.Panel, o.Value2))
                    If DistanceToSegment(New PointF(x, y), p1, p2) <= HitDistance Then Return o
            End Select
        Next
        Return Nothing
    End Function

    Private Shared Function DistanceToSegment(ByVal p As PointF, ByVal a As PointF, ByVal b As PointF) As Double
        Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
        Dim t As Double = 0
        If dx <> 0 OrElse dy <> 0 Then t = Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / (dx * dx + dy * dy)))
        Dim cx As Double = a.X + t * dx - p.X, cy As Double = a.Y + t * dy - p.Y
        Return Math.Sqrt(cx * cx + cy * cy)
    End Function

    ''' <summary>The series whose bar or point at the pointer's record is under the pointer.</summary>
    Private Function HitSeries(ByVal x As Integer, ByVal y As Integer) As Series
        Dim panel As Integer = PanelAt(y)
        Dim record As Integer = RecordAt(x)
        If record = 0 Then Return Nothing
        For i As Integer = m_series.Count - 1 To 0 Step -1
            Dim s As Series = m_series(i)
            If s.Panel <> panel Then Continue For
            Dim v As Double = GetValue(s.Name, record)
            If v = NullValue Then Continue For
            Dim py As Integer = GetYPixel(panel, v)
            If Math.Abs(py - y) <= HitDistance Then Return s
            If s.Name.EndsWith(".close", StringComparison.OrdinalIgnoreCase) Then
                Dim prefix As String = s.Name.Substring(0, s.Name.Length - 6)
                Dim high As Double = GetValue(prefix & ".high", record), low As Double = GetValue(prefix & ".low", record)
                If high <> NullValue AndAlso low <> NullValue AndAlso y >= GetYPixel(panel, high) AndAlso y <= GetYPixel(panel, low) Then Return s
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region " Drawing "

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Render(e.Graphics, ClientSize)
    End Sub

    Private Shared Function OleColor(ByVal ole As Integer) As Color
        Return ColorTranslator.FromOle(ole)
    End Function

    Private Shared Function DashFor(ByVal style As Integer) As DashStyle
        Select Case style
            Case 1 : Return DashStyle.Dash
            Case 2 : Return DashStyle.Dot
            Case 3 : Return DashStyle.DashDot
            Case Else : Return DashStyle.Solid
        End Select
    End Function

    Private Sub Render(ByVal g As Graphics, ByVal size As Size)
        Dim area As New Rectangle(Point.Empty, size)
        If BackGradientTop <> Color.Empty AndAlso BackGradientBottom <> Color.Empty AndAlso area.Height > 0 Then
            Using b As New LinearGradientBrush(area, BackGradientTop, BackGradientBottom, LinearGradientMode.Vertical)
                g.FillRectangle(b, area)
            End Using
        Else
            Using b As New SolidBrush(ChartBackColor)
                g.FillRectangle(b, area)
            End Using
        End If
        Dim first, last As Integer
        GetView(first, last)
        Dim spacing As Double = BarSpacing()
        Dim fore As New SolidBrush(ChartForeColor)
        Dim gridPen As New Pen(Gridcolor) With {.DashStyle = DashStyle.Dot}
        Try
            For p As Integer = 0 To m_panelTops.Count - 1
                Dim top As Integer = PanelY1(p), bottom As Integer = PanelY2(p)
                Dim min, max As Double
                GetScale(p, min, max)
                g.SetClip(New Rectangle(0, top, size.Width, bottom - top))
                For t As Integer = 0 To 4
                    Dim v As Double = min + (max - min) * (t + 0.5) / 5
                    Dim y As Integer = GetYPixel(p, v)
                    If YGrid Then g.DrawLine(gridPen, 0, y, PlotWidth, y)
                    g.DrawString(v.ToString("F" & ScalePrecision), Font, fore, PlotWidth + 2, y - Font.Height \ 2)
                Next
                If XGrid AndAlso last > 0 Then
                    For r As Integer = first To last Step Math.Max(1, CInt(Math.Ceiling(90 / spacing)))
                        Dim x As Integer = GetXPixel(r - first)
                        g.DrawLine(gridPen, x, top, x, bottom)
                    Next
                End If
                DrawPanelSeries(g, p, first, last, spacing)
                g.ResetClip()
                Using sep As New Pen(If(HorizontalSeparators, HorizontalSeparatorColor, ChartForeColor))
                    g.DrawLine(sep, 0, bottom - 1, PlotWidth, bottom - 1)
                End Using
                If DisplayTitles Then DrawTitles(g, p, top)
            Next
            g.DrawLine(Pens.Gray, PlotWidth, 0, PlotWidth, PlotHeight)
            If last > 0 Then
                Dim dates As Series = m_series.Find(Function(s) s.JDates.Count >= last)
                For r As Integer = first To last Step Math.Max(1, CInt(Math.Ceiling(90 / spacing)))
                    Dim d As DateTime = JulianToDate(dates.JDates(r - 1))
                    g.DrawString(d.ToString("MM/dd HH:mm", CultureInfo.InvariantCulture), Font, fore, GetXPixel(r - first), PlotHeight + 2)
                Next
            End If
            For Each o As ChartObject In m_objects
                If o.Panel < m_panelTops.Count Then DrawObject(g, o, first)
            Next
        Finally
            fore.Dispose()
            gridPen.Dispose()
        End Try
    End Sub

    Private Sub DrawTitles(ByVal g As Graphics, ByVal panel As Integer, ByVal top As Integer)
        Dim x As Single = 2
        For Each s As Series In m_series
            If s.Panel <> panel Then Continue For
            Using b As New SolidBrush(OleColor(s.Color))
                g.DrawString(s.Name, Font, b, x, top + 2)
            End Using
            x += g.MeasureString(s.Name, Font).Width + 8
        Next
    End Sub

    ''' <summary>Pixel row of a value, kept within what the graphics library draws (lines to far-off prices).</summary>
    Private Function Y(ByVal panel As Integer, ByVal value As Double) As Single
        Dim min, max As Double
        GetScale(panel, min, max)
        Dim pixel As Double = PanelY1(panel) + (max - value) / (max - min) * (PanelY2(panel) - PanelY1(panel))
        Return CSng(Math.Max(-30000, Math.Min(30000, pixel)))
    End Function

    ''' <summary>Open/high/low/close series of one name as candles or bars; others as volume bars, markers or lines.</summary>
    Private Sub DrawPanelSeries(ByVal g As Graphics, ByVal panel As Integer, ByVal first As Integer, ByVal last As Integer, ByVal spacing As Double)
        Dim drawn As New HashSet(Of Series)
        Dim width As Single = CSng(Math.Max(1, spacing * 0.6))
        For Each s As Series In m_series
            If s.Panel <> panel OrElse Not s.Name.EndsWith(".close", StringComparison.OrdinalIgnoreCase) Then Continue For
            If s.Type <> STOCKCHARTXLib.SeriesType.stCandleChart AndAlso s.Type <> STOCKCHARTXLib.SeriesType.stStockBarChart Then Continue For
            Dim prefix As String = s.Name.Substring(0, s.Name.Length - 6)
            Dim o As Series = FindSeries(prefix & ".open"), h As Series = FindSeries(prefix & ".high"), l As Series = FindSeries(prefix & ".low")
            If o Is Nothing OrElse h Is Nothing OrElse l Is Nothing Then Continue For
            drawn.UnionWith(New Series() {s, o, h, l})
            Using wick As New Pen(OleColor(s.Color))
                For r As Integer = first To last
                    Dim ov As Double = GetValue(o.Name, r), hv As Double = GetValue(h.Name, r)
                    Dim lv As Double = GetValue(l.Name, r), cv As Double = GetValue(s.Name, r)
                    If ov = NullValue OrElse hv = NullValue OrElse lv = NullValue OrElse cv = NullValue Then Continue For
                    Dim x As Single = GetXPixel(r - first)
                    Dim barColor As Color = If(cv >= ov, UpColor, DownColor)
                    If s.BarColors.ContainsKey(r) Then barColor = OleColor(s.BarColors(r))
                    If s.Type = STOCKCHARTXLib.SeriesType.stCandleChart Then
                        g.DrawLine(wick, x, Y(panel, hv), x, Y(panel, lv))
                        Dim top As Single = Y(panel, Math.Max(ov, cv)), bottom As Single = Y(panel, Math.Min(ov, cv))
                        Using b As New SolidBrush(barColor)
                            g.FillRectangle(b, x - width / 2, top, width, Math.Max(1, bottom - top))
                        End Using
                        g.DrawRectangle(wick, x - width / 2, top, width, Math.Max(1, bottom - top))
                    Else
                        Using pen As New Pen(barColor)
                            g.DrawLine(pen, x, Y(panel, hv), x, Y(panel, lv))
                            g.DrawLine(pen, x - width / 2, Y(panel, ov), x, Y(panel, ov))
                            g.DrawLine(pen, x, Y(panel, cv), x + width / 2, Y(panel, cv))
                        End Using
                    End If
                Next
            End Using
        Next
        For Each s As Series In m_series
            If s.Panel <> panel OrElse drawn.Contains(s) Then Continue For
            If s.Name.EndsWith(".open", StringComparison.OrdinalIgnoreCase) OrElse s.Name.EndsWith(".high", StringComparison.OrdinalIgnoreCase) OrElse s.Name.EndsWith(".low", StringComparison.OrdinalIgnoreCase) Then Continue For
            Using pen As New Pen(OleColor(s.Color), Math.Max(1, s.Weight))
                Dim previous As PointF = PointF.Empty
                Dim havePrevious As Boolean = False
                For r As Integer = first To Math.Min(last, s.Values.Count)
                    Dim v As Double = s.Values(r - 1)
                    If v = NullValue Then havePrevious = False : Continue For
                    Dim pt As New PointF(GetXPixel(r - first), Y(panel, v))
                    If s.BarColors.ContainsKey(r) Then pen.Color = OleColor(s.BarColors(r)) Else pen.Color = OleColor(s.Color)
                    Select Case s.Type
                        Case STOCKCHARTXLib.SeriesType.stVolumeChart
                            Dim zero As Single = Y(panel, 0)
                            Using b As New SolidBrush(pen.Color)
                                g.FillRectangle(b, pt.X - width / 2, Math.Min(pt.Y, zero), width, Math.Max(1, Math.Abs(zero - pt.Y)))
                            End Using
                        Case STOCKCHARTXLib.SeriesType.chartMARKER
                            Using b As New SolidBrush(pen.Color)
                                g.FillEllipse(b, pt.X - 2, pt.Y - 2, 4, 4)
                            End Using
                        Case Else
                            If havePrevious Then g.DrawLine(pen, previous, pt)
                    End Select
                    previous = pt
                    havePrevious = True
                Next
            End Using
        Next
    End Sub

    Private Sub DrawObject(ByVal g As Graphics, ByVal o As ChartObject, ByVal first As Integer)
        Dim top As Integer = PanelY1(o.Panel), bottom As Integer = PanelY2(o.Panel)
        Dim c As Color = OleColor(o.Color)
        Using pen As New Pen(c, Math.Max(1, o.Weight) + If(o Is m_selected, 1, 0)) With {.DashStyle = DashFor(o.Style)}
            g.SetClip(New Rectangle(0, top, PlotWidth, bottom - top))
            Select Case True
                Case o.Type = ObjectType.objStaticText
                    g.ResetClip()
                    Using b As New SolidBrush(c)
                        g.DrawString(o.Text, Font, b, o.X, o.Y)
                    End Using
                Case o.Kind = 2
                    Dim yv As Single = Y(o.Panel, o.Value1)
                    g.DrawLine(pen, 0, yv, PlotWidth, yv)
                Case o.Kind = 1 OrElse o.Type = ObjectType.objSymbol
                    Dim x As Integer = GetXPixel(o.Record1 - first)
                    g.DrawLine(pen, x, top, x, bottom)
                    If o.Text <> "" Then
                        Using b As New SolidBrush(c)
                            g.DrawString(o.Text, Font, b, x + 2, top + 2 + Font.Height)
                        End Using
                    End If
                Case o.Study = StudyType.lsRectangle
                    Dim x1 As Integer = GetXPixel(o.Record1 - first), x2 As Integer = GetXPixel(o.Record2 - first)
                    Dim y1 As Single = Y(o.Panel, o.Value1), y2 As Single = Y(o.Panel, o.Value2)
                    g.DrawRectangle(pen, Math.Min(x1, x2), Math.Min(y1, y2), Math.Abs(x2 - x1), Math.Abs(y2 - y1))
                Case o.Study = StudyType.lsFibonacciRetracements
                    For Each level As Double In New Double() {0, 0.236, 0.382, 0.5, 0.618, 1}
                        Dim yl As Single = Y(o.Panel, o.Value2 + (o.Value1 - o.Value2) * level)
                        g.DrawLine(pen, GetXPixel(o.Record1 - first), yl, GetXPixel(o.Record2 - first), yl)
                    Next
                Case Else
                    g.DrawLine(pen, GetXPixel(o.Record1 - first), Y(o.Panel, o.Value1), GetXPixel(o.Record2 - first), Y(o.Panel, o.Value2))
            End Select
            g.ResetClip()
        End Using
    End Sub

    Private Function RenderBitmap() As Bitmap
        Dim bmp As New Bitmap(Math.Max(1, ClientSize.Width), Math.Max(1, ClientSize.Height))
        Using g As Graphics = Graphics.FromImage(bmp)
            Render(g, ClientSize)
        End Using
        Return bmp
    End Function

    ''' <summary>Writes the chart as it is drawn to a bitmap (.bmp) file.</summary>
    Public Sub SaveChartBitmap(ByVal fileName As String)
        Using bmp As Bitmap = RenderBitmap()
            bmp.Save(fileName, Imaging.ImageFormat.Bmp)
        End Using
    End Sub

    ''' <summary>Prints the chart on one page, after the print dialog.</summary>
    Public Sub PrintChart()
        Using doc As New PrintDocument(), dialog As New PrintDialog()
            doc.DocumentName = Symbol
            AddHandler doc.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                          Using bmp As Bitmap = RenderBitmap()
                                              Dim scale As Double = Math.Min(e.MarginBounds.Width / bmp.Width, e.MarginBounds.Height / bmp.Height)
                                              e.Graphics.DrawImage(bmp, e.MarginBounds.Left, e.MarginBounds.Top, CInt(bmp.Width * scale), CInt(bmp.Height * scale))
                                          End Using
                                      End Sub
            dialog.Document = doc
            If dialog.ShowDialog(Me) = DialogResult.OK Then doc.Print()
        End Using
    End Sub

#End Region

#Region " Files "

    Private Shared Function Num(ByVal value As Double) As String
        Return value.ToString("R", CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Dbl(ByVal el As XElement, ByVal name As String) As Double
        Return Double.Parse(el.Attribute(name).Value, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Int(ByVal el As XElement, ByVal name As String) As Integer
        Return Integer.Parse(el.Attribute(name).Value, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Bool(ByVal el As XElement, ByVal name As String) As Boolean
        Return Boolean.Parse(el.Attribute(name).Value)
    End Function

    Private Shared Function Clr(ByVal el As XElement, ByVal name As String) As Color
        Dim value As String = el.Attribute(name).Value
        If value = "" Then Return Color.Empty
        Return Color.FromArgb(Integer.Parse(value, CultureInfo.InvariantCulture))
    End Function

    Private Shared Function ClrText(ByVal c As Color) As String
        If c = Color.Empty Then Return ""
        Return c.ToArgb().ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Writes the chart's series, values, panels, scales, objects, settings and view as XML.</summary>
    Public Function SaveFile(ByVal fileName As String) As Integer
        Dim root As New XElement("chart",
            New XAttribute("symbol", Symbol), New XAttribute("priceStyle", CInt(PriceStyle)),
            New XAttribute("threeD", ThreeDStyle), New XAttribute("separators", HorizontalSeparators),
            New XAttribute("titles", DisplayTitles), New XAttribute("realTimeXLabels", RealTimeXLabels),
            New XAttribute("darvas", DarvasBoxes), New XAttribute("xGrid", XGrid), New XAttribute("yGrid", YGrid),
            New XAttribute("ignoreLengthErrors", IgnoreSeriesLengthErrors), New XAttribute("scaleType", ScaleType),
            New XAttribute("precision", ScalePrecision), New XAttribute("minTick", Num(YScaleMinTick)),
            New XAttribute("up", ClrText(UpColor)), New XAttribute("down", ClrText(DownColor)),
            New XAttribute("fore", ClrText(ChartForeColor)), New XAttribute("back", ClrText(ChartBackColor)),
            New XAttribute("gradientTop", ClrText(BackGradientTop)), New XAttribute("gradientBottom", ClrText(BackGradientBottom)),
            New XAttribute("grid", ClrText(Gridcolor)), New XAttribute("separator", ClrText(HorizontalSeparatorColor)),
            New XAttribute("viewSpan", m_viewSpan), New XAttribute("viewOffset", m_viewOffset))
        For p As Integer = 0 To m_panelTops.Count - 1
            Dim panel As New XElement("panel", New XAttribute("top", Num(m_panelTops(p))))
            If m_fixedScales.ContainsKey(p) Then
                panel.Add(New XAttribute("max", Num(m_fixedScales(p)(0))), New XAttribute("min", Num(m_fixedScales(p)(1))))
            End If
            root.Add(panel)
        Next
        For Each s As Series In m_series
            Dim values As New System.Text.StringBuilder()
            For i As Integer = 0 To s.Values.Count - 1
                values.Append(Num(s.JDates(i))).Append(" "c).Append(Num(s.Values(i))).Append(";"c)
            Next
            Dim el As New XElement("series", New XAttribute("name", s.Name), New XAttribute("type", CInt(s.Type)),
                New XAttribute("panel", s.Panel), New XAttribute("color", s.Color), New XAttribute("weight", s.Weight),
                New XAttribute("indicator", s.Indicator), New XElement("values", values.ToString()))
            For Each pair As KeyValuePair(Of Integer, Integer) In s.BarColors
                el.Add(New XElement("barColor", New XAttribute("record", pair.Key), New XAttribute("color", pair.Value)))
            Next
            root.Add(el)
        Next
        For Each o As ChartObject In m_objects
            root.Add(New XElement("object", New XAttribute("type", CInt(o.Type)), New XAttribute("key", o.Key),
                New XAttribute("kind", o.Kind), New XAttribute("panel", o.Panel),
                New XAttribute("record1", o.Record1), New XAttribute("value1", Num(o.Value1)),
                New XAttribute("record2", o.Record2), New XAttribute("value2", Num(o.Value2)),
                New XAttribute("x", o.X), New XAttribute("y", o.Y), New XAttribute("text", o.Text),
                New XAttribute("color", o.Color), New XAttribute("weight", o.Weight), New XAttribute("style", o.Style),
                New XAttribute("selectable", o.Selectable), New XAttribute("study", o.Study)))
        Next
        root.Save(fileName)
        m_changed = False
        Return 1
    End Function

    ''' <summary>Reads a chart that SaveFile wrote, replacing everything the chart holds.</summary>
    Public Function LoadFile(ByVal fileName As String) As Integer
        Dim root As XElement = XElement.Load(fileName)
        RemoveAllSeries()
        Symbol = root.Attribute("symbol").Value
        PriceStyle = CType(Int(root, "priceStyle"), STOCKCHARTXLib.PriceStyle)
        ThreeDStyle = Bool(root, "threeD")
        HorizontalSeparators = Bool(root, "separators")
        DisplayTitles = Bool(root, "titles")
        RealTimeXLabels = Bool(root, "realTimeXLabels")
        DarvasBoxes = Bool(root, "darvas")
        XGrid = Bool(root, "xGrid")
        YGrid = Bool(root, "yGrid")
        IgnoreSeriesLengthErrors = Bool(root, "ignoreLengthErrors")
        ScaleType = Int(root, "scaleType")
        ScalePrecision = Int(root, "precision")
        YScaleMinTick = Dbl(root, "minTick")
        UpColor = Clr(root, "up")
        DownColor = Clr(root, "down")
        ChartForeColor = Clr(root, "fore")
        ChartBackColor = Clr(root, "back")
        BackGradientTop = Clr(root, "gradientTop")
        BackGradientBottom = Clr(root, "gradientBottom")
        Gridcolor = Clr(root, "grid")
        HorizontalSeparatorColor = Clr(root, "separator")
        For Each panel As XElement In root.Elements("panel")
            If panel.Attribute("max") IsNot Nothing Then m_fixedScales(m_panelTops.Count) = New Double() {Dbl(panel, "max"), Dbl(panel, "min")}
            m_panelTops.Add(Dbl(panel, "top"))
        Next
        For Each el As XElement In root.Elements("series")
            Dim s As New Series With {.Name = el.Attribute("name").Value, .Type = CType(Int(el, "type"), STOCKCHARTXLib.SeriesType),
                .Panel = Int(el, "panel"), .Color = Int(el, "color"), .Weight = Int(el, "weight"), .Indicator = Int(el, "indicator")}
            For Each pair As String In el.Element("values").Value.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts As String() = pair.Split(" "c)
                s.JDates.Add(Double.Parse(parts(0), CultureInfo.InvariantCulture))
                s.Values.Add(Double.Parse(parts(1), CultureInfo.InvariantCulture))
            Next
            For Each bar As XElement In el.Elements("barColor")
                s.BarColors(Int(bar, "record")) = Int(bar, "color")
            Next
            m_series.Add(s)
        Next
        For Each el As XElement In root.Elements("object")
            m_objects.Add(New ChartObject With {.Type = CType(Int(el, "type"), ObjectType), .Key = el.Attribute("key").Value,
                .Kind = Int(el, "kind"), .Panel = Int(el, "panel"), .Record1 = Int(el, "record1"), .Value1 = Dbl(el, "value1"),
                .Record2 = Int(el, "record2"), .Value2 = Dbl(el, "value2"), .X = Int(el, "x"), .Y = Int(el, "y"),
                .Text = el.Attribute("text").Value, .Color = Int(el, "color"), .Weight = Int(el, "weight"),
                .Style = Int(el, "style"), .Selectable = Bool(el, "selectable"),
                .Study = If(el.Attribute("study") Is Nothing, -1, Int(el, "study"))})
        Next
        m_viewSpan = Int(root, "viewSpan")
        m_viewOffset = Int(root, "viewOffset")
        m_changed = False
        Invalidate()
        Return 1
    End Function

#End Region

End Class

/*
 * Exposes a native charting control to managed code as a class whose members have no managed
 * bodies: every method is declared extern, and the runtime forwards each call to the COM object
 * created from the class's GUID. Strings mostly cross as BSTRs, colors as OLE_COLOR-aliased
 * integers, and one data argument as a VARIANT. The native side matches each member by its
 * dispatch ID, not by where it is declared. Accessors named get_ and set_ that share an ID form
 * one parameterized property. Series names, object keys, record indexes and panel numbers are the
 * arguments that link the calls to one another, and the class also exposes the control's event
 * interface so managed handlers can subscribe.
 */
namespace STOCKCHARTXLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport together with the Guid makes `new StockChartXClass()` create the registered COM
    /// class with this CLSID rather than a managed object, so the GUID must match the native
    /// registration exactly. The type-library flags mark the class as a creatable, licensed
    /// control, so the native class factory may refuse to create it where no license is available.
    /// ClassInterfaceType.None means no extra class interface is generated, and callers reach the
    /// members through the implemented interfaces. The ComSourceInterfaces string names the event
    /// source interface and ends with the double null that the attribute's format uses to end its
    /// list.
    /// </summary>
    [ComImport, Guid("89D9AAAF-DC4F-4F72-ACF3-D2EDB8644A44"), TypeLibType(TypeLibTypeFlags.FControl | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("STOCKCHARTXLib._DStockChartXEvents\0\0")]
    public class StockChartXClass : _DStockChartX, StockChartX, _DStockChartXEvents_Event
    {
        /// <summary>
        /// Every member here follows one pattern. DispId picks the native dispatch slot, and
        /// InternalCall with MethodCodeType.Runtime has the runtime supply the body. Nothing on the
        /// managed side checks arguments, so null names and out-of-range numbers reach the control
        /// unchanged. This method takes a name, a JDate double and a value, the same shape as
        /// EditValue and AppendValueAsTick; only their IDs (98, 62 and 116) tell the three apart.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(98)]
        public virtual extern void AppendValue([In, MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        /// <summary>
        /// Takes no arguments. Its ID of 177 sits next to Paste's 178, although Paste is declared
        /// far below, which shows that IDs, not the order of declarations, decide what the native
        /// side runs.
        /// </summary>
        [DispId(177), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Copy();
        [DispId(62), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void EditValue([In, MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        [DispId(63), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ClearValues([In, MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(64), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Update();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(99)]
        public virtual extern void RemoveSeries([In, MarshalAs(UnmanagedType.BStr)] string Name);
        /// <summary>
        /// Records is a plain int passed by value. No sign or range check happens before the call,
        /// so a negative count is sent as it is.
        /// </summary>
        [DispId(65), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ScrollLeft(int Records);
        [DispId(66), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ScrollRight(int Records);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(67)]
        public virtual extern void ZoomIn(int Records);
        [DispId(68), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ZoomOut(int Records);
        /// <summary>
        /// Looks a series up by integer record. GetValueByJDate below takes a double JDate instead,
        /// and GetRecordByJDate (ID 117) takes a JDate and returns an int of the same type as
        /// Record here.
        /// </summary>
        [DispId(69), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetValue([In, MarshalAs(UnmanagedType.BStr)] string Name, int Record);
        [DispId(70), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetValueByJDate([In, MarshalAs(UnmanagedType.BStr)] string Name, double JDate);
        /// <summary>
        /// Takes six int parts, from year down to second, by position. Swapping month and day still
        /// compiles and sends a different date. ToJulianDateEx adds milliseconds as a seventh
        /// argument under its own ID, 175.
        /// </summary>
        [DispId(71), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double ToJulianDate(int nYear, int nMonth, int nDay, int nUHour, int nUMinute, int nUSecond);
        [DispId(175), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double ToJulianDateEx(int nYear, int nMonth, int nDay, int nUHour, int nUMinute, int nUSecond, int nUMilliSecond);
        /// <summary>
        /// Returns text rather than separate parts: the result is marshaled back from a BSTR.
        /// Turning a value from ToJulianDate back into numbers therefore means parsing this string.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(72)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string FromJulianDate(double JulianDate);
        /// <summary>
        /// SeriesType crosses as its underlying integer, so a value cast from an int outside the
        /// enum's defined members still marshals and reaches the control.
        /// </summary>
        [DispId(100), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int AddSeries([In, MarshalAs(UnmanagedType.BStr)] string Name, SeriesType Type, int Panel);
        /// <summary>
        /// Returns an int, the same type that every Panel parameter in this class takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(73)]
        public virtual extern int AddChartPanel();
        [DispId(74), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ResetZoom();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(75)]
        public virtual extern void RemoveAllSeries();
        [DispId(76), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ZoomUserDefined();
        /// <summary>
        /// SaveFile and LoadFile each take one path as a BSTR and return an int from the native
        /// side without any managed interpretation.
        /// </summary>
        [DispId(77), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int SaveFile([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(78)]
        public virtual extern int LoadFile([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(79)]
        public virtual extern void ClearDrawings();
        [DispId(80), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ShowLastTick([In, MarshalAs(UnmanagedType.BStr)] string Series, double Value);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(81)]
        public virtual extern void ReDrawYScale(int Panel);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(82)]
        public virtual extern int GetPanelBySeriesName([In, MarshalAs(UnmanagedType.BStr)] string Series);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(83)]
        public virtual extern void PrintChart();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(84)]
        public virtual extern void RemoveSymbolObject([In, MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(85), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AddSymbolObject(int Panel, double Value, int Record, SymbolType Type, [In, MarshalAs(UnmanagedType.BStr)] string Key, [In, MarshalAs(UnmanagedType.BStr)] string Text);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(86)]
        public virtual extern void AddUserSymbolObject(SymbolType Type, [In, MarshalAs(UnmanagedType.BStr)] string Key, [In, MarshalAs(UnmanagedType.BStr)] string Text);
        /// <summary>
        /// Color is a uint aliased to stdole.OLE_COLOR. A System.Drawing.Color must be turned into
        /// its OLE integer form, for example with ColorTranslator.ToOle, and cast to uint before it
        /// is passed. X and Y are plain ints.
        /// </summary>
        [DispId(87), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AddStaticText(int Panel, [In, MarshalAs(UnmanagedType.BStr)] string Text, [In, MarshalAs(UnmanagedType.BStr)] string Key, [In, ComAliasName("stdole.OLE_COLOR")] uint Color, bool Selectable, int X, int Y);
        [DispId(88), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AddUserDefinedText([In, MarshalAs(UnmanagedType.BStr)] string Key);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(89)]
        public virtual extern void RemoveObject(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// Unlike almost every other string here, Key is marshaled as LPWStr, a pointer to a
        /// null-terminated UTF-16 string, rather than as a BSTR. SetSeriesColorAtIndex is the only
        /// other such case. The marshaling has to match what the native method reads, so these
        /// attributes are not interchangeable with BStr.
        /// </summary>
        [DispId(178), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Paste([In, MarshalAs(UnmanagedType.LPWStr)] string Key);
        [DispId(90), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AddUserTrendLine([In, MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(91), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SaveChartBitmap([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(92), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetJDate([In, MarshalAs(UnmanagedType.BStr)] string Name, int Record);
        [DispId(93), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ForcePaint();
        /// <summary>
        /// GetXPixel needs only a record. GetYPixel also takes a panel index along with the value,
        /// and GetYValueByPixel (ID 120) takes only a pixel and no panel.
        /// </summary>
        [DispId(94), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int GetXPixel(int Record);
        [DispId(95), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int GetYPixel(int panelIndex, double Value);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(101)]
        public virtual extern void ShowHelp([In, MarshalAs(UnmanagedType.BStr)] string chmFileName, int helpTopic);
        [DispId(102), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ShowIndicatorDialog([In, MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// lineType is a 16-bit short, unlike the int style parameters elsewhere.
        /// RemoveHorizontalLine below takes Panel and Value rather than this Key, so code that
        /// removes a line must keep the panel and value it was added with, not just its key.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(103)]
        public virtual extern void AddHorizontalLine(int Panel, double Value, [In, MarshalAs(UnmanagedType.BStr)] string Key, short lineType);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(104)]
        public virtual extern void RemoveHorizontalLine(int Panel, double Value);
        [DispId(105), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void EnumIndicators();
        /// <summary>
        /// The order is Max then Min, and passing them the other way round still compiles.
        /// ResetYScale below takes only the panel.
        /// </summary>
        [DispId(106), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetYScale(int Panel, double Max, double Min);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(107)]
        public virtual extern void ResetYScale(int Panel);
        [DispId(108), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void EnumPriceStyles();
        /// <summary>
        /// GetMaxValue and GetMinValue take only a series name. GetVisibleMaxValue and
        /// GetVisibleMinValue (IDs 147 and 148) take the same argument under separate IDs.
        /// </summary>
        [DispId(109), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetMaxValue([In, MarshalAs(UnmanagedType.BStr)] string Series);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(110)]
        public virtual extern void AddSymbolObjectFromFile(int Panel, double Value, int Record, [In, MarshalAs(UnmanagedType.BStr)] string FileName, [In, MarshalAs(UnmanagedType.BStr)] string Key, [In, MarshalAs(UnmanagedType.BStr)] string Text);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(111)]
        public virtual extern double GetMinValue([In, MarshalAs(UnmanagedType.BStr)] string Series);
        /// <summary>
        /// Four getters each read one end of an object, as a record (int) or a value (double). Each
        /// is keyed by ObjectType plus Key, and ObjectType comes first.
        /// </summary>
        [DispId(112), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int GetObjectStartRecord(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(113), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int GetObjectEndRecord(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(114), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetObjectStartValue(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(115), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetObjectEndValue(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(116), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AppendValueAsTick([In, MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(117)]
        public virtual extern int GetRecordByJDate(double JDate);
        [DispId(118), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetSeriesUpDownColors([In, MarshalAs(UnmanagedType.BStr)] string Name, [In, ComAliasName("stdole.OLE_COLOR")] uint UpColor, [In, ComAliasName("stdole.OLE_COLOR")] uint DownColor);
        /// <summary>
        /// Writes both ends in one call, in the order start record, start value, end record, end
        /// value. This is record-before-value, the opposite of the value-before-record order that
        /// DrawTrendLine and UpdateTrendLine use.
        /// </summary>
        [DispId(119), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetObjectPosition(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Key, int StartRecord, double StartValue, int EndRecord, double EndValue);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(120)]
        public virtual extern double GetYValueByPixel(int Pixel);
        /// <summary>
        /// GetIndicatorCountByType takes an Indicator enum, the same enum type that
        /// GetIndicatorType returns and AddIndicatorSeries accepts.
        /// </summary>
        [DispId(121), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int GetIndicatorCountByType(Indicator IndicatorType);
        [DispId(122), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ResetBarColors();
        /// <summary>
        /// IDs 0x7b to 0x81 are hexadecimal for 123 to 129 and carry on the decimal run that ends
        /// at 122. The six price-style getters therefore run by number as ByJDate2, Value1, Value2,
        /// ByJDate1, ByJDate3, Value3, not in the order their suffixes suggest.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7b)]
        public virtual extern double GetPriceStyleValueByJDate2(double JDate);
        [DispId(0x7c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetPriceStyleValue1(int Record);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x7d)]
        public virtual extern double GetPriceStyleValue2(int Record);
        [DispId(0x7e), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetPriceStyleValueByJDate1(double JDate);
        [DispId(0x7f), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetPriceStyleValueByJDate3(double JDate);
        [DispId(0x80), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetPriceStyleValue3(int Record);
        [DispId(0x81), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void EnumSeries();
        /// <summary>
        /// Needs both FromPanel and ToPanel. GetPanelBySeriesName takes a series name and returns
        /// an int of the type these panel arguments use.
        /// </summary>
        [DispId(130), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void MoveSeries([In, MarshalAs(UnmanagedType.BStr)] string Name, int FromPanel, int ToPanel);
        /// <summary>
        /// The record-indexed form of EditValue. It takes an int Record where EditValue takes a
        /// double JDate, under ID 0x83 (131).
        /// </summary>
        [DispId(0x83), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void EditValueByRecord([In, MarshalAs(UnmanagedType.BStr)] string Name, int Record, double Value);
        [DispId(0x84), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RecalculateIndicators();
        [DispId(0x85), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void DrawLineStudy(StudyType Type, [In, MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// CrossOverRecord and CrossOverValue take the same three arguments in the same order. They
        /// differ only in returning int versus double.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x86)]
        public virtual extern int CrossOverRecord(int Record, [In, MarshalAs(UnmanagedType.BStr)] string Series1, [In, MarshalAs(UnmanagedType.BStr)] string Series2);
        [DispId(0x87), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double CrossOverValue(int Record, [In, MarshalAs(UnmanagedType.BStr)] string Series1, [In, MarshalAs(UnmanagedType.BStr)] string Series2);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x88)]
        public virtual extern bool IsSelected([In, MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// Four template calls, save and load for General and for Object, each take one file name
        /// and return an int.
        /// </summary>
        [DispId(0x89), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int SaveGeneralTemplate([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x8a), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int LoadGeneralTemplate([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x8b)]
        public virtual extern int SaveObjectTemplate([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x8c), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int LoadObjectTemplate([In, MarshalAs(UnmanagedType.BStr)] string FileName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x8d)]
        public virtual extern int GetObjectCount(ObjectType Type);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x8e)]
        public virtual extern void ClearAllSeries();
        /// <summary>
        /// There are three separately named variants because dispatch members are found by name or
        /// ID, not by argument type. They share IndicatorName and ParamType, take a string, int or
        /// double default, and each return a short.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x8f)]
        public virtual extern short AddCustomIndDlgIndPropStr([In, MarshalAs(UnmanagedType.BStr)] string IndicatorName, ParamType ParamType, [In, MarshalAs(UnmanagedType.BStr)] string DefValue);
        [DispId(0x90), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern short AddCustomIndDlgIndPropInt([In, MarshalAs(UnmanagedType.BStr)] string IndicatorName, ParamType ParamType, int DefValue);
        [DispId(0x91), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern short AddCustomIndDlgIndPropDbl([In, MarshalAs(UnmanagedType.BStr)] string IndicatorName, ParamType ParamType, double DefValue);
        /// <summary>
        /// Data is declared as object and marshaled as a VARIANT (UnmanagedType.Struct). A managed
        /// double[] passed here therefore crosses as a SAFEARRAY of doubles inside that VARIANT.
        /// Append is a plain bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x92)]
        public virtual extern int SetCustomIndicatorData([In, MarshalAs(UnmanagedType.BStr)] string IndicatorName, [In, MarshalAs(UnmanagedType.Struct)] object Data, bool Append);
        [DispId(0x93), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetVisibleMaxValue([In, MarshalAs(UnmanagedType.BStr)] string Series);
        [DispId(0x94), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetVisibleMinValue([In, MarshalAs(UnmanagedType.BStr)] string Series);
        /// <summary>
        /// The add and remove calls take the same two names in the same order, trend line first and
        /// then series.
        /// </summary>
        [DispId(0x95), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void AddTrendLineWatch([In, MarshalAs(UnmanagedType.BStr)] string TrendLineName, [In, MarshalAs(UnmanagedType.BStr)] string SeriesName);
        [DispId(150), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void RemoveTrendLineWatch([In, MarshalAs(UnmanagedType.BStr)] string TrendLineName, [In, MarshalAs(UnmanagedType.BStr)] string SeriesName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x97)]
        public virtual extern Indicator GetIndicatorType([In, MarshalAs(UnmanagedType.BStr)] string SeriesName);
        /// <summary>
        /// Takes no series name, unlike EditValue, so it addresses a record only by its index.
        /// </summary>
        [DispId(0x98), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void EditJDate(int Record, double JDate);
        /// <summary>
        /// Sets a per-record color as a uint OLE_COLOR. set_BarColor below takes Record and Name in
        /// the opposite order and an int color. A uint with its top bit set needs an unchecked cast
        /// to go through that int.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(179)]
        public virtual extern void SetSeriesColorAtIndex([In, MarshalAs(UnmanagedType.LPWStr)] string Key, int Record, [In, ComAliasName("stdole.OLE_COLOR")] uint Color);
        /// <summary>
        /// Takes Key first and no Panel. DrawTrendLine below puts Panel first and Key last, with
        /// the same Value, Record, Value, Record order in between.
        /// </summary>
        [DispId(180), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int UpdateTrendLine([In, MarshalAs(UnmanagedType.BStr)] string Key, double LeftValue, int LeftRecord, double RightValue, int RightRecord);
        /// <summary>
        /// The IDs 0xb5 and 0xb6 are 181 and 182 in decimal, just after UpdateTrendLine's 180.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xb5)]
        public virtual extern double GetPanelMinValue(int panelIndex);
        [DispId(0xb6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern double GetPanelMaxValue(int panelIndex);
        /// <summary>
        /// -552 is the standard OLE dispatch ID reserved for showing a control's about box.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-552)]
        public virtual extern void AboutBox();
        /// <summary>
        /// Returns a bool from the native side. UserParams is passed through unchanged alongside
        /// the indicator type, key and panel.
        /// </summary>
        [DispId(97), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern bool AddIndicatorSeries(Indicator IndicatorType, [In, MarshalAs(UnmanagedType.BStr)] string Key, int Panel, bool UserParams);
        [DispId(96), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void DrawTrendLine(int Panel, double LeftValue, int LeftRecord, double RightValue, int RightRecord, [In, MarshalAs(UnmanagedType.BStr)] string Key);
        /// <summary>
        /// SpecialName marks each get_/set_ pair as the accessors of one parameterized property.
        /// Both accessors share ID 0xa6, and the dispatch call kind (property get or put) tells
        /// them apart. C# cannot declare named indexed properties, so callers invoke these accessor
        /// methods directly. Each setter takes the new value as its last argument.
        /// </summary>
        [DispId(0xa6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_IndPropStr([In, MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [DispId(0xa6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_IndPropStr([In, MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, [In, MarshalAs(UnmanagedType.BStr)] string p2);
        [DispId(0xa7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern double get_IndPropDbl([In, MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [DispId(0xa7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_IndPropDbl([In, MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, double p2);
        /// <summary>
        /// Both ParamNum and the value are 16-bit shorts, limited to -32768 to 32767. An int must
        /// be cast before it is passed, and an int above that range is cut down by an unchecked
        /// cast.
        /// </summary>
        [DispId(0xa8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern short get_IndPropInt([In, MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xa8), SpecialName]
        public virtual extern void set_IndPropInt([In, MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, short p2);
        /// <summary>
        /// Read-only: only a get accessor is declared, and it takes an int Index rather than a
        /// name.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(171), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_SeriesName(int Index);
        /// <summary>
        /// PanelY1 and PanelY2 are separate int properties, each indexed by panel, with their own
        /// IDs, 154 and 155.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(154), SpecialName]
        public virtual extern int get_PanelY1(int Panel);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(154), SpecialName]
        public virtual extern void set_PanelY1(int Panel, int p1);
        [DispId(155), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern int get_PanelY2(int Panel);
        [DispId(155), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_PanelY2(int Panel, int p1);
        /// <summary>
        /// Object colors are uint OLE_COLOR values, while get_SeriesColor and get_BarColor below
        /// use plain int. Moving a color between the two needs an explicit cast.
        /// </summary>
        [DispId(156), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        [return: ComAliasName("stdole.OLE_COLOR")]
        public virtual extern uint get_ObjectColor(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(156), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_ObjectColor(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Key, [In, ComAliasName("stdole.OLE_COLOR")] uint p2);
        [DispId(157), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern bool get_ObjectSelectable(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Key);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(157), SpecialName]
        public virtual extern void set_ObjectSelectable(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Key, bool p2);
        /// <summary>
        /// Reads or changes the same SeriesType enum that AddSeries takes when a series is created,
        /// keyed by series name.
        /// </summary>
        [DispId(158), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern SeriesType get_SeriesType([In, MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(158), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_SeriesType([In, MarshalAs(UnmanagedType.BStr)] string Name, SeriesType p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(159), SpecialName]
        public virtual extern int get_SeriesStyle([In, MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(159), SpecialName]
        public virtual extern void set_SeriesStyle([In, MarshalAs(UnmanagedType.BStr)] string Name, int p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(160), SpecialName]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ObjectText(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(160), SpecialName]
        public virtual extern void set_ObjectText(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Name, [In, MarshalAs(UnmanagedType.BStr)] string p2);
        /// <summary>
        /// ObjectWeight and ObjectStyle are plain ints keyed by ObjectType and Name. The shown code
        /// attaches no enum to either.
        /// </summary>
        [DispId(161), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern int get_ObjectWeight(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(161), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_ObjectWeight(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Name, int p2);
        [DispId(162), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern int get_ObjectStyle(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(162), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_ObjectStyle(ObjectType ObjectType, [In, MarshalAs(UnmanagedType.BStr)] string Name, int p2);
        [DispId(0xa3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern bool get_ShareScale([In, MarshalAs(UnmanagedType.BStr)] string Series);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xa3), SpecialName]
        public virtual extern void set_ShareScale([In, MarshalAs(UnmanagedType.BStr)] string Series, bool p1);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xa4), SpecialName]
        public virtual extern int get_SeriesColor([In, MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xa4), SpecialName]
        public virtual extern void set_SeriesColor([In, MarshalAs(UnmanagedType.BStr)] string Name, int p1);
        /// <summary>
        /// The index order is Record then Name, the reverse of most name-keyed members here.
        /// ResetBarColors (ID 122) takes no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xa5), SpecialName]
        public virtual extern int get_BarColor(int Record, [In, MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xa5), SpecialName]
        public virtual extern void set_BarColor(int Record, [In, MarshalAs(UnmanagedType.BStr)] string Name, int p2);
        /// <summary>
        /// Indexed by an int position and holding a double.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0xa9), SpecialName]
        public virtual extern double get_PriceStyleParam(int Index);
        [DispId(0xa9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_PriceStyleParam(int Index, double p1);
        [DispId(170), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern bool get_SeriesVisible([In, MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(170), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_SeriesVisible([In, MarshalAs(UnmanagedType.BStr)] string Name, bool p1);
        /// <summary>
        /// ParamNum is a short, as in the IndProp accessors, but the value is always a double.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(172), SpecialName]
        public virtual extern double get_LineStudyParam([In, MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [DispId(172), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_LineStudyParam([In, MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, double p2);
        /// <summary>
        /// Key comes before ObjectType here and in ObjectFillStyle, the reverse of ObjectColor,
        /// ObjectText and the other object properties. Swapping them does not compile, because a
        /// string and an enum are not interchangeable.
        /// </summary>
        [DispId(173), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern ZOrder get_ObjectZOrder([In, MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType);
        [DispId(173), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern void set_ObjectZOrder([In, MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType, ZOrder p2);
        [DispId(174), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), SpecialName]
        public virtual extern FillStyle get_ObjectFillStyle([In, MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(174), SpecialName]
        public virtual extern void set_ObjectFillStyle([In, MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType, FillStyle p2);
    }
}

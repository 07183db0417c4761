/*
 * Declares the late-bound COM dispatch interface through which .NET code drives a charting
 * control. Every member is a method whose DispId selects the control member that runs. Named
 * properties appear as get_/set_ method pairs that share one DispId. The interface holds no state;
 * each call crosses into the COM object. Strings, enums, colours and a VARIANT argument are
 * converted by the interop marshaller on each call.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace STOCKCHARTXLib {
    /// <summary>
    /// ComImport with this Guid means no .NET class implements the interface; the runtime casts a
    /// COM object to it by IID. InterfaceIsIDispatch routes every call through IDispatch::Invoke by
    /// DispId, so member order here has no effect. Each DispId must match the control's type
    /// library. A wrong one calls a different member or fails with a COMException.
    /// </summary>
    [ComImport]
    [Guid("68A22D73-5C59-47A3-96A0-978E141AACA3")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _DStockChartX {
        /// <summary>
        /// Each BStr string is copied into a newly allocated BSTR for the call and freed after it
        /// returns. A null string goes across as a null BSTR.
        /// </summary>
        [DispId(0x62)]
        void AppendValue([MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        [DispId(0x3e)]
        void EditValue([MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        [DispId(0x3f)]
        void ClearValues([MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0x40)]
        void Update();
        [DispId(0x63)]
        void RemoveSeries([MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0x41)]
        void ScrollLeft(int Records);
        [DispId(0x42)]
        void ScrollRight(int Records);
        [DispId(0x43)]
        void ZoomIn(int Records);
        [DispId(0x44)]
        void ZoomOut(int Records);
        [DispId(0x45)]
        double GetValue([MarshalAs(UnmanagedType.BStr)] string Name, int Record);
        [DispId(0x46)]
        double GetValueByJDate([MarshalAs(UnmanagedType.BStr)] string Name, double JDate);
        /// <summary>
        /// Returns a double, the same type as every JDate parameter here. FromJulianDate takes that
        /// double back, and ToJulianDateEx is the same call with milliseconds added.
        /// </summary>
        [DispId(0x47)]
        double ToJulianDate(int nYear, int nMonth, int nDay, int nUHour, int nUMinute, int nUSecond);
        /// <summary>
        /// The marshaller copies the returned BSTR into a managed string and frees the native one.
        /// </summary>
        [DispId(0x48)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string FromJulianDate(double JulianDate);
        /// <summary>
        /// SeriesType, like the other enum parameters here, crosses as its underlying integer. Its
        /// numeric values must therefore line up with the control's own constants.
        /// </summary>
        [DispId(0x64)]
        int AddSeries([MarshalAs(UnmanagedType.BStr)] string Name, SeriesType Type, int Panel);
        [DispId(0x49)]
        int AddChartPanel();
        [DispId(0x4a)]
        void ResetZoom();
        [DispId(0x4b)]
        void RemoveAllSeries();
        [DispId(0x4c)]
        void ZoomUserDefined();
        [DispId(0x4d)]
        int SaveFile([MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x4e)]
        int LoadFile([MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x4f)]
        void ClearDrawings();
        /// <summary>
        /// DispIds here mix decimal and hex literals. For example 80 is 0x50, filling the gap
        /// between 0x4f and 0x51, and 90, 110, 120, 130, 140, 150, 160 and 170 are 0x5a, 0x6e,
        /// 0x78, 0x82, 0x8c, 0x96, 0xa0 and 0xaa.
        /// </summary>
        [DispId(80)]
        void ShowLastTick([MarshalAs(UnmanagedType.BStr)] string Series, double Value);
        [DispId(0x51)]
        void ReDrawYScale(int Panel);
        [DispId(0x52)]
        int GetPanelBySeriesName([MarshalAs(UnmanagedType.BStr)] string Series);
        [DispId(0x53)]
        void PrintChart();
        [DispId(0x54)]
        void RemoveSymbolObject([MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x55)]
        void AddSymbolObject(int Panel, double Value, int Record, SymbolType Type, [MarshalAs(UnmanagedType.BStr)] string Key, [MarshalAs(UnmanagedType.BStr)] string Text);
        [DispId(0x56)]
        void AddUserSymbolObject(SymbolType Type, [MarshalAs(UnmanagedType.BStr)] string Key, [MarshalAs(UnmanagedType.BStr)] string Text);
        /// <summary>
        /// ComAliasName only records the OLE_COLOR type name in metadata. The value still crosses
        /// as a plain 32-bit unsigned integer.
        /// </summary>
        [DispId(0x57)]
        void AddStaticText(int Panel, [MarshalAs(UnmanagedType.BStr)] string Text, [MarshalAs(UnmanagedType.BStr)] string Key, [ComAliasName("stdole.OLE_COLOR")] uint Color, bool Selectable, int X, int Y);
        [DispId(0x58)]
        void AddUserDefinedText([MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x59)]
        void RemoveObject(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(90)]
        void AddUserTrendLine([MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x5b)]
        void SaveChartBitmap([MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x5c)]
        double GetJDate([MarshalAs(UnmanagedType.BStr)] string Name, int Record);
        [DispId(0x5d)]
        void ForcePaint();
        [DispId(0x5e)]
        int GetXPixel(int Record);
        /// <summary>
        /// get_PanelY1 and set_PanelY1 share DispId 0x9a because they are the two accessors of one
        /// indexed property, which C# cannot declare directly. The setter takes the same index
        /// arguments plus the new value last. The same pattern holds for every later get_/set_
        /// pair, so a DispId changed on one accessor must be changed on its partner.
        /// </summary>
        [DispId(0x9a)]
        int get_PanelY1(int Panel);
        [DispId(0x9a)]
        void set_PanelY1(int Panel, int Value);
        [DispId(0x9b)]
        int get_PanelY2(int Panel);
        [DispId(0x9b)]
        void set_PanelY2(int Panel, int Value);
        /// <summary>
        /// Object colours here are uint with the OLE_COLOR alias. Series and bar colours at 0xa4
        /// and 0xa5 are plain int, so moving a colour between them needs a cast.
        /// </summary>
        [DispId(0x9c)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        uint get_ObjectColor(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x9c)]
        void set_ObjectColor(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key, [ComAliasName("stdole.OLE_COLOR")] uint Value);
        [DispId(0x9d)]
        bool get_ObjectSelectable(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x9d)]
        void set_ObjectSelectable(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key, bool Value);
        [DispId(0x9e)]
        SeriesType get_SeriesType([MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0x9e)]
        void set_SeriesType([MarshalAs(UnmanagedType.BStr)] string Name, SeriesType Value);
        [DispId(0x9f)]
        int get_SeriesStyle([MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0x9f)]
        void set_SeriesStyle([MarshalAs(UnmanagedType.BStr)] string Name, int Value);
        [DispId(160)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ObjectText(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(160)]
        void set_ObjectText(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, [MarshalAs(UnmanagedType.BStr)] string Value);
        [DispId(0xa1)]
        int get_ObjectWeight(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0xa1)]
        void set_ObjectWeight(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, int Value);
        [DispId(0xa2)]
        int get_ObjectStyle(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0xa2)]
        void set_ObjectStyle(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Name, int Value);
        [DispId(0xa3)]
        bool get_ShareScale([MarshalAs(UnmanagedType.BStr)] string Series);
        [DispId(0xa3)]
        void set_ShareScale([MarshalAs(UnmanagedType.BStr)] string Series, bool Value);
        [DispId(0xa4)]
        int get_SeriesColor([MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0xa4)]
        void set_SeriesColor([MarshalAs(UnmanagedType.BStr)] string Name, int Value);
        [DispId(0x5f)]
        int GetYPixel(int panelIndex, double Value);
        /// <summary>
        /// Record comes before Name here, the reverse of GetValue and GetJDate, which take Name
        /// first.
        /// </summary>
        [DispId(0xa5)]
        int get_BarColor(int Record, [MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(0xa5)]
        void set_BarColor(int Record, [MarshalAs(UnmanagedType.BStr)] string Name, int Value);
        /// <summary>
        /// Each end is given as a value followed by a record, the same order AddSymbolObject uses
        /// for its single point.
        /// </summary>
        [DispId(0x60)]
        void DrawTrendLine(int Panel, double LeftValue, int LeftRecord, double RightValue, int RightRecord, [MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x61)]
        bool AddIndicatorSeries(Indicator IndicatorType, [MarshalAs(UnmanagedType.BStr)] string Key, int Panel, bool UserParams);
        /// <summary>
        /// The Str, Dbl and Int accessors at 0xa6–0xa8 read and write parameter slots addressed by
        /// Key and a 16-bit ParamNum, each typed differently. The Int form carries only a short, so
        /// values outside -32768..32767 must not be passed to it.
        /// </summary>
        [DispId(0xa6)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_IndPropStr([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [DispId(0xa6)]
        void set_IndPropStr([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, [MarshalAs(UnmanagedType.BStr)] string Value);
        [DispId(0xa7)]
        double get_IndPropDbl([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [DispId(0xa7)]
        void set_IndPropDbl([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, double Value);
        [DispId(0xa8)]
        short get_IndPropInt([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [DispId(0xa8)]
        void set_IndPropInt([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, short Value);
        [DispId(0x65)]
        void ShowHelp([MarshalAs(UnmanagedType.BStr)] string chmFileName, int helpTopic);
        [DispId(0x66)]
        void ShowIndicatorDialog([MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x67)]
        void AddHorizontalLine(int Panel, double Value, [MarshalAs(UnmanagedType.BStr)] string Key, short lineType);
        [DispId(0x68)]
        void RemoveHorizontalLine(int Panel, double Value);
        /// <summary>
        /// Indexed by a plain int with no series or key. It reads and writes a parameter list
        /// separate from the per-key indicator parameters above.
        /// </summary>
        [DispId(0xa9)]
        double get_PriceStyleParam(int Index);
        [DispId(0xa9)]
        void set_PriceStyleParam(int Index, double Value);
        [DispId(0x69)]
        void EnumIndicators();
        [DispId(0x6a)]
        void SetYScale(int Panel, double Max, double Min);
        [DispId(0x6b)]
        void ResetYScale(int Panel);
        [DispId(0x6c)]
        void EnumPriceStyles();
        [DispId(0x6d)]
        double GetMaxValue([MarshalAs(UnmanagedType.BStr)] string Series);
        [DispId(110)]
        void AddSymbolObjectFromFile(int Panel, double Value, int Record, [MarshalAs(UnmanagedType.BStr)] string FileName, [MarshalAs(UnmanagedType.BStr)] string Key, [MarshalAs(UnmanagedType.BStr)] string Text);
        [DispId(0x6f)]
        double GetMinValue([MarshalAs(UnmanagedType.BStr)] string Series);
        /// <summary>
        /// Start and end record and value come back through four separate calls, each looking up
        /// the object by ObjectType and Key.
        /// </summary>
        [DispId(0x70)]
        int GetObjectStartRecord(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x71)]
        int GetObjectEndRecord(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x72)]
        double GetObjectStartValue(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x73)]
        double GetObjectEndValue(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x74)]
        void AppendValueAsTick([MarshalAs(UnmanagedType.BStr)] string Name, double JDate, double Value);
        [DispId(0x75)]
        int GetRecordByJDate(double JDate);
        [DispId(0x76)]
        void SetSeriesUpDownColors([MarshalAs(UnmanagedType.BStr)] string Name, [ComAliasName("stdole.OLE_COLOR")] uint UpColor, [ComAliasName("stdole.OLE_COLOR")] uint DownColor);
        /// <summary>
        /// Takes each point as record then value, the reverse of DrawTrendLine and UpdateTrendLine,
        /// which pass value before record.
        /// </summary>
        [DispId(0x77)]
        void SetObjectPosition(ObjectType ObjectType, [MarshalAs(UnmanagedType.BStr)] string Key, int StartRecord, double StartValue, int EndRecord, double EndValue);
        [DispId(170)]
        bool get_SeriesVisible([MarshalAs(UnmanagedType.BStr)] string Name);
        [DispId(170)]
        void set_SeriesVisible([MarshalAs(UnmanagedType.BStr)] string Name, bool Value);
        [DispId(120)]
        double GetYValueByPixel(int Pixel);
        /// <summary>
        /// Only a getter is declared for DispId 0xab, so series names are read-only through this
        /// interface.
        /// </summary>
        [DispId(0xab)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_SeriesName(int Index);
        [DispId(0x79)]
        int GetIndicatorCountByType(Indicator IndicatorType);
        [DispId(0x7a)]
        void ResetBarColors();
        /// <summary>
        /// The numbered price-style getters do not take DispIds in suffix order; for example
        /// ByJDate2 is 0x7b while Value1 is 0x7c. Each DispId belongs to its own name and must not
        /// be renumbered to match the suffixes.
        /// </summary>
        [DispId(0x7b)]
        double GetPriceStyleValueByJDate2(double JDate);
        [DispId(0x7c)]
        double GetPriceStyleValue1(int Record);
        [DispId(0x7d)]
        double GetPriceStyleValue2(int Record);
        [DispId(0x7e)]
        double GetPriceStyleValueByJDate1(double JDate);
        [DispId(0x7f)]
        double GetPriceStyleValueByJDate3(double JDate);
        [DispId(0x80)]
        double GetPriceStyleValue3(int Record);
        [DispId(0x81)]
        void EnumSeries();
        [DispId(130)]
        void MoveSeries([MarshalAs(UnmanagedType.BStr)] string Name, int FromPanel, int ToPanel);
        [DispId(0x83)]
        void EditValueByRecord([MarshalAs(UnmanagedType.BStr)] string Name, int Record, double Value);
        [DispId(0x84)]
        void RecalculateIndicators();
        [DispId(0x85)]
        void DrawLineStudy(StudyType Type, [MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x86)]
        int CrossOverRecord(int Record, [MarshalAs(UnmanagedType.BStr)] string Series1, [MarshalAs(UnmanagedType.BStr)] string Series2);
        [DispId(0x87)]
        double CrossOverValue(int Record, [MarshalAs(UnmanagedType.BStr)] string Series1, [MarshalAs(UnmanagedType.BStr)] string Series2);
        /// <summary>
        /// LineStudyParam uses the same Key plus short ParamNum addressing as the indicator
        /// parameters but carries only doubles.
        /// </summary>
        [DispId(0xac)]
        double get_LineStudyParam([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum);
        [DispId(0xac)]
        void set_LineStudyParam([MarshalAs(UnmanagedType.BStr)] string Key, short ParamNum, double Value);
        [DispId(0x88)]
        bool IsSelected([MarshalAs(UnmanagedType.BStr)] string Key);
        [DispId(0x89)]
        int SaveGeneralTemplate([MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x8a)]
        int LoadGeneralTemplate([MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x8b)]
        int SaveObjectTemplate([MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(140)]
        int LoadObjectTemplate([MarshalAs(UnmanagedType.BStr)] string FileName);
        [DispId(0x8d)]
        int GetObjectCount(ObjectType Type);
        [DispId(0x8e)]
        void ClearAllSeries();
        /// <summary>
        /// The three AddCustomIndDlgIndProp methods differ only in the type of the default value
        /// and their DispIds, and each returns a short.
        /// </summary>
        [DispId(0x8f)]
        short AddCustomIndDlgIndPropStr([MarshalAs(UnmanagedType.BStr)] string IndicatorName, ParamType ParamType, [MarshalAs(UnmanagedType.BStr)] string DefValue);
        [DispId(0x90)]
        short AddCustomIndDlgIndPropInt([MarshalAs(UnmanagedType.BStr)] string IndicatorName, ParamType ParamType, int DefValue);
        [DispId(0x91)]
        short AddCustomIndDlgIndPropDbl([MarshalAs(UnmanagedType.BStr)] string IndicatorName, ParamType ParamType, double DefValue);
        /// <summary>
        /// MarshalAs Struct sends Data as a VARIANT. A managed array becomes a SAFEARRAY inside
        /// that VARIANT, and a null becomes an empty VARIANT.
        /// </summary>
        [DispId(0x92)]
        int SetCustomIndicatorData([MarshalAs(UnmanagedType.BStr)] string IndicatorName, [MarshalAs(UnmanagedType.Struct)] object Data, bool Append);
        /// <summary>
        /// The ZOrder and FillStyle accessors take Key before ObjectType, whereas the other object
        /// accessors take ObjectType first. Arguments therefore cannot be copied between them
        /// unchanged.
        /// </summary>
        [DispId(0xad)]
        ZOrder get_ObjectZOrder([MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType);
        [DispId(0xad)]
        void set_ObjectZOrder([MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType, ZOrder Value);
        [DispId(0xae)]
        FillStyle get_ObjectFillStyle([MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType);
        [DispId(0xae)]
        void set_ObjectFillStyle([MarshalAs(UnmanagedType.BStr)] string Key, ObjectType ObjectType, FillStyle Value);
        [DispId(0x93)]
        double GetVisibleMaxValue([MarshalAs(UnmanagedType.BStr)] string Series);
        [DispId(0x94)]
        double GetVisibleMinValue([MarshalAs(UnmanagedType.BStr)] string Series);
        [DispId(0x95)]
        void AddTrendLineWatch([MarshalAs(UnmanagedType.BStr)] string TrendLineName, [MarshalAs(UnmanagedType.BStr)] string SeriesName);
        [DispId(150)]
        void RemoveTrendLineWatch([MarshalAs(UnmanagedType.BStr)] string TrendLineName, [MarshalAs(UnmanagedType.BStr)] string SeriesName);
        [DispId(0x97)]
        Indicator GetIndicatorType([MarshalAs(UnmanagedType.BStr)] string SeriesName);
        [DispId(0x98)]
        void EditJDate(int Record, double JDate);
        [DispId(0xaf)]
        double ToJulianDateEx(int nYear, int nMonth, int nDay, int nUHour, int nUMinute, int nUSecond, int nUMilliSecond);
        /// <summary>
        /// DispId -552 is the standard OLE dispatch id for a control's About box, not an id from
        /// the control's own numbered range.
        /// </summary>
        [DispId(-552)]
        void AboutBox();
        [DispId(0xb1)]
        void Copy();
        /// <summary>
        /// Paste and SetSeriesColorAtIndex are the only members that mark their string as LPWStr.
        /// Every other string parameter here is BStr.
        /// </summary>
        [DispId(0xb2)]
        void Paste([MarshalAs(UnmanagedType.LPWStr)] string Key);
        /// <summary>
        /// The colour here is a uint with the OLE_COLOR alias, unlike set_BarColor, which sets a
        /// per-record colour as a plain int.
        /// </summary>
        [DispId(0xb3)]
        void SetSeriesColorAtIndex([MarshalAs(UnmanagedType.LPWStr)] string Key, int Record, [ComAliasName("stdole.OLE_COLOR")] uint Color);
        /// <summary>
        /// Arguments follow DrawTrendLine's order without the panel, and the line is found by Key.
        /// The int result is returned as is, with no interpretation in this interface.
        /// </summary>
        [DispId(0xb4)]
        int UpdateTrendLine([MarshalAs(UnmanagedType.BStr)] string Key, double LeftValue, int LeftRecord, double RightValue, int RightRecord);
        /// <summary>
        /// The panel min/max getters look up by panel index, while GetMinValue and GetMaxValue take
        /// a series name. GetVisibleMinValue and GetVisibleMaxValue also take a series name.
        /// </summary>
        [DispId(0xb5)]
        double GetPanelMinValue(int panelIndex);
        [DispId(0xb6)]
        double GetPanelMaxValue(int panelIndex);
    }
}

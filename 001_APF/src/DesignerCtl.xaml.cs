using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Shapes;
using System.Xml;

namespace APF
{
    /// <summary>
    /// Класс для отображения конструктора паттернов.
    /// </summary>
    public partial class DesignerCtl
    {
        #region Delegates

        /// <summary>
        /// Описывает делегат для события, показывающего угол наклона текущей линии.
        /// </summary>
        /// <param name="sender"> Конструктор шаблонов. </param>
        /// <param name="Angle"> Угол. </param>
        public delegate void DAngleChanged(DesignerCtl sender, int Angle);

        /// <summary>
        /// Описывает делегат для события, показывающего что одна из границ нарисована.
        /// </summary>
        /// <param name="sender"> Конструктор шаблонов. </param>
        /// <param name="Drawn"> Статус отрисовки: true - граница нарисована, false - нет. </param>
        public delegate void DPartDrawn(DesignerCtl sender, bool Drawn);

        /// <summary>
        /// Режим рисования.
        /// </summary>
        public enum DrawingModeType
        {
            /// <summary>
            /// Upper and Lower pick the point list, segments, ellipses, colour and polygon an
            /// action works on; None turns drawing off.
            /// </summary>
            Upper = 0,
            Lower = 1,
            None = 2
        }

        /// <summary>
        /// Событие, показывающее угол наклона текущей линии.
        /// </summary>
        public event DAngleChanged OnAngleChanged;

        /// <summary>
        /// Событие, показывающее, что верхняя граница нарисована.
        /// </summary>
        public event DPartDrawn OnTopPartDrawn;

        /// <summary>
        /// Событие, показывающее, что нижняя граница нарисована.
        /// </summary>
        public event DPartDrawn OnBottomPartDrawn;

        #endregion

        #region Private fields

        /// <summary>
        /// Вершины линии сопротивления.
        /// </summary>
        private readonly List<Point>    Upper         = new List<Point>();
        /// <summary>
        /// Upper holds fractions of width and height, while these segments use pixels. Segment i
        /// joins Upper[i] and Upper[i + 1], one fewer than vertices.
        /// </summary>
        private readonly List<Line>     UpperLines    = new List<Line>();
        /// <summary>
        /// One drag handle per vertex, in the same order, with Tag holding the index.
        /// </summary>
        private readonly List<Ellipse>  UpperSel      = new List<Ellipse>();

        /// <summary>
        /// Вершины линии поддержки.
        /// </summary>
        private readonly List<Point>    Lower         = new List<Point>();
        private readonly List<Line>     LowerLines    = new List<Line>();
        private readonly List<Ellipse>  LowerSel      = new List<Ellipse>();

        /// <summary>
        /// Графические представления координатной сетки.
        /// </summary>
        private readonly List<Line>      YLines        = new List<Line>();
        /// <summary>
        /// Created once and repositioned by PaintGrid.
        /// </summary>
        private readonly List<TextBlock> YText         = new List<TextBlock>();

        /// <summary>
        /// Load falls back to these same values when an element is missing.
        /// </summary>
        private readonly AprEntry       m_dataContext = new AprEntry
            {
                Title                      = "",
                Description                = "",
                MaxBars                    = 50,
                MinBars                    = 10,
                FitnessThreshold           = 0.3,
                BreakoutErrorThreshold     = 0.3,
                PointBreakoutErrorThreshold= 0.25,
                ChannelError               = 0.3,
                PointError                 = 0.2
            };

        /// <summary>
        /// Pixel position of the last vertex placed in the current stroke.
        /// </summary>
        private double                  startX;
        private double                  startY;
        private Polygon                 PolygonLow;
        private Polygon                 PolygonHigh;
        /// <summary>
        /// Stays null when the resource stream is not obtained; a null Cursor falls back to the
        /// inherited one.
        /// </summary>
        private readonly Cursor         DrawingCursor;
        private DrawingModeType         m_drawingMode;
        private bool                    m_bBottomDrawn;
        private bool                    m_bTopDrawn;
        /// <summary>
        /// Draft segment from the last vertex to the pointer. It joins UpperLines or LowerLines
        /// only when the next vertex is saved.
        /// </summary>
        private Line                    CurrentLine;

        /// <summary>
        /// Границы переместившейся точки не должны пересекать ничего.
        /// </summary>
        private const int               SelSize = 5;
        private const int               YSteps  = 10;
        /// <summary>
        /// Drag state filled in SelEllipse_OnMouseDown: X limits in pixels, the other line's
        /// segments, the list being edited, and the segments touching the vertex.
        /// </summary>
        private double                  SelMinX;
        private double                  SelMaxX;
        private List<Line>              SelLinesDoNotCross;
        private List<Point>             SelPoints;
        private Line                    SelLeftLine;
        private Line                    SelRightLine;
        /// <summary>
        /// Last accepted pointer position while dragging.
        /// </summary>
        private Point                   SelStartPos;
        /// <summary>
        /// Fixed end of the segment tested against the other line during a drag.
        /// </summary>
        private Point                   SelStartCheck;
        private bool                    SelMoveStarted;
        private int                     SelIndex;

        #endregion

        /// <summary>
        /// Конструктор класса конструктора шаблонов.
        /// </summary>
        public DesignerCtl()
        {
            InitializeComponent();
            m_drawingMode = DrawingModeType.None;
            // загрузить курсор
            var sri = Application.GetResourceStream(
                new Uri(@"/APF;component/Images/Pencil.cur", UriKind.RelativeOrAbsolute));
            if (sri != null)
            {
                Stream st = sri.Stream;
                if (st != null)
                    DrawingCursor = new Cursor(st);
            }
        }

        #region Public

        /// <summary>
        /// Режим рисования: верх, низ или ничего.
        /// </summary>
        public DrawingModeType DrawingMode
        {
            get { return m_drawingMode; }
            set
            {
                // Setting None leaves startX, startY, CurrentLine and the cursor untouched;
                // UserControl_MouseUp resets them after switching to None.
                m_drawingMode = value;
                // если ничего рисоваться не будет, то нет смысла менять курсор
                if (m_drawingMode == DrawingModeType.None)
                    return;
                // начать оперировать с линией
                StartDraw();
                // Every switch to Upper or Lower restarts the stroke through StartDraw, so a new
                // stroke never continues from an old draft line.
                Cursor = DrawingCursor;
            }
        }

        /// <summary>
        /// Имя шаблона.
        /// </summary>
        public string Title
        {
            private get { return m_dataContext.Title; }
            set { m_dataContext.Title = value; }
        }

        /// <summary>
        /// Описание шаблона.
        /// </summary>
        public string Notes
        {
            private get { return m_dataContext.Description; }
            set { m_dataContext.Description = value; }
        }

        /// <summary>
        /// Максимум баров графика.
        /// </summary>
        public int MaxBars
        {
            private get { return m_dataContext.MaxBars; }
            set 
            { 
                // An out-of-range value is ignored and the previous one stays. The setters below
                // work the same way with their own ranges.
                if (value >= 10 && value <= 1000)
                    m_dataContext.MaxBars = value; 
            }
        }

        /// <summary>
        /// Минимум баров графика.
        /// </summary>
        public int MinBars
        {
            private get { return m_dataContext.MinBars; }
            set 
            { 
                if (value >= 1 && value <= 990)
                    m_dataContext.MinBars = value; 
            }
        }

        /// <summary>
        /// Порог, до которого будут оставаться лучшие шаблоны.
        /// </summary>
        public double FitnessThreshold
        {
            private get { return m_dataContext.FitnessThreshold; }
            set 
            { 
                if (value >= 0 && value <= 0.95)
                    m_dataContext.FitnessThreshold = value; 
            }
        }

        /// <summary>
        /// Минимальный прорыв в цене.
        /// </summary>
        public double BreakoutErrorThreshold
        {
            private get { return m_dataContext.BreakoutErrorThreshold; }
            set 
            { 
                if (value >= 0 && value <= 1)
                    m_dataContext.BreakoutErrorThreshold = value; 
            }
        }

        /// <summary>
        /// Процент от границы для пробоя канала цены.
        /// </summary>
        public double PointBreakoutErrorThreshold
        {
            private get { return m_dataContext.PointBreakoutErrorThreshold; }
            set 
            { 
                if (value >= 0 && value <= 1)
                    m_dataContext.PointBreakoutErrorThreshold = value; 
            }
        }

        /// <summary>
        /// Отношения левой и правой частей канала на данных.
        /// </summary>
        public double ChannelError
        {
            private get { return m_dataContext.ChannelError; }
            set 
            { 
                if (value >= 0 && value <= 1)
                    m_dataContext.ChannelError = value; 
            }
        }

        /// <summary>
        /// Допустимая погрешность получаемых значений точек на цене.
        /// </summary>
        public double PointError
        {
            private get { return m_dataContext.PointError; }
            set 
            { 
                if (value >= 0 && value <= 1)
                    m_dataContext.PointError = value; 
            }
        }

        /// <summary>
        /// Получить контекст данных созданного шаблона.
        /// Только для чтения.
        /// </summary>
        public AprEntry GetDataContext { get { return m_dataContext; } } 

        /// <summary>
        /// Очистить все точки и линии конструктора шаблонов.
        /// </summary>
        public void Clear()
        {
            // удалить с конструктора ранее полученное
            G.Children.Clear();

            Upper.Clear();
            UpperSel.Clear();
            UpperLines.Clear();

            Lower.Clear();
            LowerSel.Clear();
            LowerLines.Clear();

            // YLines and YText are emptied before PaintGrid because it reuses existing entries,
            // and these were just removed from G.
            YLines.Clear();
            YText.Clear();

            // сначала нарисовать значения 100, 90, 80 и т.д. на фоне
            PaintGrid();
            // полигоны
            PolygonHigh = null;
            PolygonLow = null;
            // сброс флагов
            m_bTopDrawn = m_bBottomDrawn = false;
            // Listeners are told that both sides are undrawn again.
            if (null != OnTopPartDrawn)
                OnTopPartDrawn.Invoke(this, false);
            if (null != OnBottomPartDrawn)
                OnBottomPartDrawn.Invoke(this, false);
        }

        /// <summary>
        /// Сохранить шаблон в XML.
        /// </summary>
        /// <param name="elDesigner"> XML-представление. </param>
        /// <param name="xDoc"> XML-документ. </param>
        public void Save(XmlElement elDesigner, XmlDocument xDoc)
        {
            // Имя паттерна
            XmlElement elTitle = xDoc.CreateElement("Title");
            elDesigner.AppendChild(elTitle);
            elTitle.InnerText = Title;

            // Описание паттерна
            elDesigner.AppendChild(elTitle = xDoc.CreateElement("Notes"));
            elTitle.InnerText = Notes;

            // Максимум баров три разработки
            elDesigner.AppendChild(elTitle = xDoc.CreateElement("MaxBars"));
            elTitle.InnerText = MaxBars.ToString();

            // Минимум баров три разработки
            elDesigner.AppendChild(elTitle = xDoc.CreateElement("MinBars"));
            elTitle.InnerText = MinBars.ToString();

            // Порог fitness функции
            elDesigner.AppendChild(elTitle = xDoc.CreateElement("FitnessThreshold"));
            // Thresholds are formatted with the current culture here and parsed with it by Convert
            // in Load, so they round-trip under the same culture.
            elTitle.InnerText = FitnessThreshold.ToString();

            // Порог погрешности отклонения трендовых линий на цене
            elDesigner.AppendChild(elTitle = xDoc.CreateElement("BreakoutErrorThreshold"));
            elTitle.InnerText = BreakoutErrorThreshold.ToString();

            // Порог погрешности отклонения точки на цене от трендовой линии
            elDesigner.AppendChild(elTitle = xDoc.CreateElement("PointBreakoutErrorThreshold"));
            elTitle.InnerText = PointBreakoutErrorThreshold.ToString();

            // Допустимое отклонение длины канала по обе его стороны
            elDesigner.AppendChild(elTitle = xDoc.CreateElement("ChannelError"));
            elTitle.InnerText = ChannelError.ToString();

            // Допустимое отклонение точки для её принятия в канал
            elDesigner.AppendChild(elTitle = xDoc.CreateElement("PointError"));
            elTitle.InnerText = PointError.ToString();

            // Extents are taken before ScalePattern trims the lines, so the percentages below are
            // relative to the bounding box of both lines as drawn. The Min and Max calls throw
            // when either line has no vertices.
            double maxX = MaxX;
            double minX = MinX;
            double maxY = MaxY;
            double minY = MinY;

            // Trimming and the polygon rebuild also change the pattern shown on screen, not only
            // the saved data.
            ScalePattern();
            CreatePolygons(DrawingModeType.Lower);
            CreatePolygons(DrawingModeType.Upper);
            // Линии сопротивления и поддержки
            string sElName = "LogicalHigh";
            foreach (List<Point> FL in new[] { Upper, Lower })
            {
                elDesigner.AppendChild(elTitle = xDoc.CreateElement(sElName));

                foreach (Point p in FL)
                {
                    XmlElement elPoint = xDoc.CreateElement("Point");
                    elTitle.AppendChild(elPoint);

                    XmlElement elElement = xDoc.CreateElement("X");
                    double underscale = maxX - minX;
                    // Percent of the bounding box, truncated toward zero. With minX 0.2, maxX 0.8
                    // and p.X 0.5: 100 × 0.3 / 0.6 = 50.
                    elElement.InnerText = ((int)(100 * ((p.X - minX) / underscale))).ToString();
                    elPoint.AppendChild(elElement);

                    elElement = xDoc.CreateElement("Y");
                    underscale = maxY - minY;
                    // Y is flipped so that 100 is the top of the box. With minY 0.1, maxY 0.6 and
                    // p.Y 0.2: 100 × (1 − 0.1 / 0.5) = 80.
                    elElement.InnerText = ((int)(100 * (1 - (p.Y - minY) / underscale))).ToString();
                    elPoint.AppendChild(elElement);
                }

                // The first pass writes Upper under LogicalHigh and the second writes Lower under
                // LogicalLow.
                sElName = "LogicalLow";
            }

            sElName = "High";
            // Линии сопротивления и поддержки в пикселах
            foreach (List<Point> FL in new[] { Upper, Lower })
            {
                elDesigner.AppendChild(elTitle = xDoc.CreateElement(sElName));

                foreach (Point p in FL)
                {
                    XmlElement elPoint = xDoc.CreateElement("Point");
                    elTitle.AppendChild(elPoint);

                    XmlElement elElement = xDoc.CreateElement("X");
                    // Writes the stored fractions of width and height unchanged. Load reads these
                    // High and Low elements back and scales them with GetX and GetY.
                    elElement.InnerText = p.X.ToString();
                    elPoint.AppendChild(elElement);

                    elElement = xDoc.CreateElement("Y");
                    elElement.InnerText = p.Y.ToString();
                    elPoint.AppendChild(elElement);
                }

                sElName = "Low";
            }
        }

        /// <summary>
        /// Загрузить шаблон из XML.
        /// </summary>
        /// <param name="elDesigner"> XML-представление. </param>
        public void Load(XmlElement elDesigner)
        {
            try
            {
                if (elDesigner == null)
                {
                    MessageBox.Show("Got a missformated XML file.", "Error", MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }

                // Имя паттерна
                XmlElement elTitle = elDesigner["Title"];
                Title = elTitle != null ? elTitle.InnerText : "";

                // Описание паттерна
                elTitle = elDesigner["Notes"];
                Notes = elTitle != null ? elTitle.InnerText : "";

                // Максимум баров три разработки
                elTitle = elDesigner["MaxBars"];
                // Each value passes through its property setter, so a value outside the setter's
                // range keeps the current one rather than the default. Unparsable text throws into
                // the catch below, and fields already assigned keep their new values.
                MaxBars = Convert.ToInt32(elTitle != null ? elTitle.InnerText : "50");

                // Минимум баров три разработки
                elTitle = elDesigner["MinBars"];
                MinBars = Convert.ToInt32(elTitle != null ? elTitle.InnerText : "10");

                // Порог fitness функции
                elTitle = elDesigner["FitnessThreshold"];
                FitnessThreshold = Convert.ToDouble(elTitle != null ? elTitle.InnerText : "0.3");

                // Порог погрешности отклонения трендовых линий на цене
                elTitle = elDesigner["BreakoutErrorThreshold"];
                BreakoutErrorThreshold = Convert.ToDouble(elTitle != null ? elTitle.InnerText : "0.3");

                // Порог погрешности отклонения точки на цене от трендовой линии
                elTitle = elDesigner["PointBreakoutErrorThreshold"];
                PointBreakoutErrorThreshold = Convert.ToDouble(elTitle != null ? elTitle.InnerText : "0.25");

                // Допустимое отклонение длины канала по обе его стороны
                elTitle = elDesigner["ChannelError"];
                ChannelError = Convert.ToDouble(elTitle != null ? elTitle.InnerText : "0.3");

                // Допустимое отклонение точки для её принятия в канал
                elTitle = elDesigner["PointError"];
                PointError = Convert.ToDouble(elTitle != null ? elTitle.InnerText : "0.2");

                // снова нарисовать координатную сетку
                PaintGrid();

                // 0 - Posit (верх); 1 - Negat (низ)
                foreach (string s in new[] { "High", "Low" })
                {
                    // Only High and Low are read; LogicalHigh and LogicalLow are not used here.
                    var xLines = elDesigner[s];
                    if (xLines == null)
                        continue;

                    var Points = s == "High" ? Upper : Lower;
                    var PointsSel = s == "High" ? UpperSel : LowerSel;
                    var type = s == "High" ? DrawingModeType.Upper : DrawingModeType.Lower;

                    int index = 0;
                    foreach (XmlNode xPoint in xLines.ChildNodes)
                    {
                        XmlNode xEX = xPoint["X"];
                        XmlNode xEY = xPoint["Y"];

                        // A point without X or Y is skipped. index grows only for added points, so
                        // Tags stay equal to list positions.
                        if (xEX == null || xEY == null)
                            continue;

                        // Commas become dots before invariant parsing, so values written under
                        // either decimal separator read back.
                        var p = new Point(Convert.ToDouble(xEX.InnerText.Replace(',', '.'), CultureInfo.InvariantCulture), Convert.ToDouble(xEY.InnerText.Replace(',', '.'), CultureInfo.InvariantCulture));
                        // Points are appended to whatever Upper and Lower already hold.
                        Points.Add(p);

                        // Loaded vertices get drag handlers right away.
                        Ellipse el = CreateEllipse(GetX(p.X), GetY(p.Y), type);
                        el.MouseDown += SelEllipse_OnMouseDown;
                        el.MouseUp += SelEllipse_OnMouseUp;
                        el.MouseMove += SelEllipse_OnMouseMove;
                        el.Cursor = Cursors.Hand;
                        el.Tag = index++;
                        PointsSel.Add(el);
                    }

                    // создание линий
                    var lines = s == "High" ? UpperLines : LowerLines;
                    index = 0;
                    // Segment index joins points index and index + 1, giving Count − 1 segments,
                    // as PaintLines expects.
                    for (; index < Points.Count - 1; ++index)
                    {
                        Line l = CreateLine(GetX(Points[index].X), GetY(Points[index].Y), GetX(Points[index + 1].X), GetY(Points[index + 1].Y), type);
                        lines.Add(l);
                    }
                }

                // Both flags are set without raising OnTopPartDrawn or OnBottomPartDrawn. Polygons
                // are built only after this, since CreatePolygons skips a side whose flag is
                // false.
                m_bTopDrawn = m_bBottomDrawn = true;
                CreatePolygons(DrawingModeType.Lower);
                CreatePolygons(DrawingModeType.Upper);
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        #endregion

        #region Implementation

        /// <summary>
        /// Обменять значения параметров.
        /// </summary>
        /// <typeparam name="T"> Тип параметров. </typeparam>
        /// <param name="lhs"> Ссылка на параметр. </param>
        /// <param name="rhs"> Ссылка на параметр. </param>
        private static void Swap<T>(ref T lhs, ref T rhs)
        {
            T temp = lhs;
            lhs = rhs;
            rhs = temp;
        }

        /// <summary>
        /// Подготовиться к рисованию линии.
        /// </summary>
        private void StartDraw()
        {
            startX = startY = 0;
            CurrentLine = null;
        }

        /// <summary>
        /// Получить наклон линии.
        /// </summary>
        /// <param name="X1"> X точки начала. </param>
        /// <param name="X2"> X точки конца. </param>
        /// <param name="Y1"> Y точки начала. </param>
        /// <param name="Y2"> Y точки конца. </param>
        /// <returns> Угол наклона. </returns>
        private static int GetAngle(double X1, double X2, double Y1, double Y2)
        {
            // гарантированы положительные числа
            if (X1 < X2)
                Swap(ref X1, ref X2);
            if (Y1 < Y2)
                Swap(ref Y1, ref Y2);
            // After the swaps both differences are non-negative, so the angle is unsigned, from 0
            // to 89, whatever the drawing direction. The 0.01 keeps a vertical segment from
            // dividing by zero. For example, dx 0 and dy 100 give about 89.99°, truncated to 89;
            // dx 100 and dy 100 give about 44.997°, truncated to 44.
            return (int)(Math.Atan((Y1 - Y2) / (X1 - X2 + 0.01)) * 180 / Math.PI);
        }

        /// <summary>
        /// Получить минимум по игрику.
        /// </summary>
        private double MinY
        {
            get { return (new[] { Upper.Min(p => p.Y), Lower.Min(p => p.Y) }).Min(); }
        }

        /// <summary>
        /// Получить максимум по игрику.
        /// </summary>
        private double MaxY
        {
            get { return (new[] { Upper.Max(p => p.Y), Lower.Max(p => p.Y) }).Max(); }
        }

        /// <summary>
        /// Получить минимум по иксу.
        /// </summary>
        private double MinX
        {
            get { return (new[] { Upper.Min(p => p.X), Lower.Min(p => p.X) }).Min(); }
        }

        /// <summary>
        /// Получить максимум по иксу.
        /// </summary>
        private double MaxX
        {
            get { return (new[] { Upper.Max(p => p.X), Lower.Max(p => p.X) }).Max(); }
        }

        /// <summary>
        /// Нижняя граница нарисована.
        /// </summary>
        public bool BottomDrawn { get { return m_bBottomDrawn; } }

        /// <summary>
        /// Верхняя граница нарисована.
        /// </summary>
        public bool TopDrawn { get { return m_bTopDrawn; } }


        /// <summary>
        /// Получить координату по ширине элемента координатной сетки.
        /// </summary>
        /// <param name="X"> X координата на конструкторе шаблонов. </param>
        /// <returns> Доля ширины конструктора шаблонов. </returns>
        private double GetPctX(double X) { return X / ActualWidth; }

        /// <summary>
        /// Получить координату по высоте элемента координатной сетки. 
        /// </summary>
        /// <param name="Y"> Y координата на конструкторе шаблонов. </param>
        /// <returns> Доля высоты конструктора шаблонов. </returns>
        private double GetPctY(double Y) { return Y / ActualHeight; }

        /// <summary>
        /// Обратное GetPctX.
        /// </summary>
        /// <param name="Pct"> X часть шаблона. </param>
        /// <returns> X координата относительно ширины конструктора. </returns>
        private double GetX(double Pct) { return Pct * ActualWidth; }
        
        /// <summary>
        /// Обратное GetPctY;
        /// </summary>
        /// <param name="Pct"> Y часть шаблона. </param>
        /// <returns> Y координата относительно высоты конструктора. </returns>
        private double GetY(double Pct) { return Pct * ActualHeight; }

        /// <summary>
        /// Сохранить неотмасштабированную точку.
        /// Пользователь мог растянуть конструктор шаблонов.
        /// </summary>
        /// <param name="X"> Координата на конструкторе шаблонов. </param>
        /// <param name="Y"> Координата к конструкторе шаблонов. </param>
        private void SavePoint(double X, double Y)
        {
            // Stores fractions of the current ActualWidth and ActualHeight, so vertices keep their
            // relative place when the control is resized. Nothing is stored in None mode.
            switch (m_drawingMode)
            {
                case DrawingModeType.Lower:
                    Lower.Add(new Point(GetPctX(X), GetPctY(Y)));
                    // The draft line from the previous vertex becomes the segment ending at this
                    // vertex. The first vertex of a stroke has no draft line, which keeps segments
                    // at one fewer than vertices.
                    if (null != CurrentLine)
                        LowerLines.Add(CurrentLine);
                    break;
                case DrawingModeType.Upper:
                    Upper.Add(new Point(GetPctX(X), GetPctY(Y)));
                    if (null != CurrentLine)
                        UpperLines.Add(CurrentLine);
                    break;
            }
        }

        /// <summary>
        /// Выдать фэйдовую кисть.
        /// </summary>
        /// <param name="lColorStartFill"> Начальный цвет. </param>
        /// <param name="lColorEndFill"> Конечный цвет. </param>
        /// <returns> Фэйдовую кисть. </returns>
        public static RadialGradientBrush CreateFadeRadialBrush(Color lColorStartFill, Color lColorEndFill)
        {
            RadialGradientBrush objBrush = new RadialGradientBrush();
            GradientStop objStop = new GradientStop { Color = lColorStartFill, Offset = 0 };
            objBrush.GradientStops.Add(objStop);
            GradientStop objStop2 = new GradientStop { Color = lColorEndFill, Offset = 1 };
            objBrush.GradientStops.Add(objStop2);
            return objBrush;
        }

        /// <summary>
        /// Вычислить пересечение двух находящихся в метрике пикселов линий.
        /// </summary>
        /// <param name="x1"> X первой линии. </param>
        /// <param name="y1"> Y первой линии. </param>
        /// <param name="x2"> X первой линии. </param>
        /// <param name="y2"> Y первой линии. </param>
        /// <param name="x3"> X второй линии. </param>
        /// <param name="y3"> Y второй линии. </param>
        /// <param name="x4"> X второй линии. </param>
        /// <param name="y4"> Y второй линии. </param>
        private static bool HasIntersection(
            double x1,
            double y1,
            double x2,
            double y2,
            double x3,
            double y3,
            double x4,
            double y4)
        {
            // Bounding boxes are rejected first. This also settles collinear segments, which give
            // zeros in the sign tests below.
            if (Math.Max(x1, x2) < Math.Min(x3, x4) || 
                 Math.Max(x3, x4) < Math.Min(x1, x2) || 
                 Math.Max(y1, y2) < Math.Min(y3, y4) || 
                 Math.Max(y3, y4) < Math.Min(y1, y2))
                return false;

            // z1 and z2 are cross products showing which side of segment 3–4 each end of segment
            // 1–2 lies on; the same sign means both ends are on one side. Any unit works if both
            // segments use it.
            double z1 = (x4 - x3) * (y1 - y3) - (x1 - x3) * (y4 - y3);
            double z2 = (x4 - x3) * (y2 - y3) - (x2 - x3) * (y4 - y3);
            if (z1 * z2 > 0)
                return false;

            double z3 = (x2 - x1) * (y3 - y1) - (x3 - x1) * (y2 - y1);
            double z4 = (x2 - x1) * (y4 - y1) - (x4 - x1) * (y2 - y1);
            // Zero counts, so segments touching at an endpoint intersect. For (0,0)–(2,2) against
            // (0,2)–(2,0): z1 = −4, z2 = 4, z3 = 4, z4 = −4, both products are −16, and the result
            // is true.
            return z3 * z4 <= 0;
        }

        /// <summary>
        /// Нарисовать координатную сетку с пометками процентов.
        /// </summary>
        private void PaintGrid()
        {
            // 9 горизонтальных линий соответствующих процентам
            double y = ActualHeight / YSteps;
            // Existing lines and labels are reused and only repositioned, so this can run on every
            // resize without adding children. With ActualHeight 500, the nine lines sit at 50,
            // 100, … 450.
            double dy = 0;
            int i = 0;

            for (; i < YSteps - 1; ++i)
            {
                dy += y;
                // линия существует?
                Line yLine;
                if (i < YLines.Count)
                    yLine = YLines[i];
                else
                {
                    // создать и добавить
                    yLine = new Line
                        {
                            Stroke = new SolidColorBrush(Colors.Silver),
                            StrokeThickness = 1
                        };
                    G.Children.Add(yLine);
                    YLines.Add(yLine);
                }

                // нарисовать
                yLine.X1 = 0; yLine.Y1 = yLine.Y2 = dy; yLine.X2 = ActualWidth;
            }

            // десять точкек
            dy = 0;
            // There are ten labels, one more than lines. i = −1 gives "100%" at top 0, and i = 8
            // gives "10%" at 450 for a height of 500.
            for (i = -1; i < YSteps - 1; ++i) 
            {
                TextBlock YTextBlock;
                if (i + 1 < YText.Count)
                    YTextBlock = YText[i + 1];
                else
                {
                    // Text is set only on creation; it depends only on the label's position, so a
                    // reused label keeps the right text.
                    YTextBlock = new TextBlock() { Text = (100 - (i + 1) * YSteps) + "%" };
                    G.Children.Add(YTextBlock);
                    YText.Add(YTextBlock);
                }
                YTextBlock.SetValue(Canvas.TopProperty, dy);
                YTextBlock.SetValue(Canvas.LeftProperty, ActualWidth - 30);
                dy += y;
            }
        }

        /// <summary>
        /// Перемасштабировать линии при растягивании конструктора.
        /// </summary>
        private void PaintLines()
        {
            // Верхняя граница
            int i = 0;
            // Relies on segment i joining vertex i and i + 1 and on one ellipse per vertex. The
            // loop places every ellipse except the last.
            for (; i < Upper.Count - 1; ++i)
            {
                UpperLines[i].X1 = GetX(Upper[i].X);
                UpperLines[i].Y1 = GetY(Upper[i].Y);

                UpperLines[i].X2 = GetX(Upper[i + 1].X);
                UpperLines[i].Y2 = GetY(Upper[i + 1].Y);

                UpperSel[i].SetValue(Canvas.LeftProperty, GetX(Upper[i].X) - SelSize);
                UpperSel[i].SetValue(Canvas.TopProperty, GetY(Upper[i].Y) - SelSize);
            }

            // i equals Count − 1 here, the last vertex. The Count check skips an empty line.
            if (UpperSel.Count > 0)
            {
                UpperSel[i].SetValue(Canvas.LeftProperty, GetX(Upper[i].X) - SelSize);
                UpperSel[i].SetValue(Canvas.TopProperty, GetY(Upper[i].Y) - SelSize);
            }

            // Нижняя граница
            i = 0;
            for (; i < Lower.Count - 1; ++i)
            {
                LowerLines[i].X1 = GetX(Lower[i].X);
                LowerLines[i].Y1 = GetY(Lower[i].Y);

                LowerLines[i].X2 = GetX(Lower[i + 1].X);
                LowerLines[i].Y2 = GetY(Lower[i + 1].Y);

                LowerSel[i].SetValue(Canvas.LeftProperty, GetX(Lower[i].X) - SelSize);
                LowerSel[i].SetValue(Canvas.TopProperty, GetY(Lower[i].Y) - SelSize);
            }

            if (LowerSel.Count > 0)
            {
                LowerSel[i].SetValue(Canvas.LeftProperty, GetX(Lower[i].X) - SelSize);
                LowerSel[i].SetValue(Canvas.TopProperty, GetY(Lower[i].Y) - SelSize);
            }
        }

        /// <summary>
        /// Скорректировать гриффин-графический паттерн под данные.
        /// </summary>
        private void ScalePattern()
        {
            // Trims both lines to a shared X range. Each line loses the part that runs past the
            // other line's right end, then the part before the other line's left end. Both lists
            // must be non-empty, and the Lines and Sel lists must be aligned with them the way
            // PaintLines expects.
            double wCoeff, wBias;

            // выставить X правой части нижней линии по X правой вершиной верхней границы
            double tmpX = Upper[Upper.Count - 1].X;

            int i = 0;
            for (; i < Lower.Count - 1; ++i)
            {
                // This fires only for a segment that strictly straddles tmpX. A vertex lying
                // exactly at tmpX, or a line that ends before it, is left as is, and only the
                // first straddling segment is handled.
                if (Lower[i].X < tmpX && Lower[i + 1].X > tmpX)
                {
                    wCoeff = (Lower[i].Y - Lower[i + 1].Y) / (Lower[i].X - Lower[i + 1].X);
                    wBias = Lower[i].Y - (wCoeff) * Lower[i].X;
                    Lower[i + 1] = new Point(Upper[Upper.Count - 1].X, wCoeff * tmpX + wBias);

                    // Vertices after the moved one are dropped together with their ellipses and
                    // segments, so the three lists keep one segment per adjacent pair of vertices.
                    Lower.RemoveRange(i + 2, Lower.Count - (i + 2));
                    LowerSel[i + 1].SetValue(Canvas.LeftProperty, GetX(Lower[i + 1].X) - SelSize);
                    LowerSel[i + 1].SetValue(Canvas.TopProperty, GetY(Lower[i + 1].Y) - SelSize);
                    for (int j = i + 2; j < LowerSel.Count; ++j ) 
                        G.Children.Remove(LowerSel[j]);
                    LowerSel.RemoveRange(i + 2, LowerSel.Count - (i + 2));

                    for (int j = i + 1; j < LowerLines.Count; ++j)
                        G.Children.Remove(LowerLines[j]);
                    LowerLines.RemoveRange(i + 1, LowerLines.Count - (i + 1));
                    LowerLines[i].X2 = GetX(Lower[i + 1].X);
                    LowerLines[i].Y2 = GetY(Lower[i + 1].Y);

                    break;
                }
            }

            // This is read after the lower trim, so the upper line is cut against a lower end that
            // may have just moved.
            tmpX = Lower[Lower.Count - 1].X;
            
            i = 0;
            for (; i < Upper.Count - 1; ++i)
            {
                if (Upper[i].X < tmpX && Upper[i + 1].X > tmpX)
                {
                    wCoeff = (Upper[i].Y - Upper[i + 1].Y) / (Upper[i].X - Upper[i + 1].X);
                    wBias = Upper[i].Y - wCoeff * Upper[i].X;
                    Upper[i + 1] = new Point(Lower[Lower.Count - 1].X, wCoeff * tmpX + wBias);
                    
                    Upper.RemoveRange(i + 2, Upper.Count - (i + 2));
                    UpperSel[i + 1].SetValue(Canvas.LeftProperty, GetX(Upper[i + 1].X) - SelSize);
                    UpperSel[i + 1].SetValue(Canvas.TopProperty, GetY(Upper[i + 1].Y) - SelSize);
                    for (int j = i + 2; j < UpperSel.Count; ++j)
                        G.Children.Remove(UpperSel[j]);
                    UpperSel.RemoveRange(i + 2, UpperSel.Count - (i + 2));

                    for (int j = i + 1; j < UpperLines.Count; ++j)
                        G.Children.Remove(UpperLines[j]);
                    UpperLines.RemoveRange(i + 1, UpperLines.Count - (i + 1));
                    UpperLines[i].X2 = GetX(Upper[i + 1].X);
                    UpperLines[i].Y2 = GetY(Upper[i + 1].Y);
                    break;
                }
            }

            // выставить X левой части нижней линии по X левой вершиной верхней границы
            i = 0;
            // The same trimming on the left side. The first lower segment straddling the upper
            // line's first X gets its left vertex moved onto that X, and everything before it is
            // removed.
            for (; i < Lower.Count - 1; i++)
            {
                if (Lower[i].X < Upper[0].X &&
                    Lower[i + 1].X > Upper[0].X)
                {
                    wCoeff = (Lower[i].Y - Lower[i + 1].Y) / (Lower[i].X - Lower[i + 1].X);
                    wBias = Lower[i].Y - wCoeff * Lower[i].X;
                    Lower[i] = new Point(Upper[0].X, wCoeff * Upper[0].X + wBias);
                    
                    Lower.RemoveRange(0, i);
                    // LowerSel still holds the ellipses about to be removed, so index i is the
                    // survivor that becomes index 0 after RemoveRange.
                    LowerSel[i].SetValue(Canvas.LeftProperty, GetX(Lower[0].X) - SelSize);
                    LowerSel[i].SetValue(Canvas.TopProperty, GetY(Lower[0].Y) - SelSize);
                    for (int j = 0; j < i; ++j)
                        G.Children.Remove(LowerSel[j]);
                    LowerSel.RemoveRange(0, i);

                    for (int j = 0; j < i; ++j)
                        G.Children.Remove(LowerLines[j]);
                    LowerLines.RemoveRange(0, i);
                    LowerLines[0].X1 = GetX(Lower[0].X);
                    LowerLines[0].Y1 = GetY(Lower[0].Y);
                    
                    break;
                }
            }

            // выставить X левой части верхней линии по X левой вершиной нижней границы
            i = 0;
            // This uses Lower[0] as updated by the previous step.
            for (; i < Upper.Count - 1; ++i)
            {
                if (Upper[i].X < Lower[0].X &&
                    Upper[i + 1].X > Lower[0].X)
                {
                    wCoeff = (Upper[i].Y - Upper[i + 1].Y) / (Upper[i].X - Upper[i + 1].X);
                    wBias = Upper[i].Y - wCoeff * Upper[i].X;
                    Upper[i] = new Point(Lower[0].X, wCoeff * Lower[0].X + wBias);
                    
                    Upper.RemoveRange(0, i);
                    UpperSel[i].SetValue(Canvas.LeftProperty, GetX(Upper[0].X) - SelSize);
                    UpperSel[i].SetValue(Canvas.TopProperty, GetY(Upper[0].Y) - SelSize);
                    for (int j = 0; j < i; ++j)
                        G.Children.Remove(UpperSel[j]);
                    UpperSel.RemoveRange(0, i);

                    for (int j = 0; j < i; ++j)
                        G.Children.Remove(UpperLines[j]);
                    UpperLines.RemoveRange(0, i);
                    UpperLines[0].X1 = GetX(Upper[0].X);
                    UpperLines[0].Y1 = GetY(Upper[0].Y);

                    break;
                }
            }

            // перенумеровать
            i = 0;
            // Tags are read back as SelIndex when a vertex is pressed, so they must equal list
            // positions after the removals above.
            for (; i < UpperSel.Count; ++i)
                UpperSel[i].Tag = i;
            i = 0;
            for (; i < LowerSel.Count; ++i)
                LowerSel[i].Tag = i;
        }

        /// <summary>
        /// Создать полигон для отображения закрашенной области.
        /// </summary>
        /// <param name="drawingMode"> Тип полигона. </param>
        private void CreatePolygons(DrawingModeType drawingMode)
        {
            // The old polygon is removed first, so each side has at most one. With the flag set,
            // Lower must hold at least one vertex.
            if (drawingMode == DrawingModeType.Lower)
            {
                // сброс
                if (null != PolygonLow)
                {
                    G.Children.Remove(PolygonLow);
                    PolygonLow = null;
                }
                // создание
                if (m_bBottomDrawn)
                {
                    // The outline drops from the first vertex to the bottom edge, follows the
                    // line, and returns to the bottom, filling the area under the support line.
                    var pnts = new PointCollection { new Point(GetX(Lower[0].X), ActualHeight) };
                    foreach (var p in Lower) pnts.Add(new Point(GetX(p.X), GetY(p.Y)));
                    pnts.Add(new Point(GetX(Lower[Lower.Count - 1].X), ActualHeight));
                    PolygonLow = new Polygon
                        {
                            Fill = Brushes.Green,
                            Opacity = 0.1,
                            Points = pnts
                        };
                    G.Children.Add(PolygonLow);
                }
            }

            // тоже самое, копируется аккуратно
            if (drawingMode == DrawingModeType.Upper)
            {
                if (null != PolygonHigh)
                {
                    G.Children.Remove(PolygonHigh);
                    PolygonHigh = null;
                }
                if (m_bTopDrawn)
                {
                    // The same for resistance, closed against the top edge.
                    var pnts = new PointCollection { new Point(GetX(Upper[0].X), 0) };
                    foreach (var p in Upper) pnts.Add(new Point(GetX(p.X), GetY(p.Y)));
                    pnts.Add(new Point(GetX(Upper[Upper.Count - 1].X), 0));
                    PolygonHigh = new Polygon
                        {
                            Fill = Brushes.Red,
                            Opacity = 0.1,
                            Points = pnts
                        };
                    G.Children.Add(PolygonHigh);
                }
            }
        }

        /// <summary>
        /// Визуально отобразить изменение.
        /// </summary>
        /// <param name="X"> Координата точки. </param>
        /// <param name="Y"> Координата точки. </param>
        /// <param name="drawingMode"> Тип создаваемого элемента. </param>
        private Ellipse CreateEllipse(double X, double Y, DrawingModeType drawingMode)
        {
            var el = new Ellipse
                {
                    Width = SelSize * 2,
                    Height = SelSize * 2,
                    Stroke = Brushes.Transparent,
                    Fill = CreateFadeRadialBrush(Colors.White, drawingMode == DrawingModeType.Lower ? Colors.Green : Colors.Red)
                };
            // Offset by SelSize so the 10×10 ellipse is centred on the vertex.
            el.SetValue(Canvas.LeftProperty, X - SelSize);
            el.SetValue(Canvas.TopProperty, Y - SelSize);
            // Keeps handles above lines and polygons, which use the default ZIndex, so the handles
            // stay clickable.
            el.SetValue(Canvas.ZIndexProperty, 5);
            G.Children.Add(el);
            return el;
        }

        /// <summary>
        /// Визуально отобразить изменение.
        /// </summary>
        /// <param name="X1"> Начальная точка, координата. </param>
        /// <param name="Y1"> Начальная точка, координата. </param>
        /// <param name="X2"> Конечная точка, координата. </param>
        /// <param name="Y2"> Конечная точка, координата. </param>
        /// <param name="drawingMode"> Тип создаваемого элемента. </param>
        private Line CreateLine(double X1, double Y1, double X2, double Y2, DrawingModeType drawingMode)
        {
            var l = new Line
                {
                    X1 = X1,
                    X2 = X2,
                    Y1 = Y1,
                    Y2 = Y2,
                    Stroke = (drawingMode == DrawingModeType.Lower) ? Brushes.Green : Brushes.Red,
                    StrokeThickness = 2
                };
            G.Children.Add(l);
            return l;
        }

        /// <summary>
        /// Пользователь закончил провоцировать событие MouseUp над конструктором шаблонов.
        /// </summary>
        /// <param name="sender"> Конструктор шаблонов. </param>
        /// <param name="e"> Параметры события. </param>
        private void UserControl_MouseUp(object sender, MouseButtonEventArgs e)
        {
            if (DrawingModeType.None == m_drawingMode)
                return;

            Point p = e.GetPosition(G);
            // Checked only for the first vertex of a stroke. A vertical segment from the click
            // down to the bottom edge, in pixels, must not cross any resistance segment; if it
            // does, the start lies above that line.
            if (m_drawingMode == DrawingModeType.Lower && Lower.Count == 0)
            {
                var p2 = new Point(p.X, ActualHeight);
                foreach (Line l in UpperLines)
                {
                    if (HasIntersection(l.X1, l.Y1, l.X2, l.Y2, p.X, p.Y, p2.X, p2.Y))
                    {
                        MessageBox.Show( "Initial point for bottom line can't be above high border.", "Error",MessageBoxButton.OK, MessageBoxImage.Error);
                        return;
                    }
                }
            }
            else if (m_drawingMode == DrawingModeType.Upper && Upper.Count == 0)
            {
                // The mirror check for resistance, with the segment going up to the top edge.
                var p2 = new Point(p.X, 0);
                foreach (Line l in LowerLines)
                {
                    if (HasIntersection(l.X1, l.Y1, l.X2, l.Y2, p.X, p.Y, p2.X, p2.Y))
                    {
                        MessageBox.Show( "Initial point for top line can't be below low border.", "Error",MessageBoxButton.OK, MessageBoxImage.Error);
                        return;
                    }
                }
            }

            startX = p.X;
            startY = p.Y;

            SavePoint(startX, startY);

            // новая линия-черновик
            CurrentLine = CreateLine(startX, startY, startX, startY, m_drawingMode);
            // The new draft line starts at this vertex with zero length. Mouse moves stretch it,
            // and the next click turns it into a segment through SavePoint.
            Ellipse l1 = CreateEllipse(p.X, p.Y, m_drawingMode);
            switch (m_drawingMode)
            {
                case DrawingModeType.Upper:
                    // Tag is the index the vertex has just been given in its point list.
                    l1.Tag = UpperSel.Count;
                    UpperSel.Add(l1);
                    break;
                case DrawingModeType.Lower:
                    l1.Tag = LowerSel.Count;
                    LowerSel.Add(l1);
                    break;
            }

            // A left click adds a vertex and continues the line; a right click adds this last
            // vertex and finishes it.
            if (e.ChangedButton != MouseButton.Right)
                return;

            switch (m_drawingMode )
            {
                case DrawingModeType.Lower:
                    // CreatePolygons checks this flag before drawing the side.
                    m_bBottomDrawn = true;
                    if (null != OnBottomPartDrawn)
                        OnBottomPartDrawn.Invoke(this, true);
                    break;
                case DrawingModeType.Upper:
                    m_bTopDrawn = true;
                    if (null != OnTopPartDrawn)
                        OnTopPartDrawn.Invoke(this, true);
                    break;
            }

            // нарисован новый полигон/оверлей для границы
            CreatePolygons(m_drawingMode);

            // сброс
            DrawingMode = DrawingModeType.None;
            // The None setter returns before StartDraw, so the stroke state is cleared here.
            startX = startY = 0;
            CurrentLine = null;
            Cursor = Cursors.Arrow;

            // Drawn vertices get drag handlers only once both lines are finished.
            if (!BottomDrawn || !TopDrawn)
                return;

            // при таком окончании линии надо обработать события со всех вершин
            foreach (Ellipse e1 in UpperSel)
            {
                e1.Cursor = Cursors.Hand;
                e1.MouseDown += SelEllipse_OnMouseDown;
                e1.MouseMove += SelEllipse_OnMouseMove;
                e1.MouseUp += SelEllipse_OnMouseUp;
            }
            foreach (Ellipse e1 in LowerSel)
            {
                e1.Cursor = Cursors.Hand;
                e1.MouseDown += SelEllipse_OnMouseDown;
                e1.MouseMove += SelEllipse_OnMouseMove;
                e1.MouseUp += SelEllipse_OnMouseUp;
            }
        }

        /// <summary>
        /// Пользователь отпустил кнопку над одной из выбранных вершин линии.
        /// </summary>
        /// <param name="sender"> Вершина. </param>
        /// <param name="e"> Параметры события. </param>
        private void SelEllipse_OnMouseUp(object sender, MouseButtonEventArgs e)
        {
            // закончить перемещать точку над конструктором шаблонов
            var el = (Ellipse)sender;
            Point p = e.GetPosition(G);

            if (!SelMoveStarted)
                return;

            SelMoveStarted = false;
           
            // Next, the last accepted position is stored as fractions into the list chosen at press
            // time. PaintLines then places lines and ellipses from the stored values, replacing
            // the pixel positions set while dragging.
            el.ReleaseMouseCapture();

            // обновить координаты точек в пикселах
            SelPoints[SelIndex] = new Point(GetPctX(SelStartPos.X), GetPctY(SelStartPos.Y));
            // перерисовать заливку
            CreatePolygons(DrawingModeType.Lower);
            CreatePolygons(DrawingModeType.Upper);
            // перерисовать координатную сетку
            PaintGrid();
            // перерисовать линии
            PaintLines();
        }

        /// <summary>
        /// Пользователь передвигает курсором над одной из выбранных вершин линии.
        /// </summary>
        /// <param name="sender"> Вершина. </param>
        /// <param name="e"> Параметры события. </param>
        private void SelEllipse_OnMouseMove(object sender, MouseEventArgs e)
        {
            // Only moves that follow a press on a vertex are handled.
            if (!SelMoveStarted)
                return;

            // переместить точку
            var p = e.GetPosition(G);
            // A vertex stays between its neighbours' X positions. The first and last vertices are
            // bounded by the limits set at press time.
            var el = (Ellipse)sender;

            // не может уходить дальше от линий с обеих сторон и вправо и влево!
            if (p.X < SelMinX || p.X > SelMaxX)
                return;

            // Only the segment from SelStartCheck to the pointer is tested against the other line,
            // in pixels.
            foreach (Line l in SelLinesDoNotCross)
            {
                if (HasIntersection(l.X1, l.Y1, l.X2, l.Y2, SelStartCheck.X, SelStartCheck.Y, p.X, p.Y))
                    return;
            }

            // The neighbour segments share the moving vertex: it is the end of the left one and
            // the start of the right one.
            if (null != SelLeftLine)
            {
                SelLeftLine.X2 = p.X;
                SelLeftLine.Y2 = p.Y;
            }
            if (null != SelRightLine)
            {
                SelRightLine.X1 = p.X;
                SelRightLine.Y1 = p.Y;
            }
            // The ellipse moves by the delta since the last accepted position, so it keeps the
            // offset from the pointer it had at the press.
            el.SetValue(Canvas.LeftProperty,
                        (double) el.GetValue(Canvas.LeftProperty) - (SelStartPos.X - p.X));
            el.SetValue(Canvas.TopProperty,
                        (double) el.GetValue(Canvas.TopProperty) - (SelStartPos.Y - p.Y));
            // This is updated only after a move is accepted, so rejected positions do not feed the
            // next delta.
            SelStartPos = new Point(p.X, p.Y);
        }

        /// <summary>
        /// Пользователь нажал кнопку над одной из выбранных вершин линии.
        /// </summary>
        /// <param name="sender"> Вершина. </param>
        /// <param name="e"> Параметры события. </param>
        private void SelEllipse_OnMouseDown(object sender, MouseButtonEventArgs e)
        {
            var el = (Ellipse)sender;
            bool flag = false;
            // Tag holds the vertex's index in its list, as set by Load, UserControl_MouseUp and
            // ScalePattern.
            SelIndex = (int)el.Tag;
            SelStartPos = e.GetPosition(G);
            // (0,0) stays as the anchor when the vertex has no neighbour segments.
            SelStartCheck = new Point(0, 0);

            foreach (Ellipse e1 in UpperSel)
            {
                if (e1 != el)
                    continue;
                flag = true;
                SelPoints = Upper;
                SelLinesDoNotCross = LowerLines;
                // Limits come from the neighbours' pixel X. The first vertex is held SelSize from
                // the left edge.
                SelMinX = SelIndex == 0 ? SelSize : GetX(Upper[SelIndex - 1].X);
                SelMaxX = SelIndex == Upper.Count - 1 ? Width - SelSize : GetX(Upper[SelIndex + 1].X);
                SelLeftLine  = SelIndex == 0 ? null : UpperLines[SelIndex - 1];
                // The last vertex has an index equal to the segment count, so it has no right
                // segment.
                SelRightLine = SelIndex == UpperLines.Count ? null : UpperLines[SelIndex];
            }

            if (!flag)
            {
                foreach (Ellipse e1 in LowerSel)
                {
                    if (e1 != el)
                        continue;
                    flag = true;
                    SelPoints = Lower;
                    SelLinesDoNotCross = UpperLines;
                    SelMinX = SelIndex == 0 ? SelSize : GetX(Lower[SelIndex - 1].X);
                    SelMaxX = SelIndex == Lower.Count - 1 ? Width - SelSize : GetX(Lower[SelIndex + 1].X);
                    SelLeftLine  = SelIndex == 0 ? null : LowerLines[SelIndex - 1];
                    SelRightLine = SelIndex == LowerLines.Count ? null : LowerLines[SelIndex];
                }
            }

            if (!flag)
                return;

            // The anchor is the left neighbour, or the right neighbour for the first vertex. The
            // segment from the anchor to the pointer is what must not cross the other line.
            if (null != SelLeftLine)
                SelStartCheck = new Point(SelLeftLine.X1, SelLeftLine.Y1);
            if (null != SelRightLine && SelLeftLine == null)
                SelStartCheck = new Point(SelRightLine.X2, SelRightLine.Y2);

            // Capture keeps moves and the release reaching this ellipse while the pointer is
            // outside it.
            el.CaptureMouse();
            SelMoveStarted = true;
        }

        /// <summary>
        /// Пользователь занимается перемещением котнрола моушенным пальцем.
        /// </summary>
        /// <param name="sender"> Конструктор шаблонов. </param>
        /// <param name="e"> Параметры события. </param>
        private void UserControl_MouseMove(object sender, MouseEventArgs e)
        {
            if (m_drawingMode == DrawingModeType.None)
                return;
            // startX and startY are zeroed by StartDraw, so zero means no vertex has been placed
            // in this stroke yet.
            if (m_drawingMode == DrawingModeType.None || startX == 0 || startY == 0 || CurrentLine == null)
                return;


            // The draft line may only extend to the right of its start.
            Point p = e.GetPosition(G);

            // линия идёт исключительно вправо
            if (p.X < CurrentLine.X1)
                return;

            // не может пересекать линию с другой стороны
            double pctX = GetPctX(p.X);
            // Point lists hold fractions, so the draft segment is converted to fractions before it
            // is tested against the other line.
            double pctY = GetPctY(p.Y);
            switch (m_drawingMode)
            {
                case DrawingModeType.Upper:
                    for (int i = 0; i < Lower.Count - 1; i++)
                    {
                        if (HasIntersection(Lower[i].X, Lower[i].Y, Lower[i + 1].X, Lower[i + 1].Y,
                                            GetPctX(CurrentLine.X1), GetPctY(CurrentLine.Y1), pctX, pctY ))
                            return;
                    }
                    break;
                case DrawingModeType.Lower:
                    for (int i = 0; i < Upper.Count - 1; i++)
                    {
                        if (HasIntersection(Upper[i].X, Upper[i].Y, Upper[i + 1].X, Upper[i + 1].Y,
                                            GetPctX(CurrentLine.X1), GetPctY(CurrentLine.Y1), pctX, pctY ))
                            return;
                    }
                    break;
            }

            // A rejected move leaves the draft line at its last valid end.
            CurrentLine.X2 = p.X;
            CurrentLine.Y2 = p.Y;

            // GetAngle takes both X values first, then both Y values.
            if (null != OnAngleChanged)
                OnAngleChanged.Invoke(this, GetAngle(CurrentLine.X1, p.X, CurrentLine.Y1, p.Y));
        }

        /// <summary>
        /// Пользователь растянул конструктор шаблонов.
        /// </summary>
        /// <param name="sender"> Конструктор шаблонов. </param>
        /// <param name="e"> Параметры события. </param>
        private void G_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            // перерисовать линии и точки
            CreatePolygons(DrawingModeType.Lower);
            // Stored points are fractions, so a resize only rescales: polygons, grid and lines are
            // rebuilt or repositioned from the new size.
            CreatePolygons(DrawingModeType.Upper);

            // перерисовать координатную сетку
            PaintGrid();

            // перерисовать линии
            PaintLines();
        }

        #endregion
    }
}

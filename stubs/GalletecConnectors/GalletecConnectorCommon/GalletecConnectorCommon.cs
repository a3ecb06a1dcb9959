// Stand-in for GalletecConnectorCommon.dll, the common part of the connector controls that
// 014_PinAssignment shows (outside code that can't be had): the pin and group types and a base
// control that keeps the pins of one connector and draws them, on screen and into a PDF. Only the
// members the program calls, written from its callers.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using PdfSharp.Drawing;

namespace CYNOTEC.Controls
{
    public enum GroupType { Input, Output, InOut, General, Unused, Counter, Interrupt }

    public interface IConnectorPin
    {
        string PinName { get; }
        string DisplayPinNr { get; }
        string PinDescription { get; }
        Color ActiveColor { get; }
        /// <summary>1 lights the pin, 0 darkens it.</summary>
        int PinValue { get; set; }
    }

    public interface IConnector
    {
        string BoardName { get; set; }
        string ConnectorName { get; set; }
        string Designator { get; set; }
        string[] Remarks { get; set; }
        PinGroupCollection PinGroups { get; }
        void SetPinsValue(int value);
        void DrawPdfConnector(XGraphics gfx, XRect rect);
    }

    /// <summary>A named group of pins with the colours its pins show when lit and when dark.</summary>
    public class PinGroup
    {
        private readonly IConnectorPin[] _pins;

        public PinGroup(string groupName, string description, GroupType groupType, int pinCount)
        {
            GroupName = groupName;
            Description = description;
            _pins = new IConnectorPin[pinCount];
        }

        public string GroupName { get; }
        public string Description { get; }
        public int PinCount => _pins.Length;
        public Color ActiveColor { get; set; } = Color.Black;
        public Color InactiveColor { get; set; } = Color.White;

        public IConnectorPin this[int index]
        {
            get => _pins[index];
            internal set => _pins[index] = value;
        }
    }

    public class PinGroupCollection
    {
        private readonly List<PinGroup> _groups = new List<PinGroup>();

        public void Add(PinGroup group) => _groups.Add(group);
        public int Count => _groups.Count;
        public PinGroup this[int index] => _groups[index];
    }

    internal class ConnectorPin : IConnectorPin
    {
        private readonly PinGroup _group;
        private Color? _color, _darkColor;

        public ConnectorPin(string label, string pinName, string pinDescription, PinGroup group)
        {
            DisplayPinNr = label;
            PinName = pinName;
            PinDescription = pinDescription;
            _group = group;
        }

        public string PinName { get; }
        public string DisplayPinNr { get; }
        public string PinDescription { get; }
        public int PinValue { get; set; }
        public Color ActiveColor => _color ?? _group.ActiveColor;
        public Color Fill => PinValue == 1 ? ActiveColor : _darkColor ?? _group.InactiveColor;

        public void SetColors(Color color, Color darkColor)
        {
            _color = color;
            _darkColor = darkColor;
        }
    }

    /// <summary>
    /// A connector control: the pin positions come from the connector's own class (Place), the
    /// pins from the program (AssignPin). Each position is drawn as a dot in its pin's colour, with
    /// the pin's printed label beside it.
    /// </summary>
    public abstract class ConnectorControl : UserControl, IConnector
    {
        private const float Inset = 4;
        private readonly ConnectorPin[] _pins;
        private readonly PointF[] _cells;
        private float _columns, _rows;

        protected ConnectorControl(int pinCount)
        {
            _pins = new ConnectorPin[pinCount];
            _cells = new PointF[pinCount];
            PinGroups = new PinGroupCollection();
            DoubleBuffered = true;
            BackColor = Color.White;
        }

        public string BoardName { get; set; }
        public string ConnectorName { get; set; }
        public string Designator { get; set; }
        public string[] Remarks { get; set; }
        public PinGroupCollection PinGroups { get; }

        /// <summary>Puts the position pinNum in the given cell of the connector's grid.</summary>
        protected void Place(int pinNum, float column, float row)
        {
            _cells[pinNum] = new PointF(column, row);
            _columns = Math.Max(_columns, column + 1);
            _rows = Math.Max(_rows, row + 1);
        }

        public void AssignPin(int pinNum, string pinLabel, string description, PinGroup pinGroup, int index)
        {
            AssignPin(pinNum, pinLabel, description, "", pinGroup, index);
        }

        public void AssignPin(int pinNum, string pinLabel, string description, string remark, PinGroup pinGroup, int index)
        {
            var pin = new ConnectorPin(pinLabel, description, remark, pinGroup);
            _pins[pinNum] = pin;
            pinGroup[index] = pin;
        }

        public void SetPinColors(int pinNum, Color color, Color mouseDownColor)
        {
            _pins[pinNum].SetColors(color, mouseDownColor);
        }

        public void SetPinsValue(int value)
        {
            foreach (ConnectorPin pin in _pins)
            {
                if (pin != null)
                {
                    pin.PinValue = value;
                }
            }
        }

        /// <summary>The dot of position pinNum in a picture of the given size.</summary>
        private RectangleF Dot(int pinNum, SizeF size)
        {
            float cellWidth = (size.Width - 2 * Inset) / _columns;
            float cellHeight = (size.Height - 2 * Inset) / _rows;
            float d = Math.Min(Math.Min(cellHeight * 0.8f, cellWidth * 0.45f), 24f);
            PointF cell = _cells[pinNum];
            return new RectangleF(Inset + cell.X * cellWidth + 2, Inset + cell.Y * cellHeight + (cellHeight - d) / 2, d, d);
        }

        private static float FontSize(RectangleF dot) => Math.Min(Math.Max(dot.Height * 0.6f, 6f), 10f);

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            for (int i = 0; i < _pins.Length; i++)
            {
                RectangleF dot = Dot(i, ClientSize);
                using (var brush = new SolidBrush(_pins[i]?.Fill ?? Color.White))
                {
                    e.Graphics.FillEllipse(brush, dot);
                }
                e.Graphics.DrawEllipse(Pens.Gray, dot.X, dot.Y, dot.Width, dot.Height);
                if (_pins[i] != null)
                {
                    using (var font = new Font(FontFamily.GenericSansSerif, FontSize(dot), GraphicsUnit.Pixel))
                    {
                        e.Graphics.DrawString(_pins[i].DisplayPinNr, font, Brushes.Black, dot.Right + 2, dot.Y + (dot.Height - font.Height) / 2);
                    }
                }
            }
        }

        /// <summary>
        /// Draws the control's picture into rect: its outline and its dots, in the control's
        /// proportions, at most twice its size, at the top of rect and centred.
        /// </summary>
        public void DrawPdfConnector(XGraphics gfx, XRect rect)
        {
            double scale = Math.Min(Math.Min(rect.Width / Width, rect.Height / Height), 2);
            XGraphicsState state = gfx.Save();
            gfx.TranslateTransform(rect.X + (rect.Width - Width * scale) / 2, rect.Y);
            gfx.ScaleTransform(scale);
            gfx.DrawRectangle(XPens.Black, 0, 0, Width, Height);
            for (int i = 0; i < _pins.Length; i++)
            {
                RectangleF dot = Dot(i, Size);
                gfx.DrawEllipse(XPens.Gray, new XSolidBrush(XColor.FromArgb((_pins[i]?.Fill ?? Color.White).ToArgb())), dot.X, dot.Y, dot.Width, dot.Height);
                if (_pins[i] != null)
                {
                    var font = new XFont("Verdana", FontSize(dot));
                    gfx.DrawString(_pins[i].DisplayPinNr, font, XBrushes.Black, new XRect(dot.Right + 2, dot.Y, 40, dot.Height), XStringFormats.CenterLeft);
                }
            }
            gfx.Restore(state);
        }
    }

    /// <summary>MMCX coaxial sockets, one a row: socket n's inner pin is position 2n + 1, its shield 2n.</summary>
    public abstract class MmcxConnector : ConnectorControl
    {
        protected MmcxConnector(int sockets) : base(2 * sockets)
        {
            for (int n = 0; n < sockets; n++)
            {
                Place(2 * n + 1, 0, n);
                Place(2 * n, 1, n);
            }
        }
    }
}

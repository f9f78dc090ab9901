// Stand-in for the MSHFlexGrid ActiveX control, which can't be had here: a small grid of text
// cells with the members that pelmeDex.EdicionGrid and ExpedientesMedicos call. It paints its
// cells, moves the current cell with the mouse and the arrow keys, and raises the control's
// KeyDownEvent, KeyPressEvent, DblClick and RowColChange. Sizes and places are in twips.
namespace MSHierarchicalFlexGridLib
{
    public enum FocusRectSettings
    {
        flexFocusLight,
        flexFocusHeavy
    }
}

namespace AxMSHierarchicalFlexGridLib
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using Microsoft.VisualBasic.Compatibility.VB6;
    using MSHierarchicalFlexGridLib;

    public class DMSHFlexGridEvents_KeyDownEvent : EventArgs
    {
        public short keyCode;
        public short shift;

        public DMSHFlexGridEvents_KeyDownEvent(short keyCode, short shift)
        {
            this.keyCode = keyCode;
            this.shift = shift;
        }
    }

    public class DMSHFlexGridEvents_KeyPressEvent : EventArgs
    {
        public short keyAscii;

        public DMSHFlexGridEvents_KeyPressEvent(short keyAscii)
        {
            this.keyAscii = keyAscii;
        }
    }

    /// <summary>The cells by row and column, as TextMatrix(r, c).</summary>
    public class Celdas
    {
        private readonly AxMSHFlexGrid grid;

        internal Celdas(AxMSHFlexGrid grid)
        {
            this.grid = grid;
        }

        public string this[int row, int col]
        {
            get { return this.grid.get_TextMatrix(row, col); }
            set { this.grid.set_TextMatrix(row, col, value); }
        }
    }

    /// <summary>A value for each column, as ColWidth(c) and ColAlignment(c).</summary>
    public class Columnas
    {
        private readonly List<int> values;
        private readonly Control grid;

        internal Columnas(List<int> values, Control grid)
        {
            this.values = values;
            this.grid = grid;
        }

        public int this[int col]
        {
            get { return this.values[col]; }
            set { this.values[col] = value; this.grid.Invalidate(); }
        }
    }

    public class AxMSHFlexGrid : Control, ISupportInitialize
    {
        /// <summary>
        /// Fixed at one here, unlike the real grid, whose FixedCols property can be set; this stub
        /// has no such property, so column 0 is always the fixed column for painting, keys and
        /// mouse.
        /// </summary>
        private const int FixedCols = 1;
        private const int DefaultColWidth = 960;

        private class Cell
        {
            public string Text = string.Empty;
            public Color BackColor = Color.Empty;
            public Color ForeColor = Color.Empty;
            public int Alignment = -1;
            public string FontName;
            public float FontSize;
        }

        private readonly List<List<Cell>> cells = new List<List<Cell>>();
        private readonly List<int> colWidths = new List<int>();
        private readonly List<int> colAlignments = new List<int>();
        private int row = 1;
        private int col = 1;
        private bool redraw = true;

        public AxMSHFlexGrid()
        {
            this.SetStyle(ControlStyles.Selectable | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true);
            this.BackColor = SystemColors.Window;
            this.TextMatrix = new Celdas(this);
            this.ColWidth = new Columnas(this.colWidths, this);
            this.ColAlignment = new Columnas(this.colAlignments, this);
            this.FixedRows = 1;
            this.Cols = 2;
            this.Rows = 2;
        }

        public event EventHandler<DMSHFlexGridEvents_KeyDownEvent> KeyDownEvent;

        public event EventHandler<DMSHFlexGridEvents_KeyPressEvent> KeyPressEvent;

        public event EventHandler DblClick;

        public event EventHandler RowColChange;

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public System.Windows.Forms.AxHost.State OcxState { get; set; }

        /// <summary>
        /// Stored but never read: no cells are filled from it here, while the real grid loads the
        /// bound recordset's rows into its cells.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object DataSource { get; set; }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public FocusRectSettings FocusRect { get; set; }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int FixedRows { get; set; }

        [Browsable(false)]
        public Celdas TextMatrix { get; }

        [Browsable(false)]
        public Columnas ColWidth { get; }

        [Browsable(false)]
        public Columnas ColAlignment { get; }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int Rows
        {
            get { return this.cells.Count; }
            set
            {
                while (this.cells.Count > value)
                {
                    this.cells.RemoveAt(this.cells.Count - 1);
                }
                while (this.cells.Count < value)
                {
                    this.cells.Add(this.NewRow());
                }
                this.row = Math.Min(this.row, Math.Max(value - 1, 0));
                this.Repaint();
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int Cols
        {
            get { return this.colWidths.Count; }
            set
            {
                while (this.colWidths.Count > value)
                {
                    this.colWidths.RemoveAt(this.colWidths.Count - 1);
                    this.colAlignments.RemoveAt(this.colAlignments.Count - 1);
                }
                while (this.colWidths.Count < value)
                {
                    this.colWidths.Add(DefaultColWidth);
                    this.colAlignments.Add(0);
                }
                foreach (List<Cell> cellRow in this.cells)
                {
                    while (cellRow.Count > value)
                    {
                        cellRow.RemoveAt(cellRow.Count - 1);
                    }
                    while (cellRow.Count < value)
                    {
                        cellRow.Add(new Cell());
                    }
                }
                this.col = Math.Min(this.col, Math.Max(value - 1, 0));
                this.Repaint();
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int Row
        {
            get { return this.row; }
            set { this.MoveTo(value, this.col); }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int Col
        {
            get { return this.col; }
            set { this.MoveTo(this.row, value); }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public bool Redraw
        {
            get { return this.redraw; }
            set { this.redraw = value; this.Repaint(); }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override string Text
        {
            get { return this.Current.Text; }
            set { this.Current.Text = value ?? string.Empty; this.Repaint(); }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int CellAlignment
        {
            get { return this.Current.Alignment < 0 ? this.colAlignments[this.col] : this.Current.Alignment; }
            set { this.Current.Alignment = value; this.Repaint(); }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Color CellBackColor
        {
            get { return this.Current.BackColor.IsEmpty ? this.BackColor : this.Current.BackColor; }
            set { this.Current.BackColor = value; this.Repaint(); }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Color CellForeColor
        {
            get { return this.Current.ForeColor.IsEmpty ? this.ForeColor : this.Current.ForeColor; }
            set { this.Current.ForeColor = value; this.Repaint(); }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string CellFontName
        {
            get { return this.Current.FontName ?? this.Font.Name; }
            set { this.Current.FontName = value; this.Repaint(); }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public float CellFontSize
        {
            get { return this.Current.FontSize > 0 ? this.Current.FontSize : this.Font.SizeInPoints; }
            set { this.Current.FontSize = value; this.Repaint(); }
        }

        [Browsable(false)]
        public int CellLeft => this.ColLeft(this.col);

        /// <summary>
        /// The stub has no scrolling, so this is the row's offset from the top of the first row,
        /// where the real grid measures from the top of what is visible after scrolling.
        /// </summary>
        [Browsable(false)]
        public int CellTop => this.row * this.RowHeight;

        [Browsable(false)]
        public int CellWidth => this.colWidths[this.col];

        [Browsable(false)]
        public int CellHeight => this.RowHeight;

        private Cell Current => this.cells[this.row][this.col];

        private int RowHeight => (int)Support.PixelsToTwipsY(this.Font.Height + 4);

        public string get_TextMatrix(int row, int col) => this.cells[row][col].Text;

        public void set_TextMatrix(int row, int col, string value)
        {
            this.cells[row][col].Text = value ?? string.Empty;
            this.Repaint();
        }

        public int get_ColAlignment(int col) => this.colAlignments[col];

        /// <summary>Appends a row; tabs in the item separate its cells.</summary>
        public void AddItem(string item)
        {
            // Unlike the real grid's AddItem, which also takes an optional index to insert the row
            // at, this stub always appends, and text after the last column's tab is dropped.
            List<Cell> cellRow = this.NewRow();
            string[] texts = (item ?? string.Empty).Split('\t');
            for (int c = 0; c < texts.Length && c < cellRow.Count; c++)
            {
                cellRow[c].Text = texts[c];
            }
            this.cells.Add(cellRow);
            this.Repaint();
        }

        public void RemoveItem(int row)
        {
            // Any row can go here, fixed rows and the last non-fixed row included, with no check,
            // while the real grid raises an error when asked to remove the last non-fixed row.
            this.cells.RemoveAt(row);
            this.row = Math.Min(this.row, this.cells.Count - 1);
            this.Repaint();
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        private List<Cell> NewRow()
        {
            List<Cell> cellRow = new List<Cell>();
            for (int c = 0; c < this.Cols; c++)
            {
                cellRow.Add(new Cell());
            }
            return cellRow;
        }

        private void MoveTo(int row, int col)
        {
            if (row < 0 || row >= this.Rows || col < 0 || col >= this.Cols)
            {
                throw new ArgumentOutOfRangeException(row < 0 || row >= this.Rows ? "Row" : "Col");
            }
            bool changed = row != this.row || col != this.col;
            this.row = row;
            this.col = col;
            this.Repaint();
            if (changed)
            {
                this.RowColChange?.Invoke(this, EventArgs.Empty);
            }
        }

        private int ColLeft(int col)
        {
            int left = 0;
            for (int c = 0; c < col; c++)
            {
                left += this.colWidths[c];
            }
            return left;
        }

        private Rectangle CellBounds(int row, int col)
        {
            return new Rectangle(
                (int)Support.TwipsToPixelsX(this.ColLeft(col)),
                (int)Support.TwipsToPixelsY(row * this.RowHeight),
                (int)Support.TwipsToPixelsX(this.colWidths[col]),
                (int)Support.TwipsToPixelsY(this.RowHeight));
        }

        private void Repaint()
        {
            if (this.redraw)
            {
                this.Invalidate();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            for (int r = 0; r < this.Rows; r++)
            {
                for (int c = 0; c < this.Cols; c++)
                {
                    Rectangle bounds = this.CellBounds(r, c);
                    Cell cell = this.cells[r][c];
                    bool isFixed = r < this.FixedRows || c < FixedCols;
                    Color back = isFixed ? SystemColors.Control : (cell.BackColor.IsEmpty ? this.BackColor : cell.BackColor);
                    using (Brush brush = new SolidBrush(back))
                    {
                        e.Graphics.FillRectangle(brush, bounds);
                    }
                    e.Graphics.DrawRectangle(SystemPens.ControlDark, bounds);
                    int alignment = cell.Alignment < 0 ? this.colAlignments[c] : cell.Alignment;
                    // Only the horizontal part of the alignment is honoured; text is always
                    // centred vertically, whereas the real grid also places text at the top or
                    // bottom for the top and bottom settings, and treats 9, the general setting,
                    // as left for text and right for numbers instead of plain left.
                    TextFormatFlags flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis
                        | (alignment >= 3 && alignment <= 5 ? TextFormatFlags.HorizontalCenter : alignment >= 6 && alignment <= 8 ? TextFormatFlags.Right : TextFormatFlags.Left);
                    using (Font font = new Font(cell.FontName ?? this.Font.Name, cell.FontSize > 0 ? cell.FontSize : this.Font.SizeInPoints))
                    {
                        TextRenderer.DrawText(e.Graphics, cell.Text, font, bounds, cell.ForeColor.IsEmpty ? this.ForeColor : cell.ForeColor, flags);
                    }
                }
            }
            if (this.Focused && this.Rows > 0)
            {
                using (Pen pen = new Pen(this.ForeColor, this.FocusRect == FocusRectSettings.flexFocusHeavy ? 2 : 1))
                {
                    Rectangle bounds = this.CellBounds(this.row, this.col);
                    bounds.Inflate(-1, -1);
                    e.Graphics.DrawRectangle(pen, bounds);
                }
            }
        }

        protected override bool IsInputKey(Keys keyData)
        {
            return true;
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            this.KeyDownEvent?.Invoke(this, new DMSHFlexGridEvents_KeyDownEvent((short)e.KeyCode, (short)((int)e.Modifiers >> 16)));
            int r = this.row;
            int c = this.col;
            switch (e.KeyCode)
            {
                case Keys.Up: r--; break;
                case Keys.Down: r++; break;
                case Keys.Left: c--; break;
                case Keys.Right: c++; break;
                default: return;
            }
            if (r >= this.FixedRows && r < this.Rows && c >= FixedCols && c < this.Cols)
            {
                this.MoveTo(r, c);
            }
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            this.KeyPressEvent?.Invoke(this, new DMSHFlexGridEvents_KeyPressEvent((short)e.KeyChar));
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            this.Focus();
            // A click only moves the current cell; there is no dragged range of cells as the real
            // grid keeps with RowSel and ColSel.
            for (int r = this.FixedRows; r < this.Rows; r++)
            {
                for (int c = FixedCols; c < this.Cols; c++)
                {
                    if (this.CellBounds(r, c).Contains(e.Location))
                    {
                        this.MoveTo(r, c);
                    }
                }
            }
        }

        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);
            this.DblClick?.Invoke(this, e);
        }

        protected override void OnEnter(EventArgs e)
        {
            base.OnEnter(e);
            this.Repaint();
        }

        protected override void OnLeave(EventArgs e)
        {
            base.OnLeave(e);
            this.Repaint();
        }
    }
}

// Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid.C1FlexGrid, a third-party grid not to be had):
// a WinForms grid that draws fixed and scrollable rows/columns, keeps a cursor and a selection, edits cells in a
// TextBox, shows cell buttons, check boxes and images, sorts, and reads the ColumnInfo/StyleInfo strings.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Text;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid.Util.BaseControls
{
    public enum BorderStyleEnum { None, FixedSingle, Fixed3D, Light3D, XpThemes }
}

namespace C1.Win.C1FlexGrid
{
    using C1.Win.C1FlexGrid.Util.BaseControls;

    public class C1FlexGrid : Control, ISupportInitialize
    {
        const int ButtonWidth = 16;
        readonly VScrollBar vbar = new VScrollBar();
        readonly HScrollBar hbar = new HScrollBar();
        readonly ToolTip cellLabel = new ToolTip();
        int row = -1, col = -1, selRow = -1, selCol = -1, topRow, leftCol, mouseRow = -1, mouseCol = -1;
        int editRow = -1, editCol = -1, resizeCol = -1, resizeStart;
        bool redraw = true, initializing;
        string columnInfo, styleInfo, labelShown;
        Control editor;
        ScrollBars scrollBars = ScrollBars.Both;

        public C1FlexGrid()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw |
                     ControlStyles.UserPaint | ControlStyles.Selectable, true);
            Styles = new CellStyleCollection();
            Cols = new ColumnCollection(this);
            Rows = new RowCollection(this);
            AllowEditing = true; AllowResizing = AllowResizingEnum.Columns; AllowSorting = AllowSortingEnum.SingleColumn;
            HighLight = HighLightEnum.Always; KeyActionEnter = KeyActionEnum.MoveDown; FocusRect = FocusRectEnum.Light;
            SelectionMode = SelectionModeEnum.Default; ClipSeparators = "\t\n"; ShowButtons = ShowButtonsEnum.WithFocus;
            BackColor = SystemColors.Window;
            vbar.Visible = hbar.Visible = false;
            vbar.Scroll += (s, e) => { topRow = vbar.Value; Invalidate(); };
            hbar.Scroll += (s, e) => { leftCol = hbar.Value; Invalidate(); };
            Controls.Add(vbar); Controls.Add(hbar);
            Cols.Count = 10; Rows.Count = 50;
            row = Rows.Fixed; col = Cols.Fixed; selRow = row; selCol = col;
        }

        // ---- object model ----
        public RowCollection Rows { get; private set; }
        public ColumnCollection Cols { get; private set; }
        public CellStyleCollection Styles { get; private set; }
        public bool AllowEditing { get; set; }
        public bool AllowDelete { get; set; }
        public bool AllowAddNew { get; set; }
        /// <summary>
        /// AutoResize is only stored here; nothing in this stub reads it, while the C1 grid sizes
        /// columns to their data with it.
        /// </summary>
        public bool AutoResize { get; set; }
        /// <summary>
        /// In this stub AutoClipboard only copies the selection on Ctrl+C; the C1 grid also cuts,
        /// pastes and deletes through it.
        /// </summary>
        public bool AutoClipboard { get; set; }
        public bool ShowCellLabels { get; set; }
        public bool ShowCursor { get; set; }
        public string ClipSeparators { get; set; }
        /// <summary>
        /// AllowDragging is stored and ignored here; rows and columns cannot be dragged as in the
        /// C1 grid.
        /// </summary>
        public AllowDraggingEnum AllowDragging { get; set; }
        public AllowResizingEnum AllowResizing { get; set; }
        public AllowSortingEnum AllowSorting { get; set; }
        public FocusRectEnum FocusRect { get; set; }
        public HighLightEnum HighLight { get; set; }
        public KeyActionEnum KeyActionEnter { get; set; }
        public KeyActionEnum KeyActionTab { get; set; }
        public ShowButtonsEnum ShowButtons { get; set; }
        /// <summary>
        /// VisualStyle and BorderStyle are only stored; this stub always paints the same look and
        /// no border, unlike the C1 grid.
        /// </summary>
        public VisualStyle VisualStyle { get; set; }
        public BorderStyleEnum BorderStyle { get; set; }
        public SelectionModeEnum SelectionMode { get; set; }
        public ScrollBars ScrollBars { get { return scrollBars; } set { scrollBars = value; LayoutChanged(); } }
        public bool Redraw { get { return redraw; } set { redraw = value; if (value) LayoutChanged(); } }
        public Control Editor { get { return editor; } }
        public int MouseRow { get { return mouseRow; } }
        public int MouseCol { get { return mouseCol; } }
        public int LeftCol { get { return leftCol; } }
        public int RightCol { get { int c = leftCol, x = FixedWidth(); while (c < Cols.Count - 1 && x + Cols[c].WidthDisplay < DataWidth) x += Cols[c++].WidthDisplay; return c; } }
        public int BottomRow { get { int r = topRow, y = FixedHeight(); while (r < Rows.Count - 1 && y + Rows[r].HeightDisplay < DataHeight) y += Rows[r++].HeightDisplay; return r; } }
        /// <summary>
        /// Only Row and ListBox modes widen the selection to whole rows here; Column mode does not
        /// widen it to whole columns as in the C1 grid.
        /// </summary>
        public CellRange Selection { get { return new CellRange(this, row, SelectionMode == SelectionModeEnum.Row || SelectionMode == SelectionModeEnum.ListBox ? Cols.Fixed : col, selRow, SelectionMode == SelectionModeEnum.Row || SelectionMode == SelectionModeEnum.ListBox ? Cols.Count - 1 : selCol); } }

        public int Row { get { return row; } set { Select(value, col); } }
        public int Col { get { return col; } set { Select(row, value); } }

        /// <summary>
        /// Only the keys named in the switch below are read; any other column setting in the string
        /// is skipped, where the C1 grid restores it.
        /// </summary>
        public string ColumnInfo
        {
            get { return columnInfo; }
            set
            {
                columnInfo = value;
                int p = value.IndexOf("Columns:", StringComparison.Ordinal);
                string[] head = value.Substring(0, p < 0 ? value.Length : p).Split(',');
                Cols.Count = FlexGridFormat.ToInt(head[0]);
                Cols.Fixed = FlexGridFormat.ToInt(head[1]);
                if (head.Length > 5 && head[5].Trim() != "") Cols.DefaultSize = FlexGridFormat.ToInt(head[5]);
                if (p < 0) return;
                foreach (var block in FlexGridFormat.Blocks(value.Substring(p + 8)))
                {
                    Column c = Cols[FlexGridFormat.ToInt(block.Key)];
                    foreach (var kv in FlexGridFormat.Pairs(block.Value))
                        switch (kv.Key)
                        {
                            case "Name": c.Name = kv.Value; break;
                            case "Caption": c.Caption = kv.Value; break;
                            case "Width": c.width = FlexGridFormat.ToInt(kv.Value); break;
                            case "Visible": c.visible = FlexGridFormat.ToBool(kv.Value); break;
                            case "AllowEditing": c.allowEditing = FlexGridFormat.ToBool(kv.Value); break;
                            case "ImageAndText": c.ImageAndText = FlexGridFormat.ToBool(kv.Value); break;
                            case "ComboList": c.ComboList = kv.Value; break;
                            case "DataType": c.DataType = Type.GetType(kv.Value); break;
                            case "TextAlign": c.StyleNew.TextAlign = (TextAlignEnum)Enum.Parse(typeof(TextAlignEnum), kv.Value); break;
                            case "ImageAlign": c.ImageAlign = (ImageAlignEnum)Enum.Parse(typeof(ImageAlignEnum), kv.Value); break;
                            case "Format": c.StyleNew.Format = kv.Value; break;
                            case "Style": c.StyleNew.Parse(kv.Value); break;
                        }
                }
                LayoutChanged();
            }
        }

        public string StyleInfo
        {
            get { return styleInfo; }
            set { styleInfo = value; foreach (var b in FlexGridFormat.Blocks(value)) Styles.Add(b.Key).Parse(b.Value); Invalidate(); }
        }

        // ---- data ----
        public object this[int row, int col] { get { return GetData(row, col); } set { SetData(row, col, value); } }
        public object this[int row, string colName] { get { return GetData(row, Cols[colName].Index); } set { SetData(row, Cols[colName].Index, value); } }

        public object GetData(int row, int col)
        {
            object v; return Rows[row].data.TryGetValue(Cols[col], out v) ? v : null;
        }

        public bool SetData(int row, int col, object value) { return SetData(row, col, value, true); }
        public bool SetData(CellRange range, object value)
        {
            bool ok = true;
            for (int r = range.TopRow; r <= range.BottomRow; r++)
                for (int c = range.LeftCol; c <= range.RightCol; c++) ok &= SetData(r, c, value);
            return ok;
        }
        public bool SetData(int row, int col, object value, bool coerce)
        {
            Column c = Cols[col];
            if (value is DBNull) value = null;
            Type t = row >= Rows.Fixed ? CellStyleOf(row, col).DataType : null;
            if (coerce && value != null && t != null && !t.IsInstanceOfType(value))
            {
                try
                {
                    if (value is string && ((string)value).Trim() == "") value = null;
                    else value = Convert.ChangeType(value, Nullable.GetUnderlyingType(t) ?? t, CultureInfo.CurrentCulture);
                }
                catch (FormatException) { return false; }
                catch (InvalidCastException) { return false; }
                catch (OverflowException) { return false; }
            }
            Rows[row].data[c] = value;
            if (c.caption != null && row < Rows.Fixed) c.caption = Convert.ToString(value);
            Invalidate();
            CellChanged?.Invoke(this, new RowColEventArgs(row, col));
            return true;
        }

        public void SetCellImage(int row, int col, Image image)
        {
            Row r = Rows[row];
            if (r.images == null) r.images = new Dictionary<Column, Image>();
            if (image == null) r.images.Remove(Cols[col]); else r.images[Cols[col]] = image;
            Invalidate();
        }

        public CellRange GetCellRange(int row, int col) { return new CellRange(this, row, col, row, col); }
        public CellRange GetCellRange(int row1, int col1, int row2, int col2) { return new CellRange(this, row1, col1, row2, col2); }

        public int FindRow(object value, int rowStart, int col, bool caseSensitive) { return FindRow(Convert.ToString(value), rowStart, col, caseSensitive, true, false); }
        public int FindRow(string value, int rowStart, int col, bool caseSensitive, bool fullMatch, bool wrap)
        {
            var cmp = caseSensitive ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            for (int n = 0, r = rowStart; n < Rows.Count; n++, r++)
            {
                if (r >= Rows.Count) { if (!wrap) break; r = Rows.Fixed; }
                string s = Convert.ToString(GetData(r, col));
                if (fullMatch ? string.Equals(s, value, cmp) : s.StartsWith(value, cmp)) return r;
            }
            return -1;
        }

        /// <summary>
        /// Of the SortFlags only Descending is checked; flags such as IgnoreCase or UseColSort
        /// change nothing in this stub, unlike the C1 grid.
        /// </summary>
        public void Sort(SortFlags order, int col)
        {
            Column c = Cols[col];
            int sign = (order & SortFlags.Descending) != 0 ? -1 : 1;
            var rows = Rows.list.GetRange(Rows.Fixed, Rows.Count - Rows.Fixed);
            object keep = row >= Rows.Fixed && row < Rows.Count ? Rows[row] : null;
            Comparison<Row> cmp = (a, b) => sign * Compare(a.data.ContainsKey(c) ? a.data[c] : null, b.data.ContainsKey(c) ? b.data[c] : null);
            // stable: ties keep their order
            var originalOrder = new List<Row>(rows);
            rows.Sort((a, b) => { int r = cmp(a, b); return r != 0 ? r : originalOrder.IndexOf(a).CompareTo(originalOrder.IndexOf(b)); });
            Rows.list.RemoveRange(Rows.Fixed, rows.Count); Rows.list.AddRange(rows);
            if (keep != null) row = selRow = Rows.IndexOf((Row)keep);
            OnGridChanged(GridChangedTypeEnum.RowMoved);
            Invalidate();
        }

        static int Compare(object a, object b)
        {
            if (a == null || b == null) return a == null ? (b == null ? 0 : -1) : 1;
            if (a.GetType() == b.GetType() && a is IComparable) return ((IComparable)a).CompareTo(b);
            return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase);
        }

        // ---- cursor and selection ----
        public void Select(int row, int col) { Select(row, col, row, col); }
        public void Select(int row1, int col1, int row2, int col2)
        {
            if (row1 == row && col1 == col && row2 == selRow && col2 == selCol) return;
            var oldR = Selection; var newR = new CellRange(this, row1, col1, row2, col2);
            bool moved = row1 != row || col1 != col;
            if (moved)
            {
                var e = new RangeEventArgs(new CellRange(this, row, col, row, col), new CellRange(this, row1, col1, row1, col1));
                BeforeRowColChange?.Invoke(this, e); if (e.Cancel) return;
            }
            var se = new RangeEventArgs(oldR, newR);
            BeforeSelChange?.Invoke(this, se); if (se.Cancel) return;
            if (editor != null) FinishEditing();
            row = row1; col = col1; selRow = row2; selCol = col2;
            if (row >= 0 && col >= 0 && row < Rows.Count && col < Cols.Count) ShowCell(row, col);
            Invalidate();
            if (moved) AfterRowColChange?.Invoke(this, new RangeEventArgs(oldR, new CellRange(this, row1, col1, row1, col1)));
            AfterSelChange?.Invoke(this, new RangeEventArgs(oldR, Selection));
            SelChange?.Invoke(this, EventArgs.Empty);
        }

        public void ShowCell(int row, int col)
        {
            if (row >= Rows.Fixed && row < Rows.Count)
            {
                if (row < topRow) topRow = row;
                else while (topRow < row && RowTop(row) + Rows[row].HeightDisplay > DataHeight) topRow++;
            }
            if (col >= Cols.Fixed && col < Cols.Count)
            {
                if (col < leftCol) leftCol = col;
                else while (leftCol < col && ColLeft(col) + Cols[col].WidthDisplay > DataWidth) leftCol++;
            }
            LayoutChanged();
        }

        public void AutoSizeRow(int row)
        {
            int h = Rows.DefaultSize;
            using (Graphics g = CreateGraphics())
                for (int c = 0; c < Cols.Count; c++)
                {
                    if (!Cols[c].Visible) continue;
                    Size s = TextRenderer.MeasureText(g, CellText(row, c), CellStyleOf(row, c).Font ?? Font,
                        new Size(Math.Max(1, Cols[c].WidthDisplay - 4), int.MaxValue), TextFormatFlags.WordBreak);
                    h = Math.Max(h, s.Height + 4);
                }
            Rows[row].Height = h;
        }

        // ---- geometry ----
        int DataWidth { get { return ClientSize.Width - (vbar.Visible ? vbar.Width : 0); } }
        int DataHeight { get { return ClientSize.Height - (hbar.Visible ? hbar.Height : 0); } }
        int FixedWidth() { int w = 0; for (int c = 0; c < Cols.Fixed && c < Cols.Count; c++) w += Cols[c].WidthDisplay; return w; }
        int FixedHeight() { int h = 0; for (int r = 0; r < Rows.Fixed && r < Rows.Count; r++) h += Rows[r].HeightDisplay; return h; }

        internal int ColLeft(int col)
        {
            int x = 0;
            if (col < Cols.Fixed) { for (int c = 0; c < col; c++) x += Cols[c].WidthDisplay; return x; }
            x = FixedWidth();
            if (col >= leftCol) for (int c = leftCol; c < col; c++) x += Cols[c].WidthDisplay;
            else for (int c = col; c < leftCol; c++) x -= Cols[c].WidthDisplay;
            return x;
        }

        int RowTop(int row)
        {
            int y = 0;
            if (row < Rows.Fixed) { for (int r = 0; r < row; r++) y += Rows[r].HeightDisplay; return y; }
            y = FixedHeight();
            if (row >= topRow) for (int r = topRow; r < row; r++) y += Rows[r].HeightDisplay;
            else for (int r = row; r < topRow; r++) y -= Rows[r].HeightDisplay;
            return y;
        }

        public Rectangle GetCellRect(int row, int col) { return GetCellRect(row, col, false); }
        public Rectangle GetCellRect(int row, int col, bool show)
        {
            if (show) ShowCell(row, col);
            return new Rectangle(ColLeft(col), RowTop(row), Cols[col].WidthDisplay, Rows[row].HeightDisplay);
        }

        /// <summary>
        /// This stub returns only None, ColumnHeader, RowHeader or Cell, while the C1 grid also
        /// reports areas such as resize borders, check boxes and edit buttons.
        /// </summary>
        public HitTestInfo HitTest(int x, int y)
        {
            int r = -1, c = -1;
            for (int i = 0; i < Rows.Count && r < 0; i++) { if (i >= Rows.Fixed && i < topRow) continue; int t = RowTop(i); if (y >= t && y < t + Rows[i].HeightDisplay) r = i; }
            for (int i = 0; i < Cols.Count && c < 0; i++) { if (i >= Cols.Fixed && i < leftCol) continue; int l = ColLeft(i); if (x >= l && x < l + Cols[i].WidthDisplay) c = i; }
            var type = r < 0 || c < 0 ? HitTestTypeEnum.None : r < Rows.Fixed ? HitTestTypeEnum.ColumnHeader : c < Cols.Fixed ? HitTestTypeEnum.RowHeader : HitTestTypeEnum.Cell;
            return new HitTestInfo(r, c, type, new Point(x, y));
        }
        public HitTestInfo HitTest(Point p) { return HitTest(p.X, p.Y); }

        internal void LayoutChanged()
        {
            if (initializing || !redraw) return;
            int h = FixedHeight(), w = FixedWidth();
            for (int r = Rows.Fixed; r < Rows.Count; r++) h += Rows[r].HeightDisplay;
            for (int c = Cols.Fixed; c < Cols.Count; c++) w += Cols[c].WidthDisplay;
            vbar.Visible = (scrollBars & ScrollBars.Vertical) != 0 && h > ClientSize.Height;
            hbar.Visible = (scrollBars & ScrollBars.Horizontal) != 0 && w > DataWidth;
            vbar.SetBounds(ClientSize.Width - vbar.Width, 0, vbar.Width, DataHeight);
            hbar.SetBounds(0, ClientSize.Height - hbar.Height, DataWidth, hbar.Height);
            topRow = Math.Max(Rows.Fixed, Math.Min(topRow, Rows.Count - 1));
            leftCol = Math.Max(Cols.Fixed, Math.Min(leftCol, Cols.Count - 1));
            vbar.Minimum = Rows.Fixed; vbar.Maximum = Math.Max(Rows.Fixed, Rows.Count - 1);
            vbar.LargeChange = Math.Max(1, BottomRow - topRow); vbar.Value = Math.Min(topRow, vbar.Maximum);
            hbar.Minimum = Cols.Fixed; hbar.Maximum = Math.Max(Cols.Fixed, Cols.Count - 1);
            hbar.LargeChange = 1; hbar.Value = Math.Min(leftCol, hbar.Maximum);
            if (editor != null) editor.Bounds = EditorBounds();
            Invalidate();
        }

        internal void RowsChanged(GridChangedTypeEnum type)
        {
            if (row >= Rows.Count) row = selRow = Rows.Count > Rows.Fixed ? Rows.Count - 1 : -1;
            if (editor != null && editRow >= Rows.Count) FinishEditing(true);
            LayoutChanged();
            OnGridChanged(type);
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); LayoutChanged(); }

        // ---- drawing ----
        internal CellStyle CellStyleOf(int row, int col)
        {
            Row r = Rows[row]; Column c = Cols[col]; CellStyle s = null;
            if (r.cellStyles != null && r.cellStyles.TryGetValue(c, out s)) return s;
            if (row < Rows.Fixed || col < Cols.Fixed) return Styles[CellStyleEnum.Fixed];
            return r.style ?? c.style ?? Styles.Normal;
        }

        string CellText(int row, int col)
        {
            object v = GetData(row, col);
            if (v == null) return "";
            string fmt = CellStyleOf(row, col).Format;
            return fmt != null && v is IFormattable ? ((IFormattable)v).ToString(fmt, CultureInfo.CurrentCulture) : v.ToString();
        }

        bool IsSelected(int r, int c)
        {
            if (r < Rows.Fixed || c < Cols.Fixed) return false;
            if (SelectionMode == SelectionModeEnum.ListBox) return Rows[r].Selected || r == row;
            return Selection.Contains(r, c);
        }

        bool HasButton(int r, int c)
        {
            return Cols[c].ComboList == "..." && r >= Rows.Fixed && (ShowButtons == ShowButtonsEnum.Always || (r == row && c == col));
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            if (!redraw) return;
            Graphics g = pe.Graphics;
            g.Clear(Styles[CellStyleEnum.EmptyArea].BackColor);
            bool hl = HighLight == HighLightEnum.Always || (HighLight == HighLightEnum.WithFocus && ContainsFocus);
            for (int r = 0; r < Rows.Count; r++)
            {
                if (r >= Rows.Fixed && r < topRow || !Rows[r].Visible) continue;
                int y = RowTop(r), h = Rows[r].HeightDisplay;
                if (y > DataHeight) { if (r >= Rows.Fixed) break; continue; }
                for (int c = 0; c < Cols.Count; c++)
                {
                    if (c >= Cols.Fixed && c < leftCol || !Cols[c].Visible) continue;
                    int x = ColLeft(c), w = Cols[c].WidthDisplay;
                    if (x > DataWidth) { if (c >= Cols.Fixed) break; continue; }
                    DrawCell(g, r, c, new Rectangle(x, y, w, h), hl && IsSelected(r, c));
                }
            }
            // Every FocusRect value other than None draws the same light rectangle here, while the
            // C1 grid draws Heavy and the other values differently.
            if (FocusRect != FocusRectEnum.None && ContainsFocus && row >= Rows.Fixed && col >= Cols.Fixed && row < Rows.Count && col < Cols.Count && editor == null)
                ControlPaint.DrawFocusRectangle(g, GetCellRect(row, col));
            base.OnPaint(pe);
        }

        void DrawCell(Graphics g, int r, int c, Rectangle rc, bool selected)
        {
            CellStyle s = CellStyleOf(r, c);
            CellStyle hs = Styles[CellStyleEnum.Highlight];
            bool fixedCell = r < Rows.Fixed || c < Cols.Fixed;
            using (var b = new SolidBrush(selected ? hs.BackColor : s.BackColor)) g.FillRectangle(b, rc);
            g.DrawRectangle(fixedCell ? SystemPens.ControlDark : SystemPens.ControlLight, rc.X, rc.Y, rc.Width - 1, rc.Height - 1);
            Rectangle inner = Rectangle.Inflate(rc, -2, 0);
            if (ShowCursor && c == 0 && r == row && Cols.Fixed > 0)
                g.FillPolygon(Brushes.Black, new[] { new Point(rc.X + 4, rc.Y + rc.Height / 2 - 4), new Point(rc.X + 8, rc.Y + rc.Height / 2), new Point(rc.X + 4, rc.Y + rc.Height / 2 + 4) });
            if (HasButton(r, c))
            {
                var br = new Rectangle(rc.Right - ButtonWidth, rc.Y, ButtonWidth, rc.Height);
                ControlPaint.DrawButton(g, br, ButtonState.Normal);
                TextRenderer.DrawText(g, "...", Font, br, SystemColors.ControlText, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
                inner.Width -= ButtonWidth;
            }
            object v = GetData(r, c);
            if (!fixedCell && s.DataType == typeof(bool))
            {
                int sz = Math.Min(13, rc.Height - 2);
                ControlPaint.DrawCheckBox(g, rc.X + (rc.Width - sz) / 2, rc.Y + (rc.Height - sz) / 2, sz, sz, true.Equals(v) ? ButtonState.Checked : ButtonState.Normal);
                return;
            }
            Image img = null;
            Rows[r].images?.TryGetValue(Cols[c], out img);
            bool showText = true;
            if (img == null && Cols[c].ImageMap != null && v != null && Cols[c].ImageMap.Contains(v))
            { img = Cols[c].ImageMap[v] as Image; showText = Cols[c].ImageAndText; }
            if (img != null)
            {
                var ir = new Rectangle(inner.X, inner.Y + (inner.Height - Math.Min(img.Height, inner.Height)) / 2, Math.Min(img.Width, inner.Width), Math.Min(img.Height, inner.Height));
                // Only the Center alignments move the image, and only when no text is shown; any
                // other ImageAlign draws it at the left, where the C1 grid places it as named.
                if (!showText && Cols[c].ImageAlign.ToString().StartsWith("Center")) ir.X = inner.X + (inner.Width - ir.Width) / 2;
                g.DrawImage(img, ir);
                inner.X += ir.Width + 2; inner.Width -= ir.Width + 2;
            }
            if (showText)
                TextRenderer.DrawText(g, CellText(r, c), s.Font ?? Font, inner, selected ? hs.ForeColor : s.ForeColor, TextFlags(s, v));
        }

        static TextFormatFlags TextFlags(CellStyle s, object v)
        {
            var f = TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix | TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter;
            string a = s.TextAlign.ToString();
            if (a.StartsWith("General")) a = (v is string || v == null || v is DateTime ? "Left" : "Right") + a.Substring(7);
            if (a.StartsWith("Right")) f |= TextFormatFlags.Right; else if (a.StartsWith("Center")) f |= TextFormatFlags.HorizontalCenter;
            return f;
        }

        // ---- editing ----
        bool CanEdit(int r, int c)
        {
            return AllowEditing && r >= Rows.Fixed && c >= Cols.Fixed && r < Rows.Count && c < Cols.Count && Rows[r].AllowEditing && Cols[c].AllowEditing;
        }

        public bool StartEditing(int row, int col)
        {
            if (editor != null) FinishEditing();
            if (!CanEdit(row, col)) return false;
            if (row != this.row || col != this.col) Select(row, col);
            var be = new RowColEventArgs(row, col);
            BeforeEdit?.Invoke(this, be); if (be.Cancel) return false;
            if (CellStyleOf(row, col).DataType == typeof(bool))
            {
                SetData(row, col, !true.Equals(GetData(row, col)));
                AfterEdit?.Invoke(this, new RowColEventArgs(row, col));
                return true;
            }
            string list = Cols[col].ComboList;
            Control ed;
            if (!string.IsNullOrEmpty(list) && list != "...")
            {
                var cb = new ComboBox { DropDownStyle = list.StartsWith("|") ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList };
                cb.Items.AddRange(list.Trim('|').Split('|'));
                ed = cb;
            }
            else ed = new TextBox { BorderStyle = System.Windows.Forms.BorderStyle.None, Multiline = Rows[row].HeightDisplay > Rows.DefaultSize + 4 };
            ed.Font = CellStyleOf(row, col).Font ?? Font;
            ed.Text = CellText(row, col);
            editRow = row; editCol = col; editor = ed;
            SetupEditor?.Invoke(this, new RowColEventArgs(row, col));
            ed.Bounds = EditorBounds();
            ed.TextChanged += (s, e) => ChangeEdit?.Invoke(this, EventArgs.Empty);
            ed.KeyDown += EditorKeyDown;
            ed.LostFocus += (s, e) => { if (editor == ed && !ContainsFocus) FinishEditing(); };
            Controls.Add(ed);
            ed.Focus();
            if (ed is TextBox) ((TextBox)ed).SelectAll();
            return true;
        }

        Rectangle EditorBounds()
        {
            Rectangle r = GetCellRect(editRow, editCol);
            if (HasButton(editRow, editCol)) r.Width -= ButtonWidth;
            return Rectangle.Inflate(r, -1, -1);
        }

        void EditorKeyDown(object sender, KeyEventArgs e)
        {
            var ke = new KeyEditEventArgs(editRow, editCol, e.KeyData);
            KeyDownEdit?.Invoke(this, ke);
            if (ke.Handled) { e.Handled = true; return; }
            if (e.KeyCode == Keys.Escape) { FinishEditing(true); Focus(); e.Handled = true; }
            else if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Tab)
            {
                e.Handled = e.SuppressKeyPress = true;
                if (FinishEditing()) { Focus(); MoveByKey(e.KeyCode == Keys.Enter ? KeyActionEnter : KeyActionTab); }
            }
        }

        public bool FinishEditing() { return FinishEditing(false); }
        public bool FinishEditing(bool cancel)
        {
            if (editor == null) return true;
            Control ed = editor; int r = editRow, c = editCol;
            if (!cancel)
            {
                var ve = new ValidateEditEventArgs(r, c);
                ValidateEdit?.Invoke(this, ve);
                if (ve.Cancel) return false;
                if (!SetData(r, c, ed.Text)) return false;
            }
            editor = null; editRow = editCol = -1;
            Controls.Remove(ed); ed.Dispose();
            if (!cancel) AfterEdit?.Invoke(this, new RowColEventArgs(r, c));
            Invalidate();
            return true;
        }

        void MoveByKey(KeyActionEnum action)
        {
            if (action == KeyActionEnum.MoveDown) MoveTo(row + 1, col);
            else if (action == KeyActionEnum.MoveAcross || action == KeyActionEnum.MoveAcrossOut)
            {
                if (NextVisibleCol(col, 1) != col) MoveTo(row, NextVisibleCol(col, 1));
                else if (row < Rows.Count - 1) MoveTo(row + 1, NextVisibleCol(Cols.Fixed - 1, 1));
                else if (action == KeyActionEnum.MoveAcrossOut) Parent?.SelectNextControl(this, true, true, true, true);
            }
        }

        int NextVisibleCol(int c, int step)
        {
            for (int i = c + step; i >= Cols.Fixed && i < Cols.Count; i += step) if (Cols[i].Visible) return i;
            return c;
        }

        void MoveTo(int r, int c)
        {
            if (r >= Rows.Count && AllowAddNew) Rows.Add();
            r = Math.Max(Rows.Fixed, Math.Min(r, Rows.Count - 1));
            c = Math.Max(Cols.Fixed, Math.Min(c, Cols.Count - 1));
            if (r >= Rows.Fixed && c >= Cols.Fixed) Select(r, c);
        }

        // ---- keyboard and mouse ----
        protected override bool IsInputKey(Keys keyData)
        {
            Keys k = keyData & Keys.KeyCode;
            return k == Keys.Up || k == Keys.Down || k == Keys.Left || k == Keys.Right || k == Keys.Enter ||
                   (k == Keys.Tab && KeyActionTab != KeyActionEnum.None) || base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled) return;
            switch (e.KeyCode)
            {
                case Keys.Up: MoveTo(row - 1, col); break;
                case Keys.Down: MoveTo(row + 1, col); break;
                case Keys.Left: MoveTo(row, NextVisibleCol(col, -1)); break;
                case Keys.Right: MoveTo(row, NextVisibleCol(col, 1)); break;
                case Keys.PageDown: MoveTo(row + Math.Max(1, BottomRow - topRow), col); break;
                case Keys.PageUp: MoveTo(row - Math.Max(1, BottomRow - topRow), col); break;
                case Keys.Home: MoveTo(Rows.Fixed, col); break;
                case Keys.End: MoveTo(Rows.Count - 1, col); break;
                case Keys.Enter: MoveByKey(KeyActionEnter); break;
                case Keys.Tab: MoveByKey(KeyActionTab); break;
                case Keys.F2: StartEditing(row, col); break;
                case Keys.Space: if (CanEdit(row, col) && CellStyleOf(row, col).DataType == typeof(bool)) StartEditing(row, col); break;
                case Keys.Delete:
                    if (AllowDelete && row >= Rows.Fixed)
                        for (int r = Math.Max(row, selRow); r >= Math.Min(row, selRow); r--) Rows.Remove(r);
                    break;
                case Keys.C: if (e.Control && AutoClipboard) CopySelection(); break;
                default: return;
            }
            e.Handled = true;
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || char.IsControl(e.KeyChar) || e.KeyChar == ' ' && CellStyleOf(row, col).DataType == typeof(bool)) return;
            if (StartEditing(row, col) && editor is TextBox)
            {
                ((TextBox)editor).Text = e.KeyChar.ToString();
                ((TextBox)editor).SelectionStart = 1;
                e.Handled = true;
            }
        }

        void CopySelection()
        {
            CellRange s = Selection; var sb = new StringBuilder();
            char colSep = ClipSeparators.Length > 0 ? ClipSeparators[0] : '\t';
            string rowSep = ClipSeparators.Length > 1 && ClipSeparators[1] != '\n' ? ClipSeparators[1].ToString() : Environment.NewLine;
            for (int r = s.TopRow; r <= s.BottomRow; r++)
            {
                for (int c = s.LeftCol; c <= s.RightCol; c++) { if (c > s.LeftCol) sb.Append(colSep); sb.Append(CellText(r, c)); }
                sb.Append(rowSep);
            }
            Clipboard.SetText(sb.ToString());
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            HitTestInfo ht = HitTest(e.X, e.Y);
            // Only column widths can be dragged here; AllowResizing set to Rows or Both never lets
            // row heights be dragged as in the C1 grid.
            if (ht.Row >= 0 && ht.Row < Rows.Fixed && ht.Column >= 0 && AllowResizing != AllowResizingEnum.None && AllowResizing != AllowResizingEnum.Rows)
            {
                int right = ColLeft(ht.Column) + Cols[ht.Column].WidthDisplay;
                if (e.X >= right - 4) { resizeCol = ht.Column; resizeStart = e.X - Cols[ht.Column].WidthDisplay; base.OnMouseDown(e); return; }
            }
            if (e.Button == MouseButtons.Left && ht.Type == HitTestTypeEnum.ColumnHeader && AllowSorting != AllowSortingEnum.None)
            {
                Column c = Cols[ht.Column];
                bool desc = c == sortCol && !sortDesc;
                Sort(desc ? SortFlags.Descending : SortFlags.Ascending, ht.Column);
                sortCol = c; sortDesc = desc;
            }
            else if (ht.Type == HitTestTypeEnum.Cell || ht.Type == HitTestTypeEnum.RowHeader)
            {
                int c = ht.Type == HitTestTypeEnum.RowHeader ? Math.Max(col, Cols.Fixed) : ht.Column;
                if (SelectionMode == SelectionModeEnum.ListBox && (ModifierKeys & Keys.Control) != 0) Rows[ht.Row].Selected = !Rows[ht.Row].Selected;
                else if (SelectionMode == SelectionModeEnum.ListBox) { foreach (Row r in Rows.list) r.Selected = false; Rows[ht.Row].Selected = true; }
                bool multi = (ModifierKeys & Keys.Shift) != 0 && SelectionMode != SelectionModeEnum.Cell && SelectionMode != SelectionModeEnum.Row;
                if (multi) Select(row, col, ht.Row, c); else Select(ht.Row, c);
                if (e.Button == MouseButtons.Left && ht.Type == HitTestTypeEnum.Cell && row == ht.Row && col == c)
                {
                    Rectangle rc = GetCellRect(ht.Row, c);
                    if (HasButton(ht.Row, c) && e.X >= rc.Right - ButtonWidth) { FinishEditing(); CellButtonClick?.Invoke(this, new RowColEventArgs(ht.Row, c)); }
                    else if (CellStyleOf(ht.Row, c).DataType == typeof(bool)) StartEditing(ht.Row, c);
                }
            }
            base.OnMouseDown(e);
        }
        Column sortCol; bool sortDesc;

        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);
            if (mouseRow >= Rows.Fixed && mouseCol >= Cols.Fixed && mouseRow == row && mouseCol == col && editor == null
                && CellStyleOf(row, col).DataType != typeof(bool)) StartEditing(row, col);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (resizeCol >= 0 && e.Button == MouseButtons.Left) { Cols[resizeCol].Width = Math.Max(4, e.X - resizeStart); return; }
            resizeCol = -1;
            HitTestInfo ht = HitTest(e.X, e.Y);
            mouseRow = ht.Row; mouseCol = ht.Column;
            if (ShowCellLabels && ht.Row >= 0 && ht.Column >= 0)
            {
                string t = CellText(ht.Row, ht.Column);
                bool cut = TextRenderer.MeasureText(t, CellStyleOf(ht.Row, ht.Column).Font ?? Font).Width > Cols[ht.Column].WidthDisplay - 4;
                string key = ht.Row + "," + ht.Column;
                if (cut && labelShown != key) { cellLabel.Show(t, this, ColLeft(ht.Column), RowTop(ht.Row) + Rows[ht.Row].HeightDisplay, 3000); labelShown = key; }
                else if (!cut && labelShown != null) { cellLabel.Hide(this); labelShown = null; }
            }
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseEventArgs e) { resizeCol = -1; base.OnMouseUp(e); }
        protected override void OnMouseLeave(EventArgs e) { mouseRow = mouseCol = -1; base.OnMouseLeave(e); }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            topRow -= Math.Sign(e.Delta) * 3; LayoutChanged(); base.OnMouseWheel(e);
        }

        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Invalidate(); }
        // Mono sends the kill-focus of a window while its form is torn down; the grid passes none on then.
        protected override void OnLostFocus(EventArgs e) { if (FindForm()?.Disposing == true) return; base.OnLostFocus(e); Invalidate(); }

        // ---- ISupportInitialize ----
        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; LayoutChanged(); }

        // ---- events ----
        public event EventHandler<RowColEventArgs> AfterEdit, BeforeEdit, CellButtonClick, CellChanged, SetupEditor;
        public event EventHandler<RangeEventArgs> AfterRowColChange, AfterSelChange, BeforeRowColChange, BeforeSelChange;
        public event EventHandler<KeyEditEventArgs> KeyDownEdit;
        public event EventHandler<ValidateEditEventArgs> ValidateEdit;
        public event EventHandler<GridChangedEventArgs> GridChanged;
        public event EventHandler ChangeEdit, SelChange;

        internal void OnGridChanged(GridChangedTypeEnum type) { GridChanged?.Invoke(this, new GridChangedEventArgs(type)); }
    }
}

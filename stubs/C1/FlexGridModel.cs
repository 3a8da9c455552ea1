// Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid, a third-party grid not to be had):
// rows, columns, ranges, styles, event arguments and enums of the grid, with the members the callers use.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid
{
    public enum AllowDraggingEnum { None, Columns, Rows, Both }
    public enum AllowResizingEnum { None, Columns, Rows, Both }
    public enum AllowSortingEnum { None, SingleColumn, MultiColumn }
    public enum FocusRectEnum { None, Light, Heavy, Solid, Raised, Inset }
    public enum SelectionModeEnum { Default, Cell, CellRange, Row, RowRange, Column, ColumnRange, ListBox }
    public enum HighLightEnum { Never, Always, WithFocus }
    public enum KeyActionEnum { None, MoveDown, MoveAcross, MoveAcrossOut }
    public enum ShowButtonsEnum { WithFocus, Always, WhenEditing }
    public enum VisualStyle { Custom, System }
    public enum ImageAlignEnum { LeftTop, LeftCenter, LeftBottom, CenterTop, CenterCenter, CenterBottom, RightTop, RightCenter, RightBottom }
    public enum TextAlignEnum { LeftTop, LeftCenter, LeftBottom, CenterTop, CenterCenter, CenterBottom, RightTop, RightCenter, RightBottom, GeneralTop, GeneralCenter, GeneralBottom }
    /// <summary>
    /// SortFlags here has only None, Ascending and Descending, while the C1FlexGrid enum also has
    /// further flags such as IgnoreCase and UseColSort.
    /// </summary>
    [Flags] public enum SortFlags { None = 0, Ascending = 1, Descending = 2 }
    [Flags] public enum ClearFlags { Content = 1, Style = 2, UserData = 4, All = 7 }
    public enum CellStyleEnum { Normal, Alternate, Fixed, Highlight, Focus, Editor, EmptyArea }
    public enum GridChangedTypeEnum { GridChanged, RowAdded, RowRemoved, RowMoved, ColAdded, ColRemoved, ColMoved, CellChanged, CollapseExpand, TreeChanged }

    /// <summary>Look of a cell; unset values come from the parent style.</summary>
    public class CellStyle
    {
        internal CellStyle Parent;
        Color? back, fore; Font font; TextAlignEnum? align; Type dataType; string format;
        internal CellStyle(CellStyle parent) { Parent = parent; }
        public Color BackColor { get { return back ?? (Parent != null ? Parent.BackColor : SystemColors.Window); } set { back = value; } }
        public Color ForeColor { get { return fore ?? (Parent != null ? Parent.ForeColor : SystemColors.WindowText); } set { fore = value; } }
        public Font Font { get { return font ?? (Parent != null ? Parent.Font : null); } set { font = value; } }
        public TextAlignEnum TextAlign { get { return align ?? (Parent != null ? Parent.TextAlign : TextAlignEnum.GeneralCenter); } set { align = value; } }
        public Type DataType { get { return dataType ?? (Parent != null ? Parent.DataType : null); } set { dataType = value; } }
        public string Format { get { return format ?? (Parent != null ? Parent.Format : null); } set { format = value; } }

        // Reads "Key:Value;..." as the grid's style strings give it.
        internal void Parse(string def)
        {
            foreach (var kv in FlexGridFormat.Pairs(def))
            {
                string v = kv.Value;
                switch (kv.Key)
                {
                    case "BackColor": back = FlexGridFormat.ToColor(v); break;
                    case "ForeColor": fore = FlexGridFormat.ToColor(v); break;
                    case "Font": font = (Font)new FontConverter().ConvertFromInvariantString(v); break;
                    case "TextAlign": align = (TextAlignEnum)Enum.Parse(typeof(TextAlignEnum), v); break;
                    case "DataType": dataType = Type.GetType(v); break;
                    case "Format": format = v; break;
                }
            }
        }
    }

    public class CellStyleCollection
    {
        readonly Dictionary<string, CellStyle> styles = new Dictionary<string, CellStyle>();
        internal CellStyleCollection()
        {
            var normal = new CellStyle(null) { Font = Control.DefaultFont };
            styles["Normal"] = normal;
            foreach (string n in Enum.GetNames(typeof(CellStyleEnum)))
                if (n != "Normal") styles[n] = new CellStyle(normal);
            this[CellStyleEnum.Fixed].BackColor = SystemColors.Control;
            this[CellStyleEnum.Fixed].ForeColor = SystemColors.ControlText;
            this[CellStyleEnum.Highlight].BackColor = SystemColors.Highlight;
            this[CellStyleEnum.Highlight].ForeColor = SystemColors.HighlightText;
            this[CellStyleEnum.EmptyArea].BackColor = SystemColors.AppWorkspace;
        }
        public CellStyle this[CellStyleEnum s] { get { return styles[s.ToString()]; } }
        public CellStyle this[string name] { get { CellStyle s; styles.TryGetValue(name, out s); return s; } }
        internal CellStyle Normal { get { return styles["Normal"]; } }
        internal CellStyle Add(string name) { CellStyle s = this[name]; if (s == null) styles[name] = s = new CellStyle(Normal); return s; }
    }

    /// <summary>Base of Row and Column.</summary>
    public abstract class RowCol
    {
        internal C1FlexGrid grid; internal CellStyle style; internal bool visible = true, allowEditing = true;
        public CellStyle Style { get { return style; } set { style = value; grid.Invalidate(); } }
        public CellStyle StyleNew { get { if (style == null) style = new CellStyle(grid.Styles.Normal); return style; } }
        public bool Visible { get { return visible; } set { visible = value; grid.LayoutChanged(); } }
        public bool AllowEditing { get { return allowEditing; } set { allowEditing = value; } }
        public abstract int Index { get; }
    }

    public class Column : RowCol
    {
        internal string name, caption; internal int width = -1; internal IDictionary imageMap;
        public override int Index { get { return grid.Cols.IndexOf(this); } }
        public string Name { get { return name; } set { name = value; } }
        public string Caption
        {
            get { return grid.Rows.Fixed > 0 && grid.Rows.Count > 0 ? Convert.ToString(grid.GetData(0, Index)) : caption; }
            set { caption = value; if (grid.Rows.Fixed > 0 && grid.Rows.Count > 0) grid.Rows[0].data[this] = value; grid.Invalidate(); }
        }
        public int Width { get { return width; } set { width = value; grid.LayoutChanged(); } }
        public int WidthDisplay { get { return !visible ? 0 : width >= 0 ? width : grid.Cols.DefaultSize; } }
        public int Left { get { return grid.ColLeft(Index); } }
        public IDictionary ImageMap { get { return imageMap; } set { imageMap = value; grid.Invalidate(); } }
        public bool ImageAndText { get; set; }
        public ImageAlignEnum ImageAlign { get; set; }
        public string ComboList { get; set; }
        public Type DataType { get { return StyleNew.DataType; } set { StyleNew.DataType = value; } }
        public void Move(int indexNew) { grid.Cols.Move(Index, indexNew); }
    }

    public class Row : RowCol
    {
        internal readonly Dictionary<Column, object> data = new Dictionary<Column, object>();
        internal Dictionary<Column, Image> images;
        internal Dictionary<Column, CellStyle> cellStyles;
        internal int height = -1; bool selected;
        public override int Index { get { return grid.Rows.IndexOf(this); } }
        public int Height { get { return height; } set { height = value; grid.LayoutChanged(); } }
        public int HeightDisplay { get { return !visible ? 0 : height >= 0 ? height : grid.Rows.DefaultSize; } }
        public bool Selected { get { return selected; } set { selected = value; grid.Invalidate(); } }
        public object this[int col] { get { return grid.GetData(Index, col); } set { grid.SetData(Index, col, value); } }
        public object this[string colName] { get { return this[grid.Cols[colName].Index]; } set { this[grid.Cols[colName].Index] = value; } }
    }

    public class ColumnCollection : IEnumerable
    {
        readonly C1FlexGrid grid; internal readonly List<Column> list = new List<Column>(); int fixedCount = 1, defaultSize = 75;
        internal ColumnCollection(C1FlexGrid g) { grid = g; }
        public int Count
        {
            get { return list.Count; }
            set
            {
                while (list.Count < value) list.Add(new Column { grid = grid });
                if (list.Count > value) list.RemoveRange(value, list.Count - value);
                grid.LayoutChanged();
            }
        }
        public int Fixed { get { return fixedCount; } set { fixedCount = value; grid.LayoutChanged(); } }
        public int DefaultSize { get { return defaultSize; } set { defaultSize = value; grid.LayoutChanged(); } }
        public Column this[int index] { get { return list[index]; } }
        public Column this[string name]
        {
            get
            {
                foreach (Column c in list) if (string.Equals(c.name, name, StringComparison.OrdinalIgnoreCase)) return c;
                throw new ArgumentException("Column '" + name + "' not found.");
            }
        }
        public bool Contains(string name) { return list.Exists(c => string.Equals(c.name, name, StringComparison.OrdinalIgnoreCase)); }
        internal int IndexOf(Column c) { return list.IndexOf(c); }
        public void Move(int indexOld, int indexNew)
        {
            Column c = list[indexOld]; list.RemoveAt(indexOld); list.Insert(indexNew, c);
            grid.LayoutChanged(); grid.OnGridChanged(GridChangedTypeEnum.ColMoved);
        }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    public class RowCollection : IEnumerable
    {
        readonly C1FlexGrid grid; internal readonly List<Row> list = new List<Row>(); int fixedCount = 1, defaultSize = 17;
        internal RowCollection(C1FlexGrid g) { grid = g; }
        public int Count
        {
            get { return list.Count; }
            set
            {
                while (list.Count < value) NewRow();
                if (list.Count > value) list.RemoveRange(value, list.Count - value);
                grid.RowsChanged(GridChangedTypeEnum.GridChanged);
            }
        }
        public int Fixed { get { return fixedCount; } set { fixedCount = value; grid.LayoutChanged(); } }
        public int DefaultSize { get { return defaultSize; } set { defaultSize = value; grid.LayoutChanged(); } }
        public Row this[int index] { get { return list[index]; } }
        internal int IndexOf(Row r) { return list.IndexOf(r); }
        Row NewRow()
        {
            var r = new Row { grid = grid };
            if (list.Count < fixedCount)
                foreach (Column c in grid.Cols.list) if (c.caption != null) r.data[c] = c.caption;
            list.Add(r);
            return r;
        }
        public Row Add() { Row r = NewRow(); grid.RowsChanged(GridChangedTypeEnum.RowAdded); return r; }
        public Row Insert(int index) { var r = new Row { grid = grid }; list.Insert(index, r); grid.RowsChanged(GridChangedTypeEnum.RowAdded); return r; }
        public void Remove(int index) { list.RemoveAt(index); grid.RowsChanged(GridChangedTypeEnum.RowRemoved); }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    /// <summary>A block of cells r1..r2, c1..c2.</summary>
    public struct CellRange
    {
        internal C1FlexGrid grid;
        public int r1, c1, r2, c2;
        internal CellRange(C1FlexGrid g, int row1, int col1, int row2, int col2)
        { grid = g; r1 = Math.Min(row1, row2); r2 = Math.Max(row1, row2); c1 = Math.Min(col1, col2); c2 = Math.Max(col1, col2); }
        public int TopRow { get { return Math.Min(r1, r2); } }
        public int BottomRow { get { return Math.Max(r1, r2); } }
        public int LeftCol { get { return Math.Min(c1, c2); } }
        public int RightCol { get { return Math.Max(c1, c2); } }
        public bool Contains(int row, int col) { return row >= TopRow && row <= BottomRow && col >= LeftCol && col <= RightCol; }
        IEnumerable<KeyValuePair<Row, Column>> Cells()
        {
            for (int r = TopRow; r <= BottomRow; r++)
                for (int c = LeftCol; c <= RightCol; c++) yield return new KeyValuePair<Row, Column>(grid.Rows[r], grid.Cols[c]);
        }
        public CellStyle Style
        {
            get { CellStyle s = null; grid.Rows[r1].cellStyles?.TryGetValue(grid.Cols[c1], out s); return s; }
            set
            {
                foreach (var rc in Cells())
                {
                    if (rc.Key.cellStyles == null) rc.Key.cellStyles = new Dictionary<Column, CellStyle>();
                    if (value == null) rc.Key.cellStyles.Remove(rc.Value); else rc.Key.cellStyles[rc.Value] = value;
                }
                grid.Invalidate();
            }
        }
        public CellStyle StyleNew
        {
            get { CellStyle s = Style; if (s == null) { s = new CellStyle(grid.Styles.Normal); Style = s; } return s; }
        }
        public object Data
        {
            get { return grid.GetData(r1, c1); }
            set { foreach (var rc in Cells()) grid.SetData(rc.Key.Index, rc.Value.Index, value); }
        }
        public void Clear(ClearFlags flags)
        {
            foreach (var rc in Cells())
            {
                // ClearFlags.UserData is ignored in this stub, while C1FlexGrid also clears the
                // cells' user data for that flag.
                if ((flags & ClearFlags.Content) != 0) rc.Key.data.Remove(rc.Value);
                if ((flags & ClearFlags.Style) != 0) rc.Key.cellStyles?.Remove(rc.Value);
            }
            grid.Invalidate();
        }
    }

    public enum HitTestTypeEnum { None, Cell, ColumnHeader, RowHeader, EmptyArea }
    public class HitTestInfo
    {
        internal HitTestInfo(int row, int col, HitTestTypeEnum type, Point p) { Row = row; Column = col; Type = type; X = p.X; Y = p.Y; }
        public int Row { get; private set; }
        public int Column { get; private set; }
        public HitTestTypeEnum Type { get; private set; }
        public int X { get; private set; }
        public int Y { get; private set; }
    }

    public class RowColEventArgs : EventArgs
    {
        public RowColEventArgs(int row, int col) { Row = row; Col = col; }
        public int Row { get; private set; }
        public int Col { get; private set; }
        public bool Cancel { get; set; }
    }
    public class ValidateEditEventArgs : RowColEventArgs
    {
        public ValidateEditEventArgs(int row, int col) : base(row, col) { }
    }
    public class RangeEventArgs : EventArgs
    {
        public RangeEventArgs(CellRange oldRange, CellRange newRange) { OldRange = oldRange; NewRange = newRange; }
        public CellRange OldRange { get; private set; }
        public CellRange NewRange { get; private set; }
        public bool Cancel { get; set; }
    }
    public class KeyEditEventArgs : KeyEventArgs
    {
        public KeyEditEventArgs(int row, int col, Keys keyData) : base(keyData) { Row = row; Col = col; }
        public int Row { get; private set; }
        public int Col { get; private set; }
    }
    public class GridChangedEventArgs : EventArgs
    {
        public GridChangedEventArgs(GridChangedTypeEnum type) { GridChangedType = type; }
        public GridChangedTypeEnum GridChangedType { get; private set; }
    }

    /// <summary>Reader of the ColumnInfo / StyleInfo strings the designers set.</summary>
    internal static class FlexGridFormat
    {
        // "Key:Value;Key:""quoted; value"";" -> pairs
        internal static IEnumerable<KeyValuePair<string, string>> Pairs(string def)
        {
            int i = 0;
            while (i < def.Length)
            {
                int colon = def.IndexOf(':', i);
                if (colon < 0) yield break;
                string key = def.Substring(i, colon - i).Trim();
                int j = colon + 1; string val;
                if (j < def.Length && def[j] == '"')
                {
                    int end = def.IndexOf('"', j + 1);
                    val = def.Substring(j + 1, end - j - 1); j = end + 1;
                    if (j < def.Length && def[j] == ';') j++;
                }
                else
                {
                    int end = def.IndexOf(';', j); if (end < 0) end = def.Length;
                    val = def.Substring(j, end - j); j = end + 1;
                }
                yield return new KeyValuePair<string, string>(key, val);
                i = j;
            }
        }

        // "Name{body}\tName{body}\t" -> (Name, body)
        internal static IEnumerable<KeyValuePair<string, string>> Blocks(string s)
        {
            int i = 0;
            while (true)
            {
                int open = s.IndexOf('{', i);
                if (open < 0) yield break;
                int close = open + 1; bool quoted = false;
                for (; close < s.Length && (quoted || s[close] != '}'); close++) if (s[close] == '"') quoted = !quoted;
                yield return new KeyValuePair<string, string>(s.Substring(i, open - i).Trim(), s.Substring(open + 1, close - open - 1));
                i = close + 1;
            }
        }

        internal static Color ToColor(string v)
        {
            return (Color)new ColorConverter().ConvertFromInvariantString(v.Trim());
        }

        internal static bool ToBool(string v) { return bool.Parse(v); }
        internal static int ToInt(string v) { return int.Parse(v, CultureInfo.InvariantCulture); }
    }
}

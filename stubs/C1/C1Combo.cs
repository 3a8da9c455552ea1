// Stand-in for ComponentOne C1Combo (C1.Win.C1List.C1Combo, a third-party list combo not to be had):
// a drop-down list in AddItem mode over the WinForms ComboBox, with multi-column items split by
// AddItemSeparator (the first column is shown), an image per item from Images, a tool tip and the
// SelectionChanging / SelChange events that can cancel a change.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1List
{
    public enum ComboStyleEnum { DropdownCombo, SimpleCombo, DropdownList }
    public enum DataModeEnum { Normal, AddItem }
    public enum DropdownPositionEnum { Default, LeftDown, RightDown, LeftUp, RightUp }
    public enum LineStyleEnum { None, Single, Raised, Inset }

    public class RowDivider
    {
        public LineStyleEnum Style { get; set; }
        public Color Color { get; set; }
    }

    public class C1Combo : ComboBox
    {
        readonly ToolTip toolTip = new ToolTip();
        readonly List<string[]> rows = new List<string[]>();
        int shownIndex = -1, willChangeTo = -1;
        bool reverting;

        public C1Combo()
        {
            DrawMode = DrawMode.OwnerDrawFixed;
            DropDownStyle = ComboBoxStyle.DropDownList;
            Images = new List<Image>();
            RowDivider = new RowDivider();
            AddItemSeparator = ';';
        }

        public char AddItemSeparator { get; set; }
        public List<Image> Images { get; private set; }
        public RowDivider RowDivider { get; private set; }
        public string Caption { get; set; }
        public int CaptionHeight { get; set; }
        public CharacterCasing CharacterCasing { get; set; }
        public int ColumnCaptionHeight { get; set; }
        public int ColumnFooterHeight { get; set; }
        public bool ColumnHeaders { get; set; }
        public bool AllowColMove { get; set; }
        public bool AllowSort { get; set; }
        public bool ExtendRightColumn { get; set; }
        public BorderStyle BorderStyle { get; set; }
        public HorizontalAlignment TextAlign { get; set; }
        public DataModeEnum DataMode { get; set; }
        public DropdownPositionEnum DropdownPosition { get; set; }
        public Color DeadAreaBackColor { get; set; }
        public Color RowSubDividerColor { get; set; }
        public long MatchEntryTimeout { get; set; }
        public string PropBag { get; set; }
        public Cursor MouseCursor { get { return Cursor; } set { Cursor = value; } }
        public Color EditorBackColor { get { return BackColor; } set { BackColor = value; } }
        public Color EditorForeColor { get { return ForeColor; } set { ForeColor = value; } }
        public Font EditorFont { get { return Font; } set { Font = value; } }
        public ComboStyleEnum ComboStyle
        {
            get { return DropDownStyle == ComboBoxStyle.DropDownList ? ComboStyleEnum.DropdownList : DropDownStyle == ComboBoxStyle.Simple ? ComboStyleEnum.SimpleCombo : ComboStyleEnum.DropdownCombo; }
            set { DropDownStyle = value == ComboStyleEnum.DropdownList ? ComboBoxStyle.DropDownList : value == ComboStyleEnum.SimpleCombo ? ComboBoxStyle.Simple : ComboBoxStyle.DropDown; }
        }

        public string ToolTip { get { return toolTip.GetToolTip(this); } set { toolTip.SetToolTip(this, value); } }
        public int ListCount { get { return rows.Count; } }
        /// <summary>The index a running SelectionChanging is about to show.</summary>
        public int WillChangeToIndex { get { return willChangeTo; } }

        public void AddItem(string item)
        {
            rows.Add(item.Split(AddItemSeparator));
            Items.Add(rows[rows.Count - 1][0]);
        }

        public void RemoveItem(int index) { rows.RemoveAt(index); Items.RemoveAt(index); }

        public void ClearItems() { rows.Clear(); Items.Clear(); shownIndex = -1; }

        public void SetAddItemData(int row, int col, object value)
        {
            string[] r = rows[row];
            if (col >= r.Length) { Array.Resize(ref r, col + 1); rows[row] = r; }
            r[col] = Convert.ToString(value);
            if (col == 0) Items[row] = r[0];
        }

        public event CancelEventHandler SelectionChanging;
        public event CancelEventHandler SelChange;

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            if (reverting) return;
            willChangeTo = SelectedIndex;
            var ce = new CancelEventArgs();
            SelectionChanging?.Invoke(this, ce);
            if (!ce.Cancel) SelChange?.Invoke(this, ce);
            if (ce.Cancel) { reverting = true; SelectedIndex = shownIndex < Items.Count ? shownIndex : -1; reverting = false; return; }
            shownIndex = SelectedIndex;
            base.OnSelectedIndexChanged(e);
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index < 0) return;
            var r = e.Bounds;
            if (e.Index < Images.Count && Images[e.Index] != null)
            {
                Image img = Images[e.Index];
                int h = Math.Min(img.Height, r.Height);
                e.Graphics.DrawImage(img, r.X + 1, r.Y + (r.Height - h) / 2, Math.Min(img.Width, h), h);
                r.X += h + 3; r.Width -= h + 3;
            }
            var f = TextFormatFlags.VerticalCenter | TextFormatFlags.NoPrefix |
                    (TextAlign == HorizontalAlignment.Right ? TextFormatFlags.Right : TextAlign == HorizontalAlignment.Center ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left);
            TextRenderer.DrawText(e.Graphics, Convert.ToString(Items[e.Index]), e.Font, r, e.ForeColor, f);
        }
    }
}

// Stand-in for ComponentOne C1DateEdit / C1Calendar (C1.Win.Calendar) and the C1.Win.C1Input enums
// (third-party date input not to be had): a date box over the WinForms DateTimePicker whose Value is
// an Object that can be DBNull, shown in the CustomFormat, with a drop-down calendar.
using System;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace C1.Win.C1Input
{
    public enum FormatTypeEnum { DefaultFormat, ShortDate, LongDate, CustomFormat }
    [Flags] public enum DropDownControlButtonFlags { None = 0, DropDown = 1, UpDown = 2, Modal = 4 }
}

namespace C1.Win.Calendar
{
    using C1.Win.C1Input;

    /// <summary>Look of the drop-down calendar.</summary>
    public class C1Calendar
    {
        public Color BackColor { get; set; }
        public string ClearText { get; set; }
        public string TodayText { get; set; }
        public int DayNameLength { get; set; }
        public bool ShowClearButton { get; set; }
        public bool ShowWeekNumbers { get; set; }
    }

    public class C1DateEdit : DateTimePicker
    {
        bool isNull, droppedDown;
        FormatTypeEnum formatType;
        string customFormat;

        public C1DateEdit()
        {
            Calendar = new C1Calendar();
            DropDown += (s, e) => droppedDown = true;
            CloseUp += (s, e) => droppedDown = false;
        }

        public C1Calendar Calendar { get; private set; }
        public bool AllowSpinLoop { get; set; }
        public Padding ImagePadding { get; set; }
        public HorizontalAlignment TextAlign { get; set; }
        public bool TrimStart { get; set; }
        public DropDownControlButtonFlags VisibleButtons
        {
            get { return ShowUpDown ? DropDownControlButtonFlags.UpDown : DropDownControlButtonFlags.DropDown; }
            set { ShowUpDown = (value & DropDownControlButtonFlags.UpDown) != 0 && (value & DropDownControlButtonFlags.DropDown) == 0; }
        }
        public FormatTypeEnum FormatType
        {
            get { return formatType; }
            set
            {
                formatType = value;
                Format = DateTimePickerFormat.Custom;
                customFormat = value == FormatTypeEnum.CustomFormat ? customFormat : value == FormatTypeEnum.LongDate ? CultureInfo.CurrentCulture.DateTimeFormat.LongDatePattern : CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern;
                ShowFormat();
            }
        }

        /// <summary>The date, or DBNull when the box holds none.</summary>
        public new object Value
        {
            get { return isNull ? (object)DBNull.Value : base.Value; }
            set
            {
                bool wasNull = isNull;
                isNull = value == null || value is DBNull;
                ShowFormat();
                if (isNull) { if (!wasNull) base.OnValueChanged(EventArgs.Empty); }
                else
                {
                    DateTime d = Convert.ToDateTime(value, CultureInfo.CurrentCulture);
                    if (wasNull && d == base.Value) OnValueChanged(EventArgs.Empty);
                    base.Value = d;
                }
            }
        }

        public bool ValueIsDbNull { get { return isNull; } }

        public new string CustomFormat { get { return customFormat; } set { customFormat = value; ShowFormat(); } }

        // An empty box shows a blank format; "/" is the culture's date separator.
        void ShowFormat() { base.CustomFormat = isNull ? " " : customFormat?.Replace("/", CultureInfo.CurrentCulture.DateTimeFormat.DateSeparator); }

        public override string Text
        {
            get { return isNull ? "" : base.Value.ToString(customFormat ?? "d", CultureInfo.CurrentCulture); }
            set { Value = string.IsNullOrEmpty(value) ? null : (object)DateTime.Parse(value, CultureInfo.CurrentCulture); }
        }

        public bool DroppedDown { get { return droppedDown; } }

        /// <summary>Closes the calendar by taking the focus off the picker and back.</summary>
        public void CloseDropDown()
        {
            if (!droppedDown) return;
            Enabled = false; Enabled = true;
            droppedDown = false;
        }

        protected override void OnValueChanged(EventArgs eventargs)
        {
            if (isNull) { isNull = false; ShowFormat(); }
            base.OnValueChanged(eventargs);
        }
    }
}

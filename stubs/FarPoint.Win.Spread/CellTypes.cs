// Stand-in for FarPoint Spread for Windows Forms (grid control; no package registry serves it).
// Written for this program: the cell types its forms use. A cell type turns a cell's value into
// its text, parses edited text back into a value and says how the cell is drawn and edited.
using System;
using System.Drawing;
using System.Globalization;

namespace FarPoint.Win.Spread.CellType
{
    public enum LeadingZero { UseRegional, Yes, No }

    public enum DateTimeFormat { ShortDate, LongDate, ShortDateWithTime }

    /// <summary>What a cell type does for the grid.</summary>
    public interface ICellType
    {
        string Format(object value);
        object Parse(string text);
    }

    [Serializable]
    public class BaseCellType : ICellType
    {
        public virtual string Format(object value)
        {
            if (value == null || value is DBNull) return "";
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        public virtual object Parse(string text) { return string.IsNullOrEmpty(text) ? null : text; }

        internal virtual bool Numeric { get { return false; } }
    }

    [Serializable]
    public class EditBaseCellType : BaseCellType
    {
        public int MaxLength { get; set; } = 255;
        /// <summary>Picture drawn behind the cell's text.</summary>
        public Image BackgroundImage { get; set; }
    }

    [Serializable]
    public class GeneralCellType : EditBaseCellType
    {
    }

    [Serializable]
    public class TextCellType : EditBaseCellType
    {
        public bool Multiline { get; set; }
    }

    /// <summary>Numbers: decimal places, thousands separators, range, leading zero.</summary>
    [Serializable]
    public class NumberCellType : EditBaseCellType
    {
        public int DecimalPlaces { get; set; } = 2;
        public bool ShowSeparator { get; set; }
        public string Separator { get; set; } = ",";
        public double MinimumValue { get; set; } = -99999999999999.0;
        public double MaximumValue { get; set; } = 99999999999999.0;
        public LeadingZero LeadingZero { get; set; } = LeadingZero.UseRegional;
        public bool NegativeRed { get; set; }
        internal override bool Numeric { get { return true; } }

        internal static bool TryNumber(object value, out double d)
        {
            d = 0;
            if (value == null || value is DBNull) return false;
            if (value is IConvertible && !(value is string)) { try { d = Convert.ToDouble(value, CultureInfo.InvariantCulture); return true; } catch (Exception) { return false; } }
            string s = Convert.ToString(value, CultureInfo.InvariantCulture).Replace(",", "").Replace("\\", "").Replace("¥", "").Trim();
            return double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out d);
        }

        protected virtual string Symbol { get { return ""; } }

        public override string Format(object value)
        {
            double d;
            if (!TryNumber(value, out d)) return value is string ? (string)value : "";
            // Separators come from the invariant culture here, so the decimal point is always a
            // period, and LeadingZero.UseRegional keeps the zero; the library takes both from the
            // regional settings.
            var nfi = (NumberFormatInfo)CultureInfo.InvariantCulture.NumberFormat.Clone();
            nfi.NumberGroupSeparator = Separator ?? ",";
            string s = Math.Abs(d).ToString((ShowSeparator ? "N" : "F") + Math.Max(0, DecimalPlaces), nfi);
            if (LeadingZero == LeadingZero.No && s.StartsWith("0" + nfi.NumberDecimalSeparator)) s = s.Substring(1);
            bool neg = d < 0 && Math.Round(d, Math.Max(0, DecimalPlaces)) != 0;
            return (neg ? "-" : "") + Symbol + s;
        }

        public override object Parse(string text)
        {
            double d;
            if (!TryNumber(text, out d)) return null;
            return Math.Min(MaximumValue, Math.Max(MinimumValue, Math.Round(d, Math.Max(0, DecimalPlaces))));
        }
    }

    [Serializable]
    public class CurrencyCellType : NumberCellType
    {
        public CurrencyCellType() { DecimalPlaces = 0; }
        public bool ShowCurrencySymbol { get; set; } = true;
        /// <summary>
        /// The symbol is always the yen sign in this stub; the library takes the currency symbol
        /// from the regional settings unless one is set.
        /// </summary>
        protected override string Symbol { get { return ShowCurrencySymbol ? "¥" : ""; } }
    }

    [Serializable]
    public class DateTimeCellType : EditBaseCellType
    {
        public DateTimeFormat DateTimeFormat { get; set; } = DateTimeFormat.ShortDate;
        public DateTime DateDefault { get; set; } = DateTime.Today;
        public DateTime TimeDefault { get; set; }
        public TimeSpan MaximumTime { get; set; }
        public Calendar Calendar { get; set; } = CultureInfo.CurrentCulture.Calendar;
        public Color CalendarSurroundingDaysColor { get; set; }

        /// <summary>
        /// Dates are written with these fixed patterns whatever the culture, and the Calendar
        /// setting is not used; the library's date formats follow the regional date patterns.
        /// </summary>
        string Pattern
        {
            get
            {
                switch (DateTimeFormat)
                {
                    case DateTimeFormat.LongDate: return "yyyy'年'M'月'd'日'";
                    case DateTimeFormat.ShortDateWithTime: return "yyyy/MM/dd HH:mm";
                    default: return "yyyy/MM/dd";
                }
            }
        }

        public override string Format(object value)
        {
            if (value is DateTime) return ((DateTime)value).ToString(Pattern, CultureInfo.InvariantCulture);
            DateTime d;
            if (value is string && DateTime.TryParse((string)value, out d)) return d.ToString(Pattern, CultureInfo.InvariantCulture);
            return base.Format(value);
        }

        public override object Parse(string text)
        {
            DateTime d;
            if (DateTime.TryParseExact(text, Pattern, CultureInfo.InvariantCulture, DateTimeStyles.None, out d) || DateTime.TryParse(text, out d)) return d;
            return null;
        }
    }

    /// <summary>A check box: the value is True/False, clicking toggles it.</summary>
    [Serializable]
    public class CheckBoxCellType : BaseCellType
    {
        internal static bool IsChecked(object value)
        {
            if (value == null || value is DBNull) return false;
            if (value is bool) return (bool)value;
            double d;
            if (NumberCellType.TryNumber(value, out d)) return d != 0;
            bool b;
            return bool.TryParse(Convert.ToString(value), out b) && b;
        }

        public override string Format(object value) { return IsChecked(value) ? "True" : "False"; }
        public override object Parse(string text) { return IsChecked(text); }
    }
}

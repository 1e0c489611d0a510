// Stand-in for GrapeCity InputMan for Windows Forms (GrapeCity.Win.Editors.Fields), written for this program.
// The input fields (edit format) and display fields (format shown when the editor is not active)
// of GcNumber and GcDateTime.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Globalization;
using System.Text;

namespace GrapeCity.Win.Editors.Fields
{
    #region Number fields
    public class NumberFieldPart
    {
        public Color ForeColor { get; set; } = SystemColors.WindowText;
    }

    public class NumberIntegerPartField : NumberFieldPart
    {
        public int MaxDigits { get; set; } = 9;
        public int MinDigits { get; set; } = 1;
        public int[] GroupSizes { get; set; } = { 3 };
        public char GroupSeparator { get; set; } = ',';
    }

    public class NumberDecimalPartField : NumberFieldPart
    {
        public int MaxDigits { get; set; }
    }

    /// <summary>The input fields of a GcNumber: sign, integer part, separator and decimal part.</summary>
    public class NumberFields
    {
        public NumberIntegerPartField IntegerPart { get; } = new NumberIntegerPartField();
        public NumberDecimalPartField DecimalPart { get; } = new NumberDecimalPartField();
        public NumberFieldPart DecimalSeparator { get; } = new NumberFieldPart();
        public NumberFieldPart SignPrefix { get; } = new NumberFieldPart();
        public NumberFieldPart SignSuffix { get; } = new NumberFieldPart();

        /// <summary>The value as the fields format it ("-1,234.50").</summary>
        internal string Format(decimal decValue)
        {
            string s = FormatInteger(Math.Abs(decValue), IntegerPart.MinDigits, IntegerPart.GroupSizes, IntegerPart.GroupSeparator, DecimalPart.MaxDigits);
            return decValue < 0 && s != "" ? "-" + s : s;
        }

        internal static string FormatInteger(decimal decAbs, int intMinDigits, int[] sizes, char chrSep, int intDecimals)
        {
            var nfi = (NumberFormatInfo)CultureInfo.InvariantCulture.NumberFormat.Clone();
            nfi.NumberGroupSizes = sizes == null || sizes.Length == 0 ? new[] { 0 } : sizes;
            nfi.NumberGroupSeparator = chrSep == '\0' ? "" : chrSep.ToString();
            string s = decAbs.ToString("N" + intDecimals, nfi);
            if (intMinDigits == 0 && decimal.Round(decAbs, intDecimals) < 1) s = s.Substring(1);
            return s;
        }
    }

    public abstract class NumberDisplayField
    {
        internal abstract string Render(decimal decValue, NumberFields fields);
    }

    public class NumberSignDisplayField : NumberDisplayField
    {
        internal override string Render(decimal decValue, NumberFields fields) { return decValue < 0 ? "-" : ""; }
    }

    public class NumberIntegerPartDisplayField : NumberDisplayField
    {
        public int[] GroupSizes { get; set; } = { 3 };

        internal override string Render(decimal decValue, NumberFields fields)
        {
            return NumberFields.FormatInteger(decimal.Truncate(Math.Abs(decValue)), fields.IntegerPart.MinDigits, GroupSizes, fields.IntegerPart.GroupSeparator, 0);
        }
    }

    public class NumberDisplayFieldCollection : Collection<NumberDisplayField>
    {
        public void AddRange(NumberDisplayField[] items) { foreach (NumberDisplayField f in items) Add(f); }
    }
    #endregion

    #region Date fields
    /// <summary>Common part of date fields: a kind letter (y M d H m s) or a literal text.</summary>
    public abstract class DatePart
    {
        internal abstract char Kind { get; }
        /// <summary>Digits typed into the field (year 4, others 2); 0 for a literal.</summary>
        internal int Digits { get { return Kind == '\0' ? 0 : Kind == 'y' ? 4 : 2; } }

        internal static int Get(DateTime d, char chrKind)
        {
            switch (chrKind)
            {
                case 'y': return d.Year;
                case 'M': return d.Month;
                case 'd': return d.Day;
                case 'H': return d.Hour;
                case 'm': return d.Minute;
                default: return d.Second;
            }
        }
    }

    public abstract class DateField : DatePart { }

    public class DateYearField : DateField { internal override char Kind { get { return 'y'; } } }
    public class DateMonthField : DateField { internal override char Kind { get { return 'M'; } } }
    public class DateDayField : DateField { internal override char Kind { get { return 'd'; } } }
    public class DateHourField : DateField { internal override char Kind { get { return 'H'; } } }
    public class DateMinuteField : DateField { internal override char Kind { get { return 'm'; } } }
    public class DateSecondField : DateField { internal override char Kind { get { return 's'; } } }

    public class DateLiteralField : DateField
    {
        public string Text { get; set; } = "";
        internal override char Kind { get { return '\0'; } }
    }

    public abstract class DateDisplayField : DatePart
    {
        public bool ShowLeadingZero { get; set; }
    }

    public class DateYearDisplayField : DateDisplayField { internal override char Kind { get { return 'y'; } } }
    public class DateMonthDisplayField : DateDisplayField { internal override char Kind { get { return 'M'; } } }
    public class DateDayDisplayField : DateDisplayField { internal override char Kind { get { return 'd'; } } }
    public class DateHourDisplayField : DateDisplayField { internal override char Kind { get { return 'H'; } } }
    public class DateMinuteDisplayField : DateDisplayField { internal override char Kind { get { return 'm'; } } }
    public class DateSecondDisplayField : DateDisplayField { internal override char Kind { get { return 's'; } } }

    public class DateLiteralDisplayField : DateDisplayField
    {
        public string Text { get; set; } = "";
        internal override char Kind { get { return '\0'; } }
    }

    public class DateFieldCollection : Collection<DateField>
    {
        /// <summary>True while the collection holds the editor's default fields, which the first AddRange replaces.</summary>
        internal bool IsDefault;

        public void AddRange(DateField[] items)
        {
            if (IsDefault) Clear();
            foreach (DateField f in items) Add(f);
        }

        protected override void ClearItems()
        {
            IsDefault = false;
            base.ClearItems();
        }

        /// <summary>Adds the fields of a pattern such as "yyyy/MM/dd HH:mm:ss".</summary>
        public void AddRange(string strPattern)
        {
            if (IsDefault) Clear();
            // In this stub every year run takes four digits, so a pattern with "yy" still edits a
            // four-digit year, unlike InputMan, where "yy" is a two-digit year.
            foreach (string t in DatePattern.Split(strPattern))
            {
                switch (t[0])
                {
                    case 'y': Add(new DateYearField()); break;
                    case 'M': Add(new DateMonthField()); break;
                    case 'd': Add(new DateDayField()); break;
                    case 'H': Add(new DateHourField()); break;
                    case 'm': Add(new DateMinuteField()); break;
                    case 's': Add(new DateSecondField()); break;
                    default: Add(new DateLiteralField { Text = t }); break;
                }
            }
        }

        /// <summary>The edit text: every field with its full digits, or prompt characters when there is no value.</summary>
        internal string Render(DateTime? value, char chrPrompt)
        {
            var sb = new StringBuilder();
            foreach (DateField f in this)
            {
                if (f is DateLiteralField) sb.Append(((DateLiteralField)f).Text);
                else if (value.HasValue) sb.Append(DatePart.Get(value.Value, f.Kind).ToString(new string('0', f.Digits)));
                else sb.Append(chrPrompt, f.Digits);
            }
            return sb.ToString();
        }
    }

    public class DateDisplayFieldCollection : Collection<DateDisplayField>
    {
        /// <summary>True while the collection holds the editor's default fields, which the first AddRange replaces.</summary>
        internal bool IsDefault;

        public void AddRange(DateDisplayField[] items)
        {
            if (IsDefault) Clear();
            foreach (DateDisplayField f in items) Add(f);
        }

        protected override void ClearItems()
        {
            IsDefault = false;
            base.ClearItems();
        }

        /// <summary>Adds the display fields of a pattern such as "yyyy/MM/dd" (two letters: leading zero).</summary>
        public void AddRange(string strPattern)
        {
            if (IsDefault) Clear();
            // In this stub "yy" only sets ShowLeadingZero, which pads the year to four digits, so
            // 2024 shows as "2024", unlike InputMan, where "yy" shows "24".
            foreach (string t in DatePattern.Split(strPattern))
            {
                DateDisplayField f;
                switch (t[0])
                {
                    case 'y': f = new DateYearDisplayField(); break;
                    case 'M': f = new DateMonthDisplayField(); break;
                    case 'd': f = new DateDayDisplayField(); break;
                    case 'H': f = new DateHourDisplayField(); break;
                    case 'm': f = new DateMinuteDisplayField(); break;
                    case 's': f = new DateSecondDisplayField(); break;
                    default: f = new DateLiteralDisplayField { Text = t }; break;
                }
                f.ShowLeadingZero = t.Length > 1;
                Add(f);
            }
        }

        internal string Render(DateTime value)
        {
            var sb = new StringBuilder();
            foreach (DateDisplayField f in this)
            {
                if (f is DateLiteralDisplayField) sb.Append(((DateLiteralDisplayField)f).Text);
                else sb.Append(DatePart.Get(value, f.Kind).ToString(f.ShowLeadingZero ? new string('0', f.Digits) : "0"));
            }
            return sb.ToString();
        }
    }

    internal static class DatePattern
    {
        /// <summary>Splits "yyyy/MM/dd" into runs of one pattern letter and literal runs.</summary>
        internal static string[] Split(string strPattern)
        {
            var list = new System.Collections.Generic.List<string>();
            int i = 0;
            while (i < strPattern.Length)
            {
                int j = i + 1;
                bool bolField = "yMdHms".IndexOf(strPattern[i]) >= 0;
                while (j < strPattern.Length && (bolField ? strPattern[j] == strPattern[i] : "yMdHms".IndexOf(strPattern[j]) < 0)) j++;
                list.Add(strPattern.Substring(i, j - i));
                i = j;
            }
            return list.ToArray();
        }
    }
    #endregion
}

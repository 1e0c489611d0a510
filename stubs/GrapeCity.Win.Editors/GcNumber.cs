// Stand-in for GrapeCity InputMan for Windows Forms (GrapeCity.Win.Editors), written for this program.
// GcNumber: holds a Decimal? value. While active the box shows the plain number being typed
// (digits, sign, decimal point, limited by the fields' digits and Min/MaxValue); otherwise the value
// formatted by DisplayFields (or by Fields when there are none).
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows.Forms;
using GrapeCity.Win.Editors.Fields;

namespace GrapeCity.Win.Editors
{
    public class GcNumber : EditBase
    {
        private decimal? m_value;
        /// <summary>Display format set by SetDisplayFields: decimal digits and group separator.</summary>
        private int m_dispDecimals = -1;
        private char m_dispSeparator;

        public GcNumber() { }
        public GcNumber(IContainer container) : base(container) { }

        public NumberFields Fields { get; } = new NumberFields();
        public NumberDisplayFieldCollection DisplayFields { get; } = new NumberDisplayFieldCollection();
        public bool HighlightText { get; set; }
        public ValueSignControl ValueSign { get; set; }
        public decimal MaxValue { get; set; } = decimal.MaxValue;
        public decimal MinValue { get; set; } = decimal.MinValue;
        /// <summary>True: deleting every digit leaves no value; false: it leaves 0.</summary>
        public bool AllowDeleteToNull { get; set; }

        /// <summary>Input format: integer digits, decimal digits and the group separator ("" none).</summary>
        public void SetInputFields(int intIntegerDigits, int intDecimalDigits, string strGroupSeparator)
        {
            Fields.IntegerPart.MaxDigits = intIntegerDigits;
            Fields.DecimalPart.MaxDigits = intDecimalDigits;
            Fields.IntegerPart.GroupSeparator = string.IsNullOrEmpty(strGroupSeparator) ? '\0' : strGroupSeparator[0];
            RefreshText();
        }

        /// <summary>Display format: decimal digits and the group separator of groups of three ("" none).</summary>
        public void SetDisplayFields(int intDecimalDigits, string strGroupSeparator)
        {
            DisplayFields.Clear();
            m_dispDecimals = intDecimalDigits;
            m_dispSeparator = string.IsNullOrEmpty(strGroupSeparator) ? '\0' : strGroupSeparator[0];
            RefreshText();
        }

        public decimal? Value
        {
            get { return m_value; }
            set { m_value = value; RefreshText(); }
        }

        /// <summary>Setting the text sets the value it reads as ("" = no value).</summary>
        public override string Text
        {
            get { return base.Text; }
            set
            {
                decimal d;
                string s = (value ?? "").Replace(Fields.IntegerPart.GroupSeparator.ToString(), "").Trim();
                Value = decimal.TryParse(s, NumberStyles.Number, CultureInfo.InvariantCulture, out d) ? d : (decimal?)null;
            }
        }

        protected override bool SelectAllOnEnter { get { return HighlightText; } }

        protected override void RefreshText()
        {
            if (m_initializing) return;
            string s = "";
            if (m_value.HasValue)
            {
                // While editing, this stub shows the bare number with no group separator from
                // Fields, so 1234 is typed and shown as "1234", unlike InputMan, whose edit text
                // keeps the Fields format, such as "1,234".
                if (m_editing) s = m_value.Value.ToString("0.############################", CultureInfo.InvariantCulture);
                else if (m_dispDecimals >= 0)
                {
                    s = NumberFields.FormatInteger(Math.Abs(m_value.Value), Fields.IntegerPart.MinDigits, new[] { 3 }, m_dispSeparator, m_dispDecimals);
                    if (m_value.Value < 0) s = "-" + s;
                }
                else if (DisplayFields.Count == 0) s = Fields.Format(m_value.Value);
                else foreach (NumberDisplayField f in DisplayFields) s += f.Render(m_value.Value, Fields);
            }
            SetBoxText(s);
        }

        #region Shortcut actions
        public void SetZero()
        {
            if (ReadOnly) return;
            Value = 0;
            Modified = true;
        }

        public void SwitchSign()
        {
            if (ReadOnly || !m_value.HasValue) return;
            decimal d = -m_value.Value;
            if (SignAllowed(d) && InRange(d)) { Value = d; Modified = true; }
        }
        #endregion

        protected override void ClearValue() { Value = null; }

        protected override void DoSpin(int intStep)
        {
            decimal d = (m_value ?? 0) + intStep;
            if (SignAllowed(d) && InRange(d)) { Value = d; Modified = true; }
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || char.IsControl(e.KeyChar)) return;
            e.Handled = true;
            if (ReadOnly) return;
            string s = base.Text;
            int intStart = SelectionStart, intLen = SelectionLength;
            if (e.KeyChar == '-' || e.KeyChar == '+')
            {
                // 符号の切り替え
                bool bolNeg = s.StartsWith("-");
                if (e.KeyChar == '+' && !bolNeg) return;
                string t = bolNeg ? s.Substring(1) : "-" + s;
                if (t != "-" && !Accepts(t)) return;
                SetUserText(t, Math.Max(0, intStart + (bolNeg ? -1 : 1)));
                return;
            }
            string c = e.KeyChar == '．' ? "." : e.KeyChar >= '０' && e.KeyChar <= '９' ? ((char)(e.KeyChar - 0xFEE0)).ToString() : e.KeyChar.ToString();
            string strNew = s.Substring(0, intStart) + c + s.Substring(intStart + intLen);
            if (Accepts(strNew)) SetUserText(strNew, intStart + 1);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || ReadOnly || e.KeyCode != Keys.Delete && e.KeyCode != Keys.Back) return;
            // 削除も入力と同じく値へ反映する
            string s = base.Text;
            int intStart = SelectionStart, intLen = SelectionLength;
            if (intLen == 0)
            {
                if (e.KeyCode == Keys.Back) { if (intStart == 0) return; intStart--; }
                else if (intStart >= s.Length) return;
                intLen = 1;
            }
            string strNew = s.Remove(intStart, intLen);
            if (strNew == "" || strNew == "-" || Accepts(strNew)) SetUserText(strNew, intStart);
            e.Handled = true;
            e.SuppressKeyPress = true;
        }

        /// <summary>Whether a typed text is a number that fits the fields, the sign rule and the range.</summary>
        private bool Accepts(string s)
        {
            if (s == "-") return ValueSign != ValueSignControl.Positive;
            string body = s.StartsWith("-") ? s.Substring(1) : s;
            int intDot = body.IndexOf('.');
            string strInt = intDot < 0 ? body : body.Substring(0, intDot);
            string strDec = intDot < 0 ? "" : body.Substring(intDot + 1);
            foreach (char ch in strInt + strDec) if (ch < '0' || ch > '9') return false;
            if (strInt.TrimStart('0').Length > Fields.IntegerPart.MaxDigits) return false;
            if (intDot >= 0 && (Fields.DecimalPart.MaxDigits == 0 || strDec.Length > Fields.DecimalPart.MaxDigits)) return false;
            decimal d;
            if (!decimal.TryParse(s == "." || s == "-." ? "0" : s, NumberStyles.Number, CultureInfo.InvariantCulture, out d)) return false;
            return SignAllowed(s.StartsWith("-") ? -1 : 1) && (d >= 0 ? d <= Math.Max(MaxValue, 0) : d >= Math.Min(MinValue, 0));
        }

        private bool SignAllowed(decimal d)
        {
            return d < 0 ? ValueSign != ValueSignControl.Positive : d == 0 || ValueSign != ValueSignControl.Negative;
        }

        private bool InRange(decimal d) { return d >= MinValue && d <= MaxValue; }

        private void SetUserText(string s, int intCaret)
        {
            decimal d;
            m_value = s != "" && s != "-" && s != "." && s != "-." && decimal.TryParse(s, NumberStyles.Number, CultureInfo.InvariantCulture, out d) ? d
                    : s == "" && !AllowDeleteToNull ? 0 : (decimal?)null;
            SetBoxText(s);
            SelectionStart = Math.Min(intCaret, s.Length);
            SelectionLength = 0;
            Modified = true;
        }
    }
}

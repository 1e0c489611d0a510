// Stand-in for GrapeCity InputMan for Windows Forms (GrapeCity.Win.Editors), written for this program.
// GcDateTime: holds a DateTime? value. While active the box shows the input fields (digit slots with
// prompt characters and literals) and typed digits fill the slots; when every slot is filled with a
// valid date the value is set. Otherwise the value is shown by DisplayFields. Text is always the
// value as the input fields write it ("20240115" for yyyyMMdd).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GrapeCity.Win.Editors.Fields;

namespace GrapeCity.Win.Editors
{
    public class DropDownCalendarInfo
    {
        public CalendarType CalendarType { get; set; }
    }

    public class GcDateTime : EditBase
    {
        private DateTime? m_value;
        private MonthCalendar m_calendar;

        public GcDateTime()
        {
            // 既定は入力 yyyyMMdd(Text もこの形)、表示 yyyy/MM/dd
            Fields.AddRange("yyyyMMdd");
            Fields.IsDefault = true;
            DisplayFields.AddRange("yyyy/MM/dd");
            DisplayFields.IsDefault = true;
        }

        public GcDateTime(IContainer container) : this()
        {
            container?.Add(this);
        }

        /// <summary>Input fields; a designer's AddRange replaces the default yyyyMMdd.</summary>
        public DateFieldCollection Fields { get; } = new DateFieldCollection();
        public DateDisplayFieldCollection DisplayFields { get; } = new DateDisplayFieldCollection();
        public DropDownCalendarInfo DropDownCalendar { get; } = new DropDownCalendarInfo();
        public HighlightText HighlightText { get; set; }
        public char PromptChar { get; set; } = '_';

        public DateTime? Value
        {
            get { return m_value; }
            set { m_value = value; RefreshText(); }
        }

        public override string Text
        {
            get { return m_editing ? base.Text : Fields.Render(m_value, PromptChar); }
            set { Value = Parse(value); }
        }

        /// <summary>The value as the display fields show it.</summary>
        public string DisplayText
        {
            get
            {
                // 入力フィールドだけ変えた場合、既定の表示フィールドは使わない
                bool bolDisplay = DisplayFields.Count > 0 && (!DisplayFields.IsDefault || Fields.IsDefault);
                return !m_value.HasValue ? "" : bolDisplay ? DisplayFields.Render(m_value.Value) : Fields.Render(m_value, PromptChar);
            }
        }

        protected override bool SelectAllOnEnter { get { return HighlightText != HighlightText.None; } }

        protected override void RefreshText()
        {
            if (m_initializing) return;
            SetBoxText(m_editing ? Fields.Render(m_value, PromptChar) : DisplayText);
        }

        #region Shortcut actions
        public void SetNow() { if (!ReadOnly) { Value = DateTime.Now; Modified = true; } }
        #endregion

        protected override void ClearValue() { Value = null; }

        /// <summary>
        /// In this stub a spin steps whole days whenever the input fields hold a day field, else
        /// months, else years, else minutes, wherever the caret is; the InputMan GcDateTime steps
        /// the field the caret is in.
        /// </summary>
        protected override void DoSpin(int intStep)
        {
            DateTime d = m_value ?? DateTime.Today;
            string strKinds = Kinds();
            d = strKinds.IndexOf('d') >= 0 ? d.AddDays(intStep) : strKinds.IndexOf('M') >= 0 ? d.AddMonths(intStep)
              : strKinds.IndexOf('y') >= 0 ? d.AddYears(intStep) : d.AddMinutes(intStep);
            Value = d;
            Modified = true;
        }

        protected override Control CreateDropDownContent()
        {
            m_calendar = new MonthCalendar { MaxSelectionCount = 1 };
            m_calendar.SetDate(m_value ?? DateTime.Today);
            m_calendar.DateSelected += (s, e) => Choose(e.Start);
            return m_calendar;
        }

        /// <summary>Arrows move the day in the open calendar, Enter takes it.</summary>
        protected override bool DropDownKey(Keys keyData)
        {
            DateTime d = m_calendar.SelectionStart;
            switch (keyData)
            {
                case Keys.Left: d = d.AddDays(-1); break;
                case Keys.Right: d = d.AddDays(1); break;
                case Keys.Up: d = d.AddDays(-7); break;
                case Keys.Down: d = d.AddDays(7); break;
                case Keys.Enter: Choose(d); return true;
                default: return false;
            }
            m_calendar.SetDate(d);
            return true;
        }

        private void Choose(DateTime dtmDay)
        {
            DateTime d = dtmDay.Date;
            if (DropDownCalendar.CalendarType == CalendarType.YearMonth) d = d.AddDays(1 - d.Day);
            Value = m_value.HasValue ? d + m_value.Value.TimeOfDay : d;
            Modified = true;
            CloseDropDown();
        }

        #region Typing into the digit slots
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || e.KeyChar != '\b' && char.IsControl(e.KeyChar)) return;
            e.Handled = true;
            if (ReadOnly) return;
            char c = e.KeyChar >= '０' && e.KeyChar <= '９' ? (char)(e.KeyChar - 0xFEE0) : e.KeyChar;
            char[] buf = Buffer();
            bool[] slots = Slots();
            int intPos = SelectionStart;
            if (c == '\b' && SelectionLength == 0)
            {
                do intPos--; while (intPos >= 0 && !slots[intPos]);
                if (intPos < 0) return;
                buf[intPos] = PromptChar;
                Apply(buf, intPos);
                return;
            }
            if (c != '\b' && (c < '0' || c > '9')) return;
            ClearSelection(buf, slots);
            if (c == '\b') { Apply(buf, intPos); return; }
            while (intPos < buf.Length && !slots[intPos]) intPos++;
            if (intPos >= buf.Length) return;
            buf[intPos++] = c;
            while (intPos < buf.Length && !slots[intPos]) intPos++;
            Apply(buf, intPos);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || e.KeyCode != Keys.Delete || ReadOnly) return;
            char[] buf = Buffer();
            bool[] slots = Slots();
            if (SelectionLength == 0 && SelectionStart < buf.Length && slots[SelectionStart]) buf[SelectionStart] = PromptChar;
            else ClearSelection(buf, slots);
            Apply(buf, SelectionStart);
            e.Handled = true;
        }

        /// <summary>A click into an empty box puts the caret on the first digit slot.</summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (m_editing && SelectionLength == 0 && base.Text == Fields.Render(null, PromptChar))
                SelectionStart = Math.Max(0, Array.IndexOf(Slots(), true));
        }

        private char[] Buffer()
        {
            string s = base.Text;
            if (s.Length != Slots().Length) s = Fields.Render(m_value, PromptChar);
            return s.ToCharArray();
        }

        private bool[] Slots()
        {
            var list = new System.Collections.Generic.List<bool>();
            foreach (DateField f in Fields)
            {
                if (f is DateLiteralField) foreach (char ch in ((DateLiteralField)f).Text) list.Add(false);
                else for (int i = 0; i < f.Digits; i++) list.Add(true);
            }
            return list.ToArray();
        }

        private string Kinds()
        {
            string s = "";
            foreach (DateField f in Fields) s += f.Kind;
            return s;
        }

        private void ClearSelection(char[] buf, bool[] slots)
        {
            for (int i = SelectionStart; i < SelectionStart + SelectionLength && i < buf.Length; i++) if (slots[i]) buf[i] = PromptChar;
        }

        /// <summary>Shows the edited slots; a full valid date becomes the value, all-empty slots no value.</summary>
        private void Apply(char[] buf, int intCaret)
        {
            SetBoxText(new string(buf));
            SelectionStart = Math.Min(intCaret, buf.Length);
            SelectionLength = 0;
            bool[] slots = Slots();
            bool bolAny = false, bolAll = true;
            for (int i = 0; i < buf.Length; i++)
                if (slots[i]) { if (buf[i] >= '0' && buf[i] <= '9') bolAny = true; else bolAll = false; }
            if (!bolAny) m_value = null;
            else if (bolAll) { DateTime? d = FromSlots(new string(buf)); if (d.HasValue) m_value = d; }
            Modified = true;
        }
        #endregion

        /// <summary>Reads a text: the input fields' digits ("20240115"), or any date text ("2024/01/15 10:00").</summary>
        private DateTime? Parse(string strText)
        {
            if (string.IsNullOrWhiteSpace(strText)) return null;
            string strDigits = "";
            foreach (char ch in strText) if (ch >= '0' && ch <= '9') strDigits += ch;
            int intDigits = 0;
            foreach (bool b in Slots()) if (b) intDigits++;
            if (strDigits.Length == intDigits && strText.Trim().Length <= Slots().Length)
            {
                char[] buf = Fields.Render(null, PromptChar).ToCharArray();
                bool[] slots = Slots();
                for (int i = 0, j = 0; i < buf.Length; i++) if (slots[i]) buf[i] = strDigits[j++];
                return FromSlots(new string(buf));
            }
            DateTime d;
            return DateTime.TryParse(strText, out d) ? d : (DateTime?)null;
        }

        private DateTime? FromSlots(string s)
        {
            int y = -1, mo = -1, d = -1, h = 0, mi = 0, se = 0, pos = 0;
            foreach (DateField f in Fields)
            {
                if (f is DateLiteralField) { pos += ((DateLiteralField)f).Text.Length; continue; }
                int n = int.Parse(s.Substring(pos, f.Digits));
                pos += f.Digits;
                switch (f.Kind)
                {
                    case 'y': y = n; break;
                    case 'M': mo = n; break;
                    case 'd': d = n; break;
                    case 'H': h = n; break;
                    case 'm': mi = n; break;
                    default: se = n; break;
                }
            }
            DateTime baseDate = m_value ?? DateTime.Today;
            if (y < 0 && mo < 0 && d < 0) { y = baseDate.Year; mo = baseDate.Month; d = baseDate.Day; }
            try
            {
                return new DateTime(y < 0 ? DateTime.Today.Year : y, mo < 0 ? 1 : mo, d < 0 ? 1 : d, h, mi, se);
            }
            catch (ArgumentOutOfRangeException)
            {
                return null;
            }
        }
    }
}

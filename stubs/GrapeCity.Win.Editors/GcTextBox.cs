// Stand-in for GrapeCity InputMan for Windows Forms (GrapeCity.Win.Editors), written for this program.
// GcTextBox: a text box whose typed characters are filtered by Format and AllowSpace and whose
// MaxLength may count Shift-JIS bytes (full width = 2).
using System.ComponentModel;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    /// <summary>A grid line of the editors' list or text area.</summary>
    public class Line
    {
        public Line(LineStyle style, System.Drawing.Color color) { Style = style; Color = color; }
        public LineStyle Style { get; set; }
        public System.Drawing.Color Color { get; set; }
    }

    public class GcTextBox : EditBase
    {
        private int m_maxLength = 32767;
        private LengthUnit m_unit;

        public GcTextBox() { }
        public GcTextBox(IContainer container) : base(container) { }

        /// <summary>Allowed characters: A upper, a lower letters, 9 digits, # digits and number signs,
        /// @ symbols, H any half width, Z any full width, K full-width katakana, N half-width katakana,
        /// J hiragana. Empty: anything.</summary>
        public string Format { get; set; } = "";
        public AllowSpace AllowSpace { get; set; } = AllowSpace.Both;
        public TabCharMode AcceptsTabChar { get; set; }
        public EllipsisMode Ellipsis { get; set; }
        public bool HighlightText { get; set; }
        public int MaxLineCount { get; set; }
        public Line GridLine { get; set; }

        public LengthUnit MaxLengthUnit
        {
            get { return m_unit; }
            set { m_unit = value; MaxLength = m_maxLength; }
        }

        public override int MaxLength
        {
            get { return m_maxLength; }
            set
            {
                m_maxLength = value;
                // With byte units this stub lifts the box's own limit and counts bytes only for
                // typed characters in Fits, so pasted or assigned text is not held to the byte
                // limit, unlike InputMan, which also cuts pasted text to MaxLength bytes.
                base.MaxLength = m_unit == LengthUnit.Byte ? 32767 : value;
            }
        }

        protected override bool SelectAllOnEnter { get { return HighlightText; } }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || ReadOnly || char.IsControl(e.KeyChar)) return;
            char c = e.KeyChar;
            if (!string.IsNullOrEmpty(Format))
            {
                // 全角英数を半角に、小文字だけ許さない書式では大文字に
                if (Format.IndexOf('Z') < 0 && c >= '！' && c <= '～') c = (char)(c - 0xFEE0);
                if (Format.IndexOf('a') < 0 && Format.IndexOf('A') >= 0 && c >= 'a' && c <= 'z') c = char.ToUpperInvariant(c);
            }
            if (!IsAllowed(Format, AllowSpace, c) || !Fits(c)) { e.Handled = true; return; }
            e.KeyChar = c;
        }

        internal static bool IsAllowed(string Format, AllowSpace space, char c)
        {
            if (c == ' ') return space == AllowSpace.Narrow || space == AllowSpace.Both;
            if (c == '　') return space == AllowSpace.Wide || space == AllowSpace.Both;
            if (string.IsNullOrEmpty(Format)) return true;
            bool bolHalf = c < 0x80 || c >= 0xFF61 && c <= 0xFF9F;
            foreach (char f in Format)
            {
                switch (f)
                {
                    case 'A': if (c >= 'A' && c <= 'Z') return true; break;
                    case 'a': if (c >= 'a' && c <= 'z') return true; break;
                    case '9': if (c >= '0' && c <= '9') return true; break;
                    case '#': if (c >= '0' && c <= '9' || "+-$%\\,.".IndexOf(c) >= 0) return true; break;
                    case '@': if (c < 0x80 && char.IsPunctuation(c) || char.IsSymbol(c) && c < 0x80) return true; break;
                    case 'H': if (bolHalf) return true; break;
                    case 'Z': if (!bolHalf) return true; break;
                    case 'K': if (c >= 'ァ' && c <= 'ヶ' || c == 'ー') return true; break;
                    case 'N': if (c >= 0xFF66 && c <= 0xFF9F) return true; break;
                    case 'J': if (c >= 'ぁ' && c <= 'ゖ' || c == 'ー') return true; break;
                    default: return true;   // この置き換えでは扱わない書式文字は制限しない
                }
            }
            return false;
        }

        private bool Fits(char c)
        {
            string strRest = Text.Remove(SelectionStart, SelectionLength);
            if (m_unit != LengthUnit.Byte) return strRest.Length + 1 <= m_maxLength;
            return ByteCount(strRest) + ByteCount(c.ToString()) <= m_maxLength;
        }

        private static int ByteCount(string s)
        {
            int n = 0;
            foreach (char c in s) n += c < 0x80 || c >= 0xFF61 && c <= 0xFF9F ? 1 : 2;
            return n;
        }
    }
}

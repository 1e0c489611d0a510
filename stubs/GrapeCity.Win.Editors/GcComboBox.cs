// Stand-in for GrapeCity InputMan for Windows Forms (GrapeCity.Win.Editors), written for this program.
// GcComboBox: a box with a list of items (each item a row of sub items) shown in a drop-down list
// view; the selected item's first sub item is the text.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    #region Items
    public class SubItem
    {
        public SubItem() { }

        /// <summary>
        /// This stub keeps only the value and the text alignment and drops the image,
        /// imageBeforeText and visible arguments, whereas the InputMan SubItem takes them as the
        /// sub item's image, its placement before the text, and its visibility.
        /// </summary>
        public SubItem(object value, object image, ContentAlignment textAlignment, bool imageBeforeText, bool visible)
        {
            Value = value;
            TextAlignment = textAlignment;
        }

        public object Value { get; set; }
        public ContentAlignment TextAlignment { get; set; } = ContentAlignment.MiddleLeft;
    }

    public class SubItemCollection : Collection<SubItem>
    {
        public void AddRange(SubItem[] items) { foreach (SubItem s in items) Add(s); }
    }

    public class ListItem
    {
        public ListItem(params SubItem[] subItems)
        {
            SubItems.AddRange(subItems);
        }

        public SubItemCollection SubItems { get; } = new SubItemCollection();
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;

        /// <summary>The first sub item's value as text.</summary>
        public string Text
        {
            get { return SubItems.Count > 0 ? Convert.ToString(SubItems[0].Value) : ""; }
            set { if (SubItems.Count > 0) SubItems[0].Value = value; else SubItems.Add(new SubItem { Value = value }); }
        }
    }

    public class ListItemCollection : Collection<ListItem>
    {
        private readonly GcComboBox m_owner;

        internal ListItemCollection(GcComboBox owner) { m_owner = owner; }

        public void AddRange(ListItem[] items) { foreach (ListItem i in items) Add(i); }

        protected override void ClearItems()
        {
            base.ClearItems();
            m_owner.ItemsChanged(-1);
        }

        protected override void RemoveItem(int index)
        {
            base.RemoveItem(index);
            m_owner.ItemsChanged(index);
        }
    }

    public class ListHeader
    {
        public string Text { get; set; } = "";
        public Color BackColor { get; set; } = Color.Empty;
    }

    public class ItemTemplate
    {
        public Color BackColor { get; set; } = Color.Empty;
    }
    #endregion

    #region List settings
    public class ListHeaderPaneInfo
    {
        public bool Visible { get; set; } = true;
        public Color BackColor { get; set; } = Color.Empty;
        public int Height { get; set; } = 20;
    }

    public class ListColumnInfo
    {
        public bool AutoWidth { get; set; }
        public ListHeader Header { get; set; } = new ListHeader();
    }

    public class ListGridLinesInfo
    {
        public Line HorizontalLines { get; set; }
        public Line VerticalLines { get; set; }
    }

    public class ListItemStyle
    {
        public Color BackColor { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
    }
    #endregion

    public class GcComboBox : EditBase
    {
        private const int C_MAX_ROWS = 10;
        private int m_index = -1;
        private object m_dataSource;
        private ListView m_list;
        /// <summary>The highlighted row of the open list.</summary>
        private int m_hot;

        public GcComboBox()
        {
            Items = new ListItemCollection(this);
            SideButtons.Add(new DropDownButton());
        }

        public GcComboBox(IContainer container) : this()
        {
            container?.Add(this);
        }

        public event EventHandler SelectedIndexChanged;

        public ListItemCollection Items { get; }
        public ComboBoxStyle DropDownStyle { get; set; } = ComboBoxStyle.DropDown;
        public bool HighlightText { get; set; }
        public bool AutoSelect { get; set; }
        public AllowSpace AllowSpace { get; set; } = AllowSpace.Both;
        /// <summary>Characters that may be typed when the text is editable (as GcTextBox.Format).</summary>
        public string Format { get; set; } = "";
        public ListHeaderPaneInfo ListHeaderPane { get; } = new ListHeaderPaneInfo();
        public ListColumnInfo ListDefaultColumn { get; } = new ListColumnInfo();
        public ListGridLinesInfo ListGridLines { get; } = new ListGridLinesInfo();
        public Collection<ItemTemplate> ListItemTemplates { get; } = new Collection<ItemTemplate>();
        public ListItemStyle ListSelectedItemStyle { get; } = new ListItemStyle();
        public ListItemStyle ListDisabledItemStyle { get; } = new ListItemStyle();

        /// <summary>A DataTable (or DataView): each row becomes an item whose sub items are the row's columns.</summary>
        public object DataSource
        {
            get { return m_dataSource; }
            set
            {
                m_dataSource = value;
                Items.Clear();
                DataView dv = value is DataTable ? ((DataTable)value).DefaultView : value as DataView;
                if (dv == null) return;
                foreach (DataRowView r in dv)
                {
                    var item = new ListItem();
                    foreach (object o in r.Row.ItemArray) item.SubItems.Add(new SubItem { Value = o });
                    Items.Add(item);
                }
            }
        }

        public int SelectedIndex
        {
            get { return m_index; }
            set
            {
                if (value < -1 || value >= Items.Count) throw new ArgumentOutOfRangeException(nameof(value));
                SetBoxText(value < 0 ? "" : Items[value].Text);
                if (value == m_index) return;
                m_index = value;
                OnSelectedIndexChanged(EventArgs.Empty);
            }
        }

        public ListItem SelectedItem
        {
            get { return m_index < 0 ? null : Items[m_index]; }
            set { SelectedIndex = value == null ? -1 : Items.IndexOf(value); }
        }

        /// <summary>Setting the text selects the item with that text (none: index -1).</summary>
        public override string Text
        {
            get { return base.Text; }
            set
            {
                int i = IndexOfText(value);
                SelectedIndex = i;
                if (i < 0 && DropDownStyle != ComboBoxStyle.DropDownList) SetBoxText(value ?? "");
            }
        }

        protected override bool SelectAllOnEnter { get { return HighlightText; } }

        protected virtual void OnSelectedIndexChanged(EventArgs e)
        {
            SelectedIndexChanged?.Invoke(this, e);
        }

        internal void ItemsChanged(int intRemoved)
        {
            if (m_index < 0) return;
            if (intRemoved < 0 || intRemoved == m_index) SelectedIndex = -1;
            else if (intRemoved < m_index) m_index--;
        }

        private int IndexOfText(string s)
        {
            for (int i = 0; i < Items.Count; i++) if (Items[i].Text == s) return i;
            return -1;
        }

        protected override void ClearValue() { SelectedIndex = -1; }

        protected override void DoSpin(int intStep)
        {
            if (Items.Count == 0) return;
            int i = m_index - intStep;
            if (Spin.Wrap) i = (i + Items.Count) % Items.Count;
            SelectedIndex = Math.Max(0, Math.Min(Items.Count - 1, i));
            Modified = true;
        }

        #region Typing
        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (e.Handled || ReadOnly) return;
            if (DropDownStyle == ComboBoxStyle.DropDownList)
            {
                // 一覧選択のみ: 打った文字で始まる次の項目を選ぶ
                e.Handled = true;
                if (char.IsControl(e.KeyChar) || Items.Count == 0) return;
                for (int n = 1; n <= Items.Count; n++)
                {
                    int i = (m_index + n) % Items.Count;
                    if (Items[i].Text.StartsWith(e.KeyChar.ToString(), StringComparison.OrdinalIgnoreCase)) { SelectedIndex = i; Modified = true; break; }
                }
            }
            else if (!char.IsControl(e.KeyChar) && !GcTextBox.IsAllowed(Format, AllowSpace, e.KeyChar)) e.Handled = true;
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (m_settingText || DropDownStyle == ComboBoxStyle.DropDownList) return;
            // 入力された文字と同じ項目があれば選択する
            int i = IndexOfText(base.Text);
            if (i != m_index && (i >= 0 || !AutoSelect))
            {
                m_index = i;
                OnSelectedIndexChanged(EventArgs.Empty);
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button == MouseButtons.Left && DropDownStyle == ComboBoxStyle.DropDownList && !ReadOnly) SwitchDropDown();
        }
        #endregion

        #region Drop-down list
        protected override Control CreateDropDownContent()
        {
            int intCols = 1;
            foreach (ListItem it in Items) intCols = Math.Max(intCols, it.SubItems.Count);
            var lv = new ListView
            {
                View = View.Details, FullRowSelect = true, HideSelection = false, MultiSelect = false,
                HeaderStyle = ListHeaderPane.Visible ? ColumnHeaderStyle.Nonclickable : ColumnHeaderStyle.None,
                GridLines = ListGridLines.HorizontalLines != null || ListGridLines.VerticalLines != null,
                Font = Font
            };
            int intWidth = Math.Max(Width, 60) - SystemInformation.VerticalScrollBarWidth - 4;
            for (int c = 0; c < intCols; c++) lv.Columns.Add(ListDefaultColumn.Header?.Text ?? "", intWidth / intCols);
            int intHot = -1;
            for (int i = 0; i < Items.Count; i++)
            {
                if (!Items[i].Visible) continue;
                if (i == m_index) intHot = lv.Items.Count;
                var row = new ListViewItem(Items[i].Text) { Tag = i };
                for (int c = 1; c < Items[i].SubItems.Count; c++) row.SubItems.Add(Convert.ToString(Items[i].SubItems[c].Value));
                if (ListItemTemplates.Count > 0) row.BackColor = ListItemTemplates[i % ListItemTemplates.Count].BackColor;
                lv.Items.Add(row);
            }
            int intRow = Font.Height + 6;
            lv.Size = new Size(Math.Max(Width, 60), Math.Min(Math.Max(lv.Items.Count, 1), C_MAX_ROWS) * intRow + (ListHeaderPane.Visible ? ListHeaderPane.Height : 0) + 6);
            if (intHot >= 0) { lv.Items[intHot].Selected = true; lv.Items[intHot].Focused = true; lv.EnsureVisible(intHot); }
            lv.MouseClick += (s, e) => { ListViewItem hit = lv.GetItemAt(e.X, e.Y); if (hit != null) Choose((int)hit.Tag); };
            m_list = lv;
            m_hot = intHot;
            return lv;
        }

        /// <summary>Up/Down move in the open list, Enter takes the item.</summary>
        protected override bool DropDownKey(Keys keyData)
        {
            if (m_list == null || m_list.Items.Count == 0) return false;
            int i = m_hot;
            switch (keyData)
            {
                case Keys.Up: i = Math.Max(0, i - 1); break;
                case Keys.Down: i = Math.Min(m_list.Items.Count - 1, i + 1); break;
                case Keys.Enter: if (i >= 0) Choose((int)m_list.Items[i].Tag); return true;
                default: return false;
            }
            m_hot = i;
            m_list.Items[i].Selected = true;
            m_list.EnsureVisible(i);
            return true;
        }

        private void Choose(int intIndex)
        {
            if (intIndex != m_index) Modified = true;
            SelectedIndex = intIndex;
            CloseDropDown();
        }
        #endregion
    }
}

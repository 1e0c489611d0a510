// Stand-in for GrapeCity InputMan for Windows Forms (GrapeCity.Win.Editors), written for this program.
// EditBase: the common base of the InputMan editors, a single WinForms text box (so that the form's
// ActiveControl is the editor itself) with side buttons, a drop-down part and the shortcut hook.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    public class DropDownOpeningEventArgs : CancelEventArgs { }

    /// <summary>Drop-down settings of an editor.</summary>
    public class DropDownInfo
    {
        public bool AllowDrop { get; set; } = true;
        public bool AllowResize { get; set; } = true;
    }

    /// <summary>Spin settings: the value steps with the spin button, the Up/Down keys and the wheel.</summary>
    public class SpinInfo
    {
        public bool AllowSpin { get; set; } = true;
        public bool SpinOnKeys { get; set; } = true;
        public bool SpinOnWheel { get; set; } = true;
        public bool Wrap { get; set; }
    }

    public class EditBase : TextBox, ISupportInitialize
    {
        private ContentAlignment m_align = ContentAlignment.MiddleLeft;
        private Form m_popup;
        private Color m_saveBack, m_saveFore;
        private bool m_colorsSwapped;
        /// <summary>True while the editor is the active control (edit format is shown).</summary>
        protected bool m_editing;
        protected bool m_initializing;
        /// <summary>True while the editor itself replaces the shown text.</summary>
        protected bool m_settingText;
        /// <summary>Set by GcShortcut: runs the action registered for a key; true when the key was used.</summary>
        internal Func<Keys, bool> ShortcutHandler;

        public EditBase()
        {
            SideButtons = new SideButtonCollection(this);
        }

        public EditBase(IContainer container) : this()
        {
            container?.Add(this);
        }

        public event EventHandler<DropDownOpeningEventArgs> DropDownOpening;

        /// <summary>
        /// The mode is stored but nothing here reads it, so CR/LF in the text passes through
        /// unchanged whatever value is set; in InputMan this mode decides what happens to line
        /// breaks entering the box.
        /// </summary>
        public CrLfMode AcceptsCrLf { get; set; }
        /// <summary>
        /// The style is stored but never used when drawing, so the box and its side buttons keep
        /// the default look; in InputMan it changes how the border and buttons are drawn.
        /// </summary>
        public FlatStyleEx FlatStyle { get; set; }
        public Color DisabledBackColor { get; set; } = Color.Empty;
        public Color DisabledForeColor { get; set; } = Color.Empty;
        public DropDownInfo DropDown { get; } = new DropDownInfo();
        public SpinInfo Spin { get; } = new SpinInfo();
        public SideButtonCollection SideButtons { get; }

        public ContentAlignment ContentAlignment
        {
            get { return m_align; }
            set
            {
                m_align = value;
                int h = (int)value;
                // Only the horizontal part of the System.Drawing.ContentAlignment flags is
                // applied. 0x444 matches TopRight, MiddleRight and BottomRight, and 0x222 matches
                // the three Center values. For example, BottomCenter (0x200) fails the first test
                // and passes the second, giving Center. The vertical part is dropped, so text
                // never moves to the top or bottom as it does in InputMan.
                TextAlign = (h & 0x444) != 0 ? HorizontalAlignment.Right
                          : (h & 0x222) != 0 ? HorizontalAlignment.Center : HorizontalAlignment.Left;
            }
        }

        public bool DroppedDown
        {
            get { return m_popup != null && !m_popup.IsDisposed && m_popup.Visible; }
            set { if (value) ShowDropDown(); else if (DroppedDown) CloseDropDown(); }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) m_popup?.Dispose();
            base.Dispose(disposing);
        }

        #region ISupportInitialize
        public void BeginInit() { m_initializing = true; }
        public void EndInit()
        {
            m_initializing = false;
            RefreshText();
        }
        #endregion

        #region Overridables for the editors
        /// <summary>Writes the value into the box: edit format while active, display format otherwise.</summary>
        protected virtual void RefreshText() { }
        /// <summary>The control shown in the drop-down part, or null when there is none.</summary>
        protected virtual Control CreateDropDownContent() { return null; }
        protected virtual void ClearValue() { Text = ""; }
        protected virtual void DoSpin(int intStep) { }
        protected virtual bool SelectAllOnEnter { get { return false; } }
        /// <summary>Keys typed while the drop-down part is open (the editor keeps the focus); true when used.</summary>
        protected virtual bool DropDownKey(Keys keyData) { return false; }

        protected virtual void OnDropDownOpening(DropDownOpeningEventArgs e)
        {
            DropDownOpening?.Invoke(this, e);
        }
        #endregion

        #region Shortcut actions (called by GcShortcut by name)
        public void ShortcutClear()
        {
            if (ReadOnly) return;
            ClearValue();
            Modified = true;
        }
        public void SwitchDropDown() { DroppedDown = !DroppedDown; }
        /// <summary>This program sets no recommended value, so there is nothing to apply.</summary>
        public void ApplyRecommendedValue() { }
        #endregion

        #region Drop-down
        internal void ShowDropDown()
        {
            if (DroppedDown) return;
            var e = new DropDownOpeningEventArgs();
            OnDropDownOpening(e);
            if (e.Cancel || !DropDown.AllowDrop || ReadOnly || !Enabled) return;
            Control content = CreateDropDownContent();
            if (content == null) return;
            Form owner = FindForm();
            var w = new DropDownWindow { Size = content.Size, Location = PointToScreen(new Point(0, Height)), Owner = owner };
            content.Dock = DockStyle.Fill;
            w.Controls.Add(content);
            w.FormClosed += (s, a) => { if (m_popup == w) m_popup = null; };
            m_popup = w;
            w.Show();
            // 一覧を出しても入力はエディタに残す(キーはエディタから一覧へ渡す)
            owner?.Activate();
            Focus();
        }

        /// <summary>Closes the drop-down part and (unless the focus is leaving) gives the focus back to the editor.</summary>
        protected void CloseDropDown(bool bolFocus = true)
        {
            Form w = m_popup;
            m_popup = null;
            if (w != null) BeginInvoke((Action)w.Close);
            if (bolFocus) Focus();
        }
        #endregion

        #region Events of the box
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (DroppedDown)
            {
                if (DropDownKey(keyData)) return true;
                if (keyData == Keys.Escape) { CloseDropDown(); return true; }
            }
            if (ShortcutHandler != null && ShortcutHandler(keyData)) return true;
            return base.ProcessCmdKey(ref msg, keyData);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled || ReadOnly) return;
            if (e.KeyData == (Keys.Alt | Keys.Down) || e.KeyData == Keys.F4 && this is GcComboBox)
            {
                SwitchDropDown();
                e.Handled = true;
            }
            else if ((e.KeyData == Keys.Up || e.KeyData == Keys.Down) && Spin.AllowSpin && Spin.SpinOnKeys)
            {
                DoSpin(e.KeyData == Keys.Up ? 1 : -1);
                e.Handled = true;
            }
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            if (Focused && !ReadOnly && Spin.AllowSpin && Spin.SpinOnWheel && e.Delta != 0) DoSpin(e.Delta > 0 ? 1 : -1);
        }

        protected override void OnEnter(EventArgs e)
        {
            m_editing = true;
            RefreshText();
            base.OnEnter(e);
            if (SelectAllOnEnter && IsHandleCreated) BeginInvoke((Action)SelectAll);
        }

        protected override void OnLeave(EventArgs e)
        {
            if (DroppedDown) CloseDropDown(false);
            m_editing = false;
            RefreshText();
            base.OnLeave(e);
        }

        protected override void OnGotFocus(EventArgs e)
        {
            SideButtons.UpdateHosts();
            base.OnGotFocus(e);
        }

        protected override void OnLostFocus(EventArgs e)
        {
            SideButtons.UpdateHosts();
            base.OnLostFocus(e);
        }

        protected override void OnBorderStyleChanged(EventArgs e)
        {
            SideButtons.UpdateHosts();
            base.OnBorderStyleChanged(e);
        }

        protected override void OnEnabledChanged(EventArgs e)
        {
            if (!Enabled && !m_colorsSwapped)
            {
                m_saveBack = BackColor; m_saveFore = ForeColor; m_colorsSwapped = true;
                if (!DisabledBackColor.IsEmpty) BackColor = DisabledBackColor;
                if (!DisabledForeColor.IsEmpty) ForeColor = DisabledForeColor;
            }
            else if (Enabled && m_colorsSwapped)
            {
                m_colorsSwapped = false;
                BackColor = m_saveBack; ForeColor = m_saveFore;
            }
            base.OnEnabledChanged(e);
        }

        /// <summary>Replaces the shown text without the change counting as the user's edit.</summary>
        protected void SetBoxText(string strText)
        {
            if (base.Text == strText) return;
            m_settingText = true;
            try { base.Text = strText; } finally { m_settingText = false; }
        }

        internal void Spin1(int intStep)
        {
            if (ReadOnly || !Enabled || !Spin.AllowSpin) return;
            if (!Focused) Focus();
            DoSpin(intStep);
        }
        #endregion
    }

    /// <summary>The drop-down window: a borderless window below the editor that does not take the focus.</summary>
    internal class DropDownWindow : Form
    {
        public DropDownWindow()
        {
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
        }

        protected override bool ShowWithoutActivation { get { return true; } }
    }

    #region Side buttons
    public abstract class SideButtonBase
    {
        private ButtonVisibility m_visible = ButtonVisibility.ShowAlways;
        private bool m_enabled = true;
        internal EditBase Owner;
        internal SideButtonHost Host;

        public event EventHandler Click;

        public string Name { get; set; }

        public ButtonVisibility Visible
        {
            get { return m_visible; }
            set { m_visible = value; Owner?.SideButtons.UpdateHosts(); }
        }

        public bool Enabled
        {
            get { return m_enabled; }
            set { m_enabled = value; Owner?.SideButtons.UpdateHosts(); }
        }

        internal abstract string Caption { get; }

        internal virtual void OnClick(MouseEventArgs e)
        {
            Click?.Invoke(this, e);
        }
    }

    /// <summary>Opens the editor's drop-down part (raising DropDownOpening first).</summary>
    public class DropDownButton : SideButtonBase
    {
        internal override string Caption { get { return "▼"; } }

        internal override void OnClick(MouseEventArgs e)
        {
            base.OnClick(e);
            if (Owner.DroppedDown) Owner.DroppedDown = false; else Owner.ShowDropDown();
        }
    }

    /// <summary>Upper half steps the value up, lower half down.</summary>
    public class SpinButton : SideButtonBase
    {
        internal override string Caption { get { return "▲▼"; } }

        internal override void OnClick(MouseEventArgs e)
        {
            base.OnClick(e);
            Owner.Spin1(e.Y < Host.Height / 2 ? 1 : -1);
        }
    }

    public class SideButtonCollection : Collection<SideButtonBase>
    {
        private readonly EditBase m_owner;

        internal SideButtonCollection(EditBase owner) { m_owner = owner; }

        public void AddRange(SideButtonBase[] buttons)
        {
            foreach (SideButtonBase b in buttons) Add(b);
        }

        protected override void InsertItem(int index, SideButtonBase item)
        {
            base.InsertItem(index, item);
            item.Owner = m_owner;
            item.Host = new SideButtonHost(item);
            m_owner.Controls.Add(item.Host);
            UpdateHosts();
        }

        protected override void RemoveItem(int index)
        {
            SideButtonBase item = this[index];
            m_owner.Controls.Remove(item.Host);
            item.Host.Dispose();
            item.Owner = null;
            base.RemoveItem(index);
        }

        internal void UpdateHosts()
        {
            int intWidth = 0;
            foreach (SideButtonBase b in this)
            {
                // Host.Visible reads false while the form is not shown yet: count what is set
                bool bolVisible = b.Visible == ButtonVisibility.ShowAlways || b.Visible == ButtonVisibility.Focused && m_owner.ContainsFocus;
                b.Host.Visible = bolVisible;
                b.Host.Enabled = b.Enabled;
                if (bolVisible) intWidth += b.Host.Width;
            }
            // Mono's text box lays out its own text: keep right-aligned text left of the buttons
            object doc = typeof(TextBoxBase).GetField("document", BindingFlags.NonPublic | BindingFlags.Instance)?.GetValue(m_owner);
            FieldInfo fld = doc?.GetType().GetField("right_margin", BindingFlags.NonPublic | BindingFlags.Instance);
            if (fld == null) return;
            fld.SetValue(doc, (m_owner.BorderStyle == BorderStyle.None ? 1 : m_owner.BorderStyle == BorderStyle.FixedSingle ? 3 : 2) + intWidth);
            doc.GetType().GetMethod("RecalculateAlignments", BindingFlags.NonPublic | BindingFlags.Instance)?.Invoke(doc, null);
            m_owner.Invalidate();
        }
    }

    /// <summary>The drawn part of a side button; it takes no focus, so clicking it keeps the editor active.</summary>
    internal class SideButtonHost : Control
    {
        private readonly SideButtonBase m_button;

        public SideButtonHost(SideButtonBase button)
        {
            m_button = button;
            SetStyle(ControlStyles.Selectable, false);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint, true);
            Dock = DockStyle.Right;
            Width = 16;
            Cursor = Cursors.Default;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            ControlPaint.DrawButton(e.Graphics, ClientRectangle, Enabled ? ButtonState.Normal : ButtonState.Inactive);
            using (var f = new Font(Font.FontFamily, 6f))
                TextRenderer.DrawText(e.Graphics, m_button.Caption, f, ClientRectangle, Enabled ? SystemColors.ControlText : SystemColors.GrayText,
                    TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.WordBreak);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (e.Button == MouseButtons.Left && Enabled) m_button.OnClick(e);
        }
    }
    #endregion
}

// Stand-in for GrapeCity InputMan for Windows Forms (GrapeCity.Win.Editors), written for this program.
// GcShortcut: per control, keys mapped to an action (a method name) on a target object; GcIme:
// the reading of typed text copied into another box; GcDateTimeValidator: the validator component.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using System.Windows.Forms;

namespace GrapeCity.Win.Editors
{
    /// <summary>Keys with the target object and the name of its action method each runs.</summary>
    public class ShortcutCollection
    {
        internal readonly List<Keys> m_keys = new List<Keys>();
        internal readonly List<object> m_targets = new List<object>();
        internal readonly List<string> m_actions = new List<string>();

        public ShortcutCollection() { }

        public ShortcutCollection(Keys[] keys, object[] targets, string[] actions)
        {
            for (int i = 0; i < keys.Length; i++) Add(keys[i], targets[i], actions[i]);
        }

        public int Count { get { return m_keys.Count; } }

        public void Add(Keys key, object target, string action)
        {
            m_keys.Add(key); m_targets.Add(target); m_actions.Add(action);
        }
    }

    public class GcShortcut : Component
    {
        private readonly Dictionary<Control, ShortcutCollection> m_map = new Dictionary<Control, ShortcutCollection>();
        /// <summary>The control whose key runs the current action (for NextControl/PreviousControl).</summary>
        private Control m_current;

        public GcShortcut() { }

        public GcShortcut(IContainer container)
        {
            container?.Add(this);
        }

        public void SetShortcuts(Control control, ShortcutCollection shortcuts)
        {
            bool bolNew = !m_map.ContainsKey(control);
            m_map[control] = shortcuts;
            if (!bolNew) return;
            var eb = control as EditBase;
            if (eb != null) eb.ShortcutHandler = k => Run(control, k);
            else control.KeyDown += (s, e) => { if (Run(control, e.KeyData)) { e.Handled = true; e.SuppressKeyPress = true; } };
        }

        public ShortcutCollection GetShortcuts(Control control)
        {
            ShortcutCollection sc;
            return m_map.TryGetValue(control, out sc) ? sc : null;
        }

        #region Actions
        public void NextControl() { MoveFocus(true); }
        public void PreviousControl() { MoveFocus(false); }

        private void MoveFocus(bool bolForward)
        {
            if (m_current == null) return;
            Control root = (Control)m_current.FindForm() ?? m_current.Parent;
            root?.SelectNextControl(m_current, bolForward, true, true, true);
        }
        #endregion

        /// <summary>Runs the actions registered for the key on the control; true when there was one.</summary>
        private bool Run(Control control, Keys key)
        {
            ShortcutCollection sc;
            if (!m_map.TryGetValue(control, out sc)) return false;
            bool bolFound = false;
            for (int i = 0; i < sc.Count; i++)
            {
                if (sc.m_keys[i] != key || sc.m_targets[i] == null) continue;
                bolFound = true;
                m_current = control;
                MethodInfo mi = sc.m_targets[i].GetType().GetMethod(sc.m_actions[i], BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, Type.EmptyTypes, null);
                if (mi == null) throw new MissingMethodException(sc.m_targets[i].GetType().Name, sc.m_actions[i]);
                mi.Invoke(sc.m_targets[i], null);
            }
            return bolFound;
        }
    }

    public class ReadingStringOutput
    {
        public ReadingStringOutput(Control target, ReadingStringOutputMode mode)
        {
            Target = target;
            Mode = mode;
        }

        public Control Target { get; }
        public ReadingStringOutputMode Mode { get; }
    }

    /// <summary>Copies what the user types into a box to the reading box set for it. Without an IME
    /// conversion here, the typed characters are their own reading.</summary>
    public class GcIme : Component
    {
        private readonly Dictionary<Control, ReadingStringOutput> m_map = new Dictionary<Control, ReadingStringOutput>();

        public void SetReadingStringOutput(Control control, ReadingStringOutput output)
        {
            if (!m_map.ContainsKey(control))
            {
                char chrPending = '\0';
                control.KeyPress += (s, e) => chrPending = char.IsControl(e.KeyChar) ? '\0' : e.KeyChar;
                control.KeyUp += (s, e) => chrPending = '\0';
                control.TextChanged += (s, e) =>
                {
                    ReadingStringOutput o;
                    if (chrPending == '\0' || !m_map.TryGetValue(control, out o) || o?.Target == null) return;
                    o.Target.Text += chrPending;
                    chrPending = '\0';
                };
            }
            m_map[control] = output;
        }
    }

    /// <summary>The date validator component the forms place; they set no rules on it.</summary>
    public class GcDateTimeValidator : Component { }
}

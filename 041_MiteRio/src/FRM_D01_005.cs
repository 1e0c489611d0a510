/*
 * A fixed-size dialog for the shared slip settings in MDL_Main.g_Settei. The left checklist shows
 * the display items. The right checklist shows the feature items followed by the common-feature
 * items. Pressing OK copies each check state back into the matching value list by position, and
 * Cancel leaves the settings as they were. The mapping assumes each name list is as long as its
 * value list.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    /// <summary>
    /// 伝票設定（表示項目・機能）。OK で MDL_Main.g_Settei に戻す
    /// </summary>
    public class FRM_D01_005 : Form
    {
        private readonly CheckedListBox lstHyoji = new CheckedListBox { Location = new Point(8, 8), Size = new Size(260, 300), CheckOnClick = true };
        private readonly CheckedListBox lstKinou = new CheckedListBox { Location = new Point(276, 8), Size = new Size(260, 300), CheckOnClick = true };

        public FRM_D01_005()
        {
            Text = "伝票設定";
            Name = "FRM_D01_005";
            ClientSize = new Size(544, 350);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            var btnOk = new Button { Text = "OK", Location = new Point(376, 316), Size = new Size(75, 26), DialogResult = DialogResult.OK };
            var btnCancel = new Button { Text = "キャンセル", Location = new Point(460, 316), Size = new Size(75, 26), DialogResult = DialogResult.Cancel };
            // Apply is called only from the OK click, so closing the dialog any other way changes
            // nothing.
            btnOk.Click += (s, e) => Apply();
            Controls.AddRange(new Control[] { lstHyoji, lstKinou, btnOk, btnCancel });
            AcceptButton = btnOk;
            CancelButton = btnCancel;
            var st = MDL_Main.g_Settei;
            for (int i = 0; i < st.Hyoji_ItemName.Count; i++) lstHyoji.Items.Add(st.Hyoji_ItemName[i], st.Hyoji_ItemValue[i]);
            // Feature items are added first and common-feature items after them; Apply relies on
            // this order to split the right list back into its two parts.
            for (int i = 0; i < st.Kinou_ItemName.Count; i++) lstKinou.Items.Add(st.Kinou_ItemName[i], st.Kinou_ItemValue[i]);
            for (int i = 0; i < st.KinouCom_ItemName.Count; i++) lstKinou.Items.Add(st.KinouCom_ItemName[i], st.KinouCom_ItemValue[i]);
        }

        private void Apply()
        {
            var st = MDL_Main.g_Settei;
            for (int i = 0; i < st.Hyoji_ItemValue.Count; i++) st.Hyoji_ItemValue[i] = lstHyoji.GetItemChecked(i);
            for (int i = 0; i < st.Kinou_ItemValue.Count; i++) st.Kinou_ItemValue[i] = lstKinou.GetItemChecked(i);
            // Common-feature items come after the feature items, so their index is shifted by the
            // feature count. For example, with one feature item, the first common item is at list
            // index 1.
            for (int i = 0; i < st.KinouCom_ItemValue.Count; i++) st.KinouCom_ItemValue[i] = lstKinou.GetItemChecked(st.Kinou_ItemValue.Count + i);
        }
    }
}

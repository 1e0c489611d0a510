/*
 * A modal lookup dialog over a master table. The constructor builds a search box, a read-only grid
 * bound to a DataView over the given table, and the OK and Cancel buttons. The grid's columns come
 * from the master info's column list. Typing rewrites the view's RowFilter through SetFilter, and
 * header clicks rewrite its Sort. When the form is first shown, SetTop selects a starting row.
 * Enter, a double-click or the OK button call Kakutei, which fills SelectedRows and sets
 * DialogResult to OK.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
    /// <summary>
    /// マスタ参照画面
    /// 上の入力欄に打つとコード・名称で一覧を絞り込み、Enter・ダブルクリック・[決定]で選択する。Esc・[キャンセル]で閉じる。
    /// 列見出しのクリックで並べ替え（コード列はコード順、その他はカナ順）、同じ見出しの再クリックで昇順・降順を切り替える。
    /// </summary>
    public partial class FRM_FK02_001
    {
        #region メンバ

        private readonly FK02.FK02MstInfo m_Mst;
        /// <summary>
        /// The filter and the sort are both applied to this view, and the grid shows it, so grid
        /// row i is view row i; SetTop relies on that.
        /// </summary>
        private readonly DataView m_dv;
        private readonly TextBox txtFind = new TextBox();
        private readonly DataGridView dgvList = new DataGridView();
        private readonly Button btnOK = new Button();
        private readonly Button btnCancel = new Button();
        /// <summary>
        /// The starting state is code and ascending, so the first click on the code header gives
        /// descending.
        /// </summary>
        private enmSort m_Sort = enmSort.Cd;
        private enmSortType m_SortType = enmSortType.Asc;

        /// <summary>選択された行（一覧の並び順）</summary>
        internal List<DataRow> SelectedRows { get; } = new List<DataRow>();

        #endregion

        #region 初期化

        internal FRM_FK02_001(FK02.FK02MstInfo mst, DataTable dt, bool blnHyojiSirsk, string strTopCd, bool blnMulti)
        {
            m_Mst = mst;
            m_dv = new DataView(dt);

            Text = mst.strTitle;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(640, 420);
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;

            Label lbl = new Label { Text = "検索", Location = new Point(8, 11), AutoSize = true };
            txtFind.Location = new Point(48, 8);
            txtFind.Width = 250;
            txtFind.TextChanged += (s, e) => SetFilter();

            dgvList.Location = new Point(8, 36);
            dgvList.Size = new Size(624, 342);
            dgvList.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            dgvList.ReadOnly = true;
            dgvList.AllowUserToAddRows = false;
            dgvList.AllowUserToDeleteRows = false;
            dgvList.RowHeadersVisible = false;
            dgvList.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            dgvList.MultiSelect = blnMulti;
            // Only the columns added below are shown, and SetFilter searches only these columns.
            dgvList.AutoGenerateColumns = false;
            // strListHeads is read with the same index, so it must be at least as long as
            // strListCols. A listed column missing from the table is skipped, and SIRSK_RM is
            // shown only when blnHyojiSirsk is true.
            for (int i = 0; i < mst.strListCols.Length; i++)
            {
                if (!dt.Columns.Contains(mst.strListCols[i])) continue;
                if (mst.strListCols[i] == "SIRSK_RM" && !blnHyojiSirsk) continue;
                dgvList.Columns.Add(new DataGridViewTextBoxColumn
                {
                    Name = mst.strListCols[i], DataPropertyName = mst.strListCols[i], HeaderText = mst.strListHeads[i],
                    SortMode = DataGridViewColumnSortMode.Programmatic, Width = i == 0 ? 100 : 160
                });
            }
            dgvList.DataSource = m_dv;
            dgvList.ColumnHeaderMouseClick += dgvList_ColumnHeaderMouseClick;
            // RowIndex is -1 for the header row, so double-clicking a header does not confirm.
            dgvList.CellDoubleClick += (s, e) => { if (e.RowIndex >= 0) Kakutei(); };

            btnOK.Text = "決定";
            btnOK.Location = new Point(464, 386);
            btnOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnOK.Click += (s, e) => Kakutei();
            btnCancel.Text = "キャンセル";
            btnCancel.Location = new Point(552, 386);
            btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            // Because it is the CancelButton, Esc clicks it, and its Cancel result closes the
            // dialog.
            btnCancel.DialogResult = DialogResult.Cancel;
            CancelButton = btnCancel;

            Controls.AddRange(new Control[] { lbl, txtFind, dgvList, btnOK, btnCancel });
            // This runs in Shown rather than in the constructor, once the grid is displayed and
            // bound.
            Shown += (s, e) => { SetTop(strTopCd); txtFind.Focus(); };
        }

        #endregion

        #region イベント

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            //検索欄・一覧では Enter で決定、検索欄の↓で一覧へ
            if ((txtFind.Focused || dgvList.ContainsFocus) && keyData == Keys.Enter) { Kakutei(); return true; }
            if (txtFind.Focused && keyData == Keys.Down) { dgvList.Focus(); return true; }
            return base.ProcessCmdKey(ref msg, keyData);
        }

        private void dgvList_ColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            enmSort enmNew = dgvList.Columns[e.ColumnIndex].Name == m_Mst.strCdCol ? enmSort.Cd : enmSort.Km;
            // If the same kind of column is clicked again while ascending, the order flips to
            // descending; any other click sets ascending.
            m_SortType = enmNew == m_Sort && m_SortType == enmSortType.Asc ? enmSortType.Desc : enmSortType.Asc;
            m_Sort = enmNew;
            // Every non-code header sorts by the kana column when one exists in the table. So
            // clicking a second name header after a first one just flips the direction. The
            // clicked column is used only when there is no kana column.
            string strCol = m_Sort == enmSort.Cd ? m_Mst.strCdCol
                          : m_Mst.strKmCol != null && m_dv.Table.Columns.Contains(m_Mst.strKmCol) ? m_Mst.strKmCol
                          : dgvList.Columns[e.ColumnIndex].DataPropertyName;
            // Brackets keep column names with spaces or symbols valid in the sort expression.
            m_dv.Sort = "[" + strCol + "]" + (m_SortType == enmSortType.Asc ? " ASC" : " DESC");
        }

        #endregion

        #region 処理

        /// <summary>入力された文字を含むコード・名称の行に絞り込む</summary>
        private void SetFilter()
        {
            // Quotes are doubled to fit the string literal, and [, * and % are bracketed so that
            // LIKE treats them as plain characters. After Trim, input that is only spaces clears
            // the filter.
            string strFind = txtFind.Text.Trim().Replace("'", "''").Replace("[", "[[]").Replace("*", "[*]").Replace("%", "[%]");
            if (strFind == "") { m_dv.RowFilter = ""; return; }
            List<string> lstCond = new List<string>();
            foreach (DataGridViewColumn col in dgvList.Columns)
                lstCond.Add("CONVERT([" + col.DataPropertyName + "], 'System.String') LIKE '%" + strFind + "%'");
            m_dv.RowFilter = string.Join(" OR ", lstCond.ToArray());
        }

        /// <summary>指定コード以上の最初の行を選択する</summary>
        private void SetTop(string strTopCd)
        {
            if (string.IsNullOrEmpty(strTopCd) || dgvList.Rows.Count == 0) return;
            for (int i = 0; i < m_dv.Count; i++)
            {
                // m_dv.Sort is still empty at Shown, so rows are walked in the table's own order.
                // For example, codes 001, 005, 010 with a start code of 004 select 005. If no code
                // is at least the start code, the selection is left as it is.
                if (string.CompareOrdinal(m_dv[i][m_Mst.strCdCol].ToString().Trim(), strTopCd.Trim()) < 0) continue;
                dgvList.ClearSelection();
                // Cells[0] is the first shown column; setting CurrentCell moves the current row to
                // row i.
                dgvList.CurrentCell = dgvList.Rows[i].Cells[0];
                dgvList.Rows[i].Selected = true;
                return;
            }
        }

        /// <summary>選択行を確定して閉じる</summary>
        private void Kakutei()
        {
            SelectedRows.Clear();
            // Rows are walked in display order, so SelectedRows follows the list's order, not the
            // order of clicks. The list is cleared first so repeated calls do not add up.
            foreach (DataGridViewRow row in dgvList.Rows)
                if (row.Selected) SelectedRows.Add(((DataRowView)row.DataBoundItem).Row);
            // When no row is selected, the current row is used instead. When the list is empty,
            // nothing is added and the dialog stays open.
            if (SelectedRows.Count == 0 && dgvList.CurrentRow != null)
                SelectedRows.Add(((DataRowView)dgvList.CurrentRow.DataBoundItem).Row);
            if (SelectedRows.Count == 0) return;
            // Setting DialogResult on a modal form closes it.
            DialogResult = DialogResult.OK;
        }

        #endregion
    }
}

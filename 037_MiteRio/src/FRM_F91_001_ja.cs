/*
 * This form code drives keyboard movement of an in-grid editor over the spdMain spreadsheet and
 * runs the search that refills that grid. FncItiranKeyDown reads the current position from
 * m_curRow and m_curCol. It closes the editor with HideEditor(true), works out a target cell, and
 * reopens the editor there with ShowEditor. FncShowItiran checks three from/to ranges and clears
 * the grid. It then opens a progress form held in MDL_F91_Main.m_frmSyori, fetches with
 * GetItiranData, fills the grid with ShowData, closes the progress form and picks the screen mode.
 * Both methods collect any exception text in errmsg and show it in a message box from their
 * finally block.
 */
namespace MiteRio;

using System;
using FarPoint.Win;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using GrapeCity.Win.Editors;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;


public partial class FRM_F91_001 : MiteRio.FRM_COM01_001
{
#region "メソッド"
    //一覧画面でのキー操作
    private bool FncItiranKeyDown(object sender, KeyEventArgs e)
    {
        // The target cell starts at 0,0; each case that moves the editor sets both values before
        // ShowEditor reads them.
        int newCol = 0, newRow = 0;
        // errmsg stays empty unless the catch block fills it, and the finally block shows a
        // message only when it is non-empty.
        string errmsg = "";

        try
        {

            //ドロップダウンリスト表示中であれば、以下の処理は実施しない
            if (CtlDef.GetCustomControlIsDroppedDown(RuntimeHelpers.GetObjectValue(sender)))
            {
                // While a dropdown is open, the flag is returned unchanged, so arrow and Enter
                // keys stay with the dropdown.
                return e.Handled;
            }

            // Only Return, Up, Down, Left, Right, Home and End are acted on; any other key falls
            // through and the flag is returned as it came in.
            switch (e.KeyCode)
            {
                case Keys.Return:

                    // With any Ctrl, Alt or Shift modifier held, no move happens and Handled is
                    // left unchanged.
                    if (e.Control == false && e.Alt == false && e.Shift == false)
                    {
                        // Setting Handled to true is what the method returns, telling the caller
                        // that this handler consumed the key.
                        e.Handled = true;

                        //テキストボックスを非表示
                        HideEditor(true);

                        //テキストボックス内で改行が押された場合は下に移動
                        if (m_curCol == 11 | m_curCol == 2)
                        {
                            // In columns 11 and 2, Enter moves straight down, but on the last row
                            // it stays in place; for example, with RowCount 5 and m_curRow 4, the
                            // editor reopens at row 4 in the same column.
                            if (m_curRow == spdMain.ActiveSheet.RowCount - 1)
                            {
                                //最終行のままとする
                                newRow = m_curRow;
                                newCol = m_curCol;
                            }
                            else
                            {
                                //下の行に移動
                                newRow = m_curRow + 1;
                                newCol = m_curCol;
                            }
                        }
                        else
                        {
                            //次のセルを検索
                            SheetView sheet = spdMain.ActiveSheet;
                            // The sheet is passed by ref, so it is written back to ActiveSheet
                            // afterwards; the next row and column come back through the ref
                            // arguments.
                            SpdComm.SubSearchNextCell(ref sheet, m_curRow, m_curCol, ref newRow, ref newCol);
                            spdMain.ActiveSheet = sheet;
                        }

                        //テキストボックスを表示
                        ShowEditor(newRow, newCol);
                    }
                    break;

                case Keys.Up:

                    if (e.Control == false && e.Alt == false && e.Shift == false)
                    {
                        // On the top row Up is not consumed and nothing is hidden, so the editor
                        // stays where it is.
                        if (m_curRow == 0)
                        {
                            return e.Handled;
                        }

                        e.Handled = true;

                        //テキストボックスを非表示
                        HideEditor(true);

                        //上の行に移動
                        newRow = m_curRow - 1;
                        newCol = m_curCol;

                        //テキストボックスを表示
                        ShowEditor(newRow, newCol);
                    }
                    break;

                case Keys.Down:

                    if (e.Control == false && e.Alt == false && e.Shift == false)
                    {
                        // On the last row Down is likewise left unconsumed, and no move happens.
                        if (m_curRow == spdMain.ActiveSheet.RowCount - 1)
                        {
                            return e.Handled;
                        }

                        e.Handled = true;

                        //テキストボックスを非表示
                        HideEditor(true);

                        //下の行に移動
                        newRow = m_curRow + 1;
                        newCol = m_curCol;

                        //テキストボックスを表示
                        ShowEditor(newRow, newCol);
                    }
                    break;

                case Keys.Left:

                    if (e.Control == false && e.Alt == false && e.Shift == false)
                    {
                        // Left leaves the cell only when the caret is at position 0 with nothing
                        // selected. Otherwise the key is returned unhandled so the caret can move
                        // inside the editor's text; the same test is repeated for each of the
                        // three editor types.
                        if (m_curCol == 0)
                        {
                            return e.Handled;
                        }
                        else if (sender is GcTextBox)
                        {
                            GcTextBox txtSender = (GcTextBox)sender;
                            if (txtSender.SelectionStart != 0 || txtSender.SelectionLength != 0)
                            {
                                return e.Handled;
                            }
                        }
                        else if (sender is GcNumber)
                        {
                            GcNumber txtSender = (GcNumber)sender;
                            if (txtSender.SelectionStart != 0 || txtSender.SelectionLength != 0)
                            {
                                return e.Handled;
                            }
                        }
                        else if (sender is GcDateTime)
                        {
                            GcDateTime txtSender = (GcDateTime)sender;
                            if (txtSender.SelectionStart != 0 || txtSender.SelectionLength != 0)
                            {
                                return e.Handled;
                            }
                        }

                        e.Handled = true;

                        //テキストボックスを非表示
                        HideEditor(true);

                        //左の表示セルに移動
                        newRow = m_curRow;
                        newCol = m_curCol;
                        // Scans leftward for the nearest visible column. For example, from column
                        // 5 with column 4 hidden and column 3 visible, newCol becomes 3. If no
                        // visible column is found, newCol stays at m_curCol and the editor reopens
                        // in the same cell.
                        for (int i = m_curCol - 1; i >= 0; i -= 1)
                        {
			                if (spdMain.ActiveSheet.Columns[i].Visible)
			                {
                                newCol = i;
				                break;
			                }
		                }
                        
                        //テキストボックスを表示
                        ShowEditor(newRow, newCol);
                    }
                    break;

                case Keys.Right:

                    if (e.Control == false && e.Alt == false && e.Shift == false)
                    {
                        // Right leaves the cell only when the caret sits at the end of the Text
                        // with no selection; otherwise the key stays with the editor.
                        if (m_curCol == spdMain.ActiveSheet.ColumnCount - 1)
                        {
                            return e.Handled;
                        }
                        else if (sender is GcTextBox)
                        {
                            GcTextBox txtSender = (GcTextBox)sender;
                            if (txtSender.SelectionStart != txtSender.Text.Length || txtSender.SelectionLength != 0)
                            {
                                return e.Handled;
                            }
                        }
                        else if (sender is GcNumber)
                        {
                            GcNumber txtSender = (GcNumber)sender;
                            if (txtSender.SelectionStart != txtSender.Text.Length || txtSender.SelectionLength != 0)
                            {
                                return e.Handled;
                            }
                        }
                        else if (sender is GcDateTime)
                        {
                            GcDateTime txtSender = (GcDateTime)sender;
                            if (txtSender.SelectionStart != txtSender.Text.Length || txtSender.SelectionLength != 0)
                            {
                                return e.Handled;
                            }
                        }

                        e.Handled = true;

                        //テキストボックスを非表示
                        HideEditor(true);

                        //右の表示セルに移動
                        newRow = m_curRow;
                        newCol = m_curCol;
                        // Scans rightward for the nearest visible column; if none is visible, the
                        // editor reopens in the current column.
                        for (int i = m_curCol + 1; i <= spdMain.ActiveSheet.Columns.Count - 1; i += 1) {
			                if (spdMain.ActiveSheet.Columns[i].Visible)
			                {
                                newCol = i;
				                break;
			                }
		                }

                        //テキストボックスを表示
                        ShowEditor(newRow, newCol);
                    }
                    break;

                case Keys.Home:

                    if (e.Control == false && e.Alt == false && e.Shift == false)
                    {
                        // The guard compares against column 0, but the jump below goes to column
                        // 2.
                        if (m_curCol == 0)
                        {
                            return e.Handled;
                        }
                        else if (sender is GcTextBox)
                        {
                            GcTextBox txtSender = (GcTextBox)sender;
                            if (txtSender.SelectionStart != 0 || txtSender.SelectionLength != 0)
                            {
                                return e.Handled;
                            }
                        }
                        else if (sender is GcNumber)
                        {
                            GcNumber txtSender = (GcNumber)sender;
                            if (txtSender.SelectionStart != 0 || txtSender.SelectionLength != 0)
                            {
                                return e.Handled;
                            }
                        }
                        else if (sender is GcDateTime)
                        {
                            GcDateTime txtSender = (GcDateTime)sender;
                            if (txtSender.SelectionStart != 0 || txtSender.SelectionLength != 0)
                            {
                                return e.Handled;
                            }
                        }

                        e.Handled = true;

                        //テキストボックスを非表示
                        HideEditor(true);

                        //先頭セルに移動
                        newRow = m_curRow;
                        // Home always targets column 2, whether or not that column is visible.
                        newCol = 2; 

                        //テキストボックスを表示
                        ShowEditor(newRow, newCol);
                    }
                    break;

                case Keys.End:

                    if (e.Control == false && e.Alt == false && e.Shift == false)
                    {
                        // The guard compares against the sheet's last column index, while the jump
                        // below goes to column 22.
                        if (m_curCol == (spdMain.ActiveSheet).ColumnCount - 1)
                        {
                            return e.Handled;
                        }
                        else if (sender is GcTextBox)
                        {
                            GcTextBox txtSender = (GcTextBox)sender;
                            if (txtSender.SelectionStart != txtSender.Text.Length || txtSender.SelectionLength != 0)
                            {
                                return e.Handled;
                            }
                        }
                        else if (sender is GcNumber)
                        {
                            GcNumber txtSender = (GcNumber)sender;
                            if (txtSender.SelectionStart != txtSender.Text.Length || txtSender.SelectionLength != 0)
                            {
                                return e.Handled;
                            }
                        }
                        else if (sender is GcDateTime)
                        {
                            GcDateTime txtSender = (GcDateTime)sender;
                            if (txtSender.SelectionStart != txtSender.Text.Length || txtSender.SelectionLength != 0)
                            {
                                return e.Handled;
                            }
                        }

                        e.Handled = true;

                        //テキストボックスを非表示
                        HideEditor(true);

                        //最終セルに移動
                        newRow = m_curRow;
                        // End always targets column 22, regardless of ColumnCount or column
                        // visibility.
                        newCol = 22;

                        //テキストボックスを表示
                        ShowEditor(newRow, newCol);
                    }
                    break;
            }
        }
        catch (Exception ex)
        {
            // The error text is built from the exception message plus the declaring type and name
            // of stack frame 0, which is this method itself.
            ProjectData.SetProjectError(ex);
            var msg = ex.Message;
            System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
            errmsg = msg + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            ProjectData.ClearProjectError();
        }
        finally
        {

            if (Strings.StrComp(errmsg, "", Constants.vbBinaryCompare) != 0)
            {
                MessageBox.Show(errmsg, "BtoB見積依頼インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        // Returns whether the key was consumed. It is true after any move, and it is the incoming
        // value when a guard returned early or an exception was caught.
        return e.Handled;
    }

    //抽出処理
    private int FncShowItiran()
    {
        nint ret;
        string errmsg = "";
        // -255 is returned for a validation failure, a failed fetch or display step, or an
        // exception; the value becomes 0 only after the mode is set on the success path.
        int functionReturnValue = -255;
        MyMode mode;

        try
        {

            //=== 入力チェック＆パラメータを変数にセット ===

            //得意先
            if (Strings.StrComp(txtTokskCdFrom.Text, "", Constants.vbBinaryCompare) != 0 & Strings.StrComp(txtTokskCdTo.Text, "", Constants.vbBinaryCompare) != 0)
            {
                if (Strings.StrComp(txtTokskCdFrom.Text, txtTokskCdTo.Text, Constants.vbBinaryCompare) > 0)
                {
                    MessageBox.Show("得意先の範囲指定が不正です", "BtoB見積依頼インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    // Focus goes to the To field, and the method returns before the grid or
                    // progress form is touched.
                    ActiveControl = txtTokskCdTo;
                    return functionReturnValue;
                }
            }

            //見積依頼日
            if (Strings.StrComp(txtMitYmdFrom.Text.Trim(), "", Constants.vbBinaryCompare) != 0 & Strings.StrComp(txtMitYmdTo.Text.Trim(), "", Constants.vbBinaryCompare) != 0)
            {
                if (Strings.StrComp(txtMitYmdFrom.Text.Trim(), txtMitYmdTo.Text.Trim(), Constants.vbBinaryCompare) > 0)
                {
                    MessageBox.Show("見積依頼日の範囲指定が不正です", "BtoB見積依頼インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    ActiveControl = txtMitYmdTo;
                    return functionReturnValue;
                }
            }

            //開始日
            if (Strings.StrComp(txtStartYmdFrom.Text.Trim(), "", Constants.vbBinaryCompare) != 0 & Strings.StrComp(txtStartYmdTo.Text.Trim(), "", Constants.vbBinaryCompare) != 0)
            {
                if (Strings.StrComp(txtStartYmdFrom.Text.Trim(), txtStartYmdTo.Text.Trim(), Constants.vbBinaryCompare) > 0)
                {
                    MessageBox.Show("開始日の範囲指定が不正です", "BtoB見積依頼インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    ActiveControl = txtStartYmdTo;
                    return functionReturnValue;
                }
            }

            //=== 抽出処理開始 ===

            //テキストボックスを非表示
            HideEditor(true);

            //スプレッドの明細行を削除
            spdMain.ActiveSheet.RowCount = 0;

            //波線の表示
            Form frmOwner = this;
            // The progress form is kept in a module-level field so the catch block can still close
            // it if an exception is thrown later.
            MDL_F91_Main.m_frmSyori = new FRM_COM09_001(ref frmOwner, true, new string[] { "データ取得中", "データ表示中" });
            MDL_F91_Main.m_frmSyori.SetBarValue(1, 0, 0);

            //ログ出力
            FK01.FK01_WriteOpeLog("検索", "得意先コード: " + txtTokskCdFrom.Text + " ～ " + txtTokskCdTo.Text +
                                    ", 見積依頼日: " + txtMitYmdFrom.Text + " ～ " + txtMitYmdTo.Text + ", 開始日: " + txtStartYmdFrom.Text + " ～ " + txtStartYmdTo.Text);

            //抽出処理
            if (GetItiranData() < 0)
            {
                // After a failed fetch, the form's handle and errmsg are passed by ref. If
                // FK01_FncToTopGamen fills errmsg, the finally block shows it and switches to
                // InitErr.
                ret = Handle;
                FK01.FK01_FncToTopGamen(ref ret, ref errmsg);
                MDL_F91_Main.m_frmSyori.Close();
                MDL_F91_Main.m_frmSyori = null;
                return functionReturnValue;
            }

            //件数メッセージの表示
            if (m_ds.Tables[0].Rows.Count == 0)
			{
				MessageBox.Show("対象のデータはありません", "BtoB見積依頼インポート", MessageBoxButtons.OK, MessageBoxIcon.Information);
			}

            //=== ここからデータの表示処理行う ===

            //検索結果をスプレッドに表示
            if (ShowData() < 0) {
                // A failed display gets the same cleanup as a failed fetch: handle call, progress
                // form closed, field cleared, -255 returned.
                ret = Handle;
                FK01.FK01_FncToTopGamen(ref ret, ref errmsg);
                MDL_F91_Main.m_frmSyori.Close();
                MDL_F91_Main.m_frmSyori = null;
                return functionReturnValue;
            }

            //アクティブセルの配置
            if (spdMain.ActiveSheet.RowCount > 0)
            {
                //スプレッドシートのアクティブセル設定
                spdMain.ActiveSheet.SetActiveCell(0, spdMain_Bnr.FrozenColumnCount);
                // The active cell is first placed at the column index given by spdMain_Bnr's
                // frozen column count, and the view is scrolled to it at the top-left. The cell
                // then moves back to 0,0 with Nearest positioning, so the final selection is the
                // first cell.
                spdMain.ShowActiveCell(VerticalPosition.Top, HorizontalPosition.Left);
                spdMain.ActiveSheet.SetActiveCell(0, 0);
                spdMain.ShowActiveCell(VerticalPosition.Nearest, HorizontalPosition.Nearest);
            }
            else
            {
                // With no rows, sheet 0 is made visible and active so the grid still shows.
                spdMain.Sheets[0].Visible = true;
                spdMain.ActiveSheetIndex = 0;
            }

            //波線消す
            ret = Handle;
            // The progress form is closed here on the success path; errmsg passed by ref may still
            // be filled, which would trigger the error message in finally.
            FK01.FK01_FncToTopGamen(ref ret, ref errmsg);
            MDL_F91_Main.m_frmSyori.Close();
            MDL_F91_Main.m_frmSyori = null;

            //画面を使用可にする
            Enabled = true;
            Cursor = Cursors.Default;

            //最終的なモード設定を行う
            if (spdMain.ActiveSheet.RowCount == 0)
            {
                // Init is chosen for an empty grid and Hyoji when rows were shown; SubChangeMode
                // applies the chosen mode.
                mode = MyMode.Init;
            }
            else
            {
                mode = MyMode.Hyoji;
            }

            SubChangeMode(mode);

            functionReturnValue = 0;
        }
        catch (Exception ex)
        {
            ProjectData.SetProjectError(ex);
            var msg = ex.Message;
            System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
            errmsg = msg + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;

            // After an exception, the form is re-enabled, the cursor is restored, the progress
            // animation is ended, and the progress form is closed only if it was still open.
            Enabled = true;
            Cursor = Cursors.Default;
            Ani_ProgressRev1.EndDsp();
            if (MDL_F91_Main.m_frmSyori != null)
            {
                MDL_F91_Main.m_frmSyori.Close();
                MDL_F91_Main.m_frmSyori = null;
            }
            ProjectData.ClearProjectError();
        }
        finally
        {
            // Any collected error text, from the catch block or from FK01_FncToTopGamen, is shown
            // and puts the screen into the InitErr mode.
            if (Strings.StrComp(errmsg, "", Constants.vbBinaryCompare) != 0)
            {
                MessageBox.Show(errmsg, "BtoB見積依頼インポート", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                SubChangeMode(MyMode.InitErr);
            }
        }
        return functionReturnValue;
    }
#endregion
}

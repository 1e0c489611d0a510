/*
 * Writes the value of the floating editor box that sits over a spread cell back into the main
 * sheet, and then runs the follow-up logic that the changed cell drives. HideEditor calls
 * CellUpdateFromEditor while m_curEditor still points at the box, and only then hides it and
 * clears the reference. CellUpdateFromEditor works out the row block from m_curRow and
 * m_SpdInfo.DanSuu and the column from the box's Tag. It writes through the SpdComm setters, whose
 * by-ref flag decides whether a SpdInput_On_* chain runs and whether the update button is enabled.
 * The file also widens selected columns and routes Tab and F10/F11 keys from the editor controls.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using GrapeCity.Win.Editors;
using System.Diagnostics;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {

        // スプレッドの現在の入力ボックスの表示を更新する。
        // （入力ボックスに値が入力されている場合は、値の反映も行う）
        private void HideEditor(bool PI_SpdFocus = true)
        {
            // Stays empty on success; the finally block shows a dialog only when the catch has
            // filled it.
            string ErrorMsg = "";
            try
            {
                // A null editor means no box is shown, so there is nothing to write back; the
                // finally block still runs but stays silent because ErrorMsg is empty.
                if (m_curEditor is null)
                {
                    return;
                }

                // 入力ボックスの値をスプレッドに反映させる
                CellUpdateFromEditor();      // フォーカスセルの入力ボックスに変更がある場合、その値を現在セルに反映する
                // The box is hidden and the reference cleared only after the write-back, because
                // CellUpdateFromEditor reads its properties through m_curEditor and returns at
                // once when that is null, which would lose the edit.
                m_curEditor.Hide();
                // Passing false leaves focus where the caller put it, for example on a button the
                // user clicked, instead of pulling it back to spd1.
                if (PI_SpdFocus)
                    spd1.Focus();

                // フォーカスセルnullをセット（フォーカスセルnullの時は入力ボックスは表示しない）
                m_curEditor = null;
            }
            catch (Exception ex)
            {
                // Frame 0 is the method that built the trace, so the message names HideEditor and
                // its class next to the exception text.
                StackTrace stackTrace = new StackTrace();         // get call stack
                StackFrame stackFrame = stackTrace.GetFrame(0);  // get calling method
                ErrorMsg = ex.Message + "\r\n\r\n" + stackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
            }
            finally
            {
                // This check runs after both the normal path and the catch, so a failure produces
                // exactly one warning dialog titled with the screen name.
                if (!string.Equals(ErrorMsg, ""))
                {
                    MessageBox.Show(ErrorMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// 現在セルの入力ボックスにの値を反映する
        /// </summary>
        /// <param name="PI_NewFocusCtl">新しくフォーカスの当たったコントローラ（ボタン等） 他スプレッド操作用</param>
        private void CellUpdateFromEditor(System.Windows.Forms.Control PI_NewFocusCtl = null)
        {
            // Also set on the early returns for a bad Tag or an unknown column; the finally block
            // runs after those returns, so they show the same warning dialog as an exception does.
            string ErrorMsg = "";
            // -1 marks a Tag that is not numeric; any numeric Tag is taken as the gC_COL_*
            // constant of the edited column.
            int Colu = -1;
            int danStart;
            // Becomes true only when one of the five editor types matched and reported a change;
            // any other control type leaves it false, and the method returns before writing
            // anything.
            bool Modified = false;
            // Holds the trimmed text from the text, date and free-entry combo editors; a date box
            // with no value leaves it "", so clearing a date writes an empty value.
            string Text = "";
            // Filled only by the numeric editor; every decimal case below writes this value.
            decimal WK_NUM = default;
            // itemIdx, adTag and adText are filled only by a DropDownList combo. Cases that index
            // m_Hinsyu, m_HaitKbn or m_HenkKbn by itemIdx rely on the combo items being in the
            // same order as those arrays.
            int itemIdx = 0;
            string adTag = "";
            string adText = "";
            string WK_Denku_Current;                 // 現在の（使用電圧が変わる前の）使用電圧
            // Passed by ref to the first setter in the chosen case; its value afterwards gates
            // that case's SpdInput_On_* chain and the update button at the end. Secondary writes
            // use the separate WK_F so that they cannot change this result.
            bool WK_FLG = false;
            bool WK_F;
            int i;
            try
            {

                // With no active editor there is nothing to write back; unlike the error paths,
                // this return leaves ErrorMsg empty.
                if (m_curEditor is null)
                {
                    return;
                }

                FarPoint.Win.Spread.SheetView WK_Sheet = spd1_Main;

                // Rounds the current row down to the first row of its record block, since each
                // record spans DanSuu rows. Example: DanSuu 3 and m_curRow 7 give 7 - 7 % 3 = 6.
                // All field positions below are danStart plus a field's Dan offset.
                danStart = m_curRow - m_curRow % m_SpdInfo.DanSuu;
                // IsNumeric accepts numeric strings and numbers alike, so the Tag may be stored in
                // either form.
                if (Versioned.IsNumeric(m_curEditor.Tag))
                {
                    Colu = Conversions.ToInteger(m_curEditor.Tag);
                }
                // A missing or non-numeric Tag sets the error text and returns; the finally block
                // then shows it.
                if ((Colu == -1))
                {
                    ErrorMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" + "\r\n" + "m_curEditor.Tag = " + Conversions.ToString(m_curEditor.Tag);
                    return;
                }

                // Control型から入力ボックスに変換
                if (m_curEditor is Ctl_GcColorText)
                {
                    var EditText = (Ctl_GcColorText)m_curEditor;

                    // プロパティ値を取得
                    Modified = EditText.Modified;
                    Text = EditText.Text.Trim();
                }
                else if (m_curEditor is Ctl_GcColorNum)
                {
                    var EditNum = (Ctl_GcColorNum)m_curEditor;

                    // プロパティ値を取得

                    Modified = EditNum.Modified;
                    WK_NUM = EditNum.Value.Value;
                }
                else if (m_curEditor is Ctl_GcColorDate)
                {
                    var EditTime = (Ctl_GcColorDate)m_curEditor;

                    // プロパティ値を取得
                    Modified = EditTime.Modified;


                    // The text is read only when the date has a value, so an emptied date box
                    // leaves Text as "".
                    if (EditTime.Value.HasValue)
                    {
                        Text = EditTime.Text.Trim();
                    }
                }
                else if (m_curEditor is Ctl_GcColorDate_NoFormat)
                {
                    var EditTime = (Ctl_GcColorDate_NoFormat)m_curEditor;
                    // プロパティ値を取得
                    Modified = EditTime.Modified;

                    if (EditTime.Value.HasValue)
                    {
                        Text = EditTime.Text.Trim();
                    }
                }
                else if (m_curEditor is Ctl_GcColorCombo)
                {
                    var EditCombo = (Ctl_GcColorCombo)m_curEditor;

                    // プロパティ値を取得
                    Modified = EditCombo.Modified;
                    // A DropDownList gives index, tag and display text of the chosen item; an
                    // editable combo gives only its typed text.
                    if (EditCombo.DropDownStyle == System.Windows.Forms.ComboBoxStyle.DropDownList)
                    {
                        itemIdx = EditCombo.SelectedIndex;
                        adTag = Conversions.ToString(EditCombo.SelectedItem.Tag);
                        adText = EditCombo.SelectedItem.Text;
                    }
                    else
                    {
                        Text = EditCombo.Text.Trim();
                    }
                }

                // 以下、変換したコントローラのプロパティ値を元に設定

                // 値変更がない場合は処理しない
                if (!(Modified))
                {
                    // Unchanged boxes write nothing, run no chain and leave the update button
                    // alone.
                    return;
                }

                // 使用電圧区分インデックス取得
                WK_Denku_Current = SpdComm.GetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_DENKU_KBN].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_DENKU_KBN].Retu);
                // m_DenkuMit is updated by ref from the row's current denku value before the
                // switch, so it reflects the value as it stood before this edit, even in the denku
                // case below.
                FK07.FK07_GetDenkuIdx(ref m_DenkuMit, WK_Denku_Current);

                // 変更のあった列の、変更のあった行をスプレッドに反映
                switch (Colu)
                {
                    // The combo's tag becomes the stored code and its display text becomes the
                    // name cell; SpdInput_On_Denku then runs for the block.
                    case gC_COL_DENKU:
                        {
                            // 他スプレッド
                            SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_DENKU_KBN].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_DENKU_KBN].Retu, adTag, ref WK_FLG);
                            // The name write and the chain run only when the code write set
                            // WK_FLG; the name is written through WK_F so WK_FLG keeps the code
                            // write's result.
                            if (WK_FLG)
                            {
                                // 使用電圧・名称はスプレッドに表示されている項目なので、他スプレッド連動項目の名称のみ取得してセット可能
                                WK_F = false;
                                SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_DENKU_NAME].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_DENKU_NAME].Retu, adText, ref WK_F);
                                SpdInput_On_Denku(danStart, true, true);
                            }

                            break;
                        }

                    // Looks up a typed product code in the master through FK02 and caches the
                    // found record in m_MeisaiInput_Hin. A code equal to the cached HIN_CD skips
                    // the lookup, and an empty code resets the cache.
                    case gC_COL_HINCD:
                        {
                            // 入力された製品コードが存在するかどうかの検索
                            if (string.Equals(Text, ""))
                            {
                                // An empty entry resets the cached record so the clear chain below
                                // starts from a blank product.
                                m_MeisaiInput_Hin.Initialize();
                            }
                            else if ((!string.Equals(Text, m_MeisaiInput_Hin.HIN_CD)))
                            {
                                // 管理[製品]マスタから指定のコードの情報を取得
                                FK02.gtypFK02_SearchCondHin Dmy = default;
                                // A return of 0 means the code was found, and FK02.gusrFK02_Hin
                                // then holds its record; any other return is handled as not found.
                                if (FK02.FK02_Search_Hin(Text, false, ref Dmy, FK02.FK02Siyokbn.SiyoOn) == 0)
                                {
                                    // モジュールに持たせている品名の情報をここに格納しておく
                                    m_MeisaiInput_Hin = FK02.gusrFK02_Hin;
                                }
                                // 取得できなかった場合
                                else
                                {
                                    // 入力されたコードを削除。モジュールに保持してる品名クリアしておく
                                    var txt = (Ctl_GcColorText)m_curEditor;
                                    // The cast assumes the product-code column uses a text editor.
                                    // Blanking the box and resetting Modified means a later commit
                                    // of the same box writes nothing again.
                                    txt.Text = "";
                                    txt.Modified = false;
                                    m_MeisaiInput_Hin.Initialize();
                                    // Text becomes "" so the cell write below clears the code and
                                    // the clear chain runs, rather than keeping an unknown code.
                                    Text = "";
                                }
                            }

                            // 品名コード確定
                            // 他スプレッド
                            SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HINCD].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HINCD].Retu, Text, ref WK_FLG);
                            // Both branches run only when the code cell changed; re-entering the
                            // same code does nothing further.
                            if (WK_FLG)
                            {
                                // 入力ボックスの入力後値を見て、品名コード以下の他スプレッド連動項目を設定
                                if (string.Equals(Text, ""))
                                {
                                    // An empty code clears the block's product-dependent cells.
                                    SpdInput_On_HinCd_Clear(danStart, true, true);
                                }
                                else
                                {
                                    // The parent product's chain runs first, and then each of its
                                    // accessories is placed in a following record block.
                                    SpdInput_On_HinCd_Input(danStart, m_MeisaiInput_Hin, true, true);
                                    // Example: danStart 6, DanSuu 3 and two accessory codes that
                                    // are both found fill the blocks starting at rows 9 and 12. An
                                    // accessory that is not found takes no block, so later ones
                                    // move up. The following blocks are overwritten whatever they
                                    // held.
                                    for (i = 0; i <= m_MeisaiInput_Hin.HinCd_AccessoryList.Count - 1; i++)
                                    {
                                        var adTxt = m_MeisaiInput_Hin.HinCd_AccessoryList[i];
                                        // Sur_AccessoryList is read at the same index as
                                        // HinCd_AccessoryList, so it needs at least as many
                                        // entries.
                                        decimal adSur = m_MeisaiInput_Hin.Sur_AccessoryList[i];

                                        // モジュールに持たせている品名の情報をここに格納しておく
                                        FK02.gtypFK02_SearchCondHin Dmy = default;
                                        var adTxtCD = adTxt;
                                        // This lookup replaces FK02.gusrFK02_Hin, which is why its
                                        // record is copied to adInfo before anything else uses it.
                                        if (FK02.FK02_Search_Hin(adTxtCD, false, ref Dmy, FK02.FK02Siyokbn.SiyoOn) == 0)
                                        {
                                            FK02.gtypHin_Rec adInfo = FK02.gusrFK02_Hin;

                                            // 次の行に品名をセットするため、行を更新
                                            danStart = danStart + m_SpdInfo.DanSuu;

                                            // 品名コード確定
                                            SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HINCD].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HINCD].Retu, adTxt, ref WK_FLG);

                                            // 入力ボックスの入力後値を見て、品名コード以下の他スプレッド連動項目を設定
                                            SpdInput_On_HinCd_Input(danStart, adInfo, true, true);

                                            // 数量に値がある場合、数量確定
                                            if ((decimal.Compare(adSur, 0m) != 0))
                                            {
                                                // A zero quantity leaves the block's quantity cell
                                                // as the product chain set it and skips the quantity
                                                // chain.
                                                SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_SUR].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_SUR].Retu, adSur, ref WK_FLG);

                                                // 数量を基に他スプレッド連動項目を設定
                                                SpdInput_On_Sur(danStart, true);
                                            }

                                            // 品数区分には常に2（子品）を入力
                                            SpdComm.SetCellValue_Integer(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HIN_SU_KBN].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HIN_SU_KBN].Retu, 2, ref WK_FLG);
                                        }
                                    }
                                }

                                // 処理中に発生したイベントをここで処理しておく
                                Application.DoEvents();
                            }

                            // DoEvents runs before this break only when the code cell changed.
                            break;
                        }

                    // Writes the cached m_MeisaiInput_Souko code rather than the typed text, so
                    // that cache has to hold the chosen record before this commit. Its name goes
                    // to the SOUKO_RM cell, and then the warehouse chain runs.
                    case gC_COL_SOUKO_CD:
                        {
                            SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_SOUKO_CD].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_SOUKO_CD].Retu, m_MeisaiInput_Souko.SOUKO_CD, ref WK_FLG);

                            // 他スプレッド
                            if (WK_FLG)
                            {
                                WK_F = false;
                                SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_SOUKO_RM].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_SOUKO_RM].Retu, m_MeisaiInput_Souko.SOUKO_RM, ref WK_F);
                                // 入力ボックスの入力後値を見て、倉庫コード以下の他スプレッド連動項目を設定
                                SpdInput_On_Souko(danStart, true, true);
                            }

                            break;
                        }

                    // The numeric box value is written, and SpdInput_On_Sur recalculates the block
                    // when the cell changed.
                    case gC_COL_SUR:
                        {
                            // 他スプレッド
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_SUR].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_SUR].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_Sur(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_ITEM_NAME:
                        {
                            // 半角4桁カット
                            Text = Com06.Com06_StrCut(Conversions.ToString(Text), 4, "L").Trim();
                            // This column has no follow-up chain; WK_FLG only affects the update
                            // button.
                            SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_ITEM_NAME].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_ITEM_NAME].Retu, Text, ref WK_FLG);
                            break;
                        }

                    case gC_COL_HINSYU:
                        {
                            // itemIdx is the combo's SelectedIndex and is used directly as the
                            // m_Hinsyu index, so the item order must match that array.
                            SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HSYU_CD].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HSYU_CD].Retu, m_Hinsyu[itemIdx].HIN_SYU_CD, ref WK_FLG);

                            // 他スプレッド
                            if (WK_FLG)
                            {
                                WK_F = false;
                                SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HSYU_RM].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HSYU_RM].Retu, m_Hinsyu[itemIdx].HIN_SYU_RM, ref WK_F);

                                // 月日区分が前回と違っている場合
                                bool blnTukiNissuChanged = false;
                                // The month-day kind cell takes its value from the item type. The
                                // item-type chain runs only when that kind cell actually changes
                                // value, which the blnTukiNissuChanged flag reports. Choosing a type with
                                // the same kind therefore leaves the dependent cells as they were.
                                SpdComm.SetCellValue_Integer(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_Tuki_Nissu_Flag].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_Tuki_Nissu_Flag].Retu, (int)m_Hinsyu[itemIdx].HIN_SYU_BNR, ref blnTukiNissuChanged);
                                if (blnTukiNissuChanged)
                                {
                                    // 入力ボックスの入力後値を見て、品種コード、品種データを基に他スプレッド連動項目を設定
                                    SpdInput_On_HinSyu(danStart, true, true);
                                }
                            }

                            break;
                        }

                    case gC_COL_HENKIN_YMD:
                        {
                            // Text is the trimmed date text, or "" when the date was cleared,
                            // which empties the cell.
                            SpdComm.SetCellValue_Date(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HENYMD].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HENYMD].Retu, Text, ref WK_FLG);
                            if (WK_FLG)
                            {
                                // 入力ボックスの入力後値を見て、返却予定日を基に他スプレッド連動項目を設定
                                SpdInput_On_HenkYmd(danStart, true);
                                // The question comes only after the edited row's own chain has
                                // run; answering No keeps the change to this block alone.
                                if (MessageBox.Show("同じ日付をここより下の返却予定日に全て設定しますか？", C_GAMEN_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) == DialogResult.Yes)
                                {
                                    // Steps through the first row of every following block.
                                    // Example: DanSuu 3, RowCount 30 and danStart 6 give i = 9,
                                    // 12, …, 27. Blocks whose return-date cell is not editable are
                                    // skipped.
                                    for (i = danStart + m_SpdInfo.DanSuu; i <= spd1_Main.RowCount - m_SpdInfo.DanSuu; i += m_SpdInfo.DanSuu)
                                    {
                                        // 入力ボックスの入力後値をセット
                                        if (SpdComm.GetCellState_Editable(ref WK_Sheet, i + m_SpdInfo.Fld[(int)eSprFld.FLD_HENYMD].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HENYMD].Retu))
                                        {
                                            // スプレッドに値をセット
                                            // 他スプレッド
                                            WK_F = true;
                                            SpdComm.SetCellValue_Date(ref WK_Sheet, i + m_SpdInfo.Fld[(int)eSprFld.FLD_HENYMD].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HENYMD].Retu, Text, ref WK_F);
                                            // 入力ボックスの入力後値を見て、返却予定日を基に他スプレッド連動項目を設定
                                            SpdInput_On_HenkYmd(i, true);
                                        }
                                    }
                                }
                            }

                            break;
                        }

                    case gC_COL_HAINICD:
                        {
                            // 他スプレッド
                            SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HAINICD].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HAINICD].Retu, m_HaitKbn[itemIdx].HAIHEN_CD, ref WK_FLG);
                            // The code comes from m_HaitKbn at the combo index, and the name cell
                            // is written only when the code changed; this column has no
                            // recalculation chain.
                            if (WK_FLG)
                            {
                                WK_F = false;
                                SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HAINI].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HAINI].Retu, m_HaitKbn[itemIdx].HAIHEN_NM, ref WK_F);
                            }

                            break;
                        }

                    // Same pattern as the previous case, but using m_HenkKbn and the HENKI cells.
                    case gC_COL_HENKICD:
                        {
                            // 他スプレッド
                            SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HENKICD].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HENKICD].Retu, m_HenkKbn[itemIdx].HAIHEN_CD, ref WK_FLG);
                            if (WK_FLG)
                            {
                                WK_F = false;
                                SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HENKI].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HENKI].Retu, m_HenkKbn[itemIdx].HAIHEN_NM, ref WK_F);
                            }

                            break;
                        }

                    // Month count and day count both run SpdInput_On_Tukisu_Nissu, so either edit
                    // recalculates the same dependent cells.
                    case gC_COL_TUKI_SU:
                        {
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_TUKI_SU].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_TUKI_SU].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_Tukisu_Nissu(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_NISSU:
                        {
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_NISSU].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_NISSU].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_Tukisu_Nissu(danStart, true);
                            }

                            break;
                        }

                    // The accepted range depends on the block's month-day flag. With 111, values
                    // up to 99 are written. Otherwise any value up to 30 is written except 28 and
                    // 29. Example: with another flag, 15 is written, while 29 and 31 are not.
                    case gC_COL_TUKI_NISSU:
                        {
                            // 月日区分「111」の場合は99までセットする
                            if (SpdComm.GetCellValue_Integer(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_Tuki_Nissu_Flag].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_Tuki_Nissu_Flag].Retu) == 111)
                            {
                                if (decimal.Compare(WK_NUM, 99m) <= 0)
                                {
                                    SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_TUKI_NISSU].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_TUKI_NISSU].Retu, WK_NUM, ref WK_FLG);
                                }
                            }
                            else if (decimal.Compare(WK_NUM, 30m) <= 0
                                && decimal.Compare(WK_NUM, 28m) != 0
                                && decimal.Compare(WK_NUM, 29m) != 0)
                            {
                                SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_TUKI_NISSU].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_TUKI_NISSU].Retu, WK_NUM, ref WK_FLG);
                            }

                            // A rejected value leaves WK_FLG false, so the cell keeps its old
                            // value, no chain runs and the update button is not enabled.
                            if (WK_FLG)
                            {
                                SpdInput_On_Tukisu_Nissu(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_TANKA_VB:
                        {
                            // Only when this write changes the cell are the flag and the current
                            // unit price read.
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_R_TANKA_VB].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_R_TANKA_VB].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                decimal wk_Dai;
                                int wk_TukiNissuKbn = SpdComm.GetCellValue_Integer(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_Tuki_Nissu_Flag].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_Tuki_Nissu_Flag].Retu);
                                wk_Dai = SpdComm.GetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_TANKA].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_TANKA].Retu);

                                // 月日区分「151」で単価が未設定の場合は、単価V×切替日数をセットする
                                if (wk_TukiNissuKbn == 151 && decimal.Compare(wk_Dai, 0m) == 0)
                                {
                                    // With flag 151 and a zero unit price, the price is filled as
                                    // this value times FK01.gunyTUKI_KIRIKAE_NISSU. A non-zero
                                    // price is never overwritten.
                                    SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_TANKA].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_TANKA].Retu, decimal.Multiply(WK_NUM, FK01.gunyTUKI_KIRIKAE_NISSU), ref WK_FLG);
                                }

                                // The unit-price chain runs whether or not the price was filled
                                // just above.
                                SpdInput_On_Tanka(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_GEN_TANKA:
                        {
                            // This case and each money case after it write the numeric box value
                            // into its own field and run only that field's chain when the cell
                            // changed.
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_GEN_TANKA].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_GEN_TANKA].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_GenTanka(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_GENKA:
                        {
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_GENKA].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_GENKA].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_Genka(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_TANKA:
                        {
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_TANKA].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_TANKA].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_Tanka(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_Kin:
                        {
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_Kin].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_Kin].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_Kin(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_KIHON_GEN_TANKA:
                        {
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_KIHON_GEN_TANKA].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_KIHON_GEN_TANKA].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_KihonGenTanka(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_KIHON_GENKA:
                        {
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_KIHON_GENKA].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_KIHON_GENKA].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_KihonGenka(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_KIHON_TANKA:
                        {
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_KIHON_TANKA].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_KIHON_TANKA].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_KihonTanka(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_KIHON_KIN:
                        {
                            // The basic-amount chain runs only when the amount cell actually
                            // changed.
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_KIHON_KIN].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_KIHON_KIN].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_KihonKin(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_HOSYO_GEN_TANKA:
                        {
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_H_GEN_TANKA].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_H_GEN_TANKA].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_HosyoGenTanka(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_HOSYO_GENKA:
                        {
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_H_GENKA].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_H_GENKA].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_HosyoGenka(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_HOSYO_TANKA:
                        {
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_H_TANKA].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_H_TANKA].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_HosyoTanka(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_HOSYO_KIN:
                        {
                            // The guarantee-amount field is FLD_HosyoKin, not an H_-prefixed one
                            // like the other guarantee fields.
                            SpdComm.SetCellValue_Decimal(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HosyoKin].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HosyoKin].Retu, WK_NUM, ref WK_FLG);
                            if (WK_FLG)
                            {
                                SpdInput_On_HosyoKin(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_SIRSK_CD:
                        {
                            // Same lookup pattern as the product code, against the supplier
                            // master, with the result cached in m_MeisaiInput_Sirsk.
                            if (string.Equals(Text, ""))
                            {
                                m_MeisaiInput_Sirsk.Initialize();
                            }
                            else if ((!string.Equals(Text, m_MeisaiInput_Sirsk.SIRSK_CD)))
                            {
                                // 管理[仕入先]マスタから指定のコードの情報を取得
                                if (FK02.FK02_Search_Sirsk(Text, false, FK02.FK02Siyokbn.SiyoOn) == 0)
                                {
                                    // モジュールに持たせている仕入先の情報をここに格納しておく
                                    m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk;
                                }
                                // 取得できなかった場合
                                else
                                {
                                    // 入力されたコードを削除。モジュールに保持してる仕入先クリアしておく
                                    var txt = (Ctl_GcColorText)m_curEditor;
                                    // The same text-editor assumption and reset apply as for an
                                    // unknown product code; the cache is reset, so the code cell
                                    // below receives whatever Initialize leaves in SIRSK_CD.
                                    txt.Text = "";
                                    txt.Modified = false;
                                    m_MeisaiInput_Sirsk.Initialize();
                                    Text = "";
                                }
                            }

                            // 仕入先・名称確定
                            SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_SIRSK_CD].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_SIRSK_CD].Retu, m_MeisaiInput_Sirsk.SIRSK_CD, ref WK_FLG);
                            // 他スプレッド
                            if (WK_FLG)
                            {
                                WK_F = false;
                                // Only the name cell follows the code; the supplier has no
                                // recalculation chain here.
                                SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_SIRSK_RM].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_SIRSK_RM].Retu, m_MeisaiInput_Sirsk.SIRSK_RM, ref WK_F);
                            }

                            break;
                        }

                    case gC_COL_KAZEI_KBN:
                        {
                            // The combo tag is stored as the tax class code and its display text
                            // goes to the ZEHN cell before the tax chain runs.
                            SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_KAZEI_KBN].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_KAZEI_KBN].Retu, adTag, ref WK_FLG);
                            if (WK_FLG)
                            {
                                WK_F = false;
                                SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_ZEHN_KBN].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_ZEHN_KBN].Retu, adText, ref WK_F);
                                SpdInput_On_Kazei(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_HOSYO_KAZEI_KBN:
                        {
                            // Same as the tax class case, for the guarantee tax class cells and
                            // their chain.
                            SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HKAZEI_KBN].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HKAZEI_KBN].Retu, adTag, ref WK_FLG);
                            if (WK_FLG)
                            {
                                WK_F = false;
                                SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[(int)eSprFld.FLD_HZEHN_KBN].Dan, m_SpdInfo.Fld[(int)eSprFld.FLD_HZEHN_KBN].Retu, adText, ref WK_F);
                                SpdInput_On_HosyoKazei(danStart, true);
                            }

                            break;
                        }

                    case gC_COL_HTANKA_DAI:
                    case gC_COL_BIKOU:
                        {
                            // Fld is indexed by Colu itself, so these two gC_COL values must equal
                            // their eSprFld positions. No chain follows.
                            SpdComm.SetCellValue_String(ref WK_Sheet, danStart + m_SpdInfo.Fld[Colu].Dan, m_SpdInfo.Fld[Colu].Retu, Text, ref WK_FLG);
                            break;
                        }

                    default:
                        {
                            // A numeric Tag that matches no case is reported like a missing one.
                            ErrorMsg = "カレントセルに該当するスプレッド項目Idxがありません。(CellUpdateFromEditor関数)" + "\r\n" + "m_curEditor.Tag = " + Conversions.ToString(m_curEditor.Tag);
                            return;
                        }
                }

                // Only the WK_FLG of the case that ran enables the update button; early returns
                // and failed lookups that leave it false do not.
                if (WK_FLG == true)
                {
                    // 更新ボタン有効
                    ChangeKosinBtnStateToCanUse();
                }

                return;
            }
            catch (Exception ex)
            {
                StackTrace stackTrace = new StackTrace();         // get call stack
                StackFrame stackFrame = stackTrace.GetFrame(0);  // get calling method
                // As in HideEditor, the message names this method and its class.
                ErrorMsg = ex.Message + "\r\n\r\n" + stackFrame.GetMethod().ReflectedType.ToString() + "\r\n" + stackFrame.GetMethod().Name;
            }
            finally
            {
                // This check runs after every path, including the early returns that set ErrorMsg.
                if (!string.Equals(ErrorMsg, ""))
                {
                    MessageBox.Show(ErrorMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// 列ヘッダダブルクリック時のスプレッド列幅調整処理
        /// 見積の場合は単価Vとか長いので調整
        /// </summary>
        /// <param name="PI_RetuIdx">-1の場合全ての列で自動調整</param>
        private void SpdColumWidthFit(int PI_RetuIdx)
        {
            // 文字数多い項目 数量
            System.Collections.Generic.List<int> FitCol = new System.Collections.Generic.List<int>();
            // The quantity column is widened with a margin of 5.
            FitCol.Add(m_SpdInfo.Fld[(int)eSprFld.FLD_SUR].Retu);
            int i;
            // Columns are only ever widened: a column already at least as wide as preferred plus
            // margin is left alone. -1 applies the rule to every listed column; any other value
            // applies it only to the matching column.
            for (i = FitCol.Count - 1; i >= 0; i += -1)
            {
                int FitRetu = FitCol[i];
                if (PI_RetuIdx == -1 || PI_RetuIdx == FitRetu)
                {
                    // 特記列の列幅はデフォルトの列幅設定を加える
                    if (spd1_Main.Columns[FitRetu].Width < spd1_Main.Columns[FitRetu].GetPreferredWidth() + 5f)
                    {
                        // Example: width 60 with a preferred width of 70 becomes 75; width 80
                        // stays 80.
                        spd1_Main.Columns[FitRetu].Width = spd1_Main.Columns[FitRetu].GetPreferredWidth() + 5f;
                    }
                }
            }

            // The list is reused for the three unit-price columns, which get a margin of 20.
            FitCol.Clear();
            FitCol.Add(m_SpdInfo.Fld[(int)eSprFld.FLD_TANKA].Retu);
            FitCol.Add(m_SpdInfo.Fld[(int)eSprFld.FLD_KIHON_TANKA].Retu);
            FitCol.Add(m_SpdInfo.Fld[(int)eSprFld.FLD_H_TANKA].Retu);

            for (i = FitCol.Count - 1; i >= 0; i += -1)
            {
                int FitRetu = FitCol[i];
                if (PI_RetuIdx == -1 || PI_RetuIdx == FitRetu)
                {
                    // 特記列の列幅はデフォルトの列幅設定を加える
                    if (spd1_Main.Columns[FitRetu].Width < spd1_Main.Columns[FitRetu].GetPreferredWidth() + 20)
                    {
                        // Example: width 100 with a preferred width of 90 becomes 110, because 100
                        // < 90 + 20.
                        spd1_Main.Columns[FitRetu].Width = spd1_Main.Columns[FitRetu].GetPreferredWidth() + 20;
                    }
                }
            }
        }

        // ************************************************ コントロールイベント ******************************************************

        /// <summary>
        /// エディタボタン・入力ボックスでのTab、F10、F11キー操作を処理する
        /// </summary>
        /// <param name="keyData"></param>
        /// <returns></returns>
        protected override bool ProcessDialogKey(Keys keyData)
        {
            var ret = default(bool);
            // Only the button named btnEditor gets special handling; other buttons get the default
            // dialog-key processing.
            if (ActiveControl is System.Windows.Forms.Button)
            {
                if (string.Equals(((System.Windows.Forms.Button)ActiveControl).Name, "btnEditor"))
                {
                    var e = new KeyEventArgs(keyData);
                    // F10、F11キー判定
                    if (FncItiranKeyDown(ActiveControl, e))
                    {
                        ret = true;
                    }
                    else if (keyData == System.Windows.Forms.Keys.Tab)
                    {
                        // Moves to the next tab-stop control after spd1, wrapping around, so Tab
                        // leaves the spread area instead of landing on the editor again.
                        SelectNextControl(spd1, true, true, true, true);
                        ret = true;
                    }
                    // 以外はデフォ処理
                    else
                    {
                        ret = base.ProcessDialogKey(keyData);
                    }
                }
                else
                {
                    ret = base.ProcessDialogKey(keyData);
                }
            }
            else if (string.Equals(Strings.Mid(ActiveControl.Name, 4, 6), "Editor"))
            {
                // Names whose characters 4 to 9 read "Editor", such as a three-letter prefix
                // followed by Editor, are treated as editor boxes; only their Tab key is
                // redirected.
                if (keyData == System.Windows.Forms.Keys.Tab)
                {
                    SelectNextControl(spd1, true, true, true, true);
                    ret = true;
                }
                else
                {
                    ret = base.ProcessDialogKey(keyData);
                }
            }
            else
            {
                ret = base.ProcessDialogKey(keyData);
            }
            // true tells WinForms the key was consumed; otherwise the base result is passed on.
            return ret;
        }
    }
}

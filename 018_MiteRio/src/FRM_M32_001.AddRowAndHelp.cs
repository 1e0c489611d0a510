/*
 * Adds a new customer row with default values to the master spreadsheet, and shows help text for
 * whichever grid column is chosen. SpdAddRow appends one row at the end of the active sheet and
 * assigns cell styles. It then writes default codes, each paired with a display text from
 * MstDef.GetValListNm and the shared lists in MDL_M32_Main. After that, several of those defaults
 * are overwritten from an initialized CLS_M32_Toksk.gtypToksk record, and SetSpdCellLock is called
 * last. The method relies on form state: the add-permission flag, the office selected in
 * cboItiranJigyou, and the style-name constants. ShowSetumei maps a column index to an explanation
 * in lblSetumei, reading length and range limits from the matching edit controls at call time.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_M32_001
    {
        /// --------------------------------------------------
        /// <summary>
        /// スプレッドに行を追加
        /// </summary>
        /// <returns>0=正常, -255=エラー</returns>
        /// --------------------------------------------------
        private int SpdAddRow()
        {
            // Holds the error text. The finally block shows any non-empty value in a message box,
            // whether the catch block set it or SetSpdCellLock passed it back by ref.
            string strErrMsg = "";
            // Starts at the failure code -255. Both success paths return a literal 0, so the
            // caller only sees this value after a locking failure or an exception.
            int SpdAddRow = -255;

            // Read twice. Its tax-processing flag fills columns 42–43 before Initialize(true)
            // runs. After Initialize, its fields replace several of the defaults written in
            // between.
            CLS_M32_Toksk.gtypToksk tmp_Toksk = default;

            // Everything from the permission check to the locking call runs inside this try. The
            // row is appended before any cell is filled, so an exception at a later step leaves an
            // appended but partly filled row, and the method returns -255.
            try
            {
                // Without add permission the method returns 0 and leaves the sheet unchanged. The
                // return value therefore does not tell a skipped add apart from a successful one.
                if ((MDL_M32_Main.m_kengenAdd == false))
                {
                    return 0;
                }

                // スプレッドに追加ボタンを押した場合
                var _with1 = spdMaster.ActiveSheet;
                // 最終行にインサート
                _with1.AddRows(_with1.RowCount, 1);

                // 単一セルのセルタイプを設定する場合
                int tmpRow = _with1.RowCount - 1;

                // 【セルロック解除】

                // 削除チェックボックス
                _with1.Cells[tmpRow, 1].StyleName = C_STYLENAME_DELCHK;

                // コード以降の列
                _with1.Cells[tmpRow, 2, tmpRow, _with1.ColumnCount - 1].StyleName = C_STYLENAME_TEXT;

                // 与信常備限度額/与信臨時限度額/手形サイト/販売単価掛率/更新回数
                _with1.Cells[tmpRow, 75].StyleName = C_STYLENAME_INTEGER;
                // Columns 75, 77, 54, 82 and 107 all get the integer style. Columns 54, 75, 77 and
                // 82 later receive numeric Values (0 or 100), while column 107 is set through Text
                // as "0".
                _with1.Cells[tmpRow, 77].StyleName = C_STYLENAME_INTEGER;
                _with1.Cells[tmpRow, 54].StyleName = C_STYLENAME_INTEGER;
                _with1.Cells[tmpRow, 82].StyleName = C_STYLENAME_INTEGER;
                _with1.Cells[tmpRow, 107].StyleName = C_STYLENAME_INTEGER;
                // 奉行取引先/大臣補助
                _with1.Cells[tmpRow, 60].StyleName = C_STYLENAME_TEXT_RIGHT;
                // Columns 60 and 61 get the right-aligned text style but no default value anywhere
                // in this method.
                _with1.Cells[tmpRow, 61].StyleName = C_STYLENAME_TEXT_RIGHT;
                // FB振替依頼チェックボックス
                _with1.Cells[tmpRow, 63].StyleName = C_STYLENAME_DELCHK;

                // 行追加時の固定値入力
                // 敬称
                _with1.Cells[tmpRow, 5].Text = "御中";
                {
                    // Each braced block declares its own m_str, so the name can be reused. The
                    // code string goes into one column and GetValListNm's result for that same
                    // code goes into the next, keeping each code/name pair consistent. Here "0"
                    // goes to column 50 and its m_listTokskSyubetu entry to column 51.
                    var m_str = Conversions.ToString(0);
                    // 得意先種別
                    _with1.Cells[tmpRow, 50].Text = m_str;
                    _with1.Cells[tmpRow, 51].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listTokskSyubetu, m_str);
                }
                {
                    var m_str = Conversions.ToString(1);
                    // 請求先として使用
                    _with1.Cells[tmpRow, 25].Text = m_str;
                    // Column 25 receives "1" and column 26 the m_listSeqSiyoKbn entry for "1". The
                    // billing-customer code in column 28 is then set to "0" separately, with no
                    // lookup pair.
                    _with1.Cells[tmpRow, 26].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listSeqSiyoKbn, m_str);
                }
                // 請求先コード
                _with1.Cells[tmpRow, 28].Text = Conversions.ToString(0);
                // 締日
                _with1.Cells[tmpRow, 30].Text = "99";
                // Columns 31 and 32 get four spaces each rather than an empty string.
                // CreateSimeTypeString receives the row index only after columns 30–32 are
                // written.
                _with1.Cells[tmpRow, 31].Text = "    ";
                _with1.Cells[tmpRow, 32].Text = "    ";
                // 締切形式
                _with1.Cells[tmpRow, 29].Text = CreateSimeTypeString(tmpRow);

                // 事業所
                if ((Operators.CompareString(cboItiranJigyou.SelectedItem.Text, "", false) == 0))
                {
                    // When the selected office entry has empty text, the entry at index 1 of the
                    // combo box supplies the default. Its Tag goes to code column 23 and its Text
                    // to name column 24. This path needs at least two items in the list; otherwise
                    // the indexer throws and the catch path returns -255.
                    _with1.Cells[tmpRow, 23].Text = cboItiranJigyou.Items[1].Tag.ToString();
                    _with1.Cells[tmpRow, 24].Text = cboItiranJigyou.Items[1].Text;
                }
                else
                {
                    // Otherwise the currently selected office is copied, with the same split: Tag
                    // becomes the code and Text the name.
                    _with1.Cells[tmpRow, 23].Text = cboItiranJigyou.SelectedItem.Tag.ToString();
                    _with1.Cells[tmpRow, 24].Text = cboItiranJigyou.SelectedItem.Text;
                }
                {
                    // Code "1" goes to column 38 and its m_listSekPrnFl entry to column 39.
                    // Columns 40–41 follow with "0", but the initialized record overwrites them
                    // further down.
                    var m_str = Conversions.ToString(1);
                    // 請求書印刷区分
                    _with1.Cells[tmpRow, 38].Text = m_str;
                    _with1.Cells[tmpRow, 39].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listSekPrnFl, m_str);
                }
                {
                    var m_str = Conversions.ToString(0);
                    // 端数区分
                    _with1.Cells[tmpRow, 40].Text = m_str;
                    _with1.Cells[tmpRow, 41].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listKngHsuFl, m_str);
                }
                // 税処理区分
                _with1.Cells[tmpRow, 42].Text = Conversions.ToString((int)tmp_Toksk.TAX_PROC_FL);
                // Uses the int overload of GetValListNm, with the flag cast to int, instead of the
                // string codes used by the neighbouring blocks. Columns 42 and 43 are written
                // again from the initialized record later.
                _with1.Cells[tmpRow, 43].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listTaxProcFl, (int)tmp_Toksk.TAX_PROC_FL);
                {
                    var m_str = Conversions.ToString(0);
                    // 現場別請求時外税
                    _with1.Cells[tmpRow, 44].Text = m_str;
                    // Columns 44–47 are filled with "0" and their list texts here. The same four
                    // columns are rewritten after Initialize(true), so these values remain only if
                    // the record carries the same codes.
                    _with1.Cells[tmpRow, 45].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listTaxGenbaBetu, m_str);
                }
                {
                    var m_str = Conversions.ToString(0);
                    // 税端数区分
                    _with1.Cells[tmpRow, 46].Text = m_str;
                    _with1.Cells[tmpRow, 47].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listTaxHsuFl, m_str);
                }
                {
                    var m_str = Conversions.ToString(1);
                    // 現掛区分
                    _with1.Cells[tmpRow, 48].Text = m_str;
                    _with1.Cells[tmpRow, 49].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listGenkakeFl, m_str);
                }
                {
                    var m_str = Conversions.ToString(0);
                    // 手数料負担区分
                    _with1.Cells[tmpRow, 52].Text = m_str;
                    _with1.Cells[tmpRow, 53].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listTesuuryoFl, m_str);
                }
                // 手形サイト
                _with1.Cells[tmpRow, 54].Value = 0;
                // 与信常備終了日/与信常備限度額
                _with1.Cells[tmpRow, 74].Text = "        ";
                // Numeric columns 54, 75 and 77 are set through Value with 0 rather than through
                // Text. The neighbouring date columns 74 and 76 get eight spaces instead.
                _with1.Cells[tmpRow, 75].Value = 0;
                // 与信臨時終了日/与信臨時限度額
                _with1.Cells[tmpRow, 76].Text = "        ";
                _with1.Cells[tmpRow, 77].Value = 0;
                // 保証請求区分
                {
                    var m_str = Conversions.ToString(1);
                    // Code "1" goes to column 78 and the m_listHosyoSeiqFl entry for "1" to column
                    // 79. Here the field comment sits above the braces rather than inside them.
                    _with1.Cells[tmpRow, 78].Text = m_str;
                    _with1.Cells[tmpRow, 79].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listHosyoSeiqFl, m_str);
                }
                {
                    var m_str = Conversions.ToString(0);
                    // 販売単価種類
                    _with1.Cells[tmpRow, 80].Text = m_str;
                    // The three price-type pairs (80–81, 83–84, 86–87) all start at code "0". Each
                    // is followed by a rate column (82, 85, 88) set to the Value 100.
                    _with1.Cells[tmpRow, 81].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listTkaSyurui, m_str);
                }
                // 掛率
                _with1.Cells[tmpRow, 82].Value = 100;
                {
                    var m_str = Conversions.ToString(0);
                    // レンタル単価種類
                    _with1.Cells[tmpRow, 83].Text = m_str;
                    _with1.Cells[tmpRow, 84].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listTkaSyuruiRent, m_str);
                }
                // 掛率
                _with1.Cells[tmpRow, 85].Value = 100;
                {
                    var m_str = Conversions.ToString(0);
                    // 基本料単価種類
                    _with1.Cells[tmpRow, 86].Text = m_str;
                    _with1.Cells[tmpRow, 87].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listTkaSyuruiKihon, m_str);
                }
                // 掛率
                _with1.Cells[tmpRow, 88].Value = 100;
                {
                    var m_str = Conversions.ToString(1);
                    // 納品書印刷区分
                    _with1.Cells[tmpRow, 89].Text = m_str;
                    // The three print flags (89–90, 91–92, 93–94) all start at code "1", each with
                    // text from its own list.
                    _with1.Cells[tmpRow, 90].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listNhnPrnFl, m_str);
                }
                {
                    var m_str = Conversions.ToString(1);
                    // 貸出書印刷区分
                    _with1.Cells[tmpRow, 91].Text = m_str;
                    _with1.Cells[tmpRow, 92].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listKasiPrnFl, m_str);
                }
                {
                    var m_str = Conversions.ToString(1);
                    // 出荷指示書印刷区分
                    _with1.Cells[tmpRow, 93].Text = m_str;
                    _with1.Cells[tmpRow, 94].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listSyukkaPrnFl, m_str);
                }
                // FB振替依頼チェック
                _with1.Cells[tmpRow, 63].Value = false;
                {
                    // This code is the literal "1" rather than Conversions.ToString(1). Code
                    // columns 64 and 70 are set through Value, while their companion columns 65
                    // and 71 use Text.
                    var m_str = "1";
                    // 自動引落口座指定
                    _with1.Cells[tmpRow, 64].Value = m_str;
                    _with1.Cells[tmpRow, 65].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listJidoHikiKozaFl, m_str);
                }
                {
                    var m_str = Conversions.ToString(1);
                    // 自動引落口座種別
                    _with1.Cells[tmpRow, 70].Value = m_str;
                    _with1.Cells[tmpRow, 71].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listJidoKozaSyu, m_str);
                }
                {
                    var m_str = Conversions.ToString(1);
                    // 使用区分
                    _with1.Cells[tmpRow, 19].Text = m_str;
                    // Column 19 gets "1" and column 20 the m_listSiyoKbn entry. ShowSetumei
                    // describes this pair together under case 19/20.
                    _with1.Cells[tmpRow, 20].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listSiyoKbn, m_str);
                }
                // Columns 102 and 103 take whatever CreateSeiqSimString and
                // CreateSeiqKakuteiString return for empty input, plus 0 for the first helper.
                _with1.Cells[tmpRow, 102].Text = CreateSeiqSimString("", 0);
                _with1.Cells[tmpRow, 103].Text = CreateSeiqKakuteiString("");
                _with1.Cells[tmpRow, 107].Text = "0";

                // 新規初期値登録
                tmp_Toksk.Initialize(true);
                // After Initialize(true), the record's values replace the fixed defaults written
                // above. Column 5 drops "御中" in favour of KEISYO_NM, and columns 40–47 are
                // rewritten from the record's rounding and tax flags. Each code column and its
                // text column are set from the same field, so the pairs stay consistent.
                _with1.Cells[tmpRow, 5].Text = tmp_Toksk.KEISYO_NM;
                _with1.Cells[tmpRow, 42].Text = Conversions.ToString((int)tmp_Toksk.TAX_PROC_FL);
                _with1.Cells[tmpRow, 43].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listTaxProcFl, (int)tmp_Toksk.TAX_PROC_FL);
                _with1.Cells[tmpRow, 44].Text = Conversions.ToString((int)tmp_Toksk.TAX_GENBA_BETU);
                _with1.Cells[tmpRow, 45].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listTaxGenbaBetu, (int)tmp_Toksk.TAX_GENBA_BETU);
                _with1.Cells[tmpRow, 46].Text = Conversions.ToString((int)tmp_Toksk.TAX_HSU_FL);
                _with1.Cells[tmpRow, 47].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listTaxHsuFl, (int)tmp_Toksk.TAX_HSU_FL);
                // Column 40 and its text column 41 are overwritten here as well. This discards the
                // "0" written for them earlier unless KNG_HSU_FL casts to 0.
                _with1.Cells[tmpRow, 40].Text = Conversions.ToString((int)tmp_Toksk.KNG_HSU_FL);
                _with1.Cells[tmpRow, 41].Text = MstDef.GetValListNm(ref MDL_M32_Main.m_listKngHsuFl, (int)tmp_Toksk.KNG_HSU_FL);

                // スプレッドのセルロック
                if (SetSpdCellLock(tmpRow, tmpRow, ref strErrMsg) < 0)
                {
                    // A negative result from SetSpdCellLock returns -255 without clearing
                    // strErrMsg, so the finally block still shows any message placed there. The
                    // new row stays in the sheet.
                    return SpdAddRow;
                }
                // Only clears the local alias; the sheet and its new row are unaffected.
                _with1 = null;
                // The finally block runs before this return and shows a dialog only if strErrMsg
                // is non-empty.
                return 0;
            }
            catch (Exception ex)
            {
                // SetProjectError and ClearProjectError set and clear the Visual Basic Err state
                // around the handler. The exception itself is not rethrown; it becomes the message
                // text.
                ProjectData.SetProjectError(ex);
                Exception ex2 = ex;
                // Frame 0 of a new StackTrace taken here is this method. The message is therefore
                // the exception text, a blank line, the declaring form's type name, and then the
                // method name, each separated by CRLF.
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);

                strErrMsg = ex2.Message + "\r\n" + "\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;

                ProjectData.ClearProjectError();
            }
            finally
            {
                // CompareString with the text-compare flag false is an ordinal string comparison.
                // Any non-empty message triggers the dialog.
                if ((Operators.CompareString(strErrMsg, "", false) != 0))
                {
                    // The dialog has only an OK button and an exclamation icon, and its result is
                    // discarded.
                    _ = MessageBox.Show(strErrMsg, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
            // Reached only after an exception has been handled, so it returns the -255 set at the
            // start.
            return SpdAddRow;
        }

        /// --------------------------------------------------
        /// <summary>
        /// ラベルにファンクションを選択した時の説明文章を表示
        /// </summary>
        /// <param name="PI_Row"></param>
        /// <param name="PI_Col"></param>
        /// --------------------------------------------------
        private void ShowSetumei(int PI_Row, int PI_Col)
        {
            // Only the column index picks the text. Code/name column pairs such as 21–22, 55–56
            // and 70–71 share one case. Columns without a case, for example 0, 23, 25 or 28, fall
            // to default and clear the label.
            switch (PI_Col)
            {
                case 1:
                    {                        // [List:1]
                        lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください";
                        break;
                    }

                case 2:
                    {                        // [List:2]
                        // The code length is read from txtCd.MaxLength at each call, so changing
                        // that control's limit changes the help text too.
                        lblSetumei.Text = "【ｺｰﾄﾞ】新規登録時のみ半角英数字記号" + Conversions.ToString(txtCd.MaxLength) + "文字まで指定できます。登録後の変更はできません";
                        break;
                    }

                case 3:
                    {                        // [List:3]
                        // The full-width count is MaxLength / 2d, a double division. For example,
                        // MaxLength 40 yields "全角20文字、半角40文字", and Conversions.ToString prints the
                        // whole-number double 20 without a decimal point.
                        lblSetumei.Text = "【名称１】必須入力です。全角" + Conversions.ToString(txtNm1.MaxLength / 2d) + "文字、半角" + Conversions.ToString(txtNm1.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 4:
                    {                        // [List:4]
                        lblSetumei.Text = "【名称２】全角" + Conversions.ToString(txtNm2.MaxLength / 2d) + "文字、半角" + Conversions.ToString(txtNm2.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 5:
                    {                        // [List:5]
                        // The honorific limit comes from txtKeisyoNm. SpdAddRow writes the
                        // record's KEISYO_NM into this column.
                        lblSetumei.Text = "【敬称】全角" + Conversions.ToString(txtKeisyoNm.MaxLength / 2d) + "文字、半角" + Conversions.ToString(txtKeisyoNm.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 6:
                    {                        // [List:6]
                        lblSetumei.Text = "【略名】必須入力です。全角" + Conversions.ToString(txtRm.MaxLength / 2d) + "文字、半角" + Conversions.ToString(txtRm.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 8:
                    {                        // [List:8]
                        lblSetumei.Text = "【住所１】全角" + Conversions.ToString(txtAdr1.MaxLength / 2d) + "文字、半角" + Conversions.ToString(txtAdr1.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 9:
                    {                        // [List:9]
                        lblSetumei.Text = "【住所２】全角" + Conversions.ToString(txtAdr2.MaxLength / 2d) + "文字、半角" + Conversions.ToString(txtAdr2.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 7:
                    {                        // [List:7]
                        // Postal code, phone, fax, mail and URL show one character count taken
                        // straight from MaxLength, with no full-width/half-width split.
                        lblSetumei.Text = "【郵便番号】" + Conversions.ToString(txtPostNo.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 10:
                    {                        // [List:10]
                        lblSetumei.Text = "【電話番号】" + Conversions.ToString(txtTelno.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 11:
                    {                        // [List:11]
                        lblSetumei.Text = "【FAX】" + Conversions.ToString(txtFaxno.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 12:
                    {                        // [List:12]
                        lblSetumei.Text = "【メール】" + Conversions.ToString(txtMail.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 13:
                    {                        // [List:13]
                        lblSetumei.Text = "【URL】" + Conversions.ToString(txtUrl.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 14:
                    {                        // [List:14]
                        lblSetumei.Text = "【カナ】全角" + Conversions.ToString(txtKm.MaxLength / 2d) + "文字、半角" + Conversions.ToString(txtKm.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 15:
                    {                        // [List:15]
                        // Columns 15, 16 and 17 share the 【備考】 heading but read their limits from
                        // three different controls: txtBikou, txtBikou2 and txtBikou3.
                        lblSetumei.Text = "【備考】全角" + Conversions.ToString(txtBikou.MaxLength / 2d) + "文字、半角" + Conversions.ToString(txtBikou.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 16:
                    {                        // [List:16]
                        lblSetumei.Text = "【備考】全角" + Conversions.ToString(txtBikou2.MaxLength / 2d) + "文字、半角" + Conversions.ToString(txtBikou2.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 17:
                    {                        // [List:17]
                        lblSetumei.Text = "【備考】全角" + Conversions.ToString(txtBikou3.MaxLength / 2d) + "文字、半角" + Conversions.ToString(txtBikou3.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 18:
                    {                        // [List:18]
                        lblSetumei.Text = "【先方担当者】全角" + Conversions.ToString(txtGotantou.MaxLength / 2d) + "文字、半角" + Conversions.ToString(txtGotantou.MaxLength) + "文字まで指定できます。見積受注・売上入力時、先方担当者に初期表示されます。現場を指定した場合は現場の先方担当者が優先されます";
                        break;
                    }

                case 21:    // [List:21]
                // Columns 21 and 22 fall through to the same sales-staff message.
                case 22:
                    {                        // [List:22]
                        lblSetumei.Text = "【営業担当】必須入力です。得意先の主担当者です。帳票によってはこの担当者ごとに出力・集計されます";
                        break;
                    }

                case 24:
                    {                        // [List:24]
                        // Column 24 is the office name that SpdAddRow fills from cboItiranJigyou.
                        // Its code column 23 has no case and clears the label.
                        lblSetumei.Text = "【事業所】事業所を指定すると検索の絞込みに利用できます。帳票によっては事業所ごとに出力・集計されます";
                        break;
                    }

                case 26:
                    {                        // [List:26]
                        lblSetumei.Text = "【請求先として使用】この得意先を請求先としても使用しない場合は、使用する請求先コードを右に指定して下さい";
                        break;
                    }

                case 27:
                    {                        // [List:27]
                        lblSetumei.Text = "【請求先】必須入力です。請求書の宛先や残高（売掛/請求）の集計単位になります。別得意先を請求先にする場合は登録済みの得意先コードを指定してください。";
                        break;
                    }

                case 33:
                    {                        // [List:33]
                        lblSetumei.Text = "【入金ｸﾞﾙｰﾌﾟ】本社がまとめて入金するなど、本社・支店に同じ値を設定してグループ化すると、合計請求書の発行や入金振替処理ができます。";
                        break;
                    }

                case 29:
                    {                        // [List:29]
                        lblSetumei.Text = "【締切形式】締切形式を選択してください。変更、確認する場合はリストの「変更、確認」を選択してください。";
                        break;
                    }

                case 30:
                    {                        // [List:30]
                        lblSetumei.Text = "【締日】リストから選択してください。末日は99です。締切形式が月締の場合、締日は必須入力です。";
                        break;
                    }

                case 34:    // [List:34]
                case 35:    // [List:35]
                case 36:    // [List:36]
                // The four consecutive columns 34–37 share one collection-method message.
                case 37:
                    {                        // [List:37]
                        lblSetumei.Text = "【回収方法】各締め方法に対応する回収方法を選択してください。";
                        break;
                    }

                case 39:
                    {                        // [List:39]
                        lblSetumei.Text = "【請求書種類】リストから選択してください。";
                        break;
                    }

                case 41:
                    {                        // [List:41]
                        lblSetumei.Text = "【金額端数区分】金額の端数処理方法をリストから選択してください";
                        break;
                    }

                case 43:
                    {                        // [List:43]
                        // This message and the one for column 49 describe the same cross-field
                        // rule between the tax-processing and cash/credit settings, from each
                        // side.
                        lblSetumei.Text = "【税処理区分】リストから選択してください。請求時外税を選択した場合は現掛区分に現金は設定できません";
                        break;
                    }

                case 44:
                    {                        // [List:44]
                        lblSetumei.Text = "【現場別請求時外税】現場ごとに請求時外税を算出する場合に設定してください（請求時外税の場合のみ有効）";
                        break;
                    }

                case 47:
                    {                        // [List:47]
                        lblSetumei.Text = "【税端数区分】消費税の端数処理方法をリストから選択してください";
                        break;
                    }

                case 49:
                    {                        // [List:49]
                        lblSetumei.Text = "【現掛区分】リストから選択してください。税処理区分が請求時外税の場合は現金を登録できません";
                        break;
                    }

                case 51:
                    {                        // [List:51]
                        lblSetumei.Text = "【得意先種別】リストから選択してください。";
                        break;
                    }

                case 53:
                    {                        // [List:53]
                        lblSetumei.Text = "【手数料負担区分】リストから選択してください。";
                        break;
                    }

                case 54:
                    {                        // [List:54]
                        // The range uses orgMinValue and orgMaxValue of txtTegataSite, converted
                        // without digit grouping, unlike the credit-limit cases that use N0.
                        lblSetumei.Text = "【手形ｻｲﾄ】" + Conversions.ToString(txtTegataSite.orgMinValue) + "日～" + Conversions.ToString(txtTegataSite.orgMaxValue) + "日が指定できます";
                        break;
                    }

                case 55:    // [List:55]
                case 56:
                    {                        // [List:56]
                        lblSetumei.Text = "【取引口座】指定した口座が入金入力で初期表示されます";
                        break;
                    }

                case 57:    // [List:57]
                case 58:
                    {                        // [List:58]
                        lblSetumei.Text = "【相殺仕入先】入金入力で相殺指定時に初期表示される仕入先です。";
                        break;
                    }

                case 62:
                    {                        // [List:62]
                        // Only a half-width count is shown, taken from txtIraininNm.MaxLength.
                        lblSetumei.Text = "【振込依頼人名】FB入金ｲﾝﾎﾟｰﾄで請求先引当に利用します。半角" + Conversions.ToString(txtIraininNm.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 63:
                    {                        // [List:63]
                        lblSetumei.Text = "【FB振替依頼】FB振替依頼作成を作成する得意先の場合はチェックをつけます";
                        break;
                    }

                case 65:    // [List:65]
                // Column 65 is listed before 64 but falls through to the same text. Order does not
                // matter for case labels.
                case 64:
                    {                        // [List:64]
                        lblSetumei.Text = "【引落口座指定】振替依頼（引落）をする口座の指定方法を選択します";
                        break;
                    }

                case 66:
                    {                        // [List:66]
                        // Bank and branch code messages say the exact count "を指定します" is required,
                        // while name and account messages say "まで", meaning up to that count. Both
                        // numbers come from each control's MaxLength.
                        lblSetumei.Text = "【引落銀行ｺｰﾄﾞ】振替依頼（引落）をする口座の銀行ｺｰﾄﾞを指定します。半角数字 " + Conversions.ToString(txtJidoBankCd.MaxLength) + "文字を指定します";
                        break;
                    }

                case 67:
                    {                        // [List:67]
                        lblSetumei.Text = "【引落銀行名】振替依頼（引落）をする口座の銀行名を指定します。半角英数字ｶﾅ " + Conversions.ToString(txtJidoBankNm.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 68:
                    {                        // [List:68]
                        lblSetumei.Text = "【引落支店ｺｰﾄﾞ】振替依頼（引落）をする口座の支店ｺｰﾄﾞを指定します。半角数字 " + Conversions.ToString(txtJidoSitenCd.MaxLength) + "文字を指定します";
                        break;
                    }

                case 69:
                    {                        // [List:69]
                        lblSetumei.Text = "【引落支店名】振替依頼（引落）をする口座の支店名を指定します。半角英数字ｶﾅ " + Conversions.ToString(txtJidoSitenNm.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 70:    // [List:70]
                case 71:
                    {                        // [List:71]
                        lblSetumei.Text = "【引落口座種別】振替依頼（引落）をする口座の種別を指定します";
                        break;
                    }

                case 72:
                    {                        // [List:72]
                        lblSetumei.Text = "【引落口座番号】振替依頼（引落）をする口座の口座番号を指定します。半角数字 " + Conversions.ToString(txtJidoKozaNo.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 73:
                    {                        // [List:73]
                        lblSetumei.Text = "【引落口座名義】振替依頼（引落）をする口座の名義を指定します。半角英数字ｶﾅ " + Conversions.ToString(txtJidoMeigi.MaxLength) + "文字まで指定できます";
                        break;
                    }

                case 59:
                    {                        // [List:59]
                        // Columns 59–61 describe codes used when posting to external accounting
                        // software. Only 60 and 61 get the right-aligned style in SpdAddRow.
                        lblSetumei.Text = "【弥生補助】弥生会計に転記する際の補助科目です。";
                        break;
                    }

                case 60:
                    {                        // [List:60]
                        lblSetumei.Text = "【奉行取引先】勘定奉行に転記する際の取引先コードです。";
                        break;
                    }

                case 61:
                    {                        // [List:61]
                        lblSetumei.Text = "【大臣補助】大蔵大臣に転記する際の補助科目です。";
                        break;
                    }

                case 74:
                    {                        // [List:74]
                        lblSetumei.Text = "【与信常備終了日】通常の与信管理終了日を入力してください。終了日、限度額を登録している場合、与信管理表で売掛金の与信管理ができます";
                        break;
                    }

                case 75:
                    {                        // [List:75]
                        // "{0:N0}" adds group separators and drops decimals. For example, a
                        // maximum of 999999999 appears as 999,999,999 under a culture that uses
                        // commas.
                        lblSetumei.Text = "【与信常備限度額】入力画面に表示されます。" + string.Format("{0:N0}", txtYsn_t_gak.orgMinValue) + "～" + string.Format("{0:N0}", txtYsn_t_gak.orgMaxValue) + "が指定できます";
                        break;
                    }

                case 76:
                    {                        // [List:76]
                        lblSetumei.Text = "【与信臨時終了日】臨時の与信管理終了日を入力してください";
                        break;
                    }

                case 77:
                    {                        // [List:77]
                        // Same formatting as column 75, but the limits come from txtYsn_r_gak.
                        // SpdAddRow starts both limit columns at 0.
                        lblSetumei.Text = "【与信臨時限度額】入力画面に表示されます。" + string.Format("{0:N0}", txtYsn_r_gak.orgMinValue) + "～" + string.Format("{0:N0}", txtYsn_r_gak.orgMaxValue) + "が指定できます";
                        break;
                    }

                case 79:
                    {                        // [List:79]
                        lblSetumei.Text = "【保証請求区分】貸出期間が保証日数に満たない場合の保証料を請求するタイミングを、リストから選択してください。";
                        break;
                    }

                case 81:
                    {                        // [List:81]
                        lblSetumei.Text = "【販売単価種類】売上(種別=販売)時に商品に登録されているどの単価を採用するか、リストから選択してください";
                        break;
                    }

                case 82:
                    {                        // [List:82]
                        // Each rate case reads its own control (txtTkaKakeRate,
                        // txtTkaKakeRateRent, txtTkaKakeRateKihon). These match the three rate
                        // columns 82, 85 and 88 that SpdAddRow sets to 100, and the bounds print
                        // without grouping.
                        lblSetumei.Text = "【販売単価掛率】採用単価への掛率を設定します。(種別=販売)" + Conversions.ToString(txtTkaKakeRate.orgMinValue) + "～" + Conversions.ToString(txtTkaKakeRate.orgMaxValue) + "が指定できます";
                        break;
                    }

                case 84:
                    {                        // [List:84]
                        lblSetumei.Text = "【ﾚﾝﾀﾙ単価種類】売上(種別=ﾚﾝﾀﾙ)時に商品に登録されているどの単価を採用するか、リストから選択してください";
                        break;
                    }

                case 85:
                    {                        // [List:85]
                        lblSetumei.Text = "【ﾚﾝﾀﾙ単価掛率】採用単価への掛率を設定します。(種別=ﾚﾝﾀﾙ)" + Conversions.ToString(txtTkaKakeRateRent.orgMinValue) + "～" + Conversions.ToString(txtTkaKakeRateRent.orgMaxValue) + "が指定できます";
                        break;
                    }

                case 87:
                    {                        // [List:87]
                        lblSetumei.Text = "【基本料単価種類】売上時に商品に登録されているどの単価を採用するか、リストから選択してください";
                        break;
                    }

                case 88:
                    {                        // [List:88]
                        lblSetumei.Text = "【基本料単価掛率】採用単価への掛率を設定します。" + Conversions.ToString(txtTkaKakeRateKihon.orgMinValue) + "～" + Conversions.ToString(txtTkaKakeRateKihon.orgMaxValue) + "が指定できます";
                        break;
                    }

                case 90:
                    {                        // [List:90]
                        lblSetumei.Text = "【納品書種類】リストから選択してください。";
                        break;
                    }

                case 92:
                    {                        // [List:92]
                        lblSetumei.Text = "【貸渡書種類】リストから選択してください。";
                        break;
                    }

                case 94:
                    {                        // [List:94]
                        lblSetumei.Text = "【出荷指示書種類】リストから選択してください。";
                        break;
                    }

                case 95:    // [List:95]
                case 96:
                    {                        // [List:96]
                        // Columns 95 and 96 share one classification message.
                        lblSetumei.Text = "【得意先分類】帳票によっては得意先分類ごとに出力・集計されます";
                        break;
                    }

                case 97:    // [List:97]
                case 98:    // [List:98]
                case 99:    // [List:99]
                case 100:    // [List:100]
                case 101:
                    {                        // [List:101]
                        // The five columns 97–101 share one message about a single half-width
                        // character.
                        lblSetumei.Text = "【得意先区分】半角1文字を指定できます。検索に利用します";
                        break;
                    }

                case 19:    // [List:19]
                case 20:
                    {                        // [List:20]
                        lblSetumei.Text = "【使用区分】「売上停止」は見積受注・売上入力時に検索表示されません。「使用しない」にすると全ての伝票入力時や検索時に表示されません。";
                        break;
                    }

                case 102:
                    {                        // [List:102]
                        // Columns 102–107 are the read-only status columns. SpdAddRow fills 102,
                        // 103 and 107 and leaves 104–106 untouched.
                        lblSetumei.Text = "【最終請求締切日】最終請求締切日と請求書発行状況です";
                        break;
                    }

                case 103:
                    {                        // [List:103]
                        lblSetumei.Text = "【最終請求確定日】最終請求確定日です";
                        break;
                    }

                case 104:
                    {                        // [List:104]
                        lblSetumei.Text = "【登録日時】登録日時です";
                        break;
                    }

                case 105:
                    {                        // [List:105]
                        lblSetumei.Text = "【更新日時】最終更新日時です";
                        break;
                    }

                case 106:
                    {                        // [List:106]
                        lblSetumei.Text = "【入力担当者】このデータを登録した担当者のコードです";
                        break;
                    }

                case 107:
                    {                        // [List:107]
                        lblSetumei.Text = "【更新回数】更新された回数です";
                        break;
                    }

                default:
                    {
                        // Any other index, including negative values, empties the label, so no
                        // stale help text remains from the previously selected column.
                        lblSetumei.Text = "";
                        break;
                    }
            }
        }
    }
}

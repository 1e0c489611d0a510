/*
 * Sets up the 109-column customer master grid `spdMaster` and decides, row by row, which of its
 * cells the user may edit. `SetSpdDefine` configures grid behaviour and named cell styles, then
 * sets each column's header, width and visibility, and stores the roles of a few column indexes in
 * the `m_*Col` fields. `SetSpdCellLock` takes a block of rows and chooses editable or read-only
 * states from the `MDL_M32_Main` permission flags and from whether column 104 of the first row is
 * empty. It then hands over to `SetSpdCellLock_ByLine`, which locks or unlocks the dependent
 * billing, tax and debit-account columns of each row from hidden flag columns 25, 42 and 64. Every
 * column index is hard-coded, so `SetSpdDefine` must have run before the lock methods index
 * columns up to 107. Each method returns `RS_SUCCESS` or `RS_ERROR`; `SetSpdDefine` shows its own
 * message box, while the lock methods pass their error text out through `PO_ErrMsg`.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_M32_001 : FRM_COM01_001
    {
        #region "関数、サブルーチン"
        #region "Spread関連"
        /// <summary>
        /// Builds the whole grid layout once and returns `RS_SUCCESS` only when every step
        /// finishes; a failed style registration or an exception returns `RS_ERROR`.
        /// </summary>
        private int SetSpdDefine()
        {
            // The finally block shows a message only when this text is non-empty, so it must start
            // as "" for a clean run to stay silent.
            string strRESULT = "";
            // Starts as failure, so every early return below reports `RS_ERROR`; it becomes
            // `RS_SUCCESS` only at the end of the try block.
            int intRESULT = RS_ERROR;

            try
            {
                //////////////////////////////////////////////////////
                // 一覧表のスタイル設定
                spdMaster.TabStripPolicy = TabStripPolicy.Always;

                // Each SpdComm helper takes the grid by ref. If a helper swaps in another
                // instance, the field keeps it.
                SpdComm.SetFocusIndicator(ref spdMaster);
                SpdComm.ChangeInputmap(ref spdMaster, new Keys[] { });
                // With block selection off and the selection model set to single policy and cell
                // unit, the user can select only one cell at a time.
                spdMaster.SelectionBlockOptions = SelectionBlockOptions.None;
                spdMaster.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
                // The selection model is fetched once and both its policy and its unit are set on
                // it.
                FarPoint.Win.Spread.Model.ISheetSelectionModel selection = spdMaster.ActiveSheet.Models.Selection;
                selection.SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single;
                selection.SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell;
                spdMaster.ActiveSheet.OperationMode = OperationMode.Normal;

                ////////////////////////////////////////
                // 一覧表のスタイル登録
                // Each style registration returns early with RS_ERROR if it fails. The finally
                // block still runs, so any message SpdComm put into strRESULT is shown before
                // returning.
                int styleResult = SpdComm.AddNamedStyle_CheckBox(ref spdMaster, C_STYLENAME_DELCHK, ref strRESULT, false, CellHorizontalAlignment.Center, CellVerticalAlignment.Center);
                if (styleResult != RS_SUCCESS) return intRESULT;

                styleResult = SpdComm.AddNamedStyle_Text(ref spdMaster, C_STYLENAME_TEXT, ref strRESULT, 255, true, CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "");
                if (styleResult != RS_SUCCESS) return intRESULT;

                styleResult = SpdComm.AddNamedStyle_Text(ref spdMaster, C_STYLENAME_TEXT_RIGHT, ref strRESULT, 255, true, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, "");
                if (styleResult != RS_SUCCESS) return intRESULT;

                styleResult = SpdComm.AddNamedStyle_Currency(ref spdMaster, C_STYLENAME_INTEGER, 0, 0d, 999999999d, true, ref strRESULT, true, true, true, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes);
                if (styleResult != RS_SUCCESS) return intRESULT;

                ////////////////////////////////////////
                // 一覧表の初期化
                SheetView sheet = spdMaster.ActiveSheet;
                // 109 columns give indexes 0 to 108, and every literal index in this file must
                // stay below 109; changing the count means rechecking them all. A row count of 0
                // empties the sheet, so rows are filled in after this layout is set.
                sheet.ColumnCount = 109;
                sheet.RowCount = 0;

                // Column 0 is recorded below as `m_chgCol` and is hidden together with the last
                // column, 108; column 1, `m_delCol`, gets no label or width here.
                sheet.Columns[0].Visible = false;
                sheet.Columns[108].Visible = false;

                // Each visible column gets a header label and a pixel width; the trailing comments
                // name the field behind it.
                sheet.Columns[2].Label = "ｺｰﾄﾞ";                    //得意先コード
                sheet.Columns[2].Width = 110;

                sheet.Columns[3].Label = "名称１";                   //得意先名称１
                sheet.Columns[3].Width = 290;

                sheet.Columns[4].Label = "名称２";                   //得意先名称２
                sheet.Columns[4].Width = 290;

                sheet.Columns[5].Label = "敬称";                     //得意先敬称
                sheet.Columns[5].Width = 60;

                sheet.Columns[6].Label = "略名";                     //得意先略名
                sheet.Columns[6].Width = 150;

                sheet.Columns[7].Label = "郵便番号";                 //得意先郵便番号
                sheet.Columns[7].Width = 70;

                sheet.Columns[8].Label = "住所１";                   //得意先住所１
                sheet.Columns[8].Width = 290;

                sheet.Columns[9].Label = "住所２";                   //得意先住所２
                sheet.Columns[9].Width = 290;

                sheet.Columns[10].Label = "電話番号";                 //得意先電話番号
                sheet.Columns[10].Width = 170;

                sheet.Columns[11].Label = "FAX";                      //得意先ファクス
                sheet.Columns[11].Width = 170;

                sheet.Columns[12].Label = "メール";                   //得意先メールアドレス
                sheet.Columns[12].Width = 200;

                sheet.Columns[13].Label = "URL";                      //得意先ＵＲＬ
                sheet.Columns[13].Width = 200;

                sheet.Columns[14].Label = "カナ";                     //得意先カナ
                sheet.Columns[14].Width = 180;

                sheet.Columns[15].Label = "備考";                     //得意先注記1
                sheet.Columns[15].Width = 290;

                sheet.Columns[16].Label = "備考2";                    //得意先注記2
                sheet.Columns[16].Width = 290;

                sheet.Columns[17].Label = "備考3";                    //得意先注記3
                sheet.Columns[17].Width = 290;

                sheet.Columns[18].Label = "先方担当者";               //得意先先方担当者
                sheet.Columns[18].Width = 180;

                // The span in header row 0 stretches column 21's label over column 22 as well,
                // which is why column 22 below gets only a width.
                sheet.ColumnHeader.Cells[0, 21].ColumnSpan = 2;
                sheet.Columns[21].Label = "営業担当";                 //社員コード
                sheet.Columns[21].Width = 60;

                sheet.Columns[22].Width = 100;  //社員名
                // Hidden columns such as 23, 25, 28, 30 to 32 and 38 still hold values; some of
                // them, like 25, 42 and 64, steer the per-row locking in `SetSpdCellLock_ByLine`.
                sheet.Columns[23].Visible = false;

                sheet.Columns[24].Label = "事業所";                   //得意先事業所コード
                sheet.Columns[24].Width = 100;

                // Column 25 is never shown, but its value decides whether a row's billing columns
                // 28 to 77 are locked or unlocked.
                sheet.Columns[25].Visible = false;

                sheet.Columns[26].Label = "請求先として使用";         //得意先請求先使用フラグ
                sheet.Columns[26].Width = 100;

                sheet.Columns[27].Label = "請求先";                   //得意先請求先コード
                sheet.Columns[27].Width = 80;

                // Columns are set by index, so the order of these statements (33 before 29 and 28)
                // does not matter.
                sheet.Columns[33].Label = "入金ｸﾞﾙｰﾌﾟ";                //得意先入金グループコード
                sheet.Columns[33].Width = 110;

                sheet.Columns[29].Label = "締切形式";                 //得意先締切形式
                sheet.Columns[29].Width = 120;
                sheet.Columns[28].Visible = false;
                sheet.Columns[30].Visible = false;
                sheet.Columns[31].Visible = false;
                sheet.Columns[32].Visible = false;

                // The embedded CR/LF makes a two-line header caption; the same pattern is used for
                // the other narrow columns below.
                sheet.Columns[34].Label = "月締" + "\r\n" + "回収方法";    //得意先月締回収方法
                sheet.Columns[34].Width = 75;

                sheet.Columns[35].Label = "都度" + "\r\n" + "回収方法";    //得意先都度回収方法
                sheet.Columns[35].Width = 75;

                sheet.Columns[36].Label = "中間決算" + "\r\n" + "回収方法";    //得意先中間決算回収方法
                sheet.Columns[36].Width = 75;

                sheet.Columns[37].Label = "本決算" + "\r\n" + "回収方法";    //得意先本決算回収方法
                sheet.Columns[37].Width = 75;

                sheet.Columns[38].Visible = false;

                sheet.Columns[39].Label = "請求書種類";               //得意先請求書種類
                sheet.Columns[39].Width = 85;

                sheet.Columns[40].Visible = false;

                sheet.Columns[41].Label = "金額端数区分";             //得意先金額端数区分
                sheet.Columns[41].Width = 95;

                sheet.Columns[42].Visible = false;

                sheet.Columns[43].Label = "税処理区分";               //得意先税処理区分
                sheet.Columns[43].Width = 110;

                sheet.Columns[44].Visible = false;

                sheet.Columns[45].Label = "現場別請求時外税";         //得意先現場別請求時外税フラグ
                sheet.Columns[45].Width = 100;

                sheet.Columns[46].Visible = false;

                sheet.Columns[47].Label = "税端数区分";               //得意先税端数区分
                sheet.Columns[47].Width = 90;

                sheet.Columns[48].Visible = false;

                sheet.Columns[49].Label = "現掛区分";                 //得意先現掛決済区分
                sheet.Columns[49].Width = 100;

                sheet.Columns[50].Visible = false;

                sheet.Columns[51].Label = "得意先種別";               //得意先種別
                sheet.Columns[51].Width = 95;

                sheet.Columns[52].Visible = false;

                // Only this header cell is aligned to the bottom, so its two-line caption lines up
                // with its neighbours.
                sheet.ColumnHeader.Cells[0, 53].VerticalAlignment = CellVerticalAlignment.Bottom;
                sheet.Columns[53].Label = "手数料" + "\r\n" + "負担区分";               //得意先手数料負担区分
                sheet.Columns[53].Width = 85;

                sheet.Columns[54].Label = "手形ｻｲﾄ";                //得意先小切手名称
                sheet.Columns[54].Width = 60;

                // Column 55's label spans column 56, which holds the matching name and is made
                // read-only in `SetSpdCellLock`.
                sheet.ColumnHeader.Cells[0, 55].ColumnSpan = 2;
                sheet.Columns[55].Label = "取引口座";                 //得意先取引口座
                sheet.Columns[55].Width = 80;

                sheet.Columns[56].Width = 220;

                sheet.Columns[62].Label = "振込依頼人名";             //得意先振込依頼人カナ名称
                sheet.Columns[62].Width = 200;

                sheet.Columns[63].Label = "FB" + "\r\n" + "振替依頼";                //得意先ＦＢ依頼フラグ
                sheet.Columns[63].Width = 70;

                sheet.Columns[64].Visible = false;

                sheet.Columns[65].Label = "引落口座指定";             //得意先引落口座指定
                sheet.Columns[65].Width = 140;

                sheet.Columns[66].Label = "引落銀行" + "\r\n" + "ｺｰﾄﾞ";                 //得意先引落銀行コード
                sheet.Columns[66].Width = 70;

                sheet.Columns[67].Label = "引落銀行名";               //得意先引落銀行名
                sheet.Columns[67].Width = 120;

                sheet.Columns[68].Label = "引落支店" + "\r\n" + "ｺｰﾄﾞ";                //得意先引落支店コード
                sheet.Columns[68].Width = 70;

                sheet.Columns[69].Label = "引落支店名";               //得意先引落支店名
                sheet.Columns[69].Width = 120;

                sheet.Columns[70].Visible = false;

                sheet.Columns[71].Label = "引落口座" + "\r\n" + "種別";                 //得意先引落口座種別
                sheet.Columns[71].Width = 70;

                sheet.Columns[72].Label = "引落口座" + "\r\n" + "番号";                //得意先引落口座番号
                sheet.Columns[72].Width = 70;

                sheet.Columns[73].Label = "引落口座名義";             //得意先引落口座名義
                sheet.Columns[73].Width = 180;
                // When the FB/debit option is `Nashi`, columns 62, 63 and 65 to 73 are hidden;
                // columns 64 and 70 are hidden in every case above. Hidden cells are still locked
                // and unlocked by `SetSpdCellLock_ByLine`.
                if (FK01.gunyFB_HIKI_NYUKIN_OPTION == FKDef.genmHikiNyuOption.Nashi)
                {
                    sheet.Columns[62].Visible = false;
                    sheet.Columns[63].Visible = false;
                    sheet.Columns[65].Visible = false;
                    sheet.Columns[66].Visible = false;
                    sheet.Columns[67].Visible = false;
                    sheet.Columns[68].Visible = false;
                    sheet.Columns[69].Visible = false;
                    sheet.Columns[71].Visible = false;
                    sheet.Columns[72].Visible = false;
                    sheet.Columns[73].Visible = false;
                }
                // As with 21 and 55, the label of column 57 covers the name column 58 beside it.
                sheet.ColumnHeader.Cells[0, 57].ColumnSpan = 2;
                sheet.Columns[57].Label = "相殺仕入先";               //得意先相殺仕入先
                sheet.Columns[57].Width = 110;

                sheet.Columns[58].Width = 140;

                sheet.Columns[59].Label = "弥生補助";                 //補助科目コード
                sheet.Columns[59].Width = 200;
                // Columns 59, 60 and 61 are each shown only when their own
                // `MDL_M32_Main.m_canUse…` flag is true.
                sheet.Columns[59].Visible = MDL_M32_Main.m_canUseYayoi;

                sheet.Columns[60].Label = "奉行取引先";               //奉行取引先コード
                sheet.Columns[60].Width = 130;
                sheet.Columns[60].Visible = MDL_M32_Main.m_canUseBugyo_i;

                sheet.Columns[61].Label = "大臣補助";                 //大臣補助コード
                sheet.Columns[61].Width = 130;
                sheet.Columns[61].Visible = MDL_M32_Main.m_canUseDaijin;

                sheet.Columns[74].Label = "与信常備終了日";           //与信常備終了日
                sheet.Columns[74].Width = 110;

                sheet.Columns[75].Label = "与信常備限度額";           //与信常備限度額
                sheet.Columns[75].Width = 110;

                sheet.Columns[76].Label = "与信臨時終了日";           //与信臨時終了日
                sheet.Columns[76].Width = 120;

                sheet.Columns[77].Label = "与信臨時限度額";           //与信臨時限度額
                sheet.Columns[77].Width = 110;

                sheet.Columns[78].Visible = false;

                sheet.Columns[79].Label = "保証請求区分";             //保証請求区分
                sheet.Columns[79].Width = 120;

                sheet.Columns[80].Visible = false;

                sheet.Columns[81].Label = "販売単価種類";             //販売単価種類
                sheet.Columns[81].Width = 120;

                sheet.Columns[82].Label = "販売単価掛率";             //販売単価掛率
                sheet.Columns[82].Width = 70;

                sheet.Columns[83].Visible = false;

                sheet.Columns[84].Label = "ﾚﾝﾀﾙ単価種類";            //ﾚﾝﾀﾙ単価種類
                sheet.Columns[84].Width = 120;

                sheet.Columns[85].Label = "ﾚﾝﾀﾙ単価掛率";            //ﾚﾝﾀﾙ単価掛率
                sheet.Columns[85].Width = 70;

                sheet.Columns[86].Visible = false;

                sheet.Columns[87].Label = "基本料単価種類";           //基本料単価種類
                sheet.Columns[87].Width = 120;

                sheet.Columns[88].Label = "基本料単価掛率";           //基本料単価掛率
                sheet.Columns[88].Width = 80;

                sheet.Columns[89].Visible = false;

                sheet.Columns[90].Label = "納品書種類";               //納品書印刷区分
                sheet.Columns[90].Width = 135;

                sheet.Columns[91].Visible = false;

                sheet.Columns[92].Label = "貸渡書種類";               //貸渡書印刷区分
                sheet.Columns[92].Width = 135;

                sheet.Columns[93].Visible = false;

                sheet.Columns[94].Label = "出荷指示書種類";           //出荷指示書印刷区分
                sheet.Columns[94].Width = 135;

                // Column 95's label spans the short-name column 96, which is locked as
                // display-only later.
                sheet.ColumnHeader.Cells[0, 95].ColumnSpan = 2;
                sheet.Columns[95].Label = "得意先分類";               //得意先分類
                sheet.Columns[95].Width = 60;

                sheet.Columns[96].Width = 150;  //得意先分類略名

                // One header spanning five 25-pixel columns (97 to 101) labels all five class
                // flags at once.
                sheet.ColumnHeader.Cells[0, 97].ColumnSpan = 5;
                sheet.Columns[97].Label = "得意先区分1～5";           //得意先区分1～5
                sheet.Columns[97].Width = 25;

                sheet.Columns[98].Width = 25;

                sheet.Columns[99].Width = 25;

                sheet.Columns[100].Width = 25;

                sheet.Columns[101].Width = 25;

                // Columns 19 and 20 are set this late, but because each statement targets an
                // index, placement here has no effect on the result.
                sheet.Columns[19].Visible = false;

                sheet.Columns[20].Label = "使用区分";            //得意先使用金額区分
                sheet.Columns[20].Width = 100;

                sheet.Columns[102].Label = "最終請求締切日";          //得意先最終請求締切日
                sheet.Columns[102].Width = 200;

                sheet.Columns[103].Label = "最終請求確定日";          //得意先最終請求確定日
                sheet.Columns[103].Width = 200;

                sheet.Columns[104].Label = "登録日時";                //登録日時
                sheet.Columns[104].Width = 140;

                sheet.Columns[105].Label = "更新日時";                //更新日時
                sheet.Columns[105].Width = 140;

                sheet.Columns[106].Label = "入力担当者";              //入力担当者
                sheet.Columns[106].Width = 95;

                sheet.Columns[107].Label = "更新回数";                //更新回数
                sheet.Columns[107].Width = 70;

                // These fields record column roles: 0 change, 1 delete, 2 code, 3 name, 6 short
                // name and 104 the column whose empty text marks a new row. The lock methods below
                // use the literals 1, 2 and 104 instead of these fields, so both must change
                // together.
                m_chgCol = 0;
                m_delCol = 1;
                m_cdCol = 2;
                m_nmCol = 3;
                m_rmCol = 6;
                m_trkCol = 104;

                // Reached only when all styles registered and every column was set without an
                // exception.
                intRESULT = RS_SUCCESS;
            }
            catch (System.Exception ex)
            {
                // Frame 0 of a freshly built stack trace is this method, so the message ends with
                // this form's type name and "SetSpdDefine".
                strRESULT = ex.Message + "\r\n" + "\r\n" +
                            new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" +
                            new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
                // Runs on both the early style-failure returns and the exception path, showing
                // whatever text ended up in `strRESULT`.
                if (strRESULT != "") MessageBox.Show(strRESULT, "得意先登録", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            return intRESULT;
        }

        /// <summary>
        /// Sets edit states for rows `PI_FirstRow` to `PI_LastRow` inclusive. Only the first row's
        /// column 104 is tested, so every row in the range is treated the same as that row. No
        /// message is shown; the caller gets `RS_ERROR` and the text in `PO_ErrMsg`.
        /// </summary>
        private int SetSpdCellLock(int PI_FirstRow,
                                   int PI_LastRow,
                                   ref string PO_ErrMsg)
        {
            int intCNT;

            int intRESULT = RS_ERROR;

            try
            {
                // Cleared first so a caller sees "" after success.
                PO_ErrMsg = "";

                SheetView sheet;

                // The non-short-circuit `|` makes the delete column editable either with delete
                // permission or for a row whose column 104 is still empty. For example, a user
                // without `m_kengenDel` can still tick delete on a new, unsaved row, but not on a
                // saved one.
                if (MDL_M32_Main.m_kengenDel | (spdMaster.ActiveSheet.Cells[PI_FirstRow, 104].Text == ""))
                {
                    // The sheet is copied into a local, changed through the by-ref helper, then
                    // assigned back; every `SetCellState` call in this file repeats this round
                    // trip.
                    sheet = spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref sheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.Editable_Skip);
                    spdMaster.ActiveSheet = sheet;
                    // `Locked` is set directly as well as through the helper's state, keeping the
                    // delete cells' lock flag in step with the editable state chosen.
                    spdMaster.ActiveSheet.Cells[PI_FirstRow, 1, PI_LastRow, 1].Locked = false;
                }
                else
                {
                    sheet = spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref sheet, PI_FirstRow, 1, PI_LastRow, 1, SpdComm.genmCellState.UnEditable_Skip);
                    spdMaster.ActiveSheet = sheet;
                    spdMaster.ActiveSheet.Cells[PI_FirstRow, 1, PI_LastRow, 1].Locked = true;
                }

                // Example: with `m_kengenAdd` true and `m_kengenEdt` false, a new row (empty
                // column 104) enters this branch, while a saved row falls to the else branch and
                // becomes fully read-only.
                if ((MDL_M32_Main.m_kengenAdd & (spdMaster.ActiveSheet.Cells[PI_FirstRow, 104].Text == "")) |
                    (MDL_M32_Main.m_kengenEdt & (spdMaster.ActiveSheet.Cells[PI_FirstRow, 104].Text != "")))
                {
                    sheet = spdMaster.ActiveSheet;
                    // Opens columns 2 to the last column first, then narrows the rows down; the
                    // calls that follow only work because they run after this broad one.
                    SpdComm.SetCellState(ref sheet, PI_FirstRow, 2, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip);
                    spdMaster.ActiveSheet = sheet;
                    // A saved row (non-empty column 104) keeps its code column 2 read-only, so
                    // only new rows can have their code typed in.
                    if (spdMaster.ActiveSheet.Cells[PI_FirstRow, 104].Text != "")
                    {
                        sheet = spdMaster.ActiveSheet;
                        SpdComm.SetCellState(ref sheet, PI_FirstRow, 2, PI_LastRow, 2, SpdComm.genmCellState.UnEditable_Skip);
                        spdMaster.ActiveSheet = sheet;
                    }
                    //営業担当名
                    intCNT = 22;
                    sheet = spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref sheet, PI_FirstRow, intCNT, PI_LastRow, intCNT, SpdComm.genmCellState.UnEditable_Skip);
                    spdMaster.ActiveSheet = sheet;
                    //得意先分類略名
                    intCNT = 96;
                    sheet = spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref sheet, PI_FirstRow, intCNT, PI_LastRow, intCNT, SpdComm.genmCellState.UnEditable_Skip);
                    spdMaster.ActiveSheet = sheet;

                    //取引口座名
                    intCNT = 56;
                    sheet = spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref sheet, PI_FirstRow, intCNT, PI_LastRow, intCNT, SpdComm.genmCellState.UnEditable_Skip);
                    spdMaster.ActiveSheet = sheet;

                    //相殺仕入先名
                    intCNT = 58;
                    sheet = spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref sheet, PI_FirstRow, intCNT, PI_LastRow, intCNT, SpdComm.genmCellState.UnEditable_Skip);
                    spdMaster.ActiveSheet = sheet;

                    //最終締切日,最終請求確定日,登録日時,更新日時,入力担当者,更新回数
                    intCNT = 102;
                    int intEND = 107;
                    sheet = spdMaster.ActiveSheet;
                    SpdComm.SetCellState(ref sheet, PI_FirstRow, intCNT, PI_LastRow, intEND, SpdComm.genmCellState.UnEditable_Skip);
                    spdMaster.ActiveSheet = sheet;
                    //////////////////////////////////////////////////
                    //セルロックを行ごとにする
                    if (SetSpdCellLock_ByLine(PI_FirstRow, PI_LastRow, ref PO_ErrMsg) < RS_SUCCESS) return intRESULT;
                }
                else
                {
                    sheet = spdMaster.ActiveSheet;
                    // Without the add or edit permission that fits the row, everything from column
                    // 1 on is read-only. Because the range starts at column 1, this also overrides
                    // the delete-column state set earlier.
                    SpdComm.SetCellState(ref sheet, PI_FirstRow, 1, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip);
                    spdMaster.ActiveSheet = sheet;
                }
                // Reached only when every `SetCellState` call and the per-row pass finished.
                intRESULT = RS_SUCCESS;
            }
            catch (System.Exception ex)
            {
                PO_ErrMsg = ex.Message + "\r\n" + "\r\n" +
                            new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" +
                            new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
            }
            // Returns `RS_ERROR` both on an exception and on a failed per-row pass; the caller
            // tells them apart only through `PO_ErrMsg`.
            return intRESULT;
        }

        /// <summary>
        /// Collects cells to lock and cells to unlock for each row in the range, then applies all
        /// the locks followed by all the unlocks. Each row's choices come from its hidden columns
        /// 25, 42 and 64.
        /// </summary>
        private int SetSpdCellLock_ByLine(int PI_FirstRow,
                                          int PI_LastRow,
                                          ref string PO_ErrMsg)
        {
            int intRESULT = RS_ERROR;

            // Each `Point` stores the column in `X` and the row in `Y`; the apply loops swap them
            // back into (row, column) order for `SetCellState`.
            List<Point> CELLLOCK = new List<Point>();
            List<Point> CELLUNLOCK = new List<Point>();

            try
            {
                PO_ErrMsg = "";

                int intROW;
                for (intROW = PI_FirstRow; intROW <= PI_LastRow; intROW++)
                {
                    // `Conversions.ToInteger` turns an empty cell into 0, and text it cannot
                    // convert throws into the catch below. A value of 0 locks the billing columns
                    // and opens column 27; any other value does the reverse.
                    if (Conversions.ToInteger(spdMaster.ActiveSheet.Cells[intROW, 25].Value) == 0)
                    {
                        /////////////////////////////////////
                        //セルロック
                        CELLUNLOCK.Add(new Point(27, intROW)); //請求先として使用可

                        CELLLOCK.Add(new Point(33, intROW));    //入金ｸﾞﾙｰﾌﾟｺｰﾄﾞ
                        CELLLOCK.Add(new Point(28, intROW));
                        CELLLOCK.Add(new Point(29, intROW));    //締切形式
                        CELLLOCK.Add(new Point(34, intROW));    //得意先月締回収方法
                        CELLLOCK.Add(new Point(35, intROW));    //得意先都度回収方法
                        CELLLOCK.Add(new Point(36, intROW));    //得意先中間決算回収方法
                        CELLLOCK.Add(new Point(37, intROW));    //得意先本決算回収方法
                        CELLLOCK.Add(new Point(38, intROW));
                        CELLLOCK.Add(new Point(39, intROW));    //得意先請求書種類
                        CELLLOCK.Add(new Point(40, intROW));
                        CELLLOCK.Add(new Point(41, intROW));    //金額端数区分
                        CELLLOCK.Add(new Point(42, intROW));
                        CELLLOCK.Add(new Point(43, intROW));    //得意先税処理区分
                        CELLLOCK.Add(new Point(44, intROW));
                        CELLLOCK.Add(new Point(45, intROW));    //得意先現場別請求時外税フラグ
                        CELLLOCK.Add(new Point(46, intROW));
                        CELLLOCK.Add(new Point(47, intROW));    //得意先税端数区分
                        CELLLOCK.Add(new Point(48, intROW));
                        CELLLOCK.Add(new Point(49, intROW));    //得意先現掛決済区分
                        CELLLOCK.Add(new Point(50, intROW));
                        CELLLOCK.Add(new Point(51, intROW));    //得意先種別
                        CELLLOCK.Add(new Point(52, intROW));
                        CELLLOCK.Add(new Point(53, intROW));    //得意先手数料負担区分
                        CELLLOCK.Add(new Point(54, intROW));    //得意先小切手名称
                        CELLLOCK.Add(new Point(55, intROW));    //得意先取引口座
                        CELLLOCK.Add(new Point(56, intROW));
                        CELLLOCK.Add(new Point(57, intROW));    //得意先相殺仕入先
                        CELLLOCK.Add(new Point(58, intROW));
                        CELLLOCK.Add(new Point(59, intROW));    //弥生補助コード
                        CELLLOCK.Add(new Point(60, intROW));    //奉行取引先コード
                        CELLLOCK.Add(new Point(61, intROW));    //大臣補助コード

                        CELLLOCK.Add(new Point(62, intROW));    //得意先振込依頼人カナ名称
                        // Column 63's `Locked` flag is also set directly, besides being added to
                        // the lock list.
                        spdMaster.ActiveSheet.Cells[intROW, 63].Locked = true; //FB依頼フラグ　使用不可
                        CELLLOCK.Add(new Point(63, intROW));    //得意先FB依頼フラグ
                        CELLLOCK.Add(new Point(65, intROW));    //得意先引落口座指定
                        CELLLOCK.Add(new Point(66, intROW));    //得意先引落銀行コード
                        CELLLOCK.Add(new Point(67, intROW));    //得意先引落銀行名
                        CELLLOCK.Add(new Point(68, intROW));    //得意先引落支店コード
                        CELLLOCK.Add(new Point(69, intROW));    //得意先引落支店名
                        CELLLOCK.Add(new Point(70, intROW));
                        CELLLOCK.Add(new Point(71, intROW));    //得意先引落口座種別
                        CELLLOCK.Add(new Point(72, intROW));    //得意先引落口座番号
                        CELLLOCK.Add(new Point(73, intROW));    //得意先引落口座名義

                        CELLLOCK.Add(new Point(74, intROW));    //与信常備終了日
                        CELLLOCK.Add(new Point(75, intROW));    //与信常備限度額
                        CELLLOCK.Add(new Point(76, intROW));    //与信臨時終了日
                        CELLLOCK.Add(new Point(77, intROW));    //与信臨時限度額
                    }
                    else
                    {
                        /////////////////////////////////////
                        //セルロック解除
                        CELLUNLOCK.Add(new Point(33, intROW));    //入金ｸﾞﾙｰﾌﾟｺｰﾄﾞ
                        CELLUNLOCK.Add(new Point(28, intROW));
                        CELLUNLOCK.Add(new Point(29, intROW));    //締切形式
                        CELLUNLOCK.Add(new Point(34, intROW));    //得意先月締回収方法
                        CELLUNLOCK.Add(new Point(35, intROW));    //得意先都度回収方法
                        CELLUNLOCK.Add(new Point(36, intROW));    //得意先中間決算回収方法
                        CELLUNLOCK.Add(new Point(37, intROW));    //得意先本決算回収方法
                        CELLUNLOCK.Add(new Point(38, intROW));
                        CELLUNLOCK.Add(new Point(39, intROW));    //得意先請求書種類
                        CELLUNLOCK.Add(new Point(40, intROW));
                        CELLUNLOCK.Add(new Point(41, intROW));    //金額端数区分
                        CELLUNLOCK.Add(new Point(42, intROW));

                        CELLUNLOCK.Add(new Point(43, intROW));    //得意先税処理区分
                        // The tax flag in column 42 must read exactly "0" for columns 44 and 45 to
                        // open. Any other text, including empty, locks them; for example "1" locks
                        // both.
                        if (spdMaster.ActiveSheet.Cells[intROW, 42].Text == "0")
                        {
                            CELLUNLOCK.Add(new Point(44, intROW));
                            CELLUNLOCK.Add(new Point(45, intROW));    //得意先現場別請求時外税フラグ
                        }
                        else
                        {
                            CELLLOCK.Add(new Point(44, intROW));
                            CELLLOCK.Add(new Point(45, intROW));    //得意先現場別請求時外税フラグ
                        }

                        CELLUNLOCK.Add(new Point(46, intROW));
                        CELLUNLOCK.Add(new Point(47, intROW));    //得意先税端数区分
                        CELLUNLOCK.Add(new Point(48, intROW));

                        CELLUNLOCK.Add(new Point(49, intROW));    //得意先現掛決済区分
                        CELLUNLOCK.Add(new Point(50, intROW));
                        CELLUNLOCK.Add(new Point(51, intROW));    //得意先種別
                        CELLUNLOCK.Add(new Point(52, intROW));
                        CELLUNLOCK.Add(new Point(53, intROW));    //得意先手数料負担区分
                        CELLUNLOCK.Add(new Point(54, intROW));    //得意先小切手名称
                        CELLUNLOCK.Add(new Point(55, intROW));    //得意先取引口座
                        CELLUNLOCK.Add(new Point(57, intROW));    //得意先相殺仕入先
                        CELLUNLOCK.Add(new Point(59, intROW));    //弥生補助コード
                        CELLUNLOCK.Add(new Point(60, intROW));    //奉行取引先コード
                        CELLUNLOCK.Add(new Point(61, intROW));    //大臣補助コード

                        CELLUNLOCK.Add(new Point(74, intROW));    //与信常備終了日
                        CELLUNLOCK.Add(new Point(75, intROW));    //与信常備限度額
                        CELLUNLOCK.Add(new Point(76, intROW));    //与信臨時終了日
                        CELLUNLOCK.Add(new Point(77, intROW));    //与信臨時限度額

                        CELLUNLOCK.Add(new Point(62, intROW));    //得意先振込依頼人カナ名称
                        // Column 63's lock flag is set straight away here too, mirroring the
                        // locked branch above.
                        spdMaster.ActiveSheet.Cells[intROW, 63].Locked = false; //FB依頼フラグ　使用可
                        CELLUNLOCK.Add(new Point(63, intROW));    //得意先FB依頼フラグ
                        CELLUNLOCK.Add(new Point(65, intROW));    //得意先引落口座指定
                        // A 0 or empty value in hidden column 64 locks debit-account columns 66 to
                        // 73; any non-zero value opens them. Column 64 itself is in neither list
                        // and keeps the state `SetSpdCellLock` gave it.
                        if (Conversions.ToInteger(spdMaster.ActiveSheet.Cells[intROW, 64].Value) == 0)
                        {
                            // 引落口座指定が「する」でない場合
                            CELLLOCK.Add(new Point(66, intROW));    //得意先引落銀行コード
                            CELLLOCK.Add(new Point(67, intROW));    //得意先引落銀行名
                            CELLLOCK.Add(new Point(68, intROW));    //得意先引落支店コード
                            CELLLOCK.Add(new Point(69, intROW));    //得意先引落支店名
                            CELLLOCK.Add(new Point(70, intROW));
                            CELLLOCK.Add(new Point(71, intROW));    //得意先引落口座種別
                            CELLLOCK.Add(new Point(72, intROW));    //得意先引落口座番号
                            CELLLOCK.Add(new Point(73, intROW));    //得意先引落口座名義
                        }
                        else
                        {
                            //引落口座指定が「する」の場合
                            CELLUNLOCK.Add(new Point(66, intROW));    //得意先引落銀行コード
                            CELLUNLOCK.Add(new Point(67, intROW));    //得意先引落銀行名
                            CELLUNLOCK.Add(new Point(68, intROW));    //得意先引落支店コード
                            CELLUNLOCK.Add(new Point(69, intROW));    //得意先引落支店名
                            CELLUNLOCK.Add(new Point(70, intROW));
                            CELLUNLOCK.Add(new Point(71, intROW));    //得意先引落口座種別
                            CELLUNLOCK.Add(new Point(72, intROW));    //得意先引落口座番号
                            CELLUNLOCK.Add(new Point(73, intROW));    //得意先引落口座名義
                        }

                        // For rows whose column 25 is non-zero, column 27 is locked.
                        CELLLOCK.Add(new Point(27, intROW));    //請求先として使用分変更不可
                    }
                }
                /////////////////////////////////////
                //ロックを先に、解除を後に反映する
                int intARRAY;
                SheetView sheet;
                // Each row's branch puts a given cell into only one list, so the lists do not
                // overlap. If a cell were ever added to both, the unlock pass that runs second
                // would win.
                for (intARRAY = 0; intARRAY <= CELLLOCK.Count - 1; intARRAY++)
                {
                    sheet = spdMaster.ActiveSheet;
                    // Each queued cell gets its own `SetCellState` call and sheet round trip, with
                    // `Y` as the row and `X` as the column.
                    SpdComm.SetCellState(ref sheet, CELLLOCK[intARRAY].Y, CELLLOCK[intARRAY].X, SpdComm.genmCellState.UnEditable_Skip);
                    spdMaster.ActiveSheet = sheet;
                }

                for (intARRAY = 0; intARRAY <= CELLUNLOCK.Count - 1; intARRAY++)
                {
                    sheet = spdMaster.ActiveSheet;
                    // Unlocked cells become `Editable_NoSkip`, the same state `SetSpdCellLock`
                    // gives its broad editable range.
                    SpdComm.SetCellState(ref sheet, CELLUNLOCK[intARRAY].Y, CELLUNLOCK[intARRAY].X, SpdComm.genmCellState.Editable_NoSkip);
                    spdMaster.ActiveSheet = sheet;
                }
                // Set only after both passes finish; an exception part-way through leaves earlier
                // cells already changed.
                intRESULT = RS_SUCCESS;
            }
            catch (System.Exception ex)
            {
                // As in `SetSpdDefine`, frame 0 names this method and its declaring form.
                PO_ErrMsg = ex.Message + "\r\n" + "\r\n" +
                            new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" +
                            new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
            }
            return intRESULT;
        }

        #endregion
        #endregion
    }
}

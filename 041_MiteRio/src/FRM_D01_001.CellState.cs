/*
 * Sets which cells of one record in the spd1_Main grid can be edited and which values are shown,
 * starting at row PI_FirstRow. It first reads the record's current values: the A/D flag, the
 * system kind code, the item code, the item type, the stock-need value and the guarantee type
 * flag. It then branches on whether the item code is blank, and then on the kind code C10, C12,
 * C13 or C90. After that it applies the display settings in MDL_Main.g_Settei.Hyoji_ItemValue at
 * indexes 9, 14 and 19 to the foreground colours. It ends by running SpdInput_On_LossChk when the
 * A/D flag is on. Any exception is turned into a message dialog instead of reaching the caller.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Dg = System.Diagnostics;

namespace MiteRio
{

	public partial class FRM_D01_001 : FRM_COM01_001
	{

		//---------------------------------------------
		//　ｽﾌﾟﾚｯﾄﾞのｾﾙｽﾃｰﾄをｾｯﾄする　（１行単位）
		//
		//　　引　数　　ＰＩ＿ＦＩＲＳＴＲＯＷ　　：　最初の行
		//---------------------------------------------
		private void SpdSetCellState_OneLine(int PI_FirstRow)
		{
			// The finally block shows a dialog only when this is non-empty, and only the catch
			// block fills it. The early return for an empty grid and the normal return at the end
			// therefore pass through finally silently.
			string strMSG = "";

			// Everything below, including cell reads, casts and the closing loss check, sits
			// inside this try. A cell address outside the grid or a failed cast ends the method
			// here and is reported by message box instead of propagating.
			try
			{
				// Only a completely empty grid is rejected. PI_FirstRow itself is not checked
				// against RowCount, so a row past the end fails inside the try instead.
				if (spd1_Main.RowCount == 0)
				{
					// Leaves with no cell changed and no dialog, because strMSG is still empty
					// when finally runs.
					return;
				}
				// The SpdComm helpers take the sheet by ref, so a local alias is passed rather
				// than the member itself. Direct Locked and ForeColor writes below go through
				// spd1_Main, and both names refer to the same sheet object.
				FarPoint.Win.Spread.SheetView objSpd = spd1_Main;
				// Each field lives at row PI_FirstRow + Fld[n].Dan and column Fld[n].Retu, so one
				// record can span several grid rows. For example, with PI_FirstRow 6 and
				// Fld[1].Dan 1, the A/D flag is read from row 7. This value is captured before any
				// state changes and is used only at the end to decide whether the loss check runs.
				bool blnOn_Loss = SpdComm.GetCellValue_Boolean(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu);
				// The kind code is compared exactly as stored, with no trimming or case folding. A
				// value such as "C10 " matches no branch: in the blank-item case it takes the
				// final else, and in the filled case no kind branch runs at all.
				string strSysKbnColValue = SpdComm.GetCellValue_String(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[35].Dan, m_SpdInfo.Fld[35].Retu);
				// This value is trimmed only for the blank test below, so a code of spaces counts
				// as blank. The stored text is not changed.
				string strHinmeiCodeColValue = SpdComm.GetCellValue_String(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu);
				// The cell's integer is cast to the enum without a range check. Later conditions
				// compare both the named members and the raw number against 101, so any unnamed
				// integer still takes part in the >= 101 tests.
				FKDef.genmHinSyuBnr tHINMOKU_SYUBETSU = (FKDef.genmHinSyuBnr)(SpdComm.GetCellValue_Integer(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[54].Dan, m_SpdInfo.Fld[54].Retu));
				decimal decKANKAKU_MI = SpdComm.GetCellValue_Decimal(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[7].Dan, m_SpdInfo.Fld[7].Retu);
				// In the C10 and C12 branches, this stock-need value decides whether field 6 is
				// editable, and only when the warehouse option FK01.gunyUSE_SOUKO is Ari.
				FKDef.genmZaikoYouhi sZAIKO_YOUHI = (FKDef.genmZaikoYouhi)(SpdComm.GetCellValue_Integer(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.ZAIKO_YOHI].Dan, m_SpdInfo.Fld[(int)eSpdFld.ZAIKO_YOHI].Retu));
				bool blnmKAKSAGAKU_SURYO_ARI = SpdComm.GetCellValue_Boolean(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[73].Dan, m_SpdInfo.Fld[73].Retu);
				// Only TeiGaku in this flag lets fields 25 and 27 become editable, and only in the
				// C10 branch.
				FKDef.genmHosyoTypeFl tHOSYO_TYPE_FL = (FKDef.genmHosyoTypeFl)(SpdComm.GetCellValue_Integer(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[62].Dan, m_SpdInfo.Fld[62].Retu));   //保証金種類フラグ

				//検索区分（行内検索時に使用）
				SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[2].Dan, m_SpdInfo.Fld[2].Retu, Editable: true);

				//請求分納回数（行内検索時に使用）
				SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[30].Dan, m_SpdInfo.Fld[30].Retu, Editable: true);

				//請求分納金額
				//セルを強制的にアンロックする
				spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[31].Dan, m_SpdInfo.Fld[31].Retu].Locked = false;
				// Fields 2, 30 and 31 are made editable for every record, whatever the item code
				// or kind code holds. Field 31 also has Locked cleared directly before the helper
				// call, so both settings agree.
				SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[31].Dan, m_SpdInfo.Fld[31].Retu, Editable: true);

				// A blank item code leaves every amount, term and calculation field read-only.
				// Only the kind code decides whether the A/D flag, the inside/outside field and
				// the item code itself can be entered, or whether field 5 can be entered instead.
				if (Strings.Trim(strHinmeiCodeColValue) == "")
				{

					//品名ＣＤ空白時

					//Ａ／Ｄ分解区分入力可　←　画面からも変更可能とする
					if (strSysKbnColValue == "C10" | strSysKbnColValue == "C12" | strSysKbnColValue == "C13")
					{
						//Ａ／Ｄ分解
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu].Locked = false;
						// For fields 1 and 3, the grid's own Locked property is always written
						// together with the helper call, with matching values, so the two never
						// disagree after this method runs.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu, Editable: true);

						//保証金内外区分
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu].Locked = false;
						// With kind C10, C12 or C13 and no item yet, field 3 and the item code are
						// opened, while field 5 stays closed until an item code exists.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu, Editable: true);
						//品名コード
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu, Editable: true);

						//保険契約期間（開始）
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[5].Dan, m_SpdInfo.Fld[5].Retu, Editable: false);
					}
					else if (strSysKbnColValue == "C90")
					{

						//Ａ／Ｄ分解
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu].Locked = true;
						// Kind C90 reverses the C10/C12/C13 pattern. The A/D flag, field 3 and the
						// item code are locked, and field 5 is the one opened.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu, Editable: false);

						//保証金内外区分
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu].Locked = true;
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu, Editable: false);
						//品名コード
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu, Editable: false);

						//保険契約期間（開始）
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[5].Dan, m_SpdInfo.Fld[5].Retu, Editable: true);
					}
					else
					{
						//Ａ／Ｄ分解
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu].Locked = true;
						// Any other kind code, including an empty one, gets the same states as
						// C90.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu, Editable: false);

						//保証金内外区分
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu].Locked = true;
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu, Editable: false);
						//品名コード
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu, Editable: false);

						//保険契約期間（開始）
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[5].Dan, m_SpdInfo.Fld[5].Retu, Editable: true);
					}
					// Field 6 is touched only when the warehouse option is Ari. Otherwise its
					// state is left as it was before this call, here and in every branch below.
					if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
					{
						//W6.11
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[6].Dan, m_SpdInfo.Fld[6].Retu, Editable: false);
					}
					//利用単価
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[7].Dan, m_SpdInfo.Fld[7].Retu, Editable: false);

					//数量
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[8].Dan, m_SpdInfo.Fld[8].Retu, Editable: false);

					//見積利用料／返却サイズ
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[9].Dan, m_SpdInfo.Fld[9].Retu, Editable: false);
					//見積保証金
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[10].Dan, m_SpdInfo.Fld[10].Retu, Editable: false);

					//見積利用料
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[11].Dan, m_SpdInfo.Fld[11].Retu, Editable: false);
					//見積保証金　--- ここから追加 ---
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[12].Dan, m_SpdInfo.Fld[12].Retu, Editable: false);
					//当初賃貸借期間
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[13].Dan, m_SpdInfo.Fld[13].Retu, Editable: false);
					//分割回数
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[14].Dan, m_SpdInfo.Fld[14].Retu, Editable: false);
					//割賦額
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[15].Dan, m_SpdInfo.Fld[15].Retu, Editable: false);
					//契約日
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[18].Dan, m_SpdInfo.Fld[18].Retu, Editable: false);
					//請求済内金１
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[16].Dan, m_SpdInfo.Fld[16].Retu, Editable: false);
					//請求済内金２
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[17].Dan, m_SpdInfo.Fld[17].Retu, Editable: false);
					//割賦計算利息
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[19].Dan, m_SpdInfo.Fld[19].Retu, Editable: false);
					//実質保証内外区分
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[20].Dan, m_SpdInfo.Fld[20].Retu, Editable: false);
					//保証金有利子無利子区分
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu, Editable: false);
					//確率
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[22].Dan, m_SpdInfo.Fld[22].Retu, Editable: false);
					//保証料
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[23].Dan, m_SpdInfo.Fld[23].Retu, Editable: false);
					//将来の賃借料の控除額１(再評価減)(原本のみ抜粋)
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[24].Dan, m_SpdInfo.Fld[24].Retu, Editable: false);
					// Field 25 has no caption here but is closed like the other calculation fields
					// in this branch.
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[25].Dan, m_SpdInfo.Fld[25].Retu, Editable: false);
					//将来の賃貸借料の控除額２(取得見積価額)(原本のみ抜粋)
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[26].Dan, m_SpdInfo.Fld[26].Retu, Editable: false);
					//将来の賃借料の控除額(原本のみ抜粋)
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[27].Dan, m_SpdInfo.Fld[27].Retu, Editable: false);
					//保証金実質計算表(全体)　条件判断
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[28].Dan, m_SpdInfo.Fld[28].Retu, false);
					// These calls pass the flag positionally; false has the same meaning as
					// Editable: false above.
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[29].Dan, m_SpdInfo.Fld[29].Retu, false);
					// Field 32 is closed here. Once an item code is entered, it is reopened for
					// every kind except C90.
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[32].Dan, m_SpdInfo.Fld[32].Retu, false);
					// Field 33 is closed here. In the filled case only C10 can reopen it, for item
					// type 101 or above.
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[33].Dan, m_SpdInfo.Fld[33].Retu, false);
				}
				else
				{
					//品名ＣＤ入力時

					//品名コード
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu, Editable: true);

					//保険契約期間（開始）
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[5].Dan, m_SpdInfo.Fld[5].Retu, Editable: true);

					//利用単価
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[7].Dan, m_SpdInfo.Fld[7].Retu, Editable: true);
					//数量
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[8].Dan, m_SpdInfo.Fld[8].Retu, Editable: true);
					// Fields 7, 8, 19 and 20 are opened for any kind code once an item code
					// exists, and no kind branch below closes fields 19 or 20 again.
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[19].Dan, m_SpdInfo.Fld[19].Retu, Editable: true);
					// Field 20 is opened along with 19, and neither is revisited by any kind
					// branch.
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[20].Dan, m_SpdInfo.Fld[20].Retu, Editable: true);
					// Field 32 is opened here, and the C90 branch later sets it back to read-only.
					// Because of this order, the later call decides the final state for C90.
					SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[32].Dan, m_SpdInfo.Fld[32].Retu, Editable: true);
					// C10 is the only kind whose calculation fields depend on the item type and
					// display settings. Many fields here open only when the raw item type is 101
					// or above. For example, type 101 opens fields 12, 23, 24, 28 and 33, while
					// type 100 closes them. Fields 16, 17, 21, 22, 25 and 26 also need display
					// setting 14.
					if (strSysKbnColValue == "C10")
					{
						//Ａ／Ｄ分解
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu].Locked = false;
						// Kinds C10, C12 and C13 all unlock the A/D flag and field 3 when an item
						// code is present; C90 locks them.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu, Editable: true);

						//保証金内外区分
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu].Locked = false;
						// Field 3 is unlocked for C10 with the same paired Locked and Editable
						// writes used for the A/D flag.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu, Editable: true);

						// Field 6 becomes editable only when the stock-need cell holds Need, and
						// the whole rule applies only while the warehouse option is Ari.
						if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
						{

							//W7.1 見積返却サイズ
							SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[6].Dan, m_SpdInfo.Fld[6].Retu, Editable: sZAIKO_YOUHI == FKDef.genmZaikoYouhi.Need);
						}

						//見積利用料
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[9].Dan, m_SpdInfo.Fld[9].Retu, Editable: true);

						//見積保証金
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[10].Dan, m_SpdInfo.Fld[10].Retu, Editable: (int)(tHINMOKU_SYUBETSU) >= 101 && MDL_Main.g_Settei.Hyoji_ItemValue[9]);

						//見積利用料総額
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[11].Dan, m_SpdInfo.Fld[11].Retu, tHINMOKU_SYUBETSU != FKDef.genmHinSyuBnr.Messon);
						//見積保証金総額　--- ここから追加 ---
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[12].Dan, m_SpdInfo.Fld[12].Retu, (int)(tHINMOKU_SYUBETSU) >= 101);
						//当初賃貸借期間
						if (tHINMOKU_SYUBETSU == FKDef.genmHinSyuBnr.Rent_TukigimeOnly || tHINMOKU_SYUBETSU == FKDef.genmHinSyuBnr.Rent_TukigimeKirikae || tHINMOKU_SYUBETSU == FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew)
						{
							// The initial term is open only for the three monthly item types named
							// in the condition. Every other type, including those at 101 or above,
							// gets it closed.
							SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[13].Dan, m_SpdInfo.Fld[13].Retu, Editable: true);
						}
						else
						{
							// Types outside the three monthly types close the initial-term field.
							SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[13].Dan, m_SpdInfo.Fld[13].Retu, Editable: false);
						}
						//分割回数
						if (tHINMOKU_SYUBETSU == FKDef.genmHinSyuBnr.Rent_HigimeIkkatu || tHINMOKU_SYUBETSU == FKDef.genmHinSyuBnr.Rent_Higime || tHINMOKU_SYUBETSU == FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew || tHINMOKU_SYUBETSU == FKDef.genmHinSyuBnr.Rent_TukigimeKirikae)
						{
							// The count field is open for a different set of four types than the
							// initial term. Rent_Higime and Rent_HigimeIkkatu are included here
							// but not above.
							SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[14].Dan, m_SpdInfo.Fld[14].Retu, Editable: true);
						}
						else
						{
							// Types outside those four close the count field.
							SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[14].Dan, m_SpdInfo.Fld[14].Retu, Editable: false);
						}
						//割賦額
						if (tHINMOKU_SYUBETSU == FKDef.genmHinSyuBnr.Rent_Higime || tHINMOKU_SYUBETSU == FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew || tHINMOKU_SYUBETSU == FKDef.genmHinSyuBnr.Rent_TukigimeKirikae)
						{
							//使用者送付のとき不可
							if (m_Toksk.HOSYO_SEIQ_FL != FKDef.genmHosyoSeiqFl.inValid)
							{
								// Field 15 needs two conditions: one of the three listed types,
								// and a guarantee billing flag on m_Toksk that is not inValid. The
								// flag comes from m_Toksk, not from the grid row, so records with
								// the same type can differ between screens.
								SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[15].Dan, m_SpdInfo.Fld[15].Retu, Editable: true);
							}
							else
							{
								// With a matching type but the inValid billing flag, field 15
								// stays closed.
								SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[15].Dan, m_SpdInfo.Fld[15].Retu, Editable: false);
							}
						}
						else
						{
							// Any other type closes field 15 regardless of the billing flag.
							SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[15].Dan, m_SpdInfo.Fld[15].Retu, Editable: false);
						}
						//契約日
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[18].Dan, m_SpdInfo.Fld[18].Retu, Editable: tHINMOKU_SYUBETSU == FKDef.genmHinSyuBnr.Rent_TukigimeKirikae);
						//請求済内金１
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[16].Dan, m_SpdInfo.Fld[16].Retu, MDL_Main.g_Settei.Hyoji_ItemValue[14]);
						//請求済内金２
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[17].Dan, m_SpdInfo.Fld[17].Retu, MDL_Main.g_Settei.Hyoji_ItemValue[14]);
						//割賦計算利息
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu, (int)(tHINMOKU_SYUBETSU) >= 101 && MDL_Main.g_Settei.Hyoji_ItemValue[14]);
						//実質保証内外区分
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[22].Dan, m_SpdInfo.Fld[22].Retu, (int)(tHINMOKU_SYUBETSU) >= 101 && MDL_Main.g_Settei.Hyoji_ItemValue[14]);
						//保証金有利子無利子区分
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[23].Dan, m_SpdInfo.Fld[23].Retu, (int)(tHINMOKU_SYUBETSU) >= 101);
						//確率
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[24].Dan, m_SpdInfo.Fld[24].Retu, (int)(tHINMOKU_SYUBETSU) >= 101);
						//保証料
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[25].Dan, m_SpdInfo.Fld[25].Retu, (int)(tHINMOKU_SYUBETSU) >= 101 && tHOSYO_TYPE_FL == FKDef.genmHosyoTypeFl.TeiGaku && MDL_Main.g_Settei.Hyoji_ItemValue[14]);
						//将来の賃借料の控除額２(取得見積価額)(保証金実質計算表(本体)抜き中)
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[26].Dan, m_SpdInfo.Fld[26].Retu, (int)(tHINMOKU_SYUBETSU) >= 101 && MDL_Main.g_Settei.Hyoji_ItemValue[14]);
						//将来の賃借料の控除額(保証金実質計算表(本体)抜き中)
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[27].Dan, m_SpdInfo.Fld[27].Retu, (int)(tHINMOKU_SYUBETSU) >= 101 && tHOSYO_TYPE_FL == FKDef.genmHosyoTypeFl.TeiGaku);
						//将来の賃借料の控除額１(再評価減)(保証金実質計算表(本体)抜き中)
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[28].Dan, m_SpdInfo.Fld[28].Retu, (int)(tHINMOKU_SYUBETSU) >= 101);
						//保証金実質計算表(全体)　条件判断
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[33].Dan, m_SpdInfo.Fld[33].Retu, (int)(tHINMOKU_SYUBETSU) >= 101);
						// Field 29's editability follows display setting 19, the same setting that
						// later decides whether its text is visible. It cannot be editable while
						// hidden.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[29].Dan, m_SpdInfo.Fld[29].Retu, MDL_Main.g_Settei.Hyoji_ItemValue[19]);
					}
					else if (strSysKbnColValue == "C12")
					{
						//Ａ／Ｄ分解
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu].Locked = false;
						// C12 opens only the A/D flag, field 3, field 9 and field 14 beyond what
						// was already opened for every filled record. All other calculation fields
						// are closed.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu, Editable: true);

						//保証金内外区分
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu].Locked = false;
						// Field 3 is unlocked for C12 with paired writes, as in C10.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu, Editable: true);

						// Field 6 follows the same stock-need rule as in C10.
						if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
						{

							//W7.1 見積返却サイズ
							SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[6].Dan, m_SpdInfo.Fld[6].Retu, Editable: sZAIKO_YOUHI == FKDef.genmZaikoYouhi.Need);
						}

						//見積利用料
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[9].Dan, m_SpdInfo.Fld[9].Retu, Editable: true);

						//見積保証金
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[10].Dan, m_SpdInfo.Fld[10].Retu, Editable: false);

						//見積利用料総額
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[11].Dan, m_SpdInfo.Fld[11].Retu, Editable: false);
						//見積保証金総額　--- ここから追加 ---
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[12].Dan, m_SpdInfo.Fld[12].Retu, Editable: false);
						//当初賃貸借期間
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[13].Dan, m_SpdInfo.Fld[13].Retu, Editable: false);
						//分割回数
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[14].Dan, m_SpdInfo.Fld[14].Retu, Editable: true);
						//割賦額
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[15].Dan, m_SpdInfo.Fld[15].Retu, Editable: false);
						//契約日
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[18].Dan, m_SpdInfo.Fld[18].Retu, Editable: false);
						//請求済内金１
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[16].Dan, m_SpdInfo.Fld[16].Retu, Editable: false);
						//請求済内金２
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[17].Dan, m_SpdInfo.Fld[17].Retu, Editable: false);
						//割賦計算利息
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu, Editable: false);
						//実質保証内外区分
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[22].Dan, m_SpdInfo.Fld[22].Retu, Editable: false);
						//保証金有利子無利子区分
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[23].Dan, m_SpdInfo.Fld[23].Retu, Editable: false);
						//確率
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[24].Dan, m_SpdInfo.Fld[24].Retu, Editable: false);
						//保証料
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[25].Dan, m_SpdInfo.Fld[25].Retu, Editable: false);
						//将来の賃借料の控除額２(取得見積価額)(保証金実質計算表(本体)抜き中)
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[26].Dan, m_SpdInfo.Fld[26].Retu, Editable: false);
						//将来の賃借料の控除額(保証金実質計算表(本体)抜き中)
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[27].Dan, m_SpdInfo.Fld[27].Retu, Editable: false);
						//将来の賃借料の控除額１(再評価減)(保証金実質計算表(本体)抜き中)
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[28].Dan, m_SpdInfo.Fld[28].Retu, Editable: false);
						// C12 closes field 33 regardless of item type.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[33].Dan, m_SpdInfo.Fld[33].Retu, Editable: false);
						// Unlike C10 and C13, C12 closes field 29 even when display setting 19 is
						// on.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[29].Dan, m_SpdInfo.Fld[29].Retu, Editable: false);
					}
					else if (strSysKbnColValue == "C13")
					{
						//Ａ／Ｄ分解
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu].Locked = false;
						// C13 opens the A/D flag, field 3 and field 9, and keeps field 14 closed,
						// which is where it differs from C12.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu, Editable: true);

						//保証金内外区分
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu].Locked = false;
						// Field 3 is unlocked for C13 with paired writes.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu, Editable: true);

						// For C13, field 6 is closed even when stock is needed, unlike C10 and
						// C12.
						if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
						{

							//W7.1 見積返却サイズ
							SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[6].Dan, m_SpdInfo.Fld[6].Retu, Editable: false);
						}

						//見積利用料
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[9].Dan, m_SpdInfo.Fld[9].Retu, Editable: true);

						//見積保証金
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[10].Dan, m_SpdInfo.Fld[10].Retu, Editable: false);

						//見積利用料総額
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[11].Dan, m_SpdInfo.Fld[11].Retu, Editable: false);
						//見積保証金総額　--- ここから追加 ---
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[12].Dan, m_SpdInfo.Fld[12].Retu, Editable: false);
						//当初賃貸借期間
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[13].Dan, m_SpdInfo.Fld[13].Retu, Editable: false);
						//分割回数
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[14].Dan, m_SpdInfo.Fld[14].Retu, Editable: false);
						//割賦額
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[15].Dan, m_SpdInfo.Fld[15].Retu, Editable: false);
						//契約日
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[18].Dan, m_SpdInfo.Fld[18].Retu, Editable: false);
						//請求済内金１
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[16].Dan, m_SpdInfo.Fld[16].Retu, Editable: false);
						//請求済内金２
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[17].Dan, m_SpdInfo.Fld[17].Retu, Editable: false);
						//割賦計算利息
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu, Editable: false);
						//実質保証内外区分
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[22].Dan, m_SpdInfo.Fld[22].Retu, Editable: false);
						//保証金有利子無利子区分
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[23].Dan, m_SpdInfo.Fld[23].Retu, Editable: false);
						//確率
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[24].Dan, m_SpdInfo.Fld[24].Retu, Editable: false);
						//保証料
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[25].Dan, m_SpdInfo.Fld[25].Retu, Editable: false);
						//将来の賃借料の控除額２(取得見積価額)(保証金実質計算表(本体)抜き中)
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[26].Dan, m_SpdInfo.Fld[26].Retu, Editable: false);
						//将来の賃借料の控除額(保証金実質計算表(本体)抜き中)
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[27].Dan, m_SpdInfo.Fld[27].Retu, Editable: false);
						//将来の賃借料の控除額１(再評価減)(保証金実質計算表(本体)抜き中)
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[28].Dan, m_SpdInfo.Fld[28].Retu, Editable: false);
						// C13 closes field 33 regardless of item type.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[33].Dan, m_SpdInfo.Fld[33].Retu, Editable: false);
						// As in C10, field 29 is editable exactly when display setting 19 makes it
						// visible.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[29].Dan, m_SpdInfo.Fld[29].Retu, MDL_Main.g_Settei.Hyoji_ItemValue[19]);
					}
					else if (strSysKbnColValue == "C90")
					{
						//品名コード
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[4].Dan, m_SpdInfo.Fld[4].Retu, Editable: false);

						//Ａ／Ｄ分解
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu].Locked = true;
						// C90 locks the A/D flag, field 3 and the item code, so an item entered
						// under this kind cannot be changed on this row.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[1].Dan, m_SpdInfo.Fld[1].Retu, Editable: false);

						//保証金内外区分
						spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu].Locked = true;
						// Field 3 is locked for C90 with paired writes.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[3].Dan, m_SpdInfo.Fld[3].Retu, Editable: false);

						// For C90, field 6 is closed regardless of stock need.
						if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
						{

							//W7.1 見積返却サイズ
							SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[6].Dan, m_SpdInfo.Fld[6].Retu, Editable: false);
						}

						//見積利用料
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[9].Dan, m_SpdInfo.Fld[9].Retu, Editable: true);

						//見積保証金
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[10].Dan, m_SpdInfo.Fld[10].Retu, Editable: false);

						//見積利用料総額
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[11].Dan, m_SpdInfo.Fld[11].Retu, Editable: false);
						//見積保証金総額　--- ここから追加 ---
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[12].Dan, m_SpdInfo.Fld[12].Retu, Editable: false);
						//当初賃貸借期間
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[13].Dan, m_SpdInfo.Fld[13].Retu, Editable: false);
						//分割回数
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[14].Dan, m_SpdInfo.Fld[14].Retu, Editable: false);
						//契約日
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[18].Dan, m_SpdInfo.Fld[18].Retu, Editable: false);
						//請求済内金１
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[16].Dan, m_SpdInfo.Fld[16].Retu, Editable: false);
						//請求済内金２
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[17].Dan, m_SpdInfo.Fld[17].Retu, Editable: false);
						//割賦計算利息
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu, Editable: false);
						//実質保証内外区分
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[22].Dan, m_SpdInfo.Fld[22].Retu, Editable: false);
						//保証金有利子無利子区分
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[23].Dan, m_SpdInfo.Fld[23].Retu, Editable: false);
						//確率
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[24].Dan, m_SpdInfo.Fld[24].Retu, Editable: false);
						//保証料
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[25].Dan, m_SpdInfo.Fld[25].Retu, Editable: false);
						//将来の賃借料の控除額２(取得見積価額)(保証金実質計算表(本体)抜き中)
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[26].Dan, m_SpdInfo.Fld[26].Retu, Editable: false);
						//将来の賃借料の控除額(保証金実質計算表(本体)抜き中)
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[27].Dan, m_SpdInfo.Fld[27].Retu, Editable: false);
						//将来の賃借料の控除額１(再評価減)(保証金実質計算表(本体)抜き中)
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[28].Dan, m_SpdInfo.Fld[28].Retu, Editable: false);
						// Field 33 is closed for C90.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[33].Dan, m_SpdInfo.Fld[33].Retu, Editable: false);
						// This overrides the earlier opening of field 32 for all filled records,
						// so C90 is the only filled kind where field 32 ends up read-only.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[32].Dan, m_SpdInfo.Fld[32].Retu, Editable: false);
						// Field 29 is closed for C90 regardless of display setting 19.
						SpdComm.SetCellState_Editable(ref objSpd, PI_FirstRow + m_SpdInfo.Fld[29].Dan, m_SpdInfo.Fld[29].Retu, Editable: false);
					}
				}
				//見積保証金
				if (MDL_Main.g_Settei.Hyoji_ItemValue[9])
				{
					// Visibility is controlled by foreground colour, not by hiding the column.
					// Black shows the value, while Transparent keeps the cell and its value but
					// renders the text invisibly. Field 10 uses display setting 9, the same
					// setting that gates its editability in C10.
					spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[10].Dan, m_SpdInfo.Fld[10].Retu].ForeColor = System.Drawing.Color.Black;
				}
				else
				{
					// With setting 9 off, field 10 keeps its value but its text is not shown.
					spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[10].Dan, m_SpdInfo.Fld[10].Retu].ForeColor = System.Drawing.Color.Transparent;
				}
				// Display setting 19 controls field 29's text the same way. Because it also gates
				// editability in C10 and C13, a hidden field 29 is never editable in those kinds.
				if (MDL_Main.g_Settei.Hyoji_ItemValue[19])
				{
					// With setting 19 on, field 29's text is shown in black.
					spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[29].Dan, m_SpdInfo.Fld[29].Retu].ForeColor = System.Drawing.Color.Black;
				}
				else
				{
					// With setting 19 off, field 29's text is made invisible.
					spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[29].Dan, m_SpdInfo.Fld[29].Retu].ForeColor = System.Drawing.Color.Transparent;
				}
				//負文字の表示色を合わせる
				bool blnVisibleNega = MDL_Main.g_Settei.Hyoji_ItemValue[14];
				((FarPoint.Win.Spread.CellType.CurrencyCellType)spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[16].Dan, m_SpdInfo.Fld[16].Retu].CellType).NegativeRed = blnVisibleNega;
				// Display setting 14 controls fields 16, 17, 21, 22, 25 and 26 together.
				// NegativeRed follows the same flag, so a negative amount is not drawn in red
				// while its text is meant to be invisible. This cast needs the cell type to be
				// CurrencyCellType; any other type throws and is reported through the catch block.
				spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[16].Dan, m_SpdInfo.Fld[16].Retu].ForeColor = blnVisibleNega ? System.Drawing.Color.Black : System.Drawing.Color.Transparent;

				((FarPoint.Win.Spread.CellType.CurrencyCellType)spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[17].Dan, m_SpdInfo.Fld[17].Retu].CellType).NegativeRed = blnVisibleNega;
				// Field 17 gets the same negative-colour and visibility treatment as field 16 and
				// is also cast to CurrencyCellType.
				spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[17].Dan, m_SpdInfo.Fld[17].Retu].ForeColor = blnVisibleNega ? System.Drawing.Color.Black : System.Drawing.Color.Transparent;

				// Fields 21, 22, 25 and 26 only change colour; their cell types are not touched.
				// For C10 their editability also needs setting 14, so they are never editable
				// while hidden there.
				spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[21].Dan, m_SpdInfo.Fld[21].Retu].ForeColor = blnVisibleNega ? System.Drawing.Color.Black : System.Drawing.Color.Transparent;

				// Field 22 follows setting 14 for visibility only.
				spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[22].Dan, m_SpdInfo.Fld[22].Retu].ForeColor = blnVisibleNega ? System.Drawing.Color.Black : System.Drawing.Color.Transparent;

				// Field 25 follows setting 14 for visibility only.
				spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[25].Dan, m_SpdInfo.Fld[25].Retu].ForeColor = blnVisibleNega ? System.Drawing.Color.Black : System.Drawing.Color.Transparent;

				// Field 26 follows setting 14 for visibility only.
				spd1_Main.Cells[PI_FirstRow + m_SpdInfo.Fld[26].Dan, m_SpdInfo.Fld[26].Retu].ForeColor = blnVisibleNega ? System.Drawing.Color.Black : System.Drawing.Color.Transparent;

				//A/D分解ロス齟齬チェック
				//KotoNo:200.
				if (blnOn_Loss)
				{
					// The A/D loss check runs last, after every cell state on the record has been
					// set. It uses the flag captured at the start of the method, not a fresh read.
					// An exception inside the check is also caught and reported here.
					SpdInput_On_LossChk(PI_FirstRow);
				}
				// Returning from inside try still runs finally, but strMSG is empty on this path,
				// so no dialog appears.
				return;


			}
			catch (Exception ex)
			{
				// The stack trace is created inside this method, so frame 0 is this method itself,
				// not the place inside a helper where the exception was thrown. The dialog
				// therefore always names this method.
				Dg.StackFrame objStack = new Dg.StackTrace().GetFrame(0);
				// The dialog text is the exception message, a blank line, the declaring type, and
				// then the method name, each on its own line.
				strMSG = ex.Message + "\r\n" + "\r\n" + objStack.GetMethod().ReflectedType.ToString() + "\r\n" + objStack.GetMethod().Name;

			}
			finally
			{
				// The exception is not rethrown. After the dialog closes, the caller continues as
				// if the call had succeeded, with the record's cell states possibly only partly
				// applied.
				if (strMSG != "")
				{
					// The dialog uses C_GAMEN_NAME as its title, an OK button and the exclamation
					// icon.
					MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}
	}
}

/*
 * Picks, configures, fills and positions one floating editor control over the current cell of the
 * spreadsheet sheet spd1_Main. SetEditor maps the cell at m_curRow/m_curCol to a field index
 * through m_SpdInfo, chooses one of the shared editor controls for that field, configures it and
 * stores it in m_curEditor with the field index in its Tag. EditorUpdateFromCell then copies the
 * cell's value into that editor and clears its Modified flag, and ResizeEditor lays it over the
 * cell's rectangle. SetEditor must run first, because the other two do nothing when m_curEditor is
 * null. Exceptions in the first two methods are caught and shown in a message box titled
 * C_GAMEN_NAME instead of being rethrown.
 */
using System;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace MiteRio
{
	public partial class FRM_D01_001
	{
		// 見積入力(FRM_D01_001)

		#region < エディタ設定処理(SetEditor) >

		//********************************************************************************
		//* 処理ＩＤ : 27670
		//* 関 数 名 : SetEditor
		//* モジュール名 : SEG_5E602
		//* 処理説明 : エディタを現在の行・列の情報で設定する
		//********************************************************************************
		private void SetEditor()
		{
			// Holds the error text built in the catch block; the finally block shows a message
			// only when it is non-empty, so an empty value means success.
			string w_ErrMsg = "";

			int w_FldIdx = 0;
			int w_DanPos;
			int w_GyoIdx = 0;

			bool b_Editable;

			decimal w_SURYO;
			decimal w_TANKA;

			string strKbn = "";
			int wk_Idx = 0;
			string w_HinsyuCd = "";
			FarPoint.Win.Spread.SheetView w_Spd;

			try
			{
				////////// 初期化

				m_curEditor = null;

				// A negative row or column means there is no current cell, so the method returns
				// with m_curEditor left null and every later editor step is skipped.
				if ((m_curRow < 0 | m_curCol < 0))
				{
					return;
				}
				// Turns the cell position into the field index w_FldIdx, which selects the case
				// below, and the group index w_GyoIdx.
				SpdComm2.GetSpdFldIdx(ref m_SpdInfo, m_curRow, m_curCol, ref w_FldIdx, ref w_GyoIdx);

				w_Spd = spd1_Main;
				// Most cases below assign an editor only when this is true, so a locked cell
				// usually ends up with no editor at all.
				b_Editable = SpdComm.GetCellState_Editable(ref w_Spd, m_curRow, m_curCol);

				//名称などのコントロールを判断するため、塊の2行目に存在する項目を取得してくる

				w_DanPos = m_curRow - (m_curRow % m_SpdInfo.DanSuu);

				//形式取得
				strKbn = "";
				// Rows are grouped in blocks of DanSuu rows, and w_DanPos is the first row of the
				// block holding the current row (DanSuu 3, row 7: 7 - 7 % 3 = 6). Each value is
				// read at that base plus the field's Dan offset, in the field's Retu column, so
				// any cell of a block sees the same form code, quantity, unit price and item code.
				strKbn = SpdComm.GetCellValue_String(ref w_Spd, w_DanPos + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keisiki_Kbn].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keisiki_Kbn].Retu);
				//契約電力数量取得
				w_SURYO = SpdComm.GetCellValue_Decimal(ref w_Spd, w_DanPos + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Sur_D].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Sur_D].Retu);
				//契約電力契約単価取得
				w_TANKA = SpdComm.GetCellValue_Decimal(ref w_Spd, w_DanPos + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Taka_Keiyaku].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Taka_Keiyaku].Retu);
				//品種コード取得
				w_HinsyuCd = SpdComm.GetCellValue_String(ref w_Spd, w_DanPos + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Hinsyu_Cd].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Hinsyu_Cd].Retu);

				//////// セル位置・コード情報に基づいてコンボボックスをセットする

				switch (w_FldIdx)
				{
					// Form name uses the combo editor, and only in an editable cell.
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keisiki_Nm:         //	形式
						{
							if (b_Editable)
							{
								//コンボボックスセット
								m_curEditor = cboEditor_Denku;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_SeiKyuNa_Cd:        //	請求先コード
						{
							// Unlike most cases, this one depends on the field being both valid
							// and displayed rather than on editability. A locked cell still gets
							// the editor, but read-only and with its side button hidden.
							if (m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_SeiKyuNa_Cd].IsYuko & m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_SeiKyuNa_Cd].IsDisp)
							{
								// txtEditorStr_Cd is shared with the input-target column, so every
								// property is set again here rather than relying on what an
								// earlier cell left behind.
								var _with55 = txtEditorStr_Cd;
								_with55.MaxLength = 14;
								_with55.ContentAlignment = ContentAlignment.MiddleLeft;
								_with55.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
								_with55.Format = FK01.gusrEditerCharSet_MstCd.Format;
								_with55.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode;
								if (b_Editable)
								{
									_with55.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
									_with55.ReadOnly = false;
								}
								else
								{
									_with55.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									_with55.ReadOnly = true;
								}
								m_curEditor = txtEditorStr_Cd;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_SeiKyuNa_Nm:        // 請求先名
						{
							if (b_Editable)
							{
								var _with56 = txtEditorStr_Nm;
								_with56.MaxLength = 40;
								_with56.ContentAlignment = ContentAlignment.MiddleLeft;
								_with56.Format = "";
								_with56.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both;
								_with56.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
								// The side button is shown only when the block's form code equals
								// "C90" in a case-sensitive comparison; for any other code,
								// including an empty one, it is hidden.
								if (Operators.CompareString(strKbn, "C90", false) == 0)
								{
									_with56.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
								}
								else
								{
									_with56.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
								}
								_with56.ReadOnly = false;
								m_curEditor = txtEditorStr_Nm;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Kaiho_No:           // 回路番号
						{
							if (m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Kaiho_No].IsYuko & m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Kaiho_No].IsDisp)
							{
								// The circuit number reuses the name editor with a 10-character
								// limit. It is read-only, yet its side button stays visible and
								// enabled, so the button remains usable while typing is blocked.
								var _with57 = txtEditorStr_Nm;
								_with57.MaxLength = 10;
								_with57.ContentAlignment = ContentAlignment.MiddleLeft;

								_with57.Format = "";
								_with57.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both;
								//NormalのモードはオフにしてもIMEONになっていたのでEditorのImeModeをDisableに設定しました
								_with57.ImeMode = ImeMode.Disable;
								_with57.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
								_with57.ReadOnly = true;
								_with57.SideButtons[0].Enabled = true;
								m_curEditor = txtEditorStr_Nm;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Ryoryo:     // 契約量
						{
							if (b_Editable)
							{
								// txtEditorNum is shared by every numeric column, so the range,
								// input fields, display fields and side button are reset in each
								// case. Here the range is ±9999999, and the same FK01 decimal
								// setting goes to both input and display setup.
								var _with58 = txtEditorNum;
								_with58.MinValue = -9999999;
								_with58.MaxValue = 9999999;
								_with58.SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "");
								_with58.SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",");
								_with58.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
								_with58.ReadOnly = false;
								m_curEditor = txtEditorNum;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Tani:       // 契約単位
						{
							if (b_Editable)
							{
								m_curEditor = cboEditor_Tani;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Hinsyu_Cd:          // 品種
						{
							if (b_Editable)
							{
								// The item combo is shared across rows, so every item is made
								// visible again before filtering; otherwise items hidden for a
								// previous row would stay hidden.
								foreach (GrapeCity.Win.Editors.ListItem wk_ListItem in cboEditor_Hinsyu.Items)
								{
									wk_ListItem.Visible = true;
								}
								// Reads the same form-code cell as before, so strKbn keeps the
								// value it already had.
								strKbn = SpdComm.GetCellValue_String(ref w_Spd, w_DanPos + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keisiki_Kbn].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keisiki_Kbn].Retu);
								//使用中の品種と、現在セットされている品種のみ表示する
								foreach (GrapeCity.Win.Editors.ListItem wk_ListItem in cboEditor_Hinsyu.Items)
								{
									// Each item's Tag is converted to a string and looked up in
									// m_Hinsyu. An item stays visible if it is marked in use
									// (SiyoOn) or if its code equals the row's current code
									// w_HinsyuCd, so a row keeps its existing choice even after
									// that item goes out of use.
									wk_Idx = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, Conversions.ToString(wk_ListItem.Tag));
									if ((int)m_Hinsyu[wk_Idx].SIYO_KBN == (int)FKDef.genmHinSyuSiyo.SiyoOn)
									{
										wk_ListItem.Visible = true;
									}
									else if (Operators.CompareString(m_Hinsyu[wk_Idx].HIN_SYU_CD, w_HinsyuCd, false) == 0)
									{
										wk_ListItem.Visible = true;
									}
									else
									{
										wk_ListItem.Visible = false;
									}
								}
								// For any form code other than "C10", items whose HIN_SYU_BNR is
								// 101 or more are hidden as well. Because this runs after the loop
								// above, it also hides the row's current item when that item falls
								// in this range.
								if (Operators.CompareString(strKbn, "C10", false) != 0)
								{
									//情報機器含めて変圧器とかセットできてしまう為(品種のみで選択できてしまう為)、
									foreach (GrapeCity.Win.Editors.ListItem wk_ListItem in cboEditor_Hinsyu.Items)
									{
										wk_Idx = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, Conversions.ToString(wk_ListItem.Tag));
										if ((int)m_Hinsyu[wk_Idx].HIN_SYU_BNR >= 101)
										{
											wk_ListItem.Visible = false;
										}
									}
								}
								m_curEditor = cboEditor_Hinsyu;
							}
							break;
						}
					// Start-date cells use the date editor unchanged; no range or format is set
					// here.
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_HiniyPP:    // 契約開始年月日
						{
							if (b_Editable)
							{
								m_curEditor = txtEditorYmd;
							}
							break;
						}
					// The two division columns each have their own combo, assigned only when
					// editable.
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Haitiatu_Km:        // 配圧区分
						{
							if (b_Editable)
							{
								m_curEditor = cboEditor_HaitKbn;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Hennatu_Km:         // 変圧(H)区分
						{
							if (b_Editable)
							{
								m_curEditor = cboEditor_HenkKbn;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Bairitu_Ruritu:     // 倍率
						{
							if (b_Editable)
							{
								var _with59 = txtEditorNum;
								// The multiplier accepts whole numbers from 0 to 9999, with 0
								// passed for the decimal settings of both input and display.
								_with59.MinValue = 0;
								_with59.MaxValue = 9999;
								_with59.SetInputFields(3, 0, "");
								_with59.SetDisplayFields(0, ",");
								_with59.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
								_with59.ReadOnly = false;
								m_curEditor = txtEditorNum;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Denryoku:   // 契約電力
						{
							if (b_Editable)
							{
								var _with60 = txtEditorNum;
								_with60.MinValue = 0;
								_with60.MaxValue = 9999;
								_with60.SetInputFields(4, 0, "");
								_with60.SetDisplayFields(0, ",");
								_with60.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
								_with60.ReadOnly = false;
								m_curEditor = txtEditorNum;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Keisu:      // 契約係数
						{
							if (b_Editable)
							{
								// The upper limit for the coefficient depends on the category
								// value read from the Keibun_Kbn cell of the same block, cast to
								// genmHinSyuBnr.
								FKDef.genmHinSyuBnr w_HINBNR = (FKDef.genmHinSyuBnr)SpdComm.GetCellValue_Integer(ref w_Spd, w_DanPos + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keibun_Kbn].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keibun_Kbn].Retu);
								var _with61 = txtEditorNum;
								_with61.MinValue = 0;
								// Category Rent_Higime caps the coefficient at 99.
								if (w_HINBNR == FKDef.genmHinSyuBnr.Rent_Higime)
								{
									_with61.MaxValue = 99;
								}
								else if (w_HINBNR == FKDef.genmHinSyuBnr.Rent_TukigimeKirikae)
								{
									// Starts from the FK01 default day count and replaces it only
									// when the unit price is nonzero, which also keeps the
									// division below from dividing by zero.
									int w_KirikaeNissu = FK01.gunyTUKI_KIRIKAE_NISSU;
									if ((w_TANKA != Convert.ToDecimal(0)))
									{
										//区分が月極切替品の場合、契約電力を契約単価用に計算する
										w_KirikaeNissu = Convert.ToInt32(Math.Ceiling(w_SURYO / w_TANKA));
									}
									// The maximum is one less than the day count, or 0 when the
									// count is not positive. For quantity 100 and price 30, 100/30
									// = 3.33 rounds up to 4, giving a maximum of 3. For quantity
									// -100, the ceiling is -3, giving 0. A quotient too large for
									// Int32 throws, and that exception ends in the catch block
									// below.
									_with61.MaxValue = w_KirikaeNissu > 0 ? w_KirikaeNissu - 1 : 0;
								}
								else
								{
									// Every other category caps the coefficient at 30.
									_with61.MaxValue = 30;
								}
								// The input accepts up to 2 integer digits, so a computed maximum
								// above 99 is never reached by typing.
								_with61.SetInputFields(2, 0, "");
								_with61.SetDisplayFields(0, ",");
								_with61.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
								_with61.ReadOnly = false;
								m_curEditor = txtEditorNum;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Taka_Keiyaku://契約単価(電力料金)
						{
							if (b_Editable)
							{
								var _with62 = txtEditorNum;
								_with62.MinValue = -999999999;
								_with62.MaxValue = 999999999;
								_with62.SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "");
								_with62.SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",");
								// Unit price (power charge) accepts ±999999999, using the FK01
								// unit-price decimal setting, and keeps its side button visible.
								_with62.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
								_with62.ReadOnly = false;
								m_curEditor = txtEditorNum;
							}
							break;
						}
					// These three columns share the unit-price range and decimals but hide the
					// side button.
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Kingaku_Keiyaku://契約金額(電力料金)
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Nencho_Tanka:           //電力店会費単価
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Togeyaku_Tanka://灯・契単価①
						{
							if (b_Editable)
							{
								var _with63 = txtEditorNum;
								_with63.MinValue = -999999999;
								_with63.MaxValue = 999999999;
								_with63.SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "");
								_with63.SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",");
								_with63.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
								_with63.ReadOnly = false;
								m_curEditor = txtEditorNum;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Kingaku_Togeyaku://契約金額(灯・契料金)
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Nencho_Kingaku://年長会費金額
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Togeyaku_Kingaku://灯・契金額①
						{
							//Enm_Nencho_Kingakuの桁数は灯・契契約金額と同じ桁数
							if (b_Editable)
							{
								var _with64 = txtEditorNum;
								// Amount columns take whole numbers of up to 11 digits,
								// ±99999999999, with no decimals.
								_with64.MinValue = -99999999999;
								_with64.MaxValue = 99999999999;
								_with64.SetInputFields(11, 0, "");
								_with64.SetDisplayFields(0, ",");
								_with64.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
								_with64.ReadOnly = false;
								m_curEditor = txtEditorNum;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Sur_D:   //契約電力数量
						{
							if (b_Editable)
							{
								var _with70 = txtEditorNum;
								_with70.MinValue = -999999999;
								_with70.MaxValue = 999999999;
								_with70.SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "");
								_with70.SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",");
								// Contract power quantity uses the unit-price range and decimals,
								// with the side button shown.
								_with70.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
								_with70.ReadOnly = false;
								m_curEditor = txtEditorNum;
							}
							break;
						}
					// The fuel-adjustment unit price and quantity cases set identical ranges,
					// decimals and visible side buttons.
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Nencyo_Tanka:   //燃調単価①
						{
							if (b_Editable)
							{
								var _with65 = txtEditorNum;
								_with65.MinValue = -999999999;
								_with65.MaxValue = 999999999;
								_with65.SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "");
								_with65.SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",");
								_with65.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
								_with65.ReadOnly = false;
								m_curEditor = txtEditorNum;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Nencyo_Suryo:   //燃調数量①
						{
							if (b_Editable)
							{
								var _with66 = txtEditorNum;
								_with66.MinValue = -999999999;
								_with66.MaxValue = 999999999;
								_with66.SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "");
								_with66.SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",");
								_with66.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
								_with66.ReadOnly = false;
								m_curEditor = txtEditorNum;
							}
							break;
						}
					// These totals use the same 11-digit whole-number setup as the other amount
					// columns.
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Nencyo_Kingaku: //燃調金額①
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Togeyaku_Kikan://灯・契計
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Kikan_Gokei:   //灯・契計
						{
							if (b_Editable)
							{
								//小数点桁数は灯・契契約金額と同じ桁数
								var _with67 = txtEditorNum;
								_with67.MinValue = -99999999999;
								_with67.MaxValue = 99999999999;
								_with67.SetInputFields(11, 0, "");
								_with67.SetDisplayFields(0, ",");
								_with67.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
								_with67.ReadOnly = false;
								m_curEditor = txtEditorNum;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Nyuryoku_Taisyo://入力対象契約
						{
							if (b_Editable)
							{
								// The input-target code reuses the code editor with the same
								// 14-character master-code format as the billing code.
								var _with68 = txtEditorStr_Cd;
								_with68.MaxLength = 14;
								_with68.ContentAlignment = ContentAlignment.MiddleLeft;
								_with68.AllowSpace = GrapeCity.Win.Editors.AllowSpace.None;
								_with68.Format = FK01.gusrEditerCharSet_MstCd.Format;
								_with68.ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode;
								if (b_Editable)
								{
									_with68.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways;
									_with68.ReadOnly = false;
								}
								else
								{
									_with68.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
									_with68.ReadOnly = true;
								}
								m_curEditor = txtEditorStr_Cd;
							}
							break;
						}
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Nyuryoku_Taisyo_Meisyo://入力対象契約のひとつ左
						{
							if (b_Editable)
							{
								// The column to the left of the input target reuses the name
								// editor: 40 characters, spaces allowed, Hiragana input and no
								// side button.
								var _with69 = txtEditorStr_Nm;
								_with69.MaxLength = 40;
								_with69.ContentAlignment = ContentAlignment.MiddleLeft;
								_with69.Format = "";
								_with69.AllowSpace = GrapeCity.Win.Editors.AllowSpace.Both;
								_with69.ImeMode = System.Windows.Forms.ImeMode.Hiragana;
								_with69.SideButtons[0].Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown;
								_with69.ReadOnly = false;
								m_curEditor = txtEditorStr_Nm;
							}
							break;
						}
					// Both taxable-sales columns share one combo; EditorUpdateFromCell selects its
					// item from whichever tax column belongs to the field.
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Tax_Uri:      // 課税売上①
					case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Tax_Uri:      // 課税売上②
						{
							if (b_Editable)
							{
								m_curEditor = cboEditor_Kazei;
							}
							break;
						}
				}


				//色フォント可変とするコントロールを色フォント切替に対応

				if ((object)m_curEditor == (object)txtEditorStr_Cd | (object)m_curEditor == (object)txtEditorStr_Nm)
				{
					// Applies only to the two text editors. The Count check guards the index [0]
					// because && short-circuits, and drag-and-drop on the drop-down is allowed
					// only when the first side button is shown.
					if ((((GrapeCity.Win.Editors.SideButtonCollection)((Ctl_GcColorText)m_curEditor).SideButtons).Count > 0 && ((Ctl_GcColorText)m_curEditor).SideButtons[0].Visible != GrapeCity.Win.Editors.ButtonVisibility.NotShown))
					{
					((Ctl_GcColorText)m_curEditor).DropDown.AllowDrop = true;
				}
				}

				if ((m_curEditor != null))
				{
					// Tags the chosen editor with the field index it was configured for; no Tag is
					// set when no editor was chosen.
					m_curEditor.Tag = w_FldIdx;
				}

			}
			catch (Exception _ex)
			{
				// Records the error for the Visual Basic runtime, builds the message from the
				// exception text plus the type and name of frame 0 (this method), then clears the
				// record. The exception is not rethrown, so m_curEditor may be left as set before
				// the failure.
				ProjectData.SetProjectError(_ex);
				Exception ex = _ex;
				StackFrame st = new StackTrace().GetFrame(0);
				w_ErrMsg = ex.Message + "\r\n\r\n" + st.GetMethod().ReflectedType + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			finally
			{
				// The message box appears only when the catch block filled w_ErrMsg.
				if (Operators.CompareString(w_ErrMsg, "", false) != 0)
				{
					MessageBox.Show(w_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		} //End SetEditor

		//********************************************************************************
		//* 処理ＩＤ : 27671
		//* 関 数 名 : EditorUpdateFromCell
		//* モジュール名 : SEG_5E603
		//* 処理説明 : エディタの内容をスプレッドした内容で更新
		//********************************************************************************
		private void EditorUpdateFromCell()
		{
			string w_ErrMsg = "";

			int w_FldIdx = 0;
			int w_GyoIdx = 0;

			int w_Idx;

			decimal w_CellValue;
			// Fields not listed in the sign switch below keep this Default sign.
			GrapeCity.Win.Editors.ValueSignControl ValueSign = GrapeCity.Win.Editors.ValueSignControl.Default;
			string wk_chrKeisiki;
			string wk_chrKazeiUriKbn;
			string wk_chrKazeiUriKbn2;

			int wk_Idx;
			FK07.gtypFK07Denku[] MitData;
			string wk_chrHinsyuCd;
			string wk_chrHaiHenKbn;
			string wk_chrHenkKbn;
			FarPoint.Win.Spread.SheetView w_Spd;

			try
			{

				////////// エディタの内容をスプレッドの内容で更新

				if ((m_curEditor == null))
				{
					// There is nothing to fill when SetEditor chose no editor.
					return;
				}

				// Unlike SetEditor, the related cells here are read at w_GyoIdx plus each field's
				// Dan offset.
				SpdComm2.GetSpdFldIdx(ref m_SpdInfo, m_curRow, m_curCol, ref w_FldIdx, ref w_GyoIdx);

				w_Spd = spd1_Main;

				//見積入力情報を代入
				wk_chrKeisiki = SpdComm.GetCellValue_String(ref w_Spd, w_GyoIdx + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keisiki_Kbn].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keisiki_Kbn].Retu);
				// Looks up the row's form code in m_DenkuMit. The index found drives both the sign
				// settings and the form-name combo selection.
				MitData = m_DenkuMit;
				wk_Idx = FK07.FK07_GetDenkuIdx(ref MitData, wk_chrKeisiki);



				// The branch is chosen by the editor's runtime type.
				if ((m_curEditor is Ctl_GcColorText))
				{
					var _with71 = (Ctl_GcColorText)m_curEditor;
					if ((w_FldIdx == (int)FRM_D01_001.enmMeisaiRetuList.Enm_Nyuryoku_Taisyo))
					{
						// For the input-target field, the text comes from the TANKA__Cd cell of
						// the row, not from the current cell.
						_with71.Text = SpdComm.GetCellValue_String(ref w_Spd, w_GyoIdx + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_TANKA__Cd].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_TANKA__Cd].Retu);
					}
					else
					{
						_with71.Text = SpdComm.GetCellValue_String(ref w_Spd, m_curRow, m_curCol);
					}
					// Clears the flag after loading, so the value just copied from the cell does
					// not count as an edit.
					_with71.Modified = false;
				}
				else if ((m_curEditor is Ctl_GcColorNum))
				{
					// The decimal cell value is read once and applied after the sign is chosen for
					// the field.
					w_CellValue = SpdComm.GetCellValue_Decimal(ref w_Spd, m_curRow, m_curCol);
					switch (w_FldIdx)
					{
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Ryoryo:
							// Quantity gets a negative sign only when SUR_FUGO is -1 and the cell
							// value is zero or less. With SUR_FUGO -1, a cell value of 0 gives
							// Negative and a value of 5 gives Default.
							if (Convert.ToInt32(MitData[wk_Idx].SUR_FUGO) == -1 && w_CellValue <= 0)
							{//数量の符号変更(1:-1)
								ValueSign = GrapeCity.Win.Editors.ValueSignControl.Negative;
							}
							else
							{
								ValueSign = GrapeCity.Win.Editors.ValueSignControl.Default;
							}
							break;
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Bairitu_Ruritu:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Denryoku:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Keisu:
							// The multiplier, contract power and coefficient always take Positive,
							// whatever the form's sign settings.
							ValueSign = GrapeCity.Win.Editors.ValueSignControl.Positive;
							break;
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Kingaku_Keiyaku:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Taka_Keiyaku:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Sur_D:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Nencho_Tanka:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Nencyo_Tanka:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Togeyaku_Tanka:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Nencyo_Suryo:
							// Unit-price-like fields follow TANKA_FUGO alone, without looking at
							// the cell value.
							if (Convert.ToInt32(MitData[wk_Idx].TANKA_FUGO) == -1)
							{//単価の符号変更(1:-1)
								ValueSign = GrapeCity.Win.Editors.ValueSignControl.Negative;
							}
							else
							{
								ValueSign = GrapeCity.Win.Editors.ValueSignControl.Default;
							}
							break;
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Kingaku_Togeyaku:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Nencyo_Kingaku:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Nencho_Kingaku:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Togeyaku_Kikan:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Togeyaku_Kingaku:
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Kikan_Gokei:
							//金額の符号は数量の符号と単価の符号を乗算して決める
							int KinFugo = (Convert.ToInt32(MitData[wk_Idx].SUR_FUGO)) * (Convert.ToInt32(MitData[wk_Idx].TANKA_FUGO));
							//符号が決まらない場合、金額符号を参照
							if (KinFugo == 0)
							{
								// For example, SUR_FUGO -1 and TANKA_FUGO 1 give -1 (Negative),
								// and -1 and -1 give 1 (Default). Only when one of the two is 0
								// does KNG_FUGO decide.
								KinFugo = Convert.ToInt32(MitData[wk_Idx].KNG_FUGO);
							}
							if (KinFugo == -1)
							{
								ValueSign = GrapeCity.Win.Editors.ValueSignControl.Negative;
							}
							else
							{
								ValueSign = GrapeCity.Win.Editors.ValueSignControl.Default;
							}
							break;
					}
					var _with72 = (Ctl_GcColorNum)m_curEditor;
					// The sign is set first, then the value, then the flag is cleared.
					_with72.ValueSign = ValueSign;
					_with72.Value = w_CellValue;
					_with72.Modified = false;
				}
				else if ((m_curEditor is Ctl_GcColorDate))
				{
					var _with73 = (Ctl_GcColorDate)m_curEditor;
					// The formatted date editor is filled through the date getter; the no-format
					// variant below gets the cell's plain string.
					_with73.Text = SpdComm.GetCellValue_Date(ref w_Spd, m_curRow, m_curCol);
					_with73.Modified = false;
				}
				else if ((m_curEditor is Ctl_GcColorDate_NoFormat))
				{
					var _with74 = (Ctl_GcColorDate_NoFormat)m_curEditor;
					_with74.Text = SpdComm.GetCellValue_String(ref w_Spd, m_curRow, m_curCol);
					_with74.Modified = false;
				}
				else if ((m_curEditor is Ctl_GcColorCombo))
				{
					switch (w_FldIdx)
					{
						//形式名
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keisiki_Nm:
							//上で取った形式インデックスを代入
							w_Idx = wk_Idx;
							//コンボボックスに表示
							var _with75 = (Ctl_GcColorCombo)m_curEditor;
							// The m_DenkuMit index is used directly as the combo index, so the
							// combo's items must follow that array's order.
							_with75.SelectedIndex = w_Idx;
							_with75.Modified = false;
							break;
						//契約単位
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Tani:
							var _with80 = (Ctl_GcColorCombo)m_curEditor;
							// The unit combo is matched by the cell's text rather than by an
							// index.
							_with80.Text = SpdComm.GetCellValue_String(ref w_Spd, m_curRow, m_curCol);
							_with80.Modified = false;
							break;
						//品種
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Hinsyu_Cd:
							//品種の値を取る
							wk_chrHinsyuCd = SpdComm.GetCellValue_String(ref w_Spd, w_GyoIdx + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Hinsyu_Cd].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Hinsyu_Cd].Retu);
							// Reads the item code from the Togeyaku_Hinsyu_Cd cell, the same cell
							// SetEditor used for filtering, and selects by its position in
							// m_Hinsyu.
							w_Idx = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, wk_chrHinsyuCd);
							var _with76 = (Ctl_GcColorCombo)m_curEditor;
							_with76.SelectedIndex = w_Idx;
							_with76.Modified = false;
							break;
						//配圧区分名
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Haitiatu_Km:
							//配圧の値を取る
							wk_chrHaiHenKbn = SpdComm.GetCellValue_String(ref w_Spd, w_GyoIdx + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Haitiatu_Cd].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Haitiatu_Cd].Retu);
							// The current cell shows the name, but the selection is looked up from
							// the code cell Haitiatu_Cd in m_HaitKbn.
							w_Idx = FK07.FK07_GetHaiHenIdx(ref m_HaitKbn, wk_chrHaiHenKbn);
							var _with77 = (Ctl_GcColorCombo)m_curEditor;
							_with77.SelectedIndex = w_Idx;
							_with77.Modified = false;
							break;
						//変圧(H)名
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Hennatu_Km:
							//変圧(H)の値を取る
							wk_chrHenkKbn = SpdComm.GetCellValue_String(ref w_Spd, w_GyoIdx + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Hennatu_Cd].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Hennatu_Cd].Retu);
							// Same as above, using the Hennatu_Cd cell and m_HenkKbn.
							w_Idx = FK07.FK07_GetHaiHenIdx(ref m_HenkKbn, wk_chrHenkKbn);
							var _with78 = (Ctl_GcColorCombo)m_curEditor;
							_with78.SelectedIndex = w_Idx;
							_with78.Modified = false;
							break;
						//課税売上①
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Tax_Uri:
							wk_chrKazeiUriKbn = SpdComm.GetCellValue_String(ref w_Spd, w_GyoIdx + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Tax_Kbn].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Keiyaku_Tax_Kbn].Retu);
							// Both taxable-sales columns map their own tax-division cell into the
							// one m_KazeiUri list.
							w_Idx = FK07.FK07_GetKazeiIdx(ref m_KazeiUri, wk_chrKazeiUriKbn);
							var _with79 = (Ctl_GcColorCombo)m_curEditor;
							_with79.SelectedIndex = w_Idx;
							_with79.Modified = false;
							break;
						//課税売上②
						case (int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Tax_Uri:
							wk_chrKazeiUriKbn2 = SpdComm.GetCellValue_String(ref w_Spd, w_GyoIdx + m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Tax_Kbn].Dan, m_SpdInfo.Fld[(int)FRM_D01_001.enmMeisaiRetuList.Enm_Togeyaku_Tax_Kbn].Retu);
							w_Idx = FK07.FK07_GetKazeiIdx(ref m_KazeiUri, wk_chrKazeiUriKbn2);
							var _with81 = (Ctl_GcColorCombo)m_curEditor;
							_with81.SelectedIndex = w_Idx;
							_with81.Modified = false;
							break;
					}
				}

				//Fkhb_C02からCopyした情報を削除
				m_MeisaiInput_Hin.Initialize();
				// These resets run after any successful fill, whichever editor branch above ran.
				m_MeisaiInput_Souko.Initialize();
				m_MeisaiInput_Sirsk.Initialize();

			}
			catch (Exception _ex)
			{
				// Same error handling as in SetEditor: the message names this method and is shown
				// in the finally block.
				ProjectData.SetProjectError(_ex);
				Exception ex = _ex;
				StackFrame st = new StackTrace().GetFrame(0);
				w_ErrMsg = ex.Message + "\r\n\r\n" + st.GetMethod().ReflectedType + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			finally
			{
				if (Operators.CompareString(w_ErrMsg, "", false) != 0)
				{
					MessageBox.Show(w_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		} //End EditorUpdateFromCell

		//********************************************************************************
		//* 処理ＩＤ : 760976
		//* 関 数 名 : ResizeEditor
		//* モジュール名 : SEG_46N4
		//* 処理説明 : 現在のセルのサイズに合わせてエディタの位置／サイズを更新
		//********************************************************************************
		private void ResizeEditor()
		{
			// There is no error handling here, and nothing changes when no editor is set.
			Rectangle objRct = default(Rectangle);
			if ((m_curEditor != null))
			{
				FarPoint.Win.Spread.FpSpread w_Spread = spd1;
				FarPoint.Win.Spread.SheetView w_Spd = spd1_Main;
				// Gets the current cell's rectangle on spd1 from the sheet's row and column.
				objRct = SpdComm.GetCellRectangle(ref w_Spread, ref w_Spd, m_curRow, m_curCol);
				// A Button editor covers the whole cell.
				if ((m_curEditor is Button))
				{
					Control cntl = m_curEditor;
					cntl.Width = objRct.Width;
					cntl.Height = objRct.Height;
					cntl.Left = objRct.Left;
					cntl.Top = objRct.Top;
				}
				else
				{
					// Other editors are inset 2 pixels on each side. A cell at (100, 50) sized 80
					// by 20 gives an editor at (102, 52) sized 76 by 16.
					Control cntl = m_curEditor;
					cntl.Width = objRct.Width - 4;
					cntl.Height = objRct.Height - 4;
					cntl.Left = objRct.Left + 2;
					cntl.Top = objRct.Top + 2;
				}
			}
		} //End ResizeEditor
		#endregion
	}
}

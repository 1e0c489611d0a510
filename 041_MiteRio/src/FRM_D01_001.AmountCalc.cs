/*
 * Recalculates the derived money cells of one line in the spd1_Main grid after an input on that
 * line changes. The cells covered are tax-exclusive amount and tax for price and cost, base
 * amounts from quantity and unit price, and guarantee amounts. Each method reads the line's cells
 * at PI_FirstRow plus the m_SpdInfo.Fld offsets, hands them to FK22/FK21 routines and writes the
 * results back. When a written value changes, the method calls the next step in its chain:
 * KihonGenTanka to KihonGenka, KihonTanka to KihonKin, HosyoTanka and Kin to HosyoKin, and
 * HosyoGenTanka always to HosyoGenka. PI_RefreshTotal is passed down each chain so that
 * RefreshTotal runs from only one point in it. Exceptions are caught in every method and shown in
 * a message box instead of reaching the caller.
 */
using System;

namespace MiteRio
{
    public partial class FRM_D01_001  : FRM_COM01_001
    { 
        /// <summary>
		/// 金額自動計算
		/// </summary>
		/// <param name="PI_FirstRow"></param>
		private void SpdInput_On_Kin(int PI_FirstRow, bool PI_RefreshTotal = true)
		{
			// An empty strMsg means success; the finally block shows a box only when the catch has
			// filled it. blnChanged collects change reports from SetCellValue_Decimal, and later
			// writes in this method decide whether to recalculate based on it.
			string strMsg = "";
			bool blnChanged = false;
			try
			{
				// The grid is copied into a local because the SpdComm helpers take the sheet by
				// ref. After each batch of reads or writes, the local is assigned back to
				// spd1_Main, so the field holds whatever sheet the helper left in the variable.
				FarPoint.Win.Spread.SheetView spread = spd1_Main;
				// 商品区分
				string strSyouKbn = SpdComm.GetCellValue_String(ref spread, PI_FirstRow + m_SpdInfo.Fld[35].Dan, m_SpdInfo.Fld[35].Retu);
				// 品種別分類区分
				FKDef.genmHinSyuBnr eHinSyuBnr = (FKDef.genmHinSyuBnr)SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Dan, m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Retu);
				// 基本単価／基本金額
				decimal decKihonTanka = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[20].Dan, m_SpdInfo.Fld[20].Retu);
				// 参照料税区分
				int intSyouhiZeiKbn = SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[38].Dan, m_SpdInfo.Fld[38].Retu);
				// 保証契約終了日／保証契約開始日
				int intHosyoEndYmd = SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[62].Dan, m_SpdInfo.Fld[62].Retu);
				int intHosyoStaYmd = SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.HOSYO_KIKAN_FROM].Dan, m_SpdInfo.Fld[(int)eSpdFld.HOSYO_KIKAN_FROM].Retu);
				// 本体料金／料金計(月)
				decimal decHontaiRyokin = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[18].Dan, m_SpdInfo.Fld[18].Retu);
				decimal decRyokinKei = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[19].Dan, m_SpdInfo.Fld[19].Retu);
				// 解除予定日数
				decimal decKaijoYoteiNissu = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[15].Dan, m_SpdInfo.Fld[15].Retu);
				// All inputs are read before anything is written. Later writes to this line
				// therefore cannot change the values this method computes from.
				spd1_Main = spread;

				// レンタルの月次切替
				if (eHinSyuBnr == FKDef.genmHinSyuBnr.Rent_TukigimeKirikae)
				{
					// 算式表示用
					int intTukiKirikaeNissu = FK01.gunyTUKI_KIRIKAE_NISSU;

					// 料金計(月)で日数に変換する
					if (decHontaiRyokin != 0)
					{
						// The switch-over day count is the monthly total divided by the base
						// charge, rounded up. For example, 10000 / 3000 = 3.33 gives 4. When the
						// base charge is 0, the default from FK01 is kept, which also avoids
						// dividing by zero.
						intTukiKirikaeNissu = System.Convert.ToInt32(System.Math.Ceiling(decRyokinKei / decHontaiRyokin));
					}

					// 解除予定日数≧切替日数の時に、解除予定日数クリア
					if (decKaijoYoteiNissu != 0 && intTukiKirikaeNissu <= decKaijoYoteiNissu)
					{
						// 解除予定日数クリア
						decKaijoYoteiNissu = 0;
						// A planned release day count that is nonzero and at least the switch-over
						// count is reset to 0 in the grid. A count of 0 is never treated as
						// conflicting.
						spread = spd1_Main;
						SpdComm.SetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[15].Dan, m_SpdInfo.Fld[15].Retu, decKaijoYoteiNissu, ref blnChanged);
						spd1_Main = spread;
						// The message includes the computed switch-over count so the user can see
						// the limit that was exceeded, for example "(4日)".
						System.Windows.Forms.MessageBox.Show("保証日数に切替日数(" + Microsoft.VisualBasic.CompilerServices.Conversions.ToString(intTukiKirikaeNissu) + "日)以上が設定されているため、0に戻します", C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
					}
				}

				// 基本単価の消費税計算
				decimal decZeinuki = 0;
				// Tax on the base unit price is computed every time, not only for switch-over
				// rentals. The target's tax-processing flag and the customer's tax rounding flag
				// select how the amount is split.
				decimal decZeigaku = 0;
				string strErrMode = "エラー表示する";
				// strErrMode is passed by ref, so the callee may replace it. It is set again
				// before every FK22 call so each call starts in display-error mode.
				FK22.FK22_AutoCalc_LineZei(decKihonTanka, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, intSyouhiZeiKbn, ref decZeinuki, ref decZeigaku, ref strErrMode);
				spread = spd1_Main;
				// blnDummy is reset before each write, and its result is ignored. Tax cells
				// therefore never trigger a further recalculation.
				bool blnDummy = false;
				// 税抜
				SpdComm.SetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.KIN_NUKI].Dan, m_SpdInfo.Fld[(int)eSpdFld.KIN_NUKI].Retu, decZeinuki, ref blnDummy);
				blnDummy = false;
				// 消費税額
				SpdComm.SetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.ZEI_GAKU].Dan, m_SpdInfo.Fld[(int)eSpdFld.ZEI_GAKU].Retu, decZeigaku, ref blnDummy);
				spd1_Main = spread;
				// ===================================================
				// 保証契約終了日の時に、保証金額の再計算
				// ===================================================
				if (intHosyoEndYmd == 0)
				{
					// Only when the end-date cell (Fld[62]) reads 0 is the guarantee amount
					// recomputed from the base unit price and the start date. A line with a
					// nonzero value there keeps its current guarantee amount.
					decimal decHosyoKin = 0;
					strErrMode = "エラー表示する";
					// This overload takes the base unit price and the start date. The Hosyo
					// methods further down use a different overload that takes quantity, an
					// amount, a month count and a day count.
					FK22.FK22_AutoCalc_HosyoKin(strSyouKbn, eHinSyuBnr, decKihonTanka, intHosyoStaYmd, m_Toksk.KNG_HSU_FL, ref decHosyoKin, ref strErrMode);
					spread = spd1_Main;
					SpdComm.SetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.HOSYO_KINGAKU].Dan, m_SpdInfo.Fld[(int)eSpdFld.HOSYO_KINGAKU].Retu, decHosyoKin, ref blnChanged);
					spd1_Main = spread;
					// blnChanged may also have been set by the earlier clearing of the release day
					// count. If so, HosyoKin is called whenever that clearing happened.
					if (blnChanged)
					{
						// false is passed so HosyoKin does not refresh totals itself. The single
						// RefreshTotal below covers both this line's tax and its guarantee.
						SpdInput_On_HosyoKin(PI_FirstRow, false);
					}
				}
				// 合計をセットする
				if (PI_RefreshTotal)
				{
					// Callers that recalculate several lines can pass false and refresh the totals
					// once at the end.
					RefreshTotal(PI_FirstRow);
				}
			}
			catch (Exception ex)
			{
				// Frame 0 of a new StackTrace is the method running this catch. The message names
				// this method, not the deeper call that threw.
				strMsg = ex.Message + "\r\n\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
			}
			finally
			{
				// The finally block also runs after an early return. strMsg is still empty then,
				// so no box appears.
				if (strMsg != "")
				{
					System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
				}
            }

        }

		/// <summary>
		/// 基本金額自動計算
		/// </summary>
		/// <param name="PI_FirstRow"></param>
		private void SpdInput_On_KihonGenTanka(int PI_FirstRow, bool PI_RefreshTotal = true)
		{
			// blnChanged decides whether the cost-side tax split and the totals are recomputed. If
			// the base cost amount is unchanged, this method ends without refreshing totals, even
			// when PI_RefreshTotal is true.
			string strMsg = "";
			bool blnChanged = false;
			try
			{
                FarPoint.Win.Spread.SheetView spread = spd1_Main;
                // 商品区分
                var index = m_SpdInfo.Fld[35];
                string strSyohinKbn = SpdComm.GetCellValue_String(ref spread, PI_FirstRow + index.Dan, index.Retu);
                // 品種別分類区分
                FKDef.genmHinSyuBnr eHinSyuBnr = (FKDef.genmHinSyuBnr)SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Dan, m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Retu);
                // 数量
                decimal decSuryo = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.SURYOU].Dan, m_SpdInfo.Fld[(int)eSpdFld.SURYOU].Retu);
                // 基本定価
                decimal decKihonTei = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.KIHON_GEN_TANKA].Dan, m_SpdInfo.Fld[(int)eSpdFld.KIHON_GEN_TANKA].Retu);
                spd1_Main = spread;
                decimal decKihonKin = 0;
                // Rounding here is fixed to FKDef.genmKngHsuFl.Hyoujun. The price-side KihonTanka
                // uses the customer's KNG_HSU_FL instead, so cost and price amounts can round
                // differently.
                string strErrMode = "エラー表示する";
                // 基本金額設定
                FK22.FK22_AutoCalc_KihonKin(strSyohinKbn, eHinSyuBnr, decSuryo, decKihonTei, FKDef.genmKngHsuFl.Hyoujun, ref decKihonKin, ref strErrMode);
                // 基本金額
                spread = spd1_Main;
                // The quantity-times-unit result goes into the cost amount cell. KihonGenka reads
                // that cell back as its input, which is why the write must happen before the call
                // below.
                SpdComm.SetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.KIHON_GEN_KINGAKU].Dan, m_SpdInfo.Fld[(int)eSpdFld.KIHON_GEN_KINGAKU].Retu, decKihonKin, ref blnChanged);
                spd1_Main = spread;

                // 再計算
                if (blnChanged)
                {
                    // PI_RefreshTotal is forwarded, so KihonGenka performs any total refresh this
                    // change needs.
                    SpdInput_On_KihonGenka(PI_FirstRow, PI_RefreshTotal);
                }
            }
            catch (Exception ex)
            {
				strMsg = ex.Message + "\r\n\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
			}
            finally
            {
				if (strMsg != "")
				{
					System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
				}

			}

        }

		/// <summary>
		/// Price-side counterpart of KihonGenTanka. It reads KIHON_TANKA, rounds with the
		/// customer's KNG_HSU_FL, writes KIHON_KINGAKU and, only if that value changed, hands on to
		/// KihonKin.
		/// </summary>
		private void SpdInput_On_KihonTanka(int PI_FirstRow, bool PI_RefreshTotal = true)
		{
			string strMsg = "";
			bool blnChanged = false;
			try
			{
				FarPoint.Win.Spread.SheetView spread = spd1_Main;
				// 商品区分
				int index = 35;
                string strSyohinKbn = SpdComm.GetCellValue_String(ref spread, PI_FirstRow + m_SpdInfo.Fld[index].Dan, m_SpdInfo.Fld[index].Retu);
                // 品種別分類区分
                FKDef.genmHinSyuBnr eHinSyuBnr = (FKDef.genmHinSyuBnr)SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Dan, m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Retu);
                // 数量
                decimal decSuryo = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.SURYOU].Dan, m_SpdInfo.Fld[(int)eSpdFld.SURYOU].Retu);
                // 基本定価
                decimal decKihonTei = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.KIHON_TANKA].Dan, m_SpdInfo.Fld[(int)eSpdFld.KIHON_TANKA].Retu);
                spd1_Main = spread;
                decimal decKihonKin = 0;
                string strErrMode = "エラー表示する";
                // 基本金額設定
                FK22.FK22_AutoCalc_KihonKin(strSyohinKbn, eHinSyuBnr, decSuryo, decKihonTei, m_Toksk.KNG_HSU_FL, ref decKihonKin, ref strErrMode);
                // 基本金額
                spread = spd1_Main;
                // KihonKin reads this KIHON_KINGAKU cell as its input. Reordering this write after
                // the call would make KihonKin use the old value.
                SpdComm.SetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.KIHON_KINGAKU].Dan, m_SpdInfo.Fld[(int)eSpdFld.KIHON_KINGAKU].Retu, decKihonKin, ref blnChanged);
                spd1_Main = spread;

                // 再計算
                if (blnChanged)
                {
                    // When the amount is unchanged, neither the tax split nor the totals are
                    // recomputed here.
                    SpdInput_On_KihonKin(PI_FirstRow, PI_RefreshTotal);
                }
			}
			catch (Exception ex)
			{
                strMsg = ex.Message + "\r\n\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
				if (strMsg != "")
				{
					System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// 合計金額自動計算
		/// </summary>
		/// <param name="PI_FirstRow"></param>
		private void SpdInput_On_KihonGenka(int PI_FirstRow, bool PI_RefreshTotal = true)
		{
			// No change flag is kept because the only writes are tax cells, and their change
			// reports are ignored.
			string strMsg = "";
			try
			{
				FarPoint.Win.Spread.SheetView spread = spd1_Main;
				// 商品区分
				string strSyohinKbn = SpdComm.GetCellValue_String(ref spread, PI_FirstRow + m_SpdInfo.Fld[35].Dan, m_SpdInfo.Fld[35].Retu);
				// 品種別分類区分
				int intHinSyuBnr = SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Dan, m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Retu);
				// 基本原価
				decimal decKihonGenka = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.KIHON_GEN_KINGAKU].Dan, m_SpdInfo.Fld[(int)eSpdFld.KIHON_GEN_KINGAKU].Retu);
				// 参照料税区分
				int intSyouhiZeiKbn = SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[38].Dan, m_SpdInfo.Fld[38].Retu);
				spd1_Main = spread;
				// ===================================================
				// 原価-消費税の計算
				// =================================================== 
				decimal decZeinuki = 0;
				decimal decZeigaku = 0;
				string strErrMode = "エラー表示する";
				// The tax split is applied to the base cost amount already in the grid. It takes
				// the target's tax-processing flag, the customer's tax rounding flag and the
				// line's tax category from Fld[38].
				FK22.FK22_AutoCalc_LineZei(decKihonGenka, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, intSyouhiZeiKbn, ref decZeinuki, ref decZeigaku, ref strErrMode);
				spread = spd1_Main;
				bool blnDummy = false;
				// 税抜
				SpdComm.SetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.GEN_KIN_NUKI].Dan, m_SpdInfo.Fld[(int)eSpdFld.GEN_KIN_NUKI].Retu, decZeinuki, ref blnDummy);
				// The flag is cleared between the two writes so that one write's report does not
				// carry into the next, although both reports are discarded.
				blnDummy = false;
				// 消費税額
				SpdComm.SetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.GEN_ZEI_GAKU].Dan, m_SpdInfo.Fld[(int)eSpdFld.GEN_ZEI_GAKU].Retu, decZeigaku, ref blnDummy);
				spd1_Main = spread;
				// ===================================================
				// 合計
				// ===================================================
				if (PI_RefreshTotal)
				{
					RefreshTotal(PI_FirstRow);
				}
				// Returning inside try still runs finally. strMsg is empty on this path, so
				// nothing is shown.
				return;
			}
			catch (Exception ex)
			{
                strMsg = ex.Message + "\r\n\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
            }
            finally
            {
				if (strMsg != "")
				{
					System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// Price-side counterpart of KihonGenka. It splits KIHON_KINGAKU into tax-exclusive amount
		/// and tax, writes them to the cells at Fld[43] and Fld[44], and optionally refreshes
		/// totals.
		/// </summary>
		private void SpdInput_On_KihonKin(int PI_FirstRow, bool PI_RefreshTotal = true)
		{
			string strMsg = "";
			try
			{
				FarPoint.Win.Spread.SheetView spread = spd1_Main;
				// 商品区分
				string strSyohinKbn = SpdComm.GetCellValue_String(ref spread, PI_FirstRow + m_SpdInfo.Fld[35].Dan, m_SpdInfo.Fld[35].Retu);
				// 品種別分類区分
				int intHinSyuBnr = SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Dan, m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Retu);
				// 基本金額
				decimal decKihonKin = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.KIHON_KINGAKU].Dan, m_SpdInfo.Fld[(int)eSpdFld.KIHON_KINGAKU].Retu);
				// 参照料税区分
				int intSyouhiZeiKbn = SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[38].Dan, m_SpdInfo.Fld[38].Retu);
				spd1_Main = spread;
                // ===================================================
                // 原価-消費税の計算
                // =================================================== 
                decimal decZeinuki = 0;
                decimal decZeigaku = 0;
                string strErrMode = "エラー表示する";
                // The same tax routine and flags as the cost side are used, so price and cost tax
                // follow identical rules apart from their input amount.
                FK22.FK22_AutoCalc_LineZei(decKihonKin, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, intSyouhiZeiKbn, ref decZeinuki, ref decZeigaku, ref strErrMode);
				spread = spd1_Main;
				// Both target cells are addressed by raw index (43, 44), not by eSpdFld names. A
				// layout change in m_SpdInfo has to be matched here by hand.
				bool blnDummy = false;
				// 税抜
				SpdComm.SetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[43].Dan, m_SpdInfo.Fld[43].Retu, decZeinuki, ref blnDummy);
				blnDummy = false;
				// 消費税額
				SpdComm.SetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[44].Dan, m_SpdInfo.Fld[44].Retu, decZeigaku, ref blnDummy);
				spd1_Main = spread;
				// ===================================================
				// 合計
				// ===================================================
				if (PI_RefreshTotal)
				{
					RefreshTotal(PI_FirstRow);
				}
				// Totals, when requested, are refreshed before this return. The chain ends in this
				// method.
				return;
			}
			catch (Exception ex)
			{
				strMsg = ex.Message + "\r\n\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
			}
			finally
			{
				if (strMsg != "")
				{
					System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
				}
			}
		}







		/// <summary>
		/// 保険料計算(原価)
		/// </summary>
		/// <param name="PI_FirstRow"></param>
		private void SpdInput_On_HosyoGenTanka(int PI_FirstRow, bool PI_RefreshTotal = true)
		{
			// decHosyoKin and wkKaijoNissu sit outside try but are only used inside it. Each
			// starts at 0 so the FK22 call has defined values on every path.
			string strMsg = "";
			decimal decHosyoKin = 0;
			// wkKaijoNissu stays 0 unless an end date is present and CalcYoteiNissu fills it.
			decimal wkKaijoNissu = 0;
			try
			{
				FarPoint.Win.Spread.SheetView spread = spd1_Main;
				// 商品区分
				string strSyouKbn = SpdComm.GetCellValue_String(ref spread, PI_FirstRow + m_SpdInfo.Fld[35].Dan, m_SpdInfo.Fld[35].Retu);
				// 品種別分類区分
				FKDef.genmHinSyuBnr eHinSyuBnr = (FKDef.genmHinSyuBnr)SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Dan, m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Retu);
				// 数量
				decimal decSuryo = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.SURYOU].Dan, m_SpdInfo.Fld[(int)eSpdFld.SURYOU].Retu);
				// 保証料金
				decimal decTukisu = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.TUKI_SU].Dan, m_SpdInfo.Fld[(int)eSpdFld.TUKI_SU].Retu);
				// 保証役務単価
				decimal decHosyoYouTan = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.NISSU].Dan, m_SpdInfo.Fld[(int)eSpdFld.NISSU].Retu);
				// 保証契約終了日
				string strHosyoEndYmd = SpdComm.GetCellValue_Date(ref spread, PI_FirstRow + m_SpdInfo.Fld[10].Dan, m_SpdInfo.Fld[10].Retu);
				// 保証契約日数
				decimal decHosyoKeiNissu = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[25].Dan, m_SpdInfo.Fld[25].Retu);
				spd1_Main = spread;

				// Left unassigned here; each branch below sets it to display-error mode right
				// before its FK22 call.
				string strErrMode;
				// 締日計算がある場合は、計算する
				if ((strHosyoEndYmd ?? "") != "")
				{
					decimal wkYoteiNissu = 0;
					decimal wkNissu = 0;
					// With an end date in Fld[10], CalcYoteiNissu works from the guarantee base
					// date, that end date, the category and the customer's first closing day. Only
					// its third out value, wkKaijoNissu, is used below.
					FK21.CalcYoteiNissu(eHinSyuBnr, m_KjnDate.HosyoKjnYmd, strHosyoEndYmd, ref wkYoteiNissu, ref wkNissu, ref wkKaijoNissu, m_Toksk.SIME_YMD1);
					strErrMode = "エラー表示する";
					// In the end-date case, 0 is passed in place of the month count, and the
					// computed day count replaces the NISSU cell value. The charge then depends on
					// days up to the end date, not on the line's own month and day cells.
					FK22.FK22_AutoCalc_HosyoKin(strSyouKbn, eHinSyuBnr, decSuryo, decHosyoKeiNissu, 0, wkKaijoNissu, m_Toksk.KNG_HSU_FL, ref decHosyoKin, ref strErrMode);
				}
				else
				{
					strErrMode = "エラー表示する";
					// Without an end date, the line's TUKI_SU and NISSU cells are used as entered,
					// together with quantity and the contract day count from Fld[25].
					FK22.FK22_AutoCalc_HosyoKin(strSyouKbn, eHinSyuBnr, decSuryo, decHosyoKeiNissu, decTukisu, decHosyoYouTan, m_Toksk.KNG_HSU_FL, ref decHosyoKin, ref strErrMode);
				}

				// 保険料(計画)
				spread = spd1_Main;
				bool blnDummy = false;
				SpdComm.SetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.HOSYO_GEN_KINGAKU].Dan, m_SpdInfo.Fld[(int)eSpdFld.HOSYO_GEN_KINGAKU].Retu, decHosyoKin, ref blnDummy);
				// The cost guarantee amount is written with its change report ignored. The
				// following HosyoGenka call is therefore unconditional, unlike the price side,
				// which recalculates only on change.
				spd1_Main = spread;
				// 保証料原価再計算
				SpdInput_On_HosyoGenka(PI_FirstRow, PI_RefreshTotal);
				// HosyoGenka receives PI_RefreshTotal and handles any total refresh for this
				// chain.
				return;
			}
			catch (Exception ex)
			{
				strMsg = ex.Message + "\r\n\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
			}
			finally
			{
				if (strMsg != "")
				{
					System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// 保険料計算(提案)
		/// </summary>
		/// <param name="PI_FirstRow"></param>

		private void SpdInput_On_HosyoTanka(int PI_FirstRow, bool PI_RefreshTotal = true)
		{
			string strMsg = "";
			bool blnChanged = false;
			// decHosyoRyo receives the FK22 result. It starts at 0, so a call that leaves it
			// untouched writes 0 to HOSYO_KINGAKU.
			decimal decHosyoRyo = 0;
			decimal wkKaijoNissu = 0;
			try
			{
				FarPoint.Win.Spread.SheetView spread = spd1_Main;
				// Fld[35] is the same column the other methods read as the product category.
				int index = 35;
				string strSyouKbn = SpdComm.GetCellValue_String(ref spread, PI_FirstRow + m_SpdInfo.Fld[index].Dan, m_SpdInfo.Fld[index].Retu);
				// 品種別分類区分
				FKDef.genmHinSyuBnr eHinSyuBnr = (FKDef.genmHinSyuBnr)SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Dan, m_SpdInfo.Fld[(int)eSpdFld.HIN_SYU_BNR].Retu);
				// 数量
				decimal decSuryo = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.SURYOU].Dan, m_SpdInfo.Fld[(int)eSpdFld.SURYOU].Retu);
				// 保証料金
				decimal decTukisu = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.TUKI_SU].Dan, m_SpdInfo.Fld[(int)eSpdFld.TUKI_SU].Retu);
				// 保証役務単価
				decimal decHosyoYouTan = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.NISSU].Dan, m_SpdInfo.Fld[(int)eSpdFld.NISSU].Retu);
				// 保証契約終了日
				string strHosyoEndYmd = SpdComm.GetCellValue_Date(ref spread, PI_FirstRow + m_SpdInfo.Fld[10].Dan, m_SpdInfo.Fld[10].Retu);
				// 保証契約日数
				int intHosyoKeiNissu = SpdComm.GetCellValue_Integer(ref spread, PI_FirstRow + m_SpdInfo.Fld[62].Dan, m_SpdInfo.Fld[62].Retu);
				// 保険額
				decimal decHosyoKin = SpdComm.GetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.HOSYO_TANKA].Dan, m_SpdInfo.Fld[(int)eSpdFld.HOSYO_TANKA].Retu);
				spd1_Main = spread;

				string strErrMode;
				// 締日計算がある場合は、計算する
				if ((strHosyoEndYmd ?? "") != "")
				{
					decimal wkYoteiNissu = 0;
					decimal wkNissu = 0;
					// This is the same end-date handling as HosyoGenTanka. Here the amount passed
					// to FK22 is the HOSYO_TANKA cell, and the result goes to the price-side
					// HOSYO_KINGAKU cell.
					FK21.CalcYoteiNissu(eHinSyuBnr, m_KjnDate.HosyoKjnYmd, strHosyoEndYmd, ref wkYoteiNissu, ref wkNissu, ref wkKaijoNissu, m_Toksk.SIME_YMD1);
					strErrMode = "エラー表示する";
					// The integer read from Fld[62] into intHosyoKeiNissu is not passed to FK22 in
					// either branch. The calculation depends on quantity, HOSYO_TANKA and either
					// the computed or the entered day and month values.
					FK22.FK22_AutoCalc_HosyoKin(strSyouKbn, eHinSyuBnr, decSuryo, decHosyoKin, 0, wkKaijoNissu, m_Toksk.KNG_HSU_FL, ref decHosyoRyo, ref strErrMode);
				}
				else
				{
					strErrMode = "エラー表示する";
					FK22.FK22_AutoCalc_HosyoKin(strSyouKbn, eHinSyuBnr, decSuryo, decHosyoKin, decTukisu, decHosyoYouTan, m_Toksk.KNG_HSU_FL, ref decHosyoRyo, ref strErrMode);
				}

				// 保険料(提案)
				spread = spd1_Main;
				// blnChanged is set only by this write, so the recalculation below reflects
				// whether the price-side guarantee amount actually changed.
				SpdComm.SetCellValue_Decimal(ref spread, PI_FirstRow + m_SpdInfo.Fld[(int)eSpdFld.HOSYO_KINGAKU].Dan, m_SpdInfo.Fld[(int)eSpdFld.HOSYO_KINGAKU].Retu, decHosyoRyo, ref blnChanged);
				spd1_Main = spread;
				// 保険金額が変わるので再計算
				if (blnChanged)
				{
					// PI_RefreshTotal is forwarded. If the amount did not change, HosyoKin is
					// skipped and no total refresh happens from this method.
					SpdInput_On_HosyoKin(PI_FirstRow, PI_RefreshTotal);
				}
				// The early return ends the method after the chain. finally still runs but shows
				// nothing because strMsg is empty.
				return;
			}
			catch (Exception ex)
			{
				strMsg = ex.Message + "\r\n\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + "\r\n" + new System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name;
			}
			finally
			{
				if (strMsg != "")
				{
					System.Windows.Forms.MessageBox.Show(strMsg, C_GAMEN_NAME, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation);
				}
			}
		}
    }
}

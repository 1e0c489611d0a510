/*
 * Recomputes one line of spd1_Main after its item kind changes. It reads the line's current cells,
 * derives dates, day counts, code cells, prices and tax fields along one of three paths chosen by
 * the kind code, and writes the results back. Kinds coded 101 and above take prices from
 * FK08.GetUriTnk_Rental, Messon clears nearly everything, and the other kinds price through the
 * cost method and FK08.GetUriTnk_Hanbai. Every price then takes its sign from the line's
 * m_DenkuMit entry, before the row's formula recalculations, its cell state and optionally the
 * totals are refreshed.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace MiteRio
{
	public partial class FRM_D01_001
	{
		/// <summary>
		/// A logical line spans m_SpdInfo.DanSuu sheet rows, and PI_FirstRow is its first row. Each
		/// cell is addressed as PI_FirstRow plus the column's Dan offset, in column Retu. Nothing
		/// is returned, and after a failure any cells already written keep their new values.
		/// </summary>
		private void SpdInput_On_HinSyu(int PI_FirstRow, bool PI_RefreshTotal = true, bool PI_RefreshGenZaiko = true)
		{
			// Stays empty unless the catch block fills it, so the finally block shows nothing
			// after the early return or after normal completion.
			string strMsg = "";
			// Receives the third day count that FK21.CalcYoteiNissu fills by ref; no cell receives
			// it.
			decimal dWkNissu = 0;

			try {
				decimal dSURYO, dTANKA;
				decimal PI_NyukaNissu;
				string sHIN_CD, sSYANAI_CD, sYMD, sNYKO_YMD, sHOKANBASYO_CD, sZEI_CD, sHIN_ZEI_CD;
				string recentYmd = "";
				FK08.FK08GetUriTnk_SorceTable sorceTable;

				// Every FK08 price lookup below is passed m_FK08UriTnkArg, so the txtGenbaCd text
				// has to be copied in before any of them runs.
				m_FK08UriTnkArg.GENBA_CD = txtGenbaCd.Text;

				sHIN_CD = SpdComm.GetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HIN_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HIN_CD].Retu);
				// The index found here later supplies TANKA_FUGO, the sign applied to every price
				// written at the end.
				int DenkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuMit, sHIN_CD);
				// Only lines whose item code is exactly "C10" are recalculated. Any other code
				// returns with the row untouched and passes through finally with no message.
				if (sHIN_CD != "C10") {
					return;
				}

				// ２行目以降なら前行の納入日を取得する
				if (PI_FirstRow > 0) {
					// With DanSuu 2 and PI_FirstRow 4, the previous line starts at row 2, so its
					// delivery date is read at row 2 plus the column's Dan offset. When
					// PI_FirstRow is 0, recentYmd stays "".
					recentYmd = SpdComm.GetCellValue_Date(ref spd1_Main, PI_FirstRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld[(int)modHinban.C_COL.NOUNYU_YMD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.NOUNYU_YMD].Retu);
				}
				sSYANAI_CD = SpdComm.GetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.SYANAI_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.SYANAI_CD].Retu);
				// The kind code cast from this cell's integer selects which of the three branches
				// below runs.
				FKDef.genmHinSyuBnr HINSYU_KBN = (FKDef.genmHinSyuBnr)SpdComm.GetCellValue_Integer(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HINSYU_KBN].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HINSYU_KBN].Retu);
				dSURYO = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.SURYO].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.SURYO].Retu);
				sYMD = SpdComm.GetCellValue_Date(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.NOUNYU_YMD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.NOUNYU_YMD].Retu);
				sNYKO_YMD = SpdComm.GetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NYUKO_YMD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NYUKO_YMD].Retu);
				sHOKANBASYO_CD = SpdComm.GetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HOKANBASYO_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HOKANBASYO_CD].Retu);

				// 経由・引き取り日数計
				decimal dYotei_Nissu = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NISSU].Retu);
				// 入荷日数
				PI_NyukaNissu = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.NYUKA_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.NYUKA_NISSU].Retu);
				// 経由日数
				decimal Keiyu_Nissu = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.KEIYU_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.KEIYU_NISSU].Retu);
				// For Rent_TukigimeKirikae this value is replaced by an FK08 lookup with kind 111.
				// Every other path sets it to 0 before it is signed and written back.
				decimal PreNyukaNissu = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.PRE_NYUKA_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.PRE_NYUKA_NISSU].Retu);
				// 仕入単価
				dTANKA = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.SHIIRE_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.SHIIRE_TANKA].Retu);
				// 売上単価
				decimal UriTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.URI_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.URI_TANKA].Retu);
				// Ｈ／Ｔ使用単価
				decimal MaeTanTukaTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.MAE_TANTUKA_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.MAE_TANTUKA_TANKA].Retu);
				// 基本売上単価
				decimal KihonUriTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.KIHON_URI_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.KIHON_URI_TANKA].Retu);
				//補償売上単価
				decimal HosyoTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HOSYO_URI_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HOSYO_URI_TANKA].Retu);
				//元補償売上単価
				decimal MotoHosyouUriTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.MOTO_HOSYO_URI_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.MOTO_HOSYO_URI_TANKA].Retu);
				// 税ＣＤ
				sZEI_CD = SpdComm.GetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_CD].Retu);
				// 品目の税ＣＤ
				sHIN_ZEI_CD = SpdComm.GetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HIN_ZEI_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HIN_ZEI_CD].Retu);
				// 保証期限フラグ
				FKDef.genmHosyoTypeFl PI_Hosyo_FL = (FKDef.genmHosyoTypeFl)SpdComm.GetCellValue_Integer(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HOSYO_TYPE_FL].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HOSYO_TYPE_FL].Retu);
				// 品目の経由日数
				decimal hinKeiyuNissu = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HIN_KEIYU_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HIN_KEIYU_NISSU].Retu);
				// 一括の仕入単価
				decimal ikkatuShiireTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.IKKATU_SHIIRE_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.IKKATU_SHIIRE_TANKA].Retu);
				// 日極の仕入単価
				decimal higimeShiireTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HIGIME_SHIIRE_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HIGIME_SHIIRE_TANKA].Retu);
				// 月極の仕入単価
				decimal tukigimeShiireTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.TUKIGIME_SHIIRE_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.TUKIGIME_SHIIRE_TANKA].Retu);
				// 品目のＨ／Ｔ使用単価
				decimal hinMaeTanTukaTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HIN_MAE_TANTUKA_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HIN_MAE_TANTUKA_TANKA].Retu);
				// 品目の補償売上単価
				decimal hinHosyoUriTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HIN_HOSYO_URI_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HIN_HOSYO_URI_TANKA].Retu);
				// 元補償月額
				decimal dMotoHosyoGaku = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.MOTO_HOSYO_GAKU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.MOTO_HOSYO_GAKU].Retu);
				// 補償単価
				decimal dPI_HosyoTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HOSYO_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HOSYO_TANKA].Retu);
				// 原価方法
				FKDef.genmGenkaHou GENKA_KBN = (FKDef.genmGenkaHou)SpdComm.GetCellValue_Integer(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.GENKA_KBN].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.GENKA_KBN].Retu);
				// 仕入単価（出荷ロット管理）
				decimal recentLastShiireTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.RECENT_LAST_SHIIRE_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.RECENT_LAST_SHIIRE_TANKA].Retu);
				// 仕入単価（最終仕入日・先入後出）
				decimal lastShiireTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.LAST_SHIIRE_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.LAST_SHIIRE_TANKA].Retu);
				// 仕入単価（倉庫移動平均法）
				decimal souMovingAvgTanka = SpdComm.GetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.SOUKO_MOVING_AVG_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.SOUKO_MOVING_AVG_TANKA].Retu);

				//------------------
				// 単価設定
				//------------------
				if ((int)HINSYU_KBN >= 101) {
					// 予定納日／最終納入日
					if (sYMD.Trim() == "") {
						// An empty date takes the previous line's delivery date. On the first line
						// recentYmd is "", so the cell stays empty.
						sYMD = recentYmd;
						SpdComm.SetCellValue_Date(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.NOUNYU_YMD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.NOUNYU_YMD].Retu, sYMD);
					}
					// 入荷日数の設定
					if (sNYKO_YMD.Trim() == "") {
						// A blank code defaults to "1000", and the matching HAIHEN_NM from
						// m_HaitKbn goes into NIJIRUSI_CD. A code that is not blank, and its
						// display cell, are left as entered.
						sNYKO_YMD = "1000";
						SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NYUKO_YMD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NYUKO_YMD].Retu, sNYKO_YMD);
						// 荷印ＣＤも設定
						SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.NIJIRUSI_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.NIJIRUSI_CD].Retu, m_HaitKbn[FK07.FK07_GetHaiHenIdx(ref m_HaitKbn, sNYKO_YMD)].HAIHEN_NM);
					}
					if (sHOKANBASYO_CD.Trim() == "") {
						// The storage code is defaulted the same way, but its display name comes
						// from m_HenkKbn and is written to MAE_NIJIRUSI_CD.
						sHOKANBASYO_CD = "1000";
						SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HOKANBASYO_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HOKANBASYO_CD].Retu, sHOKANBASYO_CD);
						// 荷印ＣＤも設定
						SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.MAE_NIJIRUSI_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.MAE_NIJIRUSI_CD].Retu, m_HenkKbn[FK07.FK07_GetHaiHenIdx(ref m_HenkKbn, sHOKANBASYO_CD)].HAIHEN_NM);
					}
					// 計算処理　経由・引き取り日数
					FKDef.genmHinSyuBnr HINSYU_KBN_WK = HINSYU_KBN;
					// Works from txtStartYmd, the possibly defaulted delivery date and
					// m_Toksk.SIME_YMD1. The two day counts it fills by ref replace the values
					// read from the cells and are written straight back.
					FK21.CalcYoteiNissu(HINSYU_KBN_WK, txtStartYmd.Text, sYMD, ref dYotei_Nissu, ref PI_NyukaNissu, ref dWkNissu, m_Toksk.SIME_YMD1);
					SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NISSU].Retu, dYotei_Nissu);
					SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.NYUKA_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.NYUKA_NISSU].Retu, PI_NyukaNissu);
					// 経由日数
					if (m_Toksk.HOSYO_SEIQ_FL != FKDef.genmHosyoSeiqFl.inValid) {
						switch (HINSYU_KBN) {
							case FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew:
							case FKDef.genmHinSyuBnr.Rent_TukigimeKirikae:
								// For these two kinds, a value above 30 or exactly 28 or 29 is
								// discarded. A zero is then replaced by the item's value only if
								// that value passes the same test. For example, 31 with item value
								// 15 becomes 15, 29 with item value 28 stays 0, and 10 is kept.
								if (30 < Keiyu_Nissu || Keiyu_Nissu == 28 || Keiyu_Nissu == 29) {
									Keiyu_Nissu = 0;
								}
								if (Keiyu_Nissu == 0 && 30 >= hinKeiyuNissu && hinKeiyuNissu != 28 && hinKeiyuNissu != 29) {
									Keiyu_Nissu = hinKeiyuNissu;
								}
								break;
							case FKDef.genmHinSyuBnr.Rent_Higime:
								// Rent_Higime fills only a zero from the item, with no range
								// check, so any nonzero entered value survives.
								if (Keiyu_Nissu == 0) {
									Keiyu_Nissu = hinKeiyuNissu;
								}
								break;
							default:
								// Every other rental kind ends with KEIYU_NISSU of 0.
								Keiyu_Nissu = 0;
								break;
						}
					}
					SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.KEIYU_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.KEIYU_NISSU].Retu, Keiyu_Nissu);

					if (HINSYU_KBN == FKDef.genmHinSyuBnr.Rent_TukigimeKirikae) {
						sorceTable = FK08.FK08GetUriTnk_SorceTable.None;
						// Kind 111 is passed here instead of the line's own kind, and the result
						// also serves as the fallback base for the sales price below.
						FK08.GetUriTnk_Rental(m_FK08UriTnkArg, sSYANAI_CD, (FKDef.genmHinSyuBnr)111, ref PreNyukaNissu, ref sorceTable, false);
					} else {
						PreNyukaNissu = 0;
					}
					// 仕入単価
					switch (HINSYU_KBN) {
						case FKDef.genmHinSyuBnr.Rent_Ikkatu:
							dTANKA = ikkatuShiireTanka;
							break;
						case FKDef.genmHinSyuBnr.Rent_HigimeIkkatu:
						case FKDef.genmHinSyuBnr.Rent_Higime:
							dTANKA = higimeShiireTanka;
							break;
						default:
							dTANKA = tukigimeShiireTanka;
							break;
					}
					// 売上単価
					sorceTable = FK08.FK08GetUriTnk_SorceTable.None;
					// sorceTable is reset to None before each call because it is passed by ref, so
					// a value left by an earlier lookup is not carried in.
					FK08.GetUriTnk_Rental(m_FK08UriTnkArg, sSYANAI_CD, HINSYU_KBN, ref UriTanka, ref sorceTable, false);
					// When no sales price is found for Rent_TukigimeKirikae, it is derived as the
					// kind-111 value times FK01.gunyTUKI_KIRIKAE_NISSU.
					if (HINSYU_KBN == FKDef.genmHinSyuBnr.Rent_TukigimeKirikae && UriTanka == 0) {
						UriTanka = PreNyukaNissu * new decimal(FK01.gunyTUKI_KIRIKAE_NISSU);
					}
					// On rental kinds this is always replaced by the item's value, overwriting
					// anything entered.
					MaeTanTukaTanka = hinMaeTanTukaTanka;
					// A base price already on the line is kept. Only a zero one is looked up,
					// using kind 61 and passing true as the last argument, unlike the other
					// lookups.
					if (KihonUriTanka == 0) {
						sorceTable = FK08.FK08GetUriTnk_SorceTable.None;
						FK08.GetUriTnk_Rental(m_FK08UriTnkArg, sSYANAI_CD, (FKDef.genmHinSyuBnr)61, ref KihonUriTanka, ref sorceTable, true);
					}
					// On TeiGaku lines HosyoTanka takes the item's value, and MotoHosyouUriTanka
					// is looked up with kind 61.
					if (PI_Hosyo_FL == FKDef.genmHosyoTypeFl.TeiGaku) {
						HosyoTanka = hinHosyoUriTanka;
						sorceTable = FK08.FK08GetUriTnk_SorceTable.None;
						FK08.GetUriTnk_Rental(m_FK08UriTnkArg, sSYANAI_CD, (FKDef.genmHinSyuBnr)61, ref MotoHosyouUriTanka, ref sorceTable, false);
					}
					// 税ＣＤ未設定なら品目の税ＣＤを設定
					if (sZEI_CD.Trim() == "") {
						sZEI_CD = sHIN_ZEI_CD;
						SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_CD].Retu, sZEI_CD);
						// The display name comes from m_KazeiUri, and the rate is taken at
						// m_KjnDate.TaxKjnYmd, so code, name and rate are written together.
						SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_NM].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_NM].Retu, m_KazeiUri[FK07.FK07_GetKazeiIdx(ref m_KazeiUri, sZEI_CD)].KAZEI_RM);
						int zeiritu = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, sZEI_CD, m_KjnDate.TaxKjnYmd);
						SpdComm.SetCellValue_Integer(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.TEKIYOU_ZEIRITU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.TEKIYOU_ZEIRITU].Retu, zeiritu);
					}
				} else if (HINSYU_KBN == FKDef.genmHinSyuBnr.Messon) {
					// 予定納日／最終納入日
					sYMD = "";
					// Messon lines have the date, both entry codes, their display cells and all
					// three day counts blanked or zeroed, whatever was entered.
					SpdComm.SetCellValue_Date(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.NOUNYU_YMD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.NOUNYU_YMD].Retu, sYMD);

					// 入荷日数の設定
					sNYKO_YMD = "";
					SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NYUKO_YMD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NYUKO_YMD].Retu, sNYKO_YMD);
					SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.NIJIRUSI_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.NIJIRUSI_CD].Retu, "");

					sHOKANBASYO_CD = "";
					SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HOKANBASYO_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HOKANBASYO_CD].Retu, sHOKANBASYO_CD);
					SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.MAE_NIJIRUSI_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.MAE_NIJIRUSI_CD].Retu, "");
					// 経由・引き取り日数
					dYotei_Nissu = 0;
					SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NISSU].Retu, dYotei_Nissu);
					// 入荷日数
					PI_NyukaNissu = 0;
					SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.NYUKA_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.NYUKA_NISSU].Retu, PI_NyukaNissu);
					// 経由日数
					Keiyu_Nissu = 0;
					SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.KEIYU_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.KEIYU_NISSU].Retu, Keiyu_Nissu);

					// 単価類クリア
					PreNyukaNissu = 0;
					dTANKA = 0; // 仕入単価
					// This is the only price left non-zero here; the sales price follows the
					// line's HOSYO_TANKA cell.
					UriTanka = dPI_HosyoTanka; // 売上単価は、補償単価と連動
					MaeTanTukaTanka = 0;
					KihonUriTanka = 0; // 基本売上単価
					// These two reach their cells only on TeiGaku lines, so on other lines the
					// cells keep their old values despite this zeroing.
					HosyoTanka = 0;
					MotoHosyouUriTanka = 0;

					sZEI_CD = "";
					// Tax code, name and rate are all cleared, so the line carries no tax.
					SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_CD].Retu, sZEI_CD);
					SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_NM].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_NM].Retu, "");
					SpdComm.SetCellValue_Integer(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.TEKIYOU_ZEIRITU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.TEKIYOU_ZEIRITU].Retu, 0);
				} else {
					// 予定納日／最終納入日
					sYMD = "";
					// The delivery date is always cleared here, and unlike the rental branch no
					// date is taken from the previous line.
					SpdComm.SetCellValue_Date(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.NOUNYU_YMD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.NOUNYU_YMD].Retu, sYMD);

					// 入荷日数の設定
					if (sNYKO_YMD.Trim() == "") {
						// As in the rental branch, a blank code defaults to "1000" with its
						// m_HaitKbn name, but the storage code below is always cleared instead of
						// defaulted.
						sNYKO_YMD = "1000";
						SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NYUKO_YMD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NYUKO_YMD].Retu, sNYKO_YMD);
						// 荷印ＣＤも設定
						SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.NIJIRUSI_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.NIJIRUSI_CD].Retu, m_HaitKbn[FK07.FK07_GetHaiHenIdx(ref m_HaitKbn, sNYKO_YMD)].HAIHEN_NM);
					}
					sHOKANBASYO_CD = "";
					SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HOKANBASYO_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HOKANBASYO_CD].Retu, sHOKANBASYO_CD);
					SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.MAE_NIJIRUSI_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.MAE_NIJIRUSI_CD].Retu, "");
					// 経由・引き取り日数
					dYotei_Nissu = 0;
					SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.YOTEI_NISSU].Retu, dYotei_Nissu);
					// 入荷日数
					PI_NyukaNissu = 0;
					SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.NYUKA_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.NYUKA_NISSU].Retu, PI_NyukaNissu);
					// 経由日数
					Keiyu_Nissu = 0;
					SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.KEIYU_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.KEIYU_NISSU].Retu, Keiyu_Nissu);

					PreNyukaNissu = 0;
					// 仕入単価
					switch (GENKA_KBN) {
						case FKDef.genmGenkaHou.LastSir:
							dTANKA = lastShiireTanka;
							break;
						case FKDef.genmGenkaHou.SoukoMovingAvg:
							dTANKA = souMovingAvgTanka;
							if (dTANKA == 0) {
								dTANKA = recentLastShiireTanka;
							}
							break;
						default:
							dTANKA = recentLastShiireTanka;
							break;
					}
					// 売上単価
					sorceTable = FK08.FK08GetUriTnk_SorceTable.None;
					// The sales price comes from the non-rental lookup, which takes no kind code.
					FK08.GetUriTnk_Hanbai(m_FK08UriTnkArg, sSYANAI_CD, ref UriTanka, ref sorceTable);
					// All other prices are zeroed and the tax cells cleared, as on Messon lines.
					MaeTanTukaTanka = 0;
					KihonUriTanka = 0;
					HosyoTanka = 0;
					MotoHosyouUriTanka = 0;
					sZEI_CD = "";
					SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_CD].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_CD].Retu, sZEI_CD);
					SpdComm.SetCellValue_String(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_NM].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.ZEI_NM].Retu, "");
					SpdComm.SetCellValue_Integer(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.TEKIYOU_ZEIRITU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.TEKIYOU_ZEIRITU].Retu, 0);
				}

				// 単価=絶対値×単価符号
				PreNyukaNissu = System.Math.Abs(PreNyukaNissu) * m_DenkuMit[DenkuIdx].TANKA_FUGO;

				SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.PRE_NYUKA_NISSU].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.PRE_NYUKA_NISSU].Retu, PreNyukaNissu);

				// Each price keeps its magnitude and takes its sign from TANKA_FUGO. For example,
				// an entered -1200 with TANKA_FUGO -1 gives 1200 × -1 = -1200, and with 1 gives
				// 1200, so the sign typed into the cell never survives.
				dTANKA = System.Math.Abs(dTANKA) * m_DenkuMit[DenkuIdx].TANKA_FUGO;

				SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.SHIIRE_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.SHIIRE_TANKA].Retu, dTANKA);

				UriTanka = System.Math.Abs(UriTanka) * m_DenkuMit[DenkuIdx].TANKA_FUGO;

				SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.URI_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.URI_TANKA].Retu, UriTanka);

				MaeTanTukaTanka = System.Math.Abs(MaeTanTukaTanka) * m_DenkuMit[DenkuIdx].TANKA_FUGO;

				SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.MAE_TANTUKA_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.MAE_TANTUKA_TANKA].Retu, MaeTanTukaTanka);

				KihonUriTanka = System.Math.Abs(KihonUriTanka) * m_DenkuMit[DenkuIdx].TANKA_FUGO;

				SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.KIHON_URI_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.KIHON_URI_TANKA].Retu, KihonUriTanka);

				// This pair is signed and written only on TeiGaku lines, the same condition under
				// which the rental branch filled it.
				if (PI_Hosyo_FL == FKDef.genmHosyoTypeFl.TeiGaku) {
					HosyoTanka = System.Math.Abs(HosyoTanka) * m_DenkuMit[DenkuIdx].TANKA_FUGO;

					SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.HOSYO_URI_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.HOSYO_URI_TANKA].Retu, HosyoTanka);

					MotoHosyouUriTanka = System.Math.Abs(MotoHosyouUriTanka) * m_DenkuMit[DenkuIdx].TANKA_FUGO;

					SpdComm.SetCellValue_Decimal(ref spd1_Main, PI_FirstRow + m_SpdInfo.Fld[(int)modHinban.C_COL.MOTO_HOSYO_URI_TANKA].Dan, m_SpdInfo.Fld[(int)modHinban.C_COL.MOTO_HOSYO_URI_TANKA].Retu, MotoHosyouUriTanka);
				}

				// Formulaの再設定
				SpdInput_On_GenTanka(PI_FirstRow, false);
				// These run only after every price cell has been written, so anything they read
				// from the row reflects the new values.
				SpdInput_On_Tanka(PI_FirstRow, false);
				SpdInput_On_KihonGenTanka(PI_FirstRow, false);
				SpdInput_On_KihonTanka(PI_FirstRow, false);
				// The guarantee-price recalculations follow the same TeiGaku condition as the
				// writes above.
				if (PI_Hosyo_FL == FKDef.genmHosyoTypeFl.TeiGaku) {
					SpdInput_On_HosyoGenTanka(PI_FirstRow, false);
					SpdInput_On_HosyoTanka(PI_FirstRow, false);
				}

				// The line's cell state is refreshed only after all of its values are final.
				SpdSetCellState_OneLine(PI_FirstRow);
				// Passing false skips the total refresh, so a caller updating several lines can
				// refresh the totals once afterwards.
				if (PI_RefreshTotal == true) {
					RefreshTotal(PI_FirstRow);
				}

				return;
			}
			catch (Exception ex) {
				// Frame 0 of a new StackTrace is this method, so the message adds this method's
				// declaring type and name below the exception text.
				StackFrame trace = new StackTrace().GetFrame(0);
				strMsg = ex.Message + ("\r\n\r\n" + trace.GetMethod().ReflectedType.ToString() + "\r\n" + trace.GetMethod().Name);
			}
			finally {
				// Runs on every exit, including both returns. A warning box titled C_GAMEN_NAME
				// appears only after a caught exception, and since nothing is rethrown, callers
				// carry on as if the update had finished.
				if (strMsg != "") {
					MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}
	}
}

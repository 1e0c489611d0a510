/*
 * Fills one record of the input grid after an item code has been entered on it. It first clears
 * the record's dates, day counts, unit prices, amounts and tax cells and copies item-master values
 * into it. It then fills prices, dates and day counts according to the slip-type code already in
 * the record (C10, C12 or C13) and the item's kind classification. A record spans m_SpdInfo.DanSuu
 * physical rows starting at PI_FirstRow, and each field's cell sits at that row plus the field's
 * Dan offset, in its Retu column. Once the cells are written, it calls the per-field unit-price
 * handlers, resets the row's cell states, appends a blank record when the last one was filled, and
 * refreshes totals. Messages from helper calls or from a caught exception are collected in one
 * string and shown in a single dialog at the end.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using Microsoft.VisualBasic;

namespace MiteRio
{
    public partial class FRM_D01_001
    {
        /// <summary>
        /// PI_FirstRow must be the first physical row of a record, because the previous record is
        /// found by subtracting DanSuu from it. PI_HinStruct carries the item-master values copied
        /// into the row. When PI_RefreshTotal is false, the total area is not recalculated here.
        /// Errors do not propagate: they end up in a warning dialog.
        /// </summary>
        private void SpdInput_On_HinCd_Input(int PI_FirstRow, FK02.gtypHin_Rec PI_HinStruct, bool PI_RefreshTotal = true, bool PI_RefreshGenZaiko = true)
        {
            // These three start at zero and are filled by reference by the helper calls that need
            // them. When a helper is skipped for this item, the value stays zero and zero is
            // written to the grid.
            decimal nobeNissu = default, lastSirTnk = default, soukoAvgTnk = default;
            // Helpers such as FK08_GetLastSirTnk and FK11_CalcSoukoAvgTnk can put a message here
            // without stopping the method. The finally block shows the text once if it is
            // non-empty, even when the method ran to the end.
            string msg = (string.Empty);
            string denkuCd;
            string hinSyuCd;
            string kazeiCd;
            string kazeiCdHosyo;
            string chakunouDt;
            var denkuIdx = default(int);
            var hinsyuIdx = default(int);
            var zeiritu = default(int);
            var zeirituHosyo = default(int);
            decimal suryou;
            decimal tanka;
            decimal genTanka;
            decimal tukiSu;
            decimal nissu;
            decimal kihonTanka;
            decimal kihonGenTanka;
            decimal hosyoTanka;
            decimal hosyoGenTanka;
            decimal hiTanka;
            decimal hgenTnkNuki;
            decimal hosyoSu;
            // Reset to None before each price lookup, so a source left over from an earlier lookup
            // is never passed into the next one.
            FK08.FK08GetUriTnk_SorceTable srcTable;
            // Stays empty for the first record (PI_FirstRow 0), because there is no previous
            // record to read a date from.
            var prevChakunouDt = "";
            try
            {
                // The shared lookup argument gets the current site code before any
                // GetUriTnk_Rental or GetUriTnk_Hanbai call below, since those calls receive this
                // object.
                m_FK08UriTnkArg.GENBA_CD = txtGenbaCd.Text;
                // 伝区データワーク検索
                ref var with_1 = ref m_SpdInfo;
                // A local copy of the sheet reference is used because the SpdComm helpers take the
                // sheet by ref.
                SheetView sheet = spd1_Main;
                int prevRow;
                // Previous record's start row: with DanSuu 2 and PI_FirstRow 6, the previous
                // record starts at row 4, and its return date is read from row 4 plus the HENK_YMD
                // offset.
                if (PI_FirstRow > 0)
                {
                    prevRow = PI_FirstRow - with_1.DanSuu;
                    prevChakunouDt = SpdComm.GetCellValue_Date(ref sheet, prevRow + with_1.Fld[(int)eSpdFld.HENK_YMD].Dan, with_1.Fld[(int)eSpdFld.HENK_YMD].Retu);
                }

                // The slip-type code is read from the row itself, not passed in, so it must
                // already be entered before this method runs.
                denkuCd = SpdComm.GetCellValue_String(ref sheet, PI_FirstRow + with_1.Fld[(int)eSpdFld.DENKU_CD].Dan, with_1.Fld[(int)eSpdFld.DENKU_CD].Retu);
                // The index into m_DenkuMit supplies the sign factors SUR_FUGO and TANKA_FUGO
                // applied to quantity and unit prices further down.
                denkuIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuMit, denkuCd);
                // 数量
                suryou = SpdComm.GetCellValue_Decimal(ref sheet, PI_FirstRow + with_1.Fld[(int)eSpdFld.SURYOU].Dan, with_1.Fld[(int)eSpdFld.SURYOU].Retu);
                // 消費税
                kazeiCd = PI_HinStruct.KAZEI_URICD.Trim();
                // Tax rate for the item's sales tax code is taken as of the tax reference date. It
                // is written to KAZEI_URIRITU later.
                zeiritu = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, kazeiCd, m_KjnDate.TaxKjnYmd);
                // 品名
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HIN_NM].Dan, with_1.Fld[(int)eSpdFld.HIN_NM].Retu].Value = Strings.Trim(PI_HinStruct.HIN_NM);
                // When warehouse use is enabled, the warehouse cells are blanked first. Only the
                // C10 and C12 branches below fill them again, and only for stock-managed items.
                if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                {
                    spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SOUKO_CD].Dan, with_1.Fld[(int)eSpdFld.SOUKO_CD].Retu].Value = string.Empty;
                    spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SOUKO_NM].Dan, with_1.Fld[(int)eSpdFld.SOUKO_NM].Retu].Value = string.Empty;
                }
                // An empty or zero quantity is treated as 1, so a freshly entered item always gets
                // a non-zero quantity.
                if (suryou == 0m)
                    suryou = 1;
                // The sign comes only from the slip type: an entered -3 or 3 becomes -3 when
                // SUR_FUGO is -1, and 3 when it is 1.
                suryou = System.Math.Abs(suryou) * m_DenkuMit[denkuIdx].SUR_FUGO;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SURYOU].Dan, with_1.Fld[(int)eSpdFld.SURYOU].Retu].Value = suryou;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.TANI_NM].Dan, with_1.Fld[(int)eSpdFld.TANI_NM].Retu].Value = Strings.Trim(PI_HinStruct.TANI_NM);
                // 品種
                hinSyuCd = PI_HinStruct.HIN_SYU_CD.Trim();
                // hsb holds the kind classification from the kind master. It drives every rental,
                // loss and sales decision below.
                hinsyuIdx = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, hinSyuCd);
                FKDef.genmHinSyuBnr hsb = m_Hinsyu[hinsyuIdx].HIN_SYU_BNR;
                // This test uses the classification stored on the item record, not hsb. When it is
                // Rent_Uri, the kind shown in the row is replaced by the first master entry
                // classified Rent_Higime.
                if (PI_HinStruct.HIN_SYU_BNR == FKDef.genmHinSyuBnr.Rent_Uri)
                {
                    hinSyuCd = string.Empty;
                    int hinsyuUbound = m_Hinsyu.Length - 1;
                    // The loop stops at the first Rent_Higime entry found, so with several such
                    // entries the earliest one in m_Hinsyu is used.
                    for (int io = 0, loopTo = hinsyuUbound; io <= loopTo; io++)
                    {
                        if (m_Hinsyu[io].HIN_SYU_BNR == FKDef.genmHinSyuBnr.Rent_Higime)
                        {
                            hinSyuCd = m_Hinsyu[io].HIN_SYU_CD.Trim();
                            hinsyuIdx = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, hinSyuCd);
                            hsb = m_Hinsyu[hinsyuIdx].HIN_SYU_BNR;
                            break;
                        }
                    }
                    // If no Rent_Higime entry exists, the first entry of m_Hinsyu is used instead.
                    // The array must therefore hold at least one entry.
                    if (hinSyuCd == string.Empty)
                    {
                        hinSyuCd = m_Hinsyu[0].HIN_SYU_CD.Trim();
                        hinsyuIdx = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, hinSyuCd);
                        hsb = m_Hinsyu[hinsyuIdx].HIN_SYU_BNR;
                    }
                }
                // Kind code, name and classification are written together so the three cells
                // always describe the same kind entry.
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HIN_SYU_CD].Dan, with_1.Fld[(int)eSpdFld.HIN_SYU_CD].Retu].Value = hinSyuCd;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HIN_SYU_NM].Dan, with_1.Fld[(int)eSpdFld.HIN_SYU_NM].Retu].Value = m_Hinsyu[hinsyuIdx].HIN_SYU_RM;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HIN_SYU_BNR].Dan, with_1.Fld[(int)eSpdFld.HIN_SYU_BNR].Retu].Value = (int)hsb;
                // 着納月・着納日
                chakunouDt = string.Empty;
                // From here to the tax cells, every date, delivery and return code, day count,
                // unit price and amount of the record is reset. This keeps values from a
                // previously entered item from surviving into the new one.
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HENK_YMD].Dan, with_1.Fld[(int)eSpdFld.HENK_YMD].Retu].Value = chakunouDt;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HAIT_CD].Dan, with_1.Fld[(int)eSpdFld.HAIT_CD].Retu].Value = string.Empty;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HAIT_NM].Dan, with_1.Fld[(int)eSpdFld.HAIT_NM].Retu].Value = string.Empty;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HENK_CD].Dan, with_1.Fld[(int)eSpdFld.HENK_CD].Retu].Value = string.Empty;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HENK_NM].Dan, with_1.Fld[(int)eSpdFld.HENK_NM].Retu].Value = string.Empty;
                // 日数
                tukiSu = default;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.TUKI_SU].Dan, with_1.Fld[(int)eSpdFld.TUKI_SU].Retu].Value = tukiSu;
                nissu = default;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.NISSU].Dan, with_1.Fld[(int)eSpdFld.NISSU].Retu].Value = nissu;
                hosyoSu = default;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_SU].Dan, with_1.Fld[(int)eSpdFld.HOSYO_SU].Retu].Value = hosyoSu;
                // 単価・金額
                hiTanka = default;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HI_TANKA].Dan, with_1.Fld[(int)eSpdFld.HI_TANKA].Retu].Value = hiTanka;
                genTanka = default;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.GEN_TANKA].Dan, with_1.Fld[(int)eSpdFld.GEN_TANKA].Retu].Value = genTanka;
                // Amount cells are set to a decimal zero here, and only the unit-price cells are
                // recalculated in the branches below.
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.GEN_KINGAKU].Dan, with_1.Fld[(int)eSpdFld.GEN_KINGAKU].Retu].Value = 0m;
                tanka = default;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.TANKA].Dan, with_1.Fld[(int)eSpdFld.TANKA].Retu].Value = tanka;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KINGAKU].Dan, with_1.Fld[(int)eSpdFld.KINGAKU].Retu].Value = 0m;
                kihonGenTanka = default;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KIHON_GEN_TANKA].Dan, with_1.Fld[(int)eSpdFld.KIHON_GEN_TANKA].Retu].Value = kihonGenTanka;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KIHON_GEN_KINGAKU].Dan, with_1.Fld[(int)eSpdFld.KIHON_GEN_KINGAKU].Retu].Value = 0m;
                kihonTanka = default;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KIHON_TANKA].Dan, with_1.Fld[(int)eSpdFld.KIHON_TANKA].Retu].Value = kihonTanka;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KIHON_KINGAKU].Dan, with_1.Fld[(int)eSpdFld.KIHON_KINGAKU].Retu].Value = 0m;
                hosyoGenTanka = default;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_GEN_TANKA].Dan, with_1.Fld[(int)eSpdFld.HOSYO_GEN_TANKA].Retu].Value = hosyoGenTanka;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_GEN_KINGAKU].Dan, with_1.Fld[(int)eSpdFld.HOSYO_GEN_KINGAKU].Retu].Value = 0m;
                hosyoTanka = default;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_TANKA].Dan, with_1.Fld[(int)eSpdFld.HOSYO_TANKA].Retu].Value = hosyoTanka;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_KINGAKU].Dan, with_1.Fld[(int)eSpdFld.HOSYO_KINGAKU].Retu].Value = 0m;
                // Supplier, tax code and tax name come straight from the item. For C12 the
                // supplier cells are blanked again further down.
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SIRSK_CD].Dan, with_1.Fld[(int)eSpdFld.SIRSK_CD].Retu].Value = Strings.Trim(PI_HinStruct.SIRSK_CD);
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SIRSK_NM].Dan, with_1.Fld[(int)eSpdFld.SIRSK_NM].Retu].Value = Strings.Trim(PI_HinStruct.SIRSK_RM);
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KAZEI_URICD].Dan, with_1.Fld[(int)eSpdFld.KAZEI_URICD].Retu].Value = kazeiCd;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KAZEI_URINM].Dan, with_1.Fld[(int)eSpdFld.KAZEI_URINM].Retu].Value = m_KazeiUri[FK07.FK07_GetKazeiIdx(ref m_KazeiUri, kazeiCd)].KAZEI_RM;
                // The guarantee tax code starts empty with rate 0. Only the C10 rental branch sets
                // them from the item.
                kazeiCdHosyo = "";
                // 消費税(保証)コード
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KAZEI_URICD_HOSYO].Dan, with_1.Fld[(int)eSpdFld.KAZEI_URICD_HOSYO].Retu].Value = kazeiCdHosyo;
                // 消費税(保証)名称
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KAZEI_URINM_HOSYO].Dan, with_1.Fld[(int)eSpdFld.KAZEI_URINM_HOSYO].Retu].Value = string.Empty;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KAZEI_URIRITU].Dan, with_1.Fld[(int)eSpdFld.KAZEI_URIRITU].Retu].Value = zeiritu;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KIN_NUKI].Dan, with_1.Fld[(int)eSpdFld.KIN_NUKI].Retu].Value = 0m;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.ZEI_GAKU].Dan, with_1.Fld[(int)eSpdFld.ZEI_GAKU].Retu].Value = 0m;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KIN_KOMI].Dan, with_1.Fld[(int)eSpdFld.KIN_KOMI].Retu].Value = 0m;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.GEN_KIN_NUKI].Dan, with_1.Fld[(int)eSpdFld.GEN_KIN_NUKI].Retu].Value = 0m;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.GEN_ZEI_GAKU].Dan, with_1.Fld[(int)eSpdFld.GEN_ZEI_GAKU].Retu].Value = 0m;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.GEN_KIN_KOMI].Dan, with_1.Fld[(int)eSpdFld.GEN_KIN_KOMI].Retu].Value = 0m;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.ARARI_KIN].Dan, with_1.Fld[(int)eSpdFld.ARARI_KIN].Retu].Value = 0m;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.ARARI_RITU].Dan, with_1.Fld[(int)eSpdFld.ARARI_RITU].Retu].Value = 0m;
                // 消費税(保証)率
                zeirituHosyo = 0;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KAZEI_URIRITU_HOSYO].Dan, with_1.Fld[(int)eSpdFld.KAZEI_URIRITU_HOSYO].Retu].Value = zeirituHosyo;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_KIN_NUKI].Dan, with_1.Fld[(int)eSpdFld.HOSYO_KIN_NUKI].Retu].Value = 0m;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_ZEI_GAKU].Dan, with_1.Fld[(int)eSpdFld.HOSYO_ZEI_GAKU].Retu].Value = 0m;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_KIN_KOMI].Dan, with_1.Fld[(int)eSpdFld.HOSYO_KIN_KOMI].Retu].Value = 0m;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_GEN_KIN_NUKI].Dan, with_1.Fld[(int)eSpdFld.HOSYO_GEN_KIN_NUKI].Retu].Value = 0m;
                // レンタルマスタ用
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KAZEI_URICD_OLD].Dan, with_1.Fld[(int)eSpdFld.KAZEI_URICD_OLD].Retu].Value = 0;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.JIGYOU_CD].Dan, with_1.Fld[(int)eSpdFld.JIGYOU_CD].Retu].Value = Strings.Trim(PI_HinStruct.JIGYOU_CD);
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_KAZEI_URICD].Dan, with_1.Fld[(int)eSpdFld.HOSYO_KAZEI_URICD].Retu].Value = Strings.Trim(PI_HinStruct.KAZEI_URICD_HOSYO);
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_TANI_KG].Dan, with_1.Fld[(int)eSpdFld.HOSYO_TANI_KG].Retu].Value = PI_HinStruct.TANI_JUR;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_TYPE_FL].Dan, with_1.Fld[(int)eSpdFld.HOSYO_TYPE_FL].Retu].Value = (int)PI_HinStruct.HOSYO_TYPE_FL;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_RITU].Dan, with_1.Fld[(int)eSpdFld.HOSYO_RITU].Retu].Value = PI_HinStruct.HOSYO_RITU;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_NISSU].Dan, with_1.Fld[(int)eSpdFld.HOSYO_NISSU].Retu].Value = PI_HinStruct.HOSYO_NISSU;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.NIT_TNK_NUKI_RENT].Dan, with_1.Fld[(int)eSpdFld.NIT_TNK_NUKI_RENT].Retu].Value = PI_HinStruct.HGEN_TNK_NUKI_RENT;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.NIT_TNK_NUKI_HI].Dan, with_1.Fld[(int)eSpdFld.NIT_TNK_NUKI_HI].Retu].Value = PI_HinStruct.HGEN_TNK_NUKI_HI;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.NIT_TNK_NUKI_TUKI].Dan, with_1.Fld[(int)eSpdFld.NIT_TNK_NUKI_TUKI].Retu].Value = PI_HinStruct.HGEN_TNK_NUKI_TUKI;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KIHON_TNK_NUKI].Dan, with_1.Fld[(int)eSpdFld.KIHON_TNK_NUKI].Retu].Value = PI_HinStruct.HGEN_TNK_NUKI_KIHON;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYOU_TNK_NUKI].Dan, with_1.Fld[(int)eSpdFld.HOSYOU_TNK_NUKI].Retu].Value = PI_HinStruct.HGEN_TNK_NUKI_HOSYO;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HURIKIN_KIHON_TNK_NUKI].Dan, with_1.Fld[(int)eSpdFld.HURIKIN_KIHON_TNK_NUKI].Retu].Value = PI_HinStruct.HURI_TNK_NUKI_KIHON;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.MESSON_KIHON_TNK_NUKI].Dan, with_1.Fld[(int)eSpdFld.MESSON_KIHON_TNK_NUKI].Retu].Value = PI_HinStruct.MESSON_TNK_NUKI;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.ZAIKO_YOHI].Dan, with_1.Fld[(int)eSpdFld.ZAIKO_YOHI].Retu].Value = PI_HinStruct.ZAIKO_YOUHI;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SIIRE_TANPIN_FLAG].Dan, with_1.Fld[(int)eSpdFld.SIIRE_TANPIN_FLAG].Retu].Value = PI_HinStruct.TANPIN_FL;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.GENKA_SYUTOKU_HOHO].Dan, with_1.Fld[(int)eSpdFld.GENKA_SYUTOKU_HOHO].Retu].Value = (int)PI_HinStruct.GENKA_HOU;
                // The master cost price (tax excluded) is kept locally. It is used as the cost for
                // sales items and as the fallback when a moving-average price is zero.
                hgenTnkNuki = PI_HinStruct.HGEN_TNK_NUKI;
                // 【原】単価(抜)
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HGEN_TNK_NUKI].Dan, with_1.Fld[(int)eSpdFld.HGEN_TNK_NUKI].Retu].Value = hgenTnkNuki;
                // 最終仕入単価
                if (PI_HinStruct.GENKA_HOU == FKDef.genmGenkaHou.LastSir)
                {
                    // The last purchase price is looked up only for items whose cost method is
                    // LastSir. It is taken as of the cost reference date and the target's tax
                    // handling flag, and any message lands in msg.
                    FK08.FK08_GetLastSirTnk(PI_HinStruct.HIN_CD, m_Target.TAX_PROC_FL, m_KjnDate.GenkaKjnYmd, ref lastSirTnk, ref msg);
                }
                else
                    lastSirTnk = default;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.LAST_SIRETU].Dan, with_1.Fld[(int)eSpdFld.LAST_SIRETU].Retu].Value = lastSirTnk;
                // 倉庫移動平均単価
                if (PI_HinStruct.GENKA_HOU == FKDef.genmGenkaHou.SoukoMovingAvg && FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                {
                    // The moving-average price is computed only when the cost method asks for it
                    // and warehouse use is enabled. It uses the person-in-charge's warehouse
                    // m_Tanto.SOUKO_CD.
                    FK11.FK11_CalcSoukoAvgTnk(0, m_Tanto.SOUKO_CD, PI_HinStruct.HIN_CD, m_Target.TAX_PROC_FL, m_KjnDate.GenkaKjnYmd, ref soukoAvgTnk, ref msg);
                }
                else
                    soukoAvgTnk = default;
                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SOUKO_TNK_IDO_HEIKIN_TNK].Dan, with_1.Fld[(int)eSpdFld.SOUKO_TNK_IDO_HEIKIN_TNK].Retu].Value = soukoAvgTnk;
                // A slip type other than C10, C12 and C13 keeps the cleared values written above
                // and gets no prices, dates or day counts from this switch.
                switch (denkuCd ?? "")
                {
                    case "C10":
                        {
                            // The warehouse is filled only for stock-managed items (ZAIKO_YOUHI
                            // 1), and only when warehouse use is on. Otherwise the cells stay
                            // blank from the reset above.
                            if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari && PI_HinStruct.ZAIKO_YOUHI == 1)
                            {
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SOUKO_CD].Dan, with_1.Fld[(int)eSpdFld.SOUKO_CD].Retu].Value = Strings.Trim(m_Tanto.SOUKO_CD);
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SOUKO_NM].Dan, with_1.Fld[(int)eSpdFld.SOUKO_NM].Retu].Value = Strings.Trim(m_Tanto.SOUKO_RM);
                            }

                            // Classifications numbered 101 and above take the rental path. Rentals
                            // are handled first, then Messon, then every other classification as a
                            // sales item.
                            if ((int)hsb >= 101) // レンタル
                            {
                                // A rental line takes over the return date of the previous record.
                                // On the first record this is an empty string.
                                chakunouDt = prevChakunouDt;
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HENK_YMD].Dan, with_1.Fld[(int)eSpdFld.HENK_YMD].Retu].Value = chakunouDt;
                                // Delivery and return codes are both set to "1000", and their
                                // names are looked up in the delivery and return master arrays
                                // with that code.
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HAIT_CD].Dan, with_1.Fld[(int)eSpdFld.HAIT_CD].Retu].Value = "1000";
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HAIT_NM].Dan, with_1.Fld[(int)eSpdFld.HAIT_NM].Retu].Value = m_HaitKbn[FK07.FK07_GetHaiHenIdx(ref m_HaitKbn, "1000", 0)].HAIHEN_NM;
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HENK_CD].Dan, with_1.Fld[(int)eSpdFld.HENK_CD].Retu].Value = "1000";
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HENK_NM].Dan, with_1.Fld[(int)eSpdFld.HENK_NM].Retu].Value = m_HenkKbn[FK07.FK07_GetHaiHenIdx(ref m_HenkKbn, "1000", 0)].HAIHEN_NM;
                                // 予定日数
                                FK21.CalcYoteiNissu(hsb, txtStartYmd.Text, chakunouDt, ref tukiSu, ref nissu, ref nobeNissu, m_Toksk.SIME_YMD1);
                                // Month and day counts come from CalcYoteiNissu, which works from
                                // the start date, the return date, the customer's closing date and
                                // the classification. The total-day result is not written to the
                                // grid here.
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.TUKI_SU].Dan, with_1.Fld[(int)eSpdFld.TUKI_SU].Retu].Value = tukiSu;
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.NISSU].Dan, with_1.Fld[(int)eSpdFld.NISSU].Retu].Value = nissu;
                                // 保証日数
                                if (m_Toksk.HOSYO_SEIQ_FL != FKDef.genmHosyoSeiqFl.inValid)
                                {
                                    // Guarantee days are filled only when the customer's guarantee
                                    // billing flag is not inValid. Otherwise HOSYO_SU stays 0.
                                    switch (hsb)
                                    {
                                        case FKDef.genmHinSyuBnr.Rent_Higime:
                                            {
                                                hosyoSu = PI_HinStruct.HOSYO_NISSU;
                                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_SU].Dan, with_1.Fld[(int)eSpdFld.HOSYO_SU].Retu].Value = hosyoSu;
                                                break;
                                            }

                                        case FKDef.genmHinSyuBnr.Rent_TukigimeHiwariNew:
                                        case FKDef.genmHinSyuBnr.Rent_TukigimeKirikae:
                                            {
                                                // For monthly rentals the item's guarantee days are
                                                // copied only when they are at most 30 and not 28 or
                                                // 29: 15 and 30 are copied, while 28, 29 and 31
                                                // leave HOSYO_SU at 0.
                                                if (PI_HinStruct.HOSYO_NISSU <= 30m && PI_HinStruct.HOSYO_NISSU != 28m && PI_HinStruct.HOSYO_NISSU != 29m)
                                                {
                                                    hosyoSu = PI_HinStruct.HOSYO_NISSU;
                                                    spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_SU].Dan, with_1.Fld[(int)eSpdFld.HOSYO_SU].Retu].Value = hosyoSu;
                                                }

                                                break;
                                            }
                                    }
                                }

                                // For month-switch rentals, the daily price is fetched by asking
                                // for the item's Rent_Higime price. It is used below as a fallback
                                // when no monthly price exists.
                                if (hsb == FKDef.genmHinSyuBnr.Rent_TukigimeKirikae)
                                {
                                    srcTable = FK08.FK08GetUriTnk_SorceTable.None;
                                    FK08.GetUriTnk_Rental(m_FK08UriTnkArg, PI_HinStruct.HIN_CD, FKDef.genmHinSyuBnr.Rent_Higime, ref hiTanka, ref srcTable, false);
                                }
                                else
                                    hiTanka = default;
                                // Cost unit price follows the billing style: Rent_Ikkatu uses the
                                // lump-sum cost, Rent_HigimeIkkatu and Rent_Higime use the daily
                                // cost, and every other rental classification uses the monthly
                                // cost.
                                switch (hsb)
                                {
                                    case FKDef.genmHinSyuBnr.Rent_Ikkatu:
                                        {
                                            genTanka = PI_HinStruct.HGEN_TNK_NUKI_RENT;
                                            break;
                                        }

                                    case FKDef.genmHinSyuBnr.Rent_HigimeIkkatu:
                                    case FKDef.genmHinSyuBnr.Rent_Higime:
                                        {
                                            genTanka = PI_HinStruct.HGEN_TNK_NUKI_HI;
                                            break;
                                        }

                                    default:
                                        {
                                            genTanka = PI_HinStruct.HGEN_TNK_NUKI_TUKI;
                                            break;
                                        }
                                }

                                srcTable = FK08.FK08GetUriTnk_SorceTable.None;
                                // The selling price is looked up with the row's own classification
                                // hsb, so a month-switch item gets its monthly price here.
                                FK08.GetUriTnk_Rental(m_FK08UriTnkArg, PI_HinStruct.HIN_CD, hsb, ref tanka, ref srcTable, false);
                                kihonGenTanka = PI_HinStruct.HGEN_TNK_NUKI_KIHON;
                                srcTable = FK08.FK08GetUriTnk_SorceTable.None;
                                // Basic price and guarantee price are both looked up under the
                                // Hosyo classification. They differ only in the final argument:
                                // true here, false for the guarantee price.
                                FK08.GetUriTnk_Rental(m_FK08UriTnkArg, PI_HinStruct.HIN_CD, FKDef.genmHinSyuBnr.Hosyo, ref kihonTanka, ref srcTable, true);
                                if (PI_HinStruct.HOSYO_TYPE_FL == FKDef.genmHosyoTypeFl.TeiGaku)
                                {
                                    hosyoGenTanka = PI_HinStruct.HGEN_TNK_NUKI_HOSYO;
                                    srcTable = FK08.FK08GetUriTnk_SorceTable.None;
                                    // A guarantee price and guarantee cost are set only for
                                    // fixed-amount guarantees (TeiGaku). For other guarantee types
                                    // they stay 0.
                                    FK08.GetUriTnk_Rental(m_FK08UriTnkArg, PI_HinStruct.HIN_CD, FKDef.genmHinSyuBnr.Hosyo, ref hosyoTanka, ref srcTable, false);
                                }

                                // The guarantee tax code, name and rate are filled for every
                                // rental line, whatever the guarantee type.
                                kazeiCdHosyo = PI_HinStruct.KAZEI_URICD_HOSYO.Trim();
                                // 消費税(保証)コード
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KAZEI_URICD_HOSYO].Dan, with_1.Fld[(int)eSpdFld.KAZEI_URICD_HOSYO].Retu].Value = kazeiCdHosyo;
                                // 消費税(保証)名称
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KAZEI_URINM_HOSYO].Dan, with_1.Fld[(int)eSpdFld.KAZEI_URINM_HOSYO].Retu].Value = m_KazeiUri[FK07.FK07_GetKazeiIdx(ref m_KazeiUri, kazeiCdHosyo)].KAZEI_RM;
                                // 消費税(保証)率
                                zeirituHosyo = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, kazeiCdHosyo, m_KjnDate.TaxKjnYmd);
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KAZEI_URIRITU_HOSYO].Dan, with_1.Fld[(int)eSpdFld.KAZEI_URIRITU_HOSYO].Retu].Value = zeirituHosyo;
                            }
                            else if (hsb == FKDef.genmHinSyuBnr.Messon)
                            {
                                // Loss items carry no cost. Their selling price is the item's loss
                                // unit price (tax excluded).
                                genTanka = default;
                                tanka = PI_HinStruct.MESSON_TNK_NUKI;
                            }
                            else
                            {
                                // Sales items get delivery code "1000" but no return code, because
                                // HENK_CD and HENK_NM stay blank from the reset.
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HAIT_CD].Dan, with_1.Fld[(int)eSpdFld.HAIT_CD].Retu].Value = "1000";
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HAIT_NM].Dan, with_1.Fld[(int)eSpdFld.HAIT_NM].Retu].Value = m_HaitKbn[FK07.FK07_GetHaiHenIdx(ref m_HaitKbn, "1000", 0)].HAIHEN_NM;
                                switch (PI_HinStruct.GENKA_HOU)
                                {
                                    case FKDef.genmGenkaHou.LastSir:
                                        {
                                            genTanka = lastSirTnk;
                                            break;
                                        }

                                    // With warehouse use off, soukoAvgTnk is still 0, so a
                                    // SoukoMovingAvg item falls back to the master cost price. The
                                    // same fallback applies when the average itself is 0.
                                    case FKDef.genmGenkaHou.SoukoMovingAvg:
                                        {
                                            genTanka = soukoAvgTnk;
                                            if (genTanka == 0m)
                                                genTanka = hgenTnkNuki;
                                            break;
                                        }

                                    default:
                                        {
                                            genTanka = hgenTnkNuki;
                                            break;
                                        }
                                }

                                srcTable = FK08.FK08GetUriTnk_SorceTable.None;
                                // Sales items take their selling price from GetUriTnk_Hanbai.
                                // Basic and guarantee prices stay 0 on this path.
                                FK08.GetUriTnk_Hanbai(m_FK08UriTnkArg, PI_HinStruct.HIN_CD, ref tanka, ref srcTable);
                            }

                            // Every price is forced to the slip type's sign: a looked-up -200 or
                            // 200 becomes -200 when TANKA_FUGO is -1.
                            hiTanka = System.Math.Abs(hiTanka) * m_DenkuMit[denkuIdx].TANKA_FUGO;
                            spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HI_TANKA].Dan, with_1.Fld[(int)eSpdFld.HI_TANKA].Retu].Value = hiTanka;
                            genTanka = System.Math.Abs(genTanka) * m_DenkuMit[denkuIdx].TANKA_FUGO;
                            spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.GEN_TANKA].Dan, with_1.Fld[(int)eSpdFld.GEN_TANKA].Retu].Value = genTanka;
                            tanka = System.Math.Abs(tanka) * m_DenkuMit[denkuIdx].TANKA_FUGO;
                            // When a month-switch rental has no monthly price, the price is
                            // derived from the daily price: with a daily price of 500 and a
                            // switch-day setting of 30, it becomes 15000. Because hiTanka is
                            // already signed, the result keeps the slip-type sign.
                            if (hsb == FKDef.genmHinSyuBnr.Rent_TukigimeKirikae && tanka == 0m)
                                tanka = hiTanka * FK01.gunyTUKI_KIRIKAE_NISSU;
                            spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.TANKA].Dan, with_1.Fld[(int)eSpdFld.TANKA].Retu].Value = tanka;
                            kihonGenTanka = System.Math.Abs(kihonGenTanka) * m_DenkuMit[denkuIdx].TANKA_FUGO;
                            spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KIHON_GEN_TANKA].Dan, with_1.Fld[(int)eSpdFld.KIHON_GEN_TANKA].Retu].Value = kihonGenTanka;
                            kihonTanka = System.Math.Abs(kihonTanka) * m_DenkuMit[denkuIdx].TANKA_FUGO;
                            spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.KIHON_TANKA].Dan, with_1.Fld[(int)eSpdFld.KIHON_TANKA].Retu].Value = kihonTanka;
                            // Guarantee cells are written only for fixed-amount guarantees,
                            // matching the lookups above. Otherwise they keep the zeros from the
                            // reset.
                            if (PI_HinStruct.HOSYO_TYPE_FL == FKDef.genmHosyoTypeFl.TeiGaku)
                            {
                                hosyoGenTanka = System.Math.Abs(hosyoGenTanka) * m_DenkuMit[denkuIdx].TANKA_FUGO;
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_GEN_TANKA].Dan, with_1.Fld[(int)eSpdFld.HOSYO_GEN_TANKA].Retu].Value = hosyoGenTanka;
                                hosyoTanka = System.Math.Abs(hosyoTanka) * m_DenkuMit[denkuIdx].TANKA_FUGO;
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HOSYO_TANKA].Dan, with_1.Fld[(int)eSpdFld.HOSYO_TANKA].Retu].Value = hosyoTanka;
                            }

                            break;
                        }

                    // C12 sets no unit prices, so its price and amount cells keep the zeros
                    // written above. What it sets are the warehouse, the kind and the day count.
                    case "C12":
                        {
                            if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari && PI_HinStruct.ZAIKO_YOUHI == 1)
                            {
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SOUKO_CD].Dan, with_1.Fld[(int)eSpdFld.SOUKO_CD].Retu].Value = Strings.Trim(m_Tanto.SOUKO_CD);
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SOUKO_NM].Dan, with_1.Fld[(int)eSpdFld.SOUKO_NM].Retu].Value = Strings.Trim(m_Tanto.SOUKO_RM);
                            }

                            // A rental kind on a C12 line is replaced by the default kind
                            // C_TORIHIKI_CD_DEF. hsb is reloaded from that entry, so later checks
                            // see the replacement classification.
                            if ((int)hsb >= 101) // レンタル
                            {
                                hinSyuCd = C_TORIHIKI_CD_DEF;
                                hinsyuIdx = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, hinSyuCd);
                                hsb = m_Hinsyu[hinsyuIdx].HIN_SYU_BNR;
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HIN_SYU_CD].Dan, with_1.Fld[(int)eSpdFld.HIN_SYU_CD].Retu].Value = hinSyuCd;
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HIN_SYU_NM].Dan, with_1.Fld[(int)eSpdFld.HIN_SYU_NM].Retu].Value = m_Hinsyu[hinsyuIdx].HIN_SYU_RM;
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HIN_SYU_BNR].Dan, with_1.Fld[(int)eSpdFld.HIN_SYU_BNR].Retu].Value = (int)hsb;
                            }

                            // Days are counted from the start date to the previous record's return
                            // date. On the first record the return date is empty, so the result
                            // depends on how CalcNobeNissu treats an empty date.
                            FK21.CalcNobeNissu(txtStartYmd.Text, prevChakunouDt, ref nobeNissu, 0m, 0m);
                            nissu = nobeNissu;
                            spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.NISSU].Dan, with_1.Fld[(int)eSpdFld.NISSU].Retu].Value = nissu;
                            // C12 lines carry no supplier, so the supplier copied from the item
                            // earlier is cleared.
                            spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SIRSK_CD].Dan, with_1.Fld[(int)eSpdFld.SIRSK_CD].Retu].Value = string.Empty;
                            spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.SIRSK_NM].Dan, with_1.Fld[(int)eSpdFld.SIRSK_NM].Retu].Value = string.Empty;
                            break;
                        }

                    // C13 only swaps a rental kind for the default kind. It sets no warehouse, day
                    // count or price.
                    case "C13":
                        {
                            if ((int)hsb >= 101) // レンタル
                            {
                                hinSyuCd = C_TORIHIKI_CD_DEF;
                                hinsyuIdx = FK07.FK07_GetHinsyuIdx(ref m_Hinsyu, hinSyuCd);
                                hsb = m_Hinsyu[hinsyuIdx].HIN_SYU_BNR;
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HIN_SYU_CD].Dan, with_1.Fld[(int)eSpdFld.HIN_SYU_CD].Retu].Value = hinSyuCd;
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HIN_SYU_NM].Dan, with_1.Fld[(int)eSpdFld.HIN_SYU_NM].Retu].Value = m_Hinsyu[hinsyuIdx].HIN_SYU_RM;
                                spd1_Main.Cells[PI_FirstRow + with_1.Fld[(int)eSpdFld.HIN_SYU_BNR].Dan, with_1.Fld[(int)eSpdFld.HIN_SYU_BNR].Retu].Value = (int)hsb;
                            }

                            break;
                        }
                }

                // 単価設定
                SpdInput_On_GenTanka(PI_FirstRow, false);
                // Together with the call just above, these handlers receive only the row index, so
                // they work from the unit prices now in the cells. They must run after the switch
                // has written those prices.
                SpdInput_On_Tanka(PI_FirstRow, false);
                SpdInput_On_KihonGenTanka(PI_FirstRow, false);
                SpdInput_On_KihonTanka(PI_FirstRow, false);
                // The guarantee handlers run only for fixed-amount guarantees, matching the cells
                // filled above.
                if (PI_HinStruct.HOSYO_TYPE_FL == FKDef.genmHosyoTypeFl.TeiGaku)
                {
                    SpdInput_On_HosyoGenTanka(PI_FirstRow, false);
                    SpdInput_On_HosyoTanka(PI_FirstRow, false);
                }

                // セル状態の設定
                SpdSetCellState_OneLine(PI_FirstRow);
                // The new-record step runs only when adding rows is permitted and this record is
                // the last in the grid: with DanSuu 2 and RowCount 10, that means PI_FirstRow 8.
                if (m_GamenKyoka.RowAdd && PI_FirstRow == spd1_Main.RowCount - m_SpdInfo.DanSuu)
                {
                    // 行削除権限がないなら新規行の1セル目もロック
                    if (m_GamenKyoka.RowDel)
                    {
                        ref var with_2 = ref m_SpdInfo;
                        // With delete permission, the display-number cell of the filled record is
                        // unlocked and made editable. Without it, the state set by
                        // SpdSetCellState_OneLine is kept.
                        spd1_Main.Cells[PI_FirstRow + with_2.Fld[(int)eSpdFld.DSP_NO].Dan, with_2.Fld[(int)eSpdFld.DSP_NO].Retu].Locked = false;
                        sheet = spd1_Main;
                        SpdComm.SetCellState_Editable(ref sheet, PI_FirstRow + with_2.Fld[(int)eSpdFld.DSP_NO].Dan, with_2.Fld[(int)eSpdFld.DSP_NO].Retu, true);
                    }

                    // 新規行を作成
                    SpdAddNewRow(spd1_Main.RowCount);
                    // A blank record is appended at the current end of the sheet, and the display
                    // numbers are then reassigned.
                    SpdReNumber();
                }

                // 合計欄
                if (PI_RefreshTotal)
                {
                    // Totals are recalculated only when requested. This lets a caller filling many
                    // records skip the refresh and do it once.
                    RefreshTotal(PI_FirstRow);
                }
            }
            catch (Exception ex)
            {
                // The frame is created inside this method, so its reflected type and name identify
                // this form and method in the message. The exception text replaces any message
                // collected before the failure.
                var st = new StackTrace(new StackFrame(true));
                msg = ex.Message + Constants.vbCrLf + Constants.vbCrLf + st.GetFrame(0).GetMethod().ReflectedType.ToString() + Constants.vbCrLf + st.GetFrame(0).GetMethod().Name;
            }
            finally
            {
                // Runs on both success and failure: a helper message or the exception text is
                // shown as a warning titled with the screen name, and nothing is shown when msg is
                // empty.
                if ((msg ?? "") != (string.Empty))
                    MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
    }
}

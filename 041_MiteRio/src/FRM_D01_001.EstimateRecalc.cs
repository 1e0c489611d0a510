/*
 * Helpers on the estimate form that rebuild an estimate's data when its customer or tax handling
 * changes or when it is copied. They copy customer and staff details into the header, recalculate
 * or re-tax the body lines, take out the consumption tax lines, read stock figures for a warehouse
 * and item, show an estimate-number lookup grid and load a customer record. They share form state:
 * m_MitNew holds the header and its Bd line list, m_Toksk holds the customer that GetTokskStruct
 * loads and the other methods read, and MDL_Main.g_TotalByZeirit collects per-rate totals. Each
 * method returns 0 on success and -255 on failure, with the message either returned in PO_ErrMsg
 * or shown in a message box.
 */
using FK02 = MiteRio.FK02;
using FK01 = MiteRio.FK01;
using FK11 = MiteRio.FK11;
using FK05 = MiteRio.FK05;
using FK08 = MiteRio.FK08;
using FK21 = MiteRio.FK21;
using FK22 = MiteRio.FK22;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        /// <summary>
        /// Copies the customer's codes, names, rounding flags and counter from m_Toksk into the
        /// header, then picks the staff code, looks that staff member up and copies their
        /// department and business-unit fields.
        /// </summary>
        private int ReplaceHdFields_ForTokskChanging(ref string PO_ErrMsg)
        {
            int functionReturnValue = -255;
            try
            {
                // The ref local means every assignment below writes into m_MitNew itself, not into
                // a copy that would have to be stored back.
                ref var hd = ref m_MitNew;
                hd.TOKSK_CD = m_Toksk.CD.Trim();
                hd.TOKSK_NM1 = m_Toksk.NM1.Trim();
                hd.TOKSK_NM2 = m_Toksk.NM2.Trim();
                hd.TOKSK_RM = m_Toksk.RM.Trim();
                hd.M32_CNTER = m_Toksk.CNTER;
                hd.M32_TAN_CD = m_Toksk.EIG_TNT_CD.Trim();
                hd.M32_KNG_HSU_FL = m_Toksk.KNG_HSU_FL;
                hd.M32_TAX_HSU_FL = m_Toksk.TAX_HSU_FL;
                // In Login mode the header staff is the person who is signed in; in any other mode
                // it is the customer's assigned sales staff (EIG_TNT_CD).
                if ((FKDef.genmInpTanKbn)FK01.gunyINP_TAN_KBN == FKDef.genmInpTanKbn.Login)
                {
                    hd.TAN_CD = FK01.gstrInpMan;
                }
                else
                {
                    hd.TAN_CD = Strings.Trim(m_Toksk.EIG_TNT_CD);
                }
                // On a failed lookup this returns -255 without setting PO_ErrMsg, and the customer
                // fields written above stay in the header.
                if (FK02.FK02_Search_Tanto(hd.TAN_CD, false, FK02.FK02Siyokbn.SiyoAll, "", "") < 0)
                    return functionReturnValue;
                // FK02_Search_Tanto leaves its result in the shared FK02.gusrFK02_Tanto, so this
                // copy has to come right after the search succeeds.
                m_Tanto = FK02.gusrFK02_Tanto;
                hd.TAN_RM = m_Tanto.TAN_RM;
                hd.BUKA_CD = m_Tanto.BUKA_CD;
                hd.JIGYOU_CD = m_Tanto.JIGYOU_CD;
                hd.JIGYOU_RM = m_Tanto.JIGYOU_RM;

                // The site code and TOKSK_TNO are blanked, not carried over. TELNO and GOTANTOU
                // are refilled from the customer.
                hd.GENBA_CD = "";
                hd.TELNO = m_Toksk.TELNO.Trim();
                hd.GOTANTOU = m_Toksk.GOTANTOU.Trim();
                hd.TOKSK_TNO = "";
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception e = ex;
                // Frame 0 of a stack trace taken here is this method, so the message ends with
                // this class and method name under the exception text.
                StackFrame st = new StackTrace().GetFrame(0);
                PO_ErrMsg = e.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Rebuilds every body line for a new tax handling or customer. Managed fields are reset,
        /// C10/C12/C13 lines get new rates, amounts, costs and taxes, and tax lines (LINE_NO at or
        /// above FK01.gunyTAX_LAST_LINE_NO) are removed. Normal lines are added into
        /// MDL_Main.g_TotalByZeirit, which this method never clears, so anything already in it
        /// counts too. FK22_CalcDenpyoZei then works out the slip tax from those totals.
        /// </summary>
        private int ReCalcKinFields_ForTaxProcFlChanging(ref string PO_ErrMsg)
        {
            int functionReturnValue = -255;
            CLS_D01_Mit.gtypMitBd bd = new CLS_D01_Mit.gtypMitBd();

            // Row indices go in ascending order as the loop finds them. The removal step after the
            // loop depends on that order.
            var taxRowList = new List<int>();
            try
            {
                PO_ErrMsg = "";
                // 管理項目をクリア & 消費税行かどうか判別
                for (int row = 0, loopTo = m_MitNew.Bd.Count - 1; row <= loopTo; row++)
                {
                    // bd is a working copy of the row. Nothing changed here counts until it is
                    // stored back at the end of the loop body.
                    bd = m_MitNew.Bd[row];
                    // The sequence, the three dates, INPMAN and CNTER are reset on every row, tax
                    // rows included, so the rebuilt lines carry none of the saved record's values.
                    bd.MMEI_SEQ = 0;
                    bd.TRK_YMD = "";
                    bd.MNT_YMD = "";
                    bd.CHG_YMD = "";
                    bd.INPMAN = "";
                    bd.CNTER = -1;

                    // A tax row is only recorded here. Its index is used after the loop, and it
                    // skips all recalculation.
                    if (bd.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO)
                    {
                        taxRowList.Add(row);
                    }
                    else
                    {
                        // Only DENKU_CD C10, C12 and C13 are recalculated and totalled. Rows with
                        // any other code, or a null code, are only reset and written back.
                        switch (bd.DENKU_CD ?? "")
                        {
                            case "C10":
                            case "C12":
                            case "C13":
                                {
                                    // 課税区分切り替え時と得意先切り替え時は、主に課税区分に関連する項目を画面cufにする必要があるが
                                    //  「代替税率更新」通知結果によって消費税率は更新され得るので、課税区分から新しい代替税率を引っ張ってくる
                                    bd.ZEIRIT = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, bd.KAZEI_CD, m_KjnDate.TaxKjnYmd);
                                    // The basic line always takes the main line's rate, while the
                                    // guarantee line looks its rate up from its own KAZEI_CD with
                                    // the same tax date.
                                    bd.KihonLine.ZEIRIT = bd.ZEIRIT;
                                    bd.HosyoLine.ZEIRIT = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, bd.HosyoLine.KAZEI_CD, m_KjnDate.TaxKjnYmd);

                                    //日数を再計算
                                    decimal YmdTmp = default;

                                    // YmdTmp starts at 0 and is filled with the elapsed day count
                                    // from the header START_YMD to the line's HENK_YMD. The sales
                                    // and cost amount calls then use it.
                                    FK21.CalcNobeNissu(m_MitNew.START_YMD, bd.HENK_YMD, ref YmdTmp, bd.TUKISU, bd.NISSU);
                                    // ErrDisp goes by ref into each FK22 call, so it is set again
                                    // before every call in case the previous one changed it.
                                    string ErrDisp = "エラー表示する";
                                    FK22.FK22_AutoCalc_Kin_Jyu(bd.DENKU_CD, bd.HIN_SYU_BNR, bd.SUR, bd.TANKA, bd.TANKA_HIWARI, bd.TUKISU, bd.NISSU, YmdTmp, bd.HOSYO_NISSU, m_Toksk.KNG_HSU_FL, ref bd.KIN, ref ErrDisp);
                                    ErrDisp = "エラー表示する";
                                    FK22.FK22_AutoCalc_LineZei(bd.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, bd.ZEIRIT, ref bd.ZEIOFF, ref bd.ZEI, ref ErrDisp);
                                    // The tax check here reads m_MitNew.TAX_PROC_FL, while the
                                    // FK22 tax calls read m_Target.TAX_PROC_FL. Under GyoSoto,
                                    // IKKATUZEI mirrors the line tax; otherwise it is zeroed.
                                    if (m_MitNew.TAX_PROC_FL == FKDef.genmTaxProcFl.GyoSoto)
                                        bd.IKKATUZEI = bd.ZEI;
                                    else
                                        bd.IKKATUZEI = 0.0m;

                                    //通常行：原価、原価消費税
                                    ErrDisp = "エラー表示する";
                                    FK22.FK22_AutoCalc_Genka(bd.DENKU_CD, bd.HIN_SYU_BNR, bd.SUR, bd.GENTANKA, bd.TUKISU, bd.NISSU, YmdTmp, bd.HOSYO_NISSU, ref bd.GENKA, ref ErrDisp);
                                    ErrDisp = "エラー表示する";
                                    FK22.FK22_AutoCalc_LineZei(bd.GENKA, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, bd.ZEIRIT, ref bd.GEN_ZEIOFF, ref bd.GEN_ZEI, ref ErrDisp);


                                    //基本行
                                    if (bd.KihonLine.ExistLine)
                                    {
                                        ErrDisp = "エラー表示する";
                                        // The basic line's sales amount uses the customer's
                                        // rounding flag (KNG_HSU_FL), while its cost below always
                                        // uses Hasu_Ch.
                                        FK22.FK22_AutoCalc_KihonKin(bd.DENKU_CD, bd.HIN_SYU_BNR, bd.SUR, bd.KihonLine.TANKA, m_Toksk.KNG_HSU_FL, ref bd.KihonLine.KIN, ref ErrDisp);
                                        ErrDisp = "エラー表示する";
                                        FK22.FK22_AutoCalc_LineZei(bd.KihonLine.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, bd.KihonLine.ZEIRIT, ref bd.KihonLine.ZEIOFF, ref bd.KihonLine.ZEI, ref ErrDisp);
                                        ErrDisp = "エラー表示する";
                                        FK22.FK22_AutoCalc_KihonKin(bd.DENKU_CD, bd.HIN_SYU_BNR, bd.SUR, bd.KihonLine.GENTANKA, FKDef.genmKngHsuFl.Hasu_Ch, ref bd.KihonLine.GENKA, ref ErrDisp);
                                        ErrDisp = "エラー表示する";
                                        FK22.FK22_AutoCalc_LineZei(bd.KihonLine.GENKA, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, bd.KihonLine.ZEIRIT, ref bd.KihonLine.GEN_ZEIOFF, ref bd.KihonLine.GEN_ZEI, ref ErrDisp);
                                    }

                                    //保証行
                                    if (bd.HosyoLine.ExistLine)
                                    {
                                        // A TeiGaku guarantee is priced from its own unit price
                                        // times months and days. Otherwise Hin_HOSYO_RITU is
                                        // applied to the main line's KIN and GENKA, so those must
                                        // be recalculated above before this branch runs.
                                        if (bd.Hin_HOSYO_TYPE_FL == FKDef.genmHosyoTypeFl.TeiGaku)
                                        {
                                            // 定額
                                            ErrDisp = "エラー表示する";
                                            FK22.FK22_AutoCalc_HosyoKin(bd.DENKU_CD, bd.HIN_SYU_BNR, bd.SUR, bd.HosyoLine.TANKA, bd.TUKISU, bd.NISSU, m_Toksk.KNG_HSU_FL, ref bd.HosyoLine.KIN, ref ErrDisp);
                                            ErrDisp = "エラー表示する";
                                            FK22.FK22_AutoCalc_HosyoKin(bd.DENKU_CD, bd.HIN_SYU_BNR, bd.SUR, bd.HosyoLine.GENTANKA, bd.TUKISU, bd.NISSU, FKDef.genmKngHsuFl.Hasu_Ch, ref bd.HosyoLine.GENKA, ref ErrDisp);
                                        }
                                        else
                                        {
                                            // 定率
                                            ErrDisp = "エラー表示する";
                                            FK22.FK22_AutoCalc_HosyoKin(bd.DENKU_CD, bd.HIN_SYU_BNR, bd.KIN, bd.Hin_HOSYO_RITU, m_Toksk.KNG_HSU_FL, ref bd.HosyoLine.KIN, ref ErrDisp);
                                            ErrDisp = "エラー表示する";
                                            FK22.FK22_AutoCalc_HosyoKin(bd.DENKU_CD, bd.HIN_SYU_BNR, bd.GENKA, bd.Hin_HOSYO_RITU, FKDef.genmKngHsuFl.Hasu_Ch, ref bd.HosyoLine.GENKA, ref ErrDisp);
                                        }

                                        ErrDisp = "エラー表示する";
                                        // Guarantee sales and cost tax both use the guarantee
                                        // line's own rate set earlier, not the main line's rate.
                                        FK22.FK22_AutoCalc_LineZei(bd.HosyoLine.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, bd.HosyoLine.ZEIRIT, ref bd.HosyoLine.ZEIOFF, ref bd.HosyoLine.ZEI, ref ErrDisp);
                                        ErrDisp = "エラー表示する";
                                        FK22.FK22_AutoCalc_LineZei(bd.HosyoLine.GENKA, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, bd.HosyoLine.ZEIRIT, ref bd.HosyoLine.GEN_ZEIOFF, ref bd.HosyoLine.GEN_ZEI, ref ErrDisp);
                                    }

                                    //--標準原価（定価 or 売上単価）
                                    bd.GenTnk_Standard = bd.Hin_HGEN_TNK_NUKI;
                                    // Any nonzero result from the last-purchase-price lookup
                                    // returns -255 with FK08's message. The current row is not
                                    // written back, earlier rows stay rebuilt, and no tax rows are
                                    // removed.
                                    if (bd.Hin_GENKA_HOU == FKDef.genmGenkaHou.LastSir)
                                    {
                                        if (FK08.FK08_GetLastSirTnk(bd.HIN_CD, m_Target.TAX_PROC_FL, m_KjnDate.GenkaKjnYmd, ref bd.GenTnk_LastSir, ref PO_ErrMsg) != 0)
                                            return functionReturnValue;
                                    }
                                    else
                                    {
                                        bd.GenTnk_LastSir = 0;
                                    }
                                    // The warehouse moving average is fetched only when the item
                                    // uses that costing method and warehouse use is enabled;
                                    // otherwise it is zeroed. Only a -255 result ends the method,
                                    // so other negative codes let the loop continue.
                                    if (bd.Hin_GENKA_HOU == FKDef.genmGenkaHou.SoukoMovingAvg && FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                                    {
                                        if (FK11.FK11_CalcSoukoAvgTnk(0, bd.SOUKO_CD, bd.HIN_CD, m_Target.TAX_PROC_FL, m_KjnDate.GenkaKjnYmd, ref bd.GenTnk_SoukoAvg, ref PO_ErrMsg) == -255)
                                            return functionReturnValue;
                                    }
                                    else
                                    {
                                        bd.GenTnk_SoukoAvg = 0;
                                    }

                                    //合計集計：通常行、基本行、保証行
                                    if ((int)bd.LOSS_FL == (int)FKDef.genmLossFl.Nrm)
                                    {
                                        // 通常行
                                        FK22.FK22_AddToTotalByZeirit(ref MDL_Main.g_TotalByZeirit, bd.KAZEI_CD, bd.KAZEI_RM, bd.ZEIRIT, bd.KIN, bd.ZEIOFF, bd.ZEI);

                                        // 基本行
                                        if (bd.KihonLine.ExistLine)
                                            FK22.FK22_AddToTotalByZeirit(ref MDL_Main.g_TotalByZeirit, bd.KihonLine.KAZEI_CD, bd.KihonLine.KAZEI_RM, bd.KihonLine.ZEIRIT, bd.KihonLine.KIN, bd.KihonLine.ZEIOFF, bd.KihonLine.ZEI);
                                        // 保証行
                                        if (bd.HosyoLine.ExistLine)
                                            FK22.FK22_AddToTotalByZeirit(ref MDL_Main.g_TotalByZeirit, bd.HosyoLine.KAZEI_CD, bd.HosyoLine.KAZEI_RM, bd.HosyoLine.ZEIRIT, bd.HosyoLine.KIN, bd.HosyoLine.ZEIOFF, bd.HosyoLine.ZEI);
                                    }
                                    break;
                                }
                        }
                    }

                    // Every row is stored back, tax rows too, and row positions have not changed
                    // yet because removal waits until after the loop.
                    m_MitNew.Bd[row] = bd;
                }  // For

                // 消費税行を削除
                if (taxRowList.Count > 0)
                {
                    // Removing from the highest index down keeps the remaining indices valid. For
                    // tax rows at 5 and 6, removing 6 first leaves row 5 where it was, but
                    // removing 5 first would shift the old row 6 into index 5 and skip it.
                    for (int ix = taxRowList.Count - 1; ix >= 0; ix += -1)
                        m_MitNew.Bd.RemoveAt(taxRowList[ix]);
                }

                // ５．見積り額集計
                FK22.FK22_CalcDenpyoZei(m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, ref MDL_Main.g_TotalByZeirit, false);
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception e = ex;
                StackFrame st = new StackTrace().GetFrame(0);
                PO_ErrMsg = e.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Prepares a copied estimate without recalculating amounts. It resets managed fields,
        /// refreshes cost reference prices and recomputes the main line's tax from the stored
        /// amount and rate. It adds normal lines into MDL_Main.g_TotalByZeirit and moves tax lines
        /// out of the body into m_TaxLineOldData. PO_ExistTaxLine reports whether any tax line was
        /// found.
        /// </summary>
        private int PullOutTaxInfoFromBdList_ForCopyAdd(ref bool PO_ExistTaxLine, ref string PO_ErrMsg)
        {
            int functionReturnValue = -255;
            CLS_D01_Mit.gtypMitBd bd = new CLS_D01_Mit.gtypMitBd();

            var taxRowList = new List<int>();
            try
            {
                // Both outputs are reset first, so a caller sees false and an empty message unless
                // the steps below change them.
                PO_ExistTaxLine = false;
                PO_ErrMsg = "";
                // 管理項目をクリア & 消費税行かどうか判別
                for (int row = 0, loopTo = m_MitNew.Bd.Count - 1; row <= loopTo; row++)
                {
                    bd = m_MitNew.Bd[row];
                    bd.MMEI_SEQ = 0;
                    bd.TRK_YMD = "";
                    bd.MNT_YMD = "";
                    bd.CHG_YMD = "";
                    bd.INPMAN = "";
                    bd.CNTER = -1;

                    // The same LINE_NO limit as the recalculation above marks tax rows. Their
                    // indices are stored ascending for the reverse walk at the end.
                    if (bd.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO)
                    {
                        taxRowList.Add(row);
                    }
                    else
                    {
                        switch (bd.DENKU_CD ?? "")
                        {
                            case "C10":
                            case "C12":
                            case "C13":
                                {
                                    //通常行：標準原価（定価 or 売上単価）
                                    bd.GenTnk_Standard = bd.Hin_HGEN_TNK_NUKI;
                                    // Failure handling matches the recalculation above: an FK08
                                    // error returns -255 with its message, and only a -255 from
                                    // FK11 ends the method.
                                    if (bd.Hin_GENKA_HOU == FKDef.genmGenkaHou.LastSir)
                                    {
                                        if (FK08.FK08_GetLastSirTnk(bd.HIN_CD, m_Target.TAX_PROC_FL, m_KjnDate.GenkaKjnYmd, ref bd.GenTnk_LastSir, ref PO_ErrMsg) != 0)
                                            return functionReturnValue;
                                    }
                                    else
                                    {
                                        bd.GenTnk_LastSir = 0;
                                    }
                                    if (bd.Hin_GENKA_HOU == FKDef.genmGenkaHou.SoukoMovingAvg && FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                                    {
                                        if (FK11.FK11_CalcSoukoAvgTnk(0, bd.SOUKO_CD, bd.HIN_CD, m_Target.TAX_PROC_FL, m_KjnDate.GenkaKjnYmd, ref bd.GenTnk_SoukoAvg, ref PO_ErrMsg) == -255)
                                            return functionReturnValue;
                                    }
                                    else
                                    {
                                        bd.GenTnk_SoukoAvg = 0;
                                    }

                                    //合計集計：通常行、基本行、保証行
                                    string ErrDisp = "エラー表示する";
                                    // Only the main line's tax is recomputed here, from its stored
                                    // KIN and ZEIRIT. The basic and guarantee lines go into the
                                    // totals with the tax values they already hold.
                                    FK22.FK22_AutoCalc_LineZei(bd.KIN, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, bd.ZEIRIT, ref bd.ZEIOFF, ref bd.ZEI, ref ErrDisp);

                                    if ((int)bd.LOSS_FL == (int)FKDef.genmLossFl.Nrm)
                                    {
                                        // 通常行
                                        FK22.FK22_AddToTotalByZeirit(ref MDL_Main.g_TotalByZeirit, bd.KAZEI_CD, bd.KAZEI_RM, bd.ZEIRIT, bd.KIN, bd.ZEIOFF, bd.ZEI);

                                        // 基本行
                                        if (bd.KihonLine.ExistLine)
                                            FK22.FK22_AddToTotalByZeirit(ref MDL_Main.g_TotalByZeirit, bd.KihonLine.KAZEI_CD, bd.KihonLine.KAZEI_RM, bd.KihonLine.ZEIRIT, bd.KihonLine.KIN, bd.KihonLine.ZEIOFF, bd.KihonLine.ZEI);
                                        // 保証行
                                        if (bd.HosyoLine.ExistLine)
                                            FK22.FK22_AddToTotalByZeirit(ref MDL_Main.g_TotalByZeirit, bd.HosyoLine.KAZEI_CD, bd.HosyoLine.KAZEI_RM, bd.HosyoLine.ZEIRIT, bd.HosyoLine.KIN, bd.HosyoLine.ZEIOFF, bd.HosyoLine.ZEI);
                                    }
                                    break;
                                }
                        }
                    }

                    // Tax rows are written back before they are taken out, so the copies kept in
                    // m_TaxLineOldData also have their managed fields reset.
                    m_MitNew.Bd[row] = bd;
                }  // For

                // 消費税行抜き出し
                if (taxRowList.Count > 0)
                {
                    // The flag is set before the rows are moved, so it stays true even if moving
                    // them throws.
                    PO_ExistTaxLine = true;  // !! 戻り値 !!
                    // The walk runs from the highest index down, so m_TaxLineOldData receives the
                    // tax rows last-first. For rows at 7 and 8 it gets row 8, then row 7, and the
                    // list is added to without being cleared.
                    for (int ix = taxRowList.Count - 1; ix >= 0; ix += -1)
                    {
                        CLS_D01_Mit.gtypMitBd bdTmp = new CLS_D01_Mit.gtypMitBd();
                        bdTmp = m_MitNew.Bd[taxRowList[ix]];
                        m_TaxLineOldData.Add(bdTmp);
                        m_MitNew.Bd.RemoveAt(taxRowList[ix]);
                    }
                }
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception e = ex;
                StackFrame st = new StackTrace().GetFrame(0);
                PO_ErrMsg = e.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Fills PO_GenZaiko with the minimum and maximum stock from the warehouse-item record and
        /// the current cumulative quantity up to PI_KjnYmd. It returns 0 on success, -150 when a
        /// code is blank and -255 otherwise.
        /// </summary>
        private int CalcGenZaiko(string PI_SoukoCd, string PI_HinCd, string PI_KjnYmd, ref typGenZaiko PO_GenZaiko, ref string PO_ErrMsg)
        {
            FKDef.genmZaikoYouhi ZaikoYouhi = default;
            int functionReturnValue = -255;
            int cerr;
            var zaiko = new FK11.gtypFK11ZaikoM();
            FK11.gtypFK11RuikeiSum sum = new FK11.gtypFK11RuikeiSum();
            try
            {
                PO_ErrMsg = "";
                // The output is cleared before anything is checked, so on every failure path it is
                // left initialised or only partly filled.
                PO_GenZaiko.Initialize();
                PI_SoukoCd = Strings.Trim(PI_SoukoCd);
                PI_HinCd = Strings.Trim(PI_HinCd);
                // The codes are trimmed first, so a code of only spaces counts as blank and gives
                // -150 without reading anything.
                if (Operators.CompareString(PI_SoukoCd, "", false) == 0 | Operators.CompareString(PI_HinCd, "", false) == 0)
                {
                    functionReturnValue = -150;
                    return functionReturnValue;
                }
                cerr = FK11.Read_M53_SOUKO_HIN(PI_SoukoCd, PI_HinCd, ref zaiko, ref ZaikoYouhi, ref PO_ErrMsg);
                // Read results 0 and 15 are handled the same way. Any other code skips the switch
                // and returns -255, with whatever message the read left in PO_ErrMsg.
                switch (cerr)
                {
                    case 0:
                    case 15:
                        {
                            PO_GenZaiko.SaiteiZai = zaiko.SAITEI_ZAI;
                            PO_GenZaiko.SaidaiZai = zaiko.SAIDAI_ZAI;
                            // 棚卸ではない現時点の集計数
                            cerr = FK11.GetRuikeiSum(PI_SoukoCd, PI_HinCd, "", PI_KjnYmd, ref sum, ref PO_ErrMsg);
                            // If the cumulative sum fails, SaiteiZai and SaidaiZai are already set
                            // but JituSur stays at its initial value and the result is -255.
                            if (cerr < 0)
                                return functionReturnValue;
                            // The sum is called with an empty third argument. Per the comment
                            // above, the quantity is the current running total, not a stocktake
                            // figure.
                            PO_GenZaiko.JituSur = sum.SUR;
                            functionReturnValue = 0;
                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception e = ex;
                StackFrame st = new StackTrace().GetFrame(0);
                PO_ErrMsg = e.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Builds an eight-column lookup grid from the given headers and shows it through
        /// FK05.ShowSansyo. The chosen row comes back in PO_SelIdx. Failures return -255; an
        /// exception's message is also shown in a message box.
        /// </summary>
        private int ShowSansyoForMitNo(List<CLS_D01_Mit.gtypMitHd> PI_DataLst, ref int PO_SelIdx)
        {
            int functionReturnValue = -255;
            string ErrMsg = "";

            FK05.gtypFK05ColStyles col = new FK05.gtypFK05ColStyles();

            List<FK05.gtypFK05Data> dataLst = new List<FK05.gtypFK05Data>();

            FK05.gtypFK05Data dt = new FK05.gtypFK05Data();

            try
            {
                // 変数初期化
                PO_SelIdx = 0;

                // データグリッド見出し設定
                col.Initialize();

                // 固定列数設定
                col.FrozenColCnt = 3;

                // Column 0 holds the MDATA_NO key and is set visible, but with a width of 0.
                col.Col_0.Title = "見積データNo";
                col.Col_0.HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
                col.Col_0.Width = 0;
                col.Col_0.Visible = true;

                col.Col_1.Title = "見積No";
                col.Col_1.HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Right;
                col.Col_1.Width = 70;
                col.Col_1.Visible = true;

                col.Col_2.Title = "見積日";
                col.Col_2.HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
                col.Col_2.Width = 80;
                col.Col_2.Visible = true;

                col.Col_3.Title = "状況";
                col.Col_3.HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Center;
                col.Col_3.Width = 40;
                col.Col_3.Visible = true;

                col.Col_4.Title = "得意先略名";
                col.Col_4.HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left;
                col.Col_4.Width = 160;
                col.Col_4.Visible = true;

                // 非表示
                col.Col_5.Title = "現場名１";
                // No Visible value is assigned to column 5, so it keeps whatever col.Initialize
                // left.
                col.Col_5.HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left;
                col.Col_5.Width = 230;

                col.Col_6.Title = "件名";
                col.Col_6.HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left;
                col.Col_6.Width = 120;
                col.Col_6.Visible = true;

                col.Col_7.Title = "担当者略名";
                col.Col_7.HAlign = FarPoint.Win.Spread.CellHorizontalAlignment.Left;
                col.Col_7.Width = 80;
                col.Col_7.Visible = true;

                // データグリッド参照対象データ作成
                List<FK05.gtypFK05Data> argdataLst = dataLst;
                // argdataLst points to the same list as dataLst, so clearing it here, and adding
                // to argdataLst1 below, changes the list that is passed to ShowSansyo.
                argdataLst.Clear();

                int row;
                for (row = 0; row <= PI_DataLst.Count - 1; row++)
                {
                    // dt is initialised again for each header, so fields left unset, such as Fld_3
                    // for an unlisted state, hold their initial values and not the previous row's.
                    dt.Initialize();
                    dt.Fld_0 = Conversions.ToString(PI_DataLst[row].MDATA_NO);
                    dt.Fld_1 = PI_DataLst[row].MIT_NO;
                    dt.Fld_2 = PI_DataLst[row].DEN_YMD;
                    // Only an 8-character DEN_YMD is reformatted with slashes. Any other length is
                    // shown exactly as stored.
                    if (dt.Fld_2.Length == 8)
                    {
                        dt.Fld_2 = Com06.ToYMDFormat(dt.Fld_2, Com06.FORMAT_DATE_TYPE.SLASH_YMD);
                    }
                    // Only the Mitumori, Sittyu and KariMitumori states get a status label.
                    switch (PI_DataLst[row].MIT_STATE)
                    {
                        case FKDef.genmMitState.Mitumori:
                            {
                                dt.Fld_3 = "見積";
                                break;
                            }

                        case FKDef.genmMitState.Sittyu:
                            {
                                dt.Fld_3 = "失注";
                                break;
                            }

                        case FKDef.genmMitState.KariMitumori:
                            {
                                dt.Fld_3 = "仮見積";
                                break;
                            }
                    }
                    dt.Fld_4 = PI_DataLst[row].TOKSK_RM;
                    dt.Fld_5 = PI_DataLst[row].GENBA_NM1;
                    dt.Fld_6 = PI_DataLst[row].KENMEI;
                    dt.Fld_7 = PI_DataLst[row].TAN_RM;

                    List<FK05.gtypFK05Data> argdataLst1 = dataLst;
                    argdataLst1.Add(dt);
                }

                // 参照表示
                // 参照画面Call
                Form frm = this;

                // PO_SelIdx was set to 0 above and is updated only by this call. A nonzero result
                // from ShowSansyo gives -255 with no message box, because ErrMsg is set only in
                // the catch.
                if (FK05.ShowSansyo(ref frm, "見積No", col, dataLst, ref PO_SelIdx) != 0)
                    return functionReturnValue;

                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception e = ex;
                StackFrame st = new StackTrace().GetFrame(0);
                ErrMsg = e.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // The finally block also runs on the early return, but ErrMsg is filled only by
                // the catch, so the box appears only for an exception.
                if (Operators.CompareString(ErrMsg, "", false) != 0)
                {
                    MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            return functionReturnValue;
        }

        /// <summary>
        /// Loads the customer with code PI_TokskCd into m_Toksk and its parent record into m_Seqsk.
        /// It returns 0 when found, passes through 15 from the lookup, and returns -255 for any
        /// other result or an exception.
        /// </summary>
        private int GetTokskStruct(string PI_TokskCd, MstDef.defFindSiyoKbn PI_FindSiyoKbn)
        {
            int functionReturnValue = -255;
            int ret;
            string ErrMsg = "";
            try
            {
                // All three records, including m_GenbaRec, are initialised before the lookup, so
                // an early return leaves them initialised and not holding the previous customer.
                m_Toksk.Initialize();
                m_Seqsk.Initialize();
                m_GenbaRec.Initialize();
                // 
                ret = m_clsToksk.GetOneToksk(PI_TokskCd, ref ErrMsg, ref PI_FindSiyoKbn);
                // Only result 0 copies the customer record. After 15 or any other code, m_Toksk
                // and m_Seqsk stay as initialised above.
                switch (ret)
                {
                    case 0:
                        {
                            m_Toksk = m_clsToksk.myData;
                            break;
                        }

                    case 15:
                        {
                            // 15 is passed back to the caller as is, not turned into -255.
                            functionReturnValue = 15;
                            return functionReturnValue;     // m_Toksk にはゴミが入っているので、使わないこと
                        }

                    default:
                        {
                            return functionReturnValue;
                        }
                }

                // 親階層
                m_Seqsk = m_clsToksk.OyaData;
                // The parent record is read only after a successful lookup, so m_Seqsk is filled
                // only when 0 is returned.
                functionReturnValue = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                Exception e = ex;
                StackFrame st = new StackTrace().GetFrame(0);
                ErrMsg = e.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // GetOneToksk can fill ErrMsg by ref, and the finally block runs on the early
                // returns too, so a message left by the lookup is shown even when 15 or -255 is
                // returned.
                if (Operators.CompareString(ErrMsg, "", false) != 0)
                {
                    MessageBox.Show(ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            return functionReturnValue;
        }
    }
}

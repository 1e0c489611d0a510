/*
 * Recomputes estimate lines on the form's grid when the reference dates change, and prepares the
 * estimate body list for tax handling. ResetKjnDate derives the tax, cost, stock and guarantee
 * dates into m_KjnDate and compares them with the copies kept in m_PreVal. Only for dates that
 * changed does it call the matching all-line reset. Each reset walks spd1_Main one line block at a
 * time (m_SpdInfo.DanSuu grid rows per line) and returns a count; if any count is above zero,
 * totals are rebuilt with RefreshTotal(-1). PullOutTaxInfoFromBdList works on m_MitNew.Bd rather
 * than the grid: it fills per-line cost and tax values from m_KjnDate.GenkaKjnYmd, accumulates
 * MDL_Main.g_TotalByZeirit and strips the tax lines out.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        // / <summary>
        // / ラベルシェイプに数値または文字列を設定する
        // / </summary>
        // / <param name="PI_Label">ラベルシェイプ</param>
        // / <param name="PI_Value">設定値</param>
        // / <remarks></remarks>
        private void SetNumericLabelText(Label PI_Label, object PI_Value)
        {
            // A null label is ignored. For a non-numeric value the text is cleared and never
            // refilled, so the label ends blank with black text.
            if (PI_Label != null)
            {
                {
                    var withBlock = PI_Label;
                    // Negative numbers are shown in red and everything else in black, so -500
                    // turns the label red before its text is set.
                    if (Information.IsNumeric(PI_Value) && Conversions.ToDecimal(PI_Value) < Conversions.ToDecimal(0))
                    {
                        withBlock.ForeColor = Color.Red;
                    }
                    else
                    {
                        withBlock.ForeColor = Color.Black;
                    }

                    // ラベルに表示
                    withBlock.Text = "";
                    if (Information.IsNumeric(PI_Value))
                    {
                        switch (PI_Label.Name ?? "")
                        {
                            // The label is matched by its Name, so only the gross margin label
                            // gets a percent form and only the total quantity label gets the
                            // configured decimal format. Any other label gets the thousands
                            // format, where 1234567 shows as "1,234,567".
                            case var @case when @case == lblArariRitu.Name:
                                {
                                    // The value is turned into a whole number before the percent
                                    // sign is added, so 12.4 displays as "12%".
                                    withBlock.Text = Conversions.ToString(Conversions.ToInteger(PI_Value)) + "%";
                                    break;
                                }

                            case var case1 when case1 == lblJurSum.Name:
                                {
                                    withBlock.Text = Strings.Format(Conversions.ToDecimal(PI_Value), FK01.gstrFmtJurSyosuDisp);
                                    break;
                                }

                            default:
                                {
                                    withBlock.Text = Strings.Format(Conversions.ToDecimal(PI_Value), "#,##0");
                                    break;
                                }
                        }
                    }
                }
            }
        }

        // / <summary>
        // / 見積日付に関する情報を再設定する
        // / </summary>
        // / <param name="PI_DenYmd">見積日付</param>
        // / <param name="PI_StartYmd">開始日付</param>
        // / <param name="PI_HaitYmd">配達日付</param>
        // / <param name="PI_HosyoFromFl">保証起算元</param>
        // / <remarks></remarks>
        private void ResetKjnDate(string PI_DenYmd, string PI_StartYmd, string PI_HaitYmd,
                                  FKDef.genmHosyoFromFl PI_HosyoFromFl, bool PI_ResetZeiritAndKikan_AllLine = true,
                                  bool PI_ResetGentnk_AllLine = true, bool PI_RefreshGenZaiko = true)
        {
            // A non-empty strMsgBox is the only sign of failure. The catch fills it and the
            // finally shows it, so the caller gets no error value back.
            string strMsgBox = "";
            bool blnChange = false;
            try
            {
                // 値の補正
                PI_DenYmd = PI_DenYmd.Trim();
                PI_StartYmd = PI_StartYmd.Trim();
                PI_HaitYmd = PI_HaitYmd.Trim();
                // 見積日付に関する情報の再設定
                {
                    // The block writes through a ref to m_KjnDate, so every assignment below
                    // changes the form's shared date state directly.
                    ref var withBlock = ref m_KjnDate;
                    // The tax date and the cost date fall back to StartUpSysYmd when their input
                    // is blank after trimming.
                    if (PI_StartYmd != "")
                    {
                        withBlock.TaxKjnYmd = PI_StartYmd;
                    }
                    else
                    {
                        withBlock.TaxKjnYmd = withBlock.StartUpSysYmd;
                    }

                    if (PI_DenYmd != "")
                    {
                        withBlock.GenkaKjnYmd = PI_DenYmd;
                    }
                    else
                    {
                        withBlock.GenkaKjnYmd = withBlock.StartUpSysYmd;
                    }

                    // The stock date follows a configured rule. It uses the delivery date only
                    // when the rule says so and a delivery date is present; otherwise it uses the
                    // estimate date, then StartUpSysYmd. With the rule set to the delivery date, a
                    // blank delivery date and estimate date D, ZaikoKjnYmd becomes D.
                    if (FK01.gunyZAIKO_KJN == FKDef.genmZaikoKjn.HaitYmd && PI_HaitYmd != "")
                    {
                        withBlock.ZaikoKjnYmd = PI_HaitYmd;
                    }
                    else if (PI_DenYmd != "")
                    {
                        withBlock.ZaikoKjnYmd = PI_DenYmd;
                    }
                    else
                    {
                        withBlock.ZaikoKjnYmd = withBlock.StartUpSysYmd;
                    }

                    // Any value other than Haitatu_Bi is stored as Kaishi_Bi, so HosyoFromFl
                    // always holds one of these two.
                    if (PI_HosyoFromFl == FKDef.genmHosyoFromFl.Haitatu_Bi)
                    {
                        withBlock.HosyoFromFl = FKDef.genmHosyoFromFl.Haitatu_Bi;
                    }
                    else
                    {
                        withBlock.HosyoFromFl = FKDef.genmHosyoFromFl.Kaishi_Bi;
                    }

                    // The guarantee date has no StartUpSysYmd fallback, so HosyoKjnYmd can end up
                    // as an empty string.
                    if (withBlock.HosyoFromFl == FKDef.genmHosyoFromFl.Haitatu_Bi)
                    {
                        withBlock.HosyoKjnYmd = PI_HaitYmd;
                    }
                    else
                    {
                        withBlock.HosyoKjnYmd = PI_StartYmd;
                    }
                }

                // m_PreVal is updated even when PI_ResetZeiritAndKikan_AllLine is false. A call
                // with the flag off therefore stops a later call with the same dates from
                // re-running the line reset. The non-short-circuit | evaluates both comparisons.
                if (m_PreVal.TaxKjnYmd != m_KjnDate.TaxKjnYmd |
                    m_PreVal.ZaikoKjnYmd != m_KjnDate.ZaikoKjnYmd)
                {
                    m_PreVal.TaxKjnYmd = m_KjnDate.TaxKjnYmd;
                    m_PreVal.ZaikoKjnYmd = m_KjnDate.ZaikoKjnYmd;
                    if (PI_ResetZeiritAndKikan_AllLine)
                    {
                        // 全行の諸元を再デフォルト
                        if (SpdResetNissuAndZeirit_AllLine(m_KjnDate.TaxKjnYmd, PI_StartYmd, PI_HaitYmd) > 0)
                        {
                            blnChange = true;
                        }
                    }
                }

                // A change in the cost date alone re-fetches cost prices. As with the tax dates,
                // m_PreVal is updated before the flag is checked.
                if (m_PreVal.GenkaKjnYmd != m_KjnDate.GenkaKjnYmd)
                {
                    m_PreVal.GenkaKjnYmd = m_KjnDate.GenkaKjnYmd;
                    if (PI_ResetGentnk_AllLine)
                    {
                        // 全行の原単価を再デフォルト
                        if (SpdResetGenTnk_AllLine(m_KjnDate.GenkaKjnYmd) > 0)
                        {
                            blnChange = true;
                        }
                    }
                }

                // The guarantee reset has no caller flag and runs whenever the guarantee basis or
                // its date differs from m_PreVal.
                if (m_PreVal.HosyoFromFl != m_KjnDate.HosyoFromFl |
                    m_PreVal.HosyoKjnYmd != m_KjnDate.HosyoKjnYmd)
                {
                    m_PreVal.HosyoFromFl = m_KjnDate.HosyoFromFl;
                    m_PreVal.HosyoKjnYmd = m_KjnDate.HosyoKjnYmd;
                    // 全行の保証金を再デフォルト
                    if (SpdResetHosyoKin_AllLine(m_KjnDate.HosyoKjnYmd) > 0)
                    {
                        blnChange = true;
                    }
                }

                // Totals are rebuilt once after all three resets, and only when at least one of
                // them counted a line.
                if (blnChange)
                {
                    RefreshTotal(-1);
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var ex2 = ex;
                // Frame 0 of a new StackTrace is the running method, so the message names this
                // method and its declaring type.
                var stFrm = new StackTrace().GetFrame(0);
                strMsgBox = ex2.Message + "\r\n\r\n" + stFrm.GetMethod().ReflectedType.ToString() + "\r\n" +
                            stFrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                // The finally runs on success and failure alike but shows a box only when the
                // catch left a message.
                if (strMsgBox != "")
                {
                    MessageBox.Show(strMsgBox, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        // / <summary>
        // / 有効日数・諸元・税率を再デフォルトする
        // / </summary>
        // / <param name="PI_TaxKjnYmd">税率取得基準に設定された日付</param>
        // / <returns>正常に処理できた行数</returns>
        // / <remarks></remarks>
        private int SpdResetNissuAndZeirit_AllLine(string PI_TaxKjnYmd, string PI_StartYmd, string PI_HaitYmd)
        {
            // curYkKikan is declared outside the loop and passed by ref. Each row's CalcYoteiNissu
            // call therefore starts from the value the previous row left.
            decimal curYkKikan = 0m;
            bool blnSetCell = false;
            string strMsgBox = "";
            int intUpdLine = 0;
            try
            {
                // intMaxRow is the last grid row to process. When row adding is allowed, the final
                // block of DanSuu rows is the entry block and is excluded.
                int intMaxRow = spd1_Main.RowCount - 1;
                if (m_GamenKyoka.RowAdd)
                {
                    intMaxRow -= m_SpdInfo.DanSuu;
                }

                {
                    var withBlock = m_SpdInfo;
                    // loopTo is the first row of the last complete block, and intRow advances one
                    // block per pass. With RowCount 10, DanSuu 2 and RowAdd on, intMaxRow is 7 and
                    // loopTo is 6, so blocks start at rows 0, 2, 4 and 6.
                    for (int intRow = 0, loopTo = intMaxRow - withBlock.DanSuu + 1;
                         intRow <= loopTo;
                         intRow += withBlock.DanSuu)
                    {
                        bool blnNissu = false;
                        bool blnZeirit = false;
                        bool blnChangeYkKikan = false;
                        bool blnChangeZeirit = false;
                        bool blnLossChk;
                        // Each field's row is the block start plus that field's Dan offset, and
                        // its column is Retu. The same pattern addresses every cell below.
                        blnLossChk = SpdComm.GetCellValue_Boolean(ref spd1_Main, intRow + withBlock.Fld[col.Loss_Chk].Dan, withBlock.Fld[col.Loss_Chk].Retu);

                        string strDenkuCd;
                        strDenkuCd = SpdComm.GetCellValue_String(ref spd1_Main, intRow + withBlock.Fld[col.Hin_Knb].Dan, withBlock.Fld[col.Hin_Knb].Retu);

                        // The index this returns is not used in this method.
                        FK07.FK07_GetDenkuIdx(ref m_DenkuMit, strDenkuCd);

                        string strHinCd;
                        int intHinSyuBnr;
                        string YmdEnd;
                        decimal MaxNissu;
                        decimal MinNissu;
                        string strKazeiCd;
                        string strHosyoKazeiCd;
                        strHinCd = SpdComm.GetCellValue_String(ref spd1_Main, intRow + withBlock.Fld[col.Hin_Cd].Dan, withBlock.Fld[col.Hin_Cd].Retu);

                        intHinSyuBnr = SpdComm.GetCellValue_Integer(ref spd1_Main, intRow + withBlock.Fld[col.Syk_Kb].Dan, withBlock.Fld[col.Syk_Kb].Retu);

                        YmdEnd = SpdComm.GetCellValue_Date(ref spd1_Main, intRow + withBlock.Fld[col.Ykkosi_Yd].Dan, withBlock.Fld[col.Ykkosi_Yd].Retu);

                        MinNissu = SpdComm.GetCellValue_Decimal(ref spd1_Main, intRow + withBlock.Fld[col.Ykkosi].Dan, withBlock.Fld[col.Ykkosi].Retu);

                        MaxNissu = SpdComm.GetCellValue_Decimal(ref spd1_Main, intRow + withBlock.Fld[col.Ykkosi_Kage].Dan, withBlock.Fld[col.Ykkosi_Kage].Retu);

                        strKazeiCd = SpdComm.GetCellValue_String(ref spd1_Main, intRow + withBlock.Fld[col.Kazei_Cd].Dan, withBlock.Fld[col.Kazei_Cd].Retu);

                        strHosyoKazeiCd = SpdComm.GetCellValue_String(ref spd1_Main, intRow + withBlock.Fld[col.H_Kb_Cd].Dan, withBlock.Fld[col.H_Kb_Cd].Retu);

                        // 有効日数の再設定
                        FK21.CalcYoteiNissu((FKDef.genmHinSyuBnr)intHinSyuBnr, PI_StartYmd, YmdEnd, ref MinNissu,
                                            ref MaxNissu, ref curYkKikan, m_Toksk.SIME_YMD1);
                        // The recomputed periods are written back only when both the start date
                        // and the end date are non-blank. The & evaluates both Trim calls.
                        if (PI_StartYmd.Trim() != "" & YmdEnd.Trim() != "")
                        {
                            // Only code "C10" writes both MinNissu and MaxNissu, and only "C12"
                            // writes curYkKikan into the Ykkosi_Kage cell. Rows with any other
                            // code are left unchanged.
                            switch (strDenkuCd ?? "")
                            {
                                case "C10":
                                    {
                                        SpdComm.SetCellValue_Decimal(ref spd1_Main, intRow + withBlock.Fld[col.Ykkosi].Dan, withBlock.Fld[col.Ykkosi].Retu, MinNissu, ref blnChangeYkKikan);

                                        SpdComm.SetCellValue_Decimal(ref spd1_Main, intRow + withBlock.Fld[col.Ykkosi_Kage].Dan, withBlock.Fld[col.Ykkosi_Kage].Retu, MaxNissu, ref blnChangeZeirit);

                                        break;
                                    }

                                case "C12":
                                    {
                                        SpdComm.SetCellValue_Decimal(ref spd1_Main, intRow + withBlock.Fld[col.Ykkosi_Kage].Dan, withBlock.Fld[col.Ykkosi_Kage].Retu, curYkKikan, ref blnChangeZeirit);
                                        break;
                                    }
                            }

                            // Months and days are recomputed for any row whose period cells
                            // changed, but the row is counted only when its loss check is off.
                            if (blnChangeYkKikan | blnChangeZeirit)
                            {
                                if (!blnLossChk)
                                {
                                    blnNissu = true;
                                }
                                // 月数・日数の再設定
                                SpdInput_On_Tukisu_Nissu(intRow, true);
                            }
                        }

                        // 税率取得
                        int intZeiRit = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, strKazeiCd, PI_TaxKjnYmd);
                        int intHosyoZeiRit = MDL_FK14.FK14_GetZeirit(ref m_KazeiAll, strHosyoKazeiCd, PI_TaxKjnYmd);
                        // blnSetCell reports whether the cell changed. Only then are the cost and
                        // amount, and the base cost and amount, recalculated for the row.
                        SpdComm.SetCellValue_Integer(ref spd1_Main, intRow + withBlock.Fld[col.Zeirit].Dan, withBlock.Fld[col.Zeirit].Retu, intZeiRit, ref blnSetCell);

                        if (blnSetCell)
                        {
                            if (!blnLossChk)
                            {
                                blnZeirit = true;
                            }

                            SpdInput_On_Genka(intRow, false);
                            SpdInput_On_Kin(intRow, false);
                            SpdInput_On_KihonGenka(intRow, false);
                            SpdInput_On_KihonKin(intRow, false);
                        }

                        // The guarantee rate goes into the Hosyo_Keisi cell. The same flag then
                        // triggers recalculation of the guarantee cost and amount.
                        SpdComm.SetCellValue_Integer(ref spd1_Main, intRow + withBlock.Fld[col.Hosyo_Keisi].Dan, withBlock.Fld[col.Hosyo_Keisi].Retu, intHosyoZeiRit, ref blnSetCell);

                        if (blnSetCell)
                        {
                            if (!blnLossChk)
                            {
                                blnZeirit = true;
                            }

                            SpdInput_On_HosyoGenka(intRow, false);
                            SpdInput_On_HosyoKin(intRow, false);
                        }

                        // A row counts once even if both its period and its rates changed.
                        // Loss-checked rows are recalculated but never counted.
                        if (blnNissu | blnZeirit)
                        {
                            intUpdLine += 1;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var ex2 = ex;
                var stFrm = new StackTrace().GetFrame(0);
                strMsgBox = ex2.Message + "\r\n\r\n" + stFrm.GetMethod().ReflectedType.ToString() + "\r\n" +
                            stFrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (strMsgBox != "")
                {
                    MessageBox.Show(strMsgBox, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            // After an exception the return value is the count of rows finished before the
            // failure, and the rest of the grid is left as it was.
            return intUpdLine;
        }

        // / <summary>
        // / 原単価を再デフォルトする
        // / </summary>
        // / <param name="PI_GenkaKjnYmd">原価取得のための基準に設定された日付</param>
        // / <returns>正常に処理できた行数</returns>
        // / <remarks></remarks>
        private int SpdResetGenTnk_AllLine(string PI_GenkaKjnYmd)
        {
            // These temporaries live outside the loop. decSirLastTnk and decSkoAvgTnk are refilled
            // by ref for each row that uses them.
            decimal decGenkaTemp = 0m;
            decimal decSirLastTnk = 0m;
            decimal decSkoAvgTnk = 0m;
            bool blnSetCell = false;
            string strMsgBox = "";
            int intUpdLine = 0;
            try
            {
                int intMaxRow = spd1_Main.RowCount - 1;
                if (m_GamenKyoka.RowAdd)
                {
                    intMaxRow -= m_SpdInfo.DanSuu;
                }

                {
                    var withBlock = m_SpdInfo;
                    for (int intRow = 0, loopTo = intMaxRow - withBlock.DanSuu + 1;
                         intRow <= loopTo;
                         intRow += withBlock.DanSuu)
                    {
                        bool blnLossChk;
                        blnLossChk = SpdComm.GetCellValue_Boolean(ref spd1_Main, intRow + withBlock.Fld[col.Loss_Chk].Dan, withBlock.Fld[col.Loss_Chk].Retu);

                        string strDenkuCd;
                        strDenkuCd = SpdComm.GetCellValue_String(ref spd1_Main, intRow + withBlock.Fld[col.Hin_Knb].Dan, withBlock.Fld[col.Hin_Knb].Retu);

                        int intDenkIdx = FK07.FK07_GetDenkuIdx(ref m_DenkuMit, strDenkuCd);

                        string strHinCd;
                        strHinCd = SpdComm.GetCellValue_String(ref spd1_Main, intRow + withBlock.Fld[col.Hin_Cd].Dan, withBlock.Fld[col.Hin_Cd].Retu);

                        string strSoukoCd;
                        // The warehouse code is read only when warehouse use is enabled; otherwise
                        // an empty code is carried.
                        if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                        {
                            strSoukoCd = SpdComm.GetCellValue_String(ref spd1_Main, intRow + withBlock.Fld[col.Sok_Cd].Dan, withBlock.Fld[col.Sok_Cd].Retu);
                        }
                        else
                        {
                            strSoukoCd = "";
                        }

                        int intHinSyuBnr;
                        intHinSyuBnr = SpdComm.GetCellValue_Integer(ref spd1_Main, intRow + withBlock.Fld[col.Syk_Kb].Dan, withBlock.Fld[col.Syk_Kb].Retu);

                        FKDef.genmHinSyuBnr HinSyuBnr =
                            (FKDef.genmHinSyuBnr)intHinSyuBnr;
                        int intZeiRit;
                        intZeiRit = SpdComm.GetCellValue_Integer(ref spd1_Main, intRow + withBlock.Fld[col.Zeirit].Dan, withBlock.Fld[col.Zeirit].Retu);

                        int intGenkaHou;
                        intGenkaHou = SpdComm.GetCellValue_Integer(ref spd1_Main, intRow + withBlock.Fld[col.Gen_Tnk_Kh].Dan, withBlock.Fld[col.Gen_Tnk_Kh].Retu);

                        FKDef.genmGenkaHou genGenkaHou =
                            (FKDef.genmGenkaHou)intGenkaHou;
                        decimal decGenkani;
                        decGenkani = SpdComm.GetCellValue_Decimal(ref spd1_Main, intRow + withBlock.Fld[col.Gen_Tnk_Nuki].Dan, withBlock.Fld[col.Gen_Tnk_Nuki].Retu);

                        // Rows without a product code, or whose cost method is Non, are skipped
                        // entirely. For the rest, decGenkaTemp starts from the Gen_Tnk_Nuki cell
                        // and keeps that value for any method not handled below.
                        if (strHinCd != "" && genGenkaHou != FKDef.genmGenkaHou.Non)
                        {
                            decGenkaTemp = decGenkani;
                            switch (genGenkaHou)
                            {
                                case FKDef.genmGenkaHou.LastSir:
                                    {
                                        // Any non-zero result aborts the whole pass. The return
                                        // inside try still runs the finally, which shows whatever
                                        // message the call left in strMsgBox. Rows after this one
                                        // are not processed.
                                        if (FK08.FK08_GetLastSirTnk(strHinCd, m_Target.TAX_PROC_FL, PI_GenkaKjnYmd, ref decSirLastTnk, ref strMsgBox) != 0)
                                        {
                                            return intUpdLine;
                                        }

                                        {
                                            bool blnSetTemp = false;
                                            // The fetched price is always stored in its own cell.
                                            // blnSetTemp is discarded, so a change there neither
                                            // triggers recalculation nor counts the row.
                                            SpdComm.SetCellValue_Decimal(ref spd1_Main, intRow + withBlock.Fld[col.Gen_Tnk_LSir].Dan, withBlock.Fld[col.Gen_Tnk_LSir].Retu, decSirLastTnk, ref blnSetTemp);
                                        }

                                        decGenkaTemp = decSirLastTnk;

                                        break;
                                    }

                                case FKDef.genmGenkaHou.SoukoMovingAvg:
                                    {
                                        // When warehouse use is disabled, this method changes
                                        // nothing and decGenkaTemp stays at the Gen_Tnk_Nuki
                                        // value.
                                        if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                                        {
                                            // Only a -255 result aborts here, unlike the non-zero
                                            // check for the last purchase price. Other results
                                            // fall through and use whatever value came back.
                                            if (FK11.FK11_CalcSoukoAvgTnk(0, strSoukoCd, strHinCd, m_Target.TAX_PROC_FL, PI_GenkaKjnYmd, ref decSkoAvgTnk, ref strMsgBox) == -255)
                                            {
                                                return intUpdLine;
                                            }

                                            {
                                                bool blnSetTemp = false;
                                                SpdComm.SetCellValue_Decimal(ref spd1_Main, intRow + withBlock.Fld[col.Gen_Tnk_Sok].Dan, withBlock.Fld[col.Gen_Tnk_Sok].Retu, decSkoAvgTnk, ref blnSetTemp);
                                            }

                                            decGenkaTemp = decSkoAvgTnk;
                                            // A zero warehouse average is treated as missing and
                                            // falls back to the Gen_Tnk_Nuki value.
                                            if (decGenkaTemp == decimal.Zero)
                                            {
                                                decGenkaTemp = decGenkani;
                                            }
                                        }

                                        break;
                                    }
                            }

                            // The cost cell is written only for "C10" rows with a product class
                            // below 101. The guarantee reset handles classes at 101 and above.
                            if ((strDenkuCd ?? "") == "C10" && (int)HinSyuBnr < 101)
                            {
                                // 伝区によって原単価にも符号を付ける
                                decGenkaTemp = decimal.Multiply(Math.Abs(decGenkaTemp), new decimal(m_DenkuMit[intDenkIdx].TANKA_FUGO));

                                SpdComm.SetCellValue_Decimal(ref spd1_Main, intRow + withBlock.Fld[col.Gen_Tnk].Dan, withBlock.Fld[col.Gen_Tnk].Retu, decGenkaTemp, ref blnSetCell);

                                // A changed cost triggers the row's unit cost recalculation.
                                // Loss-checked rows are recalculated but not counted.
                                if (blnSetCell)
                                {
                                    SpdInput_On_GenTanka(intRow, false);
                                    if (!blnLossChk)
                                    {
                                        intUpdLine += 1;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var ex2 = ex;
                var stFrm = new StackTrace().GetFrame(0);
                strMsgBox = ex2.Message + "\r\n\r\n" + stFrm.GetMethod().ReflectedType.ToString() + "\r\n" +
                            stFrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (strMsgBox != "")
                {
                    MessageBox.Show(strMsgBox, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            return intUpdLine;
        }

        // / <summary>
        // / 保証金を再デフォルトする
        // / </summary>
        // / <param name="PI_HosyoKjnYmd">保証金取得のための基準に設定された日付</param>
        // / <returns>正常に処理できた行数</returns>
        // / <remarks></remarks>
        private int SpdResetHosyoKin_AllLine(string PI_HosyoKjnYmd)
        {
            // PI_HosyoKjnYmd is not read in this method; the per-row recalculations work from the
            // grid values.
            string strMsgBox = "";
            int intUpdLine = 0;
            try
            {
                int intMaxRow = spd1_Main.RowCount - 1;
                if (m_GamenKyoka.RowAdd)
                {
                    intMaxRow -= m_SpdInfo.DanSuu;
                }

                {
                    var withBlock = m_SpdInfo;
                    for (int intRow = 0, loopTo = intMaxRow - withBlock.DanSuu + 1;
                         intRow <= loopTo;
                         intRow += withBlock.DanSuu)
                    {
                        bool blnLossChk;
                        blnLossChk = SpdComm.GetCellValue_Boolean(ref spd1_Main, intRow + withBlock.Fld[col.Loss_Chk].Dan, withBlock.Fld[col.Loss_Chk].Retu);

                        string strDenkuCd;
                        strDenkuCd = SpdComm.GetCellValue_String(ref spd1_Main, intRow + withBlock.Fld[col.Hin_Knb].Dan, withBlock.Fld[col.Hin_Knb].Retu);

                        int intHinSyuBnr;
                        intHinSyuBnr = SpdComm.GetCellValue_Integer(ref spd1_Main, intRow + withBlock.Fld[col.Syk_Kb].Dan, withBlock.Fld[col.Syk_Kb].Retu);

                        FKDef.genmHinSyuBnr HinSyuBnr =
                            (FKDef.genmHinSyuBnr)intHinSyuBnr;
                        int intHosyoTypeFl;
                        intHosyoTypeFl = SpdComm.GetCellValue_Integer(ref spd1_Main, intRow + withBlock.Fld[col.Hosyo_TypeFl].Dan, withBlock.Fld[col.Hosyo_TypeFl].Retu);

                        FKDef.genmHosyoTypeFl genHosyoTypeFl =
                            (FKDef.genmHosyoTypeFl)intHosyoTypeFl;

                        // A row qualifies only when all four hold: loss check off, code "C10",
                        // product class 101 or higher, and a TeiGaku guarantee type.
                        if (!blnLossChk && (strDenkuCd ?? "") == "C10" && (int)HinSyuBnr >= 101 && genHosyoTypeFl == FKDef.genmHosyoTypeFl.TeiGaku)
                        {
                            // The guarantee price and the guarantee cost price are recalculated in
                            // that order. Every qualifying row is counted whether or not its
                            // values changed, so ResetKjnDate rebuilds totals whenever any such
                            // line exists.
                            SpdInput_On_HosyoTanka(intRow, true);
                            SpdInput_On_HosyoGenTanka(intRow, true);
                            intUpdLine += 1;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var ex2 = ex;
                var stFrm = new StackTrace().GetFrame(0);
                strMsgBox = ex2.Message + "\r\n\r\n" + stFrm.GetMethod().ReflectedType.ToString() + "\r\n" +
                            stFrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }
            finally
            {
                if (strMsgBox != "")
                {
                    MessageBox.Show(strMsgBox, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }

            return intUpdLine;
        }

        // / <summary>
        // / 見積構造体の情報から消費税の行を抜き出す
        // / </summary>
        // / <param name="PO_ErrMsg"></param>
        // / <returns></returns>
        // / <remarks></remarks>
        private int PullOutTaxInfoFromBdList(ref string PO_ErrMsg)
        {
            // The result stays -255 unless the method reaches its end. It becomes -255 on any
            // early return or exception, and 0 only after all steps finish.
            int PullOutTaxInfoFromBdList = -255;
            CLS_D01_Mit.gtypMitBd stMitBd = new CLS_D01_Mit.gtypMitBd();
            List<int> colSeq = new List<int>();
            try
            {
                // PO_ErrMsg is cleared first so that a caller sees a message only from this call.
                // Unlike the grid resets, this method shows no message box and leaves reporting to
                // the caller.
                PO_ErrMsg = "";
                // 行数を確認
                for (int intIdx = 0, loopTo = m_MitNew.Bd.Count - 1;
                     intIdx <= loopTo;
                     intIdx += 1)
                {
                    stMitBd = m_MitNew.Bd[intIdx];
                    // Lines numbered at or above the configured tax line number are only collected
                    // by MMEI_SEQ for removal further down and get no cost or tax work.
                    if (stMitBd.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO)
                    {
                        // 消費税、見積上の端数の時は特に追加処理は必要ない
                        colSeq.Add(stMitBd.MMEI_SEQ);
                    }
                    else
                    {
                        // Only lines with codes "C10", "C12" or "C13" get cost and tax values;
                        // other codes are written back unchanged.
                        switch (stMitBd.DENKU_CD ?? "")
                        {
                            case "C10":
                            case "C12":
                            case "C13":
                                {
                                    stMitBd.GenTnk_Standard = stMitBd.Hin_HGEN_TNK_NUKI;

                                    // 最終仕入単価
                                    if (stMitBd.Hin_GENKA_HOU == FKDef.genmGenkaHou.LastSir)
                                    {
                                        // The cost date comes from m_KjnDate.GenkaKjnYmd, so
                                        // ResetKjnDate must have set it for the intended dates. A
                                        // non-zero result returns -255 and leaves later lines and
                                        // the tax line removal undone.
                                        if (FK08.FK08_GetLastSirTnk(stMitBd.HIN_CD, m_Target.TAX_PROC_FL, m_KjnDate.GenkaKjnYmd, ref stMitBd.GenTnk_LastSir, ref PO_ErrMsg) != 0)
                                        {
                                            return PullOutTaxInfoFromBdList;
                                        }
                                    }
                                    else
                                    {
                                        // The two special prices are zeroed when their cost method
                                        // does not apply, so stale values from a different method
                                        // are not kept.
                                        stMitBd.GenTnk_LastSir = 0m;
                                    }

                                    // 倉庫別移動平均単価
                                    if (stMitBd.Hin_GENKA_HOU == FKDef.genmGenkaHou.SoukoMovingAvg && FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari)
                                    {
                                        if (FK11.FK11_CalcSoukoAvgTnk(0, stMitBd.SOUKO_CD, stMitBd.HIN_CD, m_Target.TAX_PROC_FL, m_KjnDate.GenkaKjnYmd, ref stMitBd.GenTnk_SoukoAvg, ref PO_ErrMsg) == -255)
                                        {
                                            return PullOutTaxInfoFromBdList;
                                        }
                                    }
                                    else
                                    {
                                        stMitBd.GenTnk_SoukoAvg = 0m;
                                    }

                                    // Line-level tax is recomputed only for these three tax
                                    // processing modes. The result is written into ZEIOFF and ZEI
                                    // by ref.
                                    if (m_MitNew.TAX_PROC_FL == FKDef.genmTaxProcFl.DenMeisaiSoto || m_MitNew.TAX_PROC_FL == FKDef.genmTaxProcFl.DenSoto || m_MitNew.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                                    {
                                        decimal decKin = stMitBd.KIN;
                                        FKDef.genmTaxProcFl taxProcFl = m_Target.TAX_PROC_FL;
                                        FKDef.genmTaxHsuFl taxHsuFl = m_Toksk.TAX_HSU_FL;
                                        int intZeirit = stMitBd.ZEIRIT;
                                        string strErrDisp = "エラー表示する";
                                        FK22.FK22_AutoCalc_LineZei(decKin, taxProcFl, taxHsuFl, intZeirit, ref stMitBd.ZEIOFF, ref stMitBd.ZEI, ref strErrDisp);
                                    }

                                    // Only lines with loss flag Hwa feed the rate totals, followed
                                    // by their base and guarantee sub-lines when those exist.
                                    // MDL_Main.g_TotalByZeirit is not cleared in this method, so
                                    // it adds onto whatever it holds on entry.
                                    if (stMitBd.LOSS_FL == FKDef.genmLossMeiFl.Hwa)
                                    {
                                        FK22.FK22_AddToTotalByZeirit(ref MDL_Main.g_TotalByZeirit, stMitBd.KAZEI_CD,
                                                                     stMitBd.KAZEI_RM, stMitBd.ZEIRIT, stMitBd.KIN,
                                                                     stMitBd.ZEIOFF, stMitBd.ZEI);

                                        // 基本行
                                        {
                                            var withBlock = stMitBd.KihonLine;
                                            if (withBlock.ExistLine)
                                            {
                                                FK22.FK22_AddToTotalByZeirit(ref MDL_Main.g_TotalByZeirit, withBlock.KAZEI_CD, withBlock.KAZEI_RM, withBlock.ZEIRIT, withBlock.KIN, withBlock.ZEIOFF, withBlock.ZEI);
                                            }
                                        }

                                        // 保証行
                                        {
                                            var withBlock1 = stMitBd.HosyoLine;
                                            if (withBlock1.ExistLine)
                                            {
                                                FK22.FK22_AddToTotalByZeirit(ref MDL_Main.g_TotalByZeirit, withBlock1.KAZEI_CD, withBlock1.KAZEI_RM, withBlock1.ZEIRIT, withBlock1.KIN, withBlock1.ZEIOFF, withBlock1.ZEI);
                                            }
                                        }
                                    }

                                    break;
                                }
                        }
                    }

                    // The record goes back into the list at the same index. This keeps the edits
                    // even when the element type is a value type.
                    m_MitNew.Bd[intIdx] = stMitBd;
                }

                // 消費税行削除
                if (colSeq.Count > 0)
                {
                    // Each collected sequence removes exactly one record, the last match found
                    // scanning from the end, then stops. A sequence collected twice removes two
                    // records over two passes. Because the scan restarts each pass, the shift
                    // caused by RemoveAt does not matter.
                    for (int intIdx = 0, loopTo1 = colSeq.Count - 1; intIdx <= loopTo1; intIdx += 1)
                    {
                        for (int intIdx2 = m_MitNew.Bd.Count - 1; intIdx2 >= 0; intIdx2 += -1)
                        {
                            CLS_D01_Mit.gtypMitBd stRmvBd;
                            stRmvBd = new CLS_D01_Mit.gtypMitBd();
                            stRmvBd = m_MitNew.Bd[intIdx2];
                            if (stRmvBd.MMEI_SEQ == colSeq[intIdx])
                            {
                                // 伝票修正時の比較用にコピー
                                m_TaxLineOldData.Add(stRmvBd);

                                // 消費税行の削除
                                m_MitNew.Bd.RemoveAt(intIdx2);
                                break;
                            }
                        }
                    }
                }

                // 伝票内訳計算
                if (m_Target.TAX_PROC_FL == FKDef.genmTaxProcFl.DenUti)
                {
                    // The slip-level breakdown is computed from the accumulated rate totals only
                    // in DenUti mode, after all lines have been added.
                    FK22.FK22_CalcDenpyoZei(m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, ref MDL_Main.g_TotalByZeirit, false);
                }

                // 正常終了
                PullOutTaxInfoFromBdList = 0;
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                var ex3 = ex;
                var stFrm = new StackTrace().GetFrame(0);
                // An exception returns -255 with this message. Records already written back and
                // tax lines already removed stay as they are.
                PO_ErrMsg = ex3.Message + "\r\n\r\n" + stFrm.GetMethod().ReflectedType.ToString() + "\r\n" +
                            stFrm.GetMethod().Name;
                ProjectData.ClearProjectError();
            }

            return PullOutTaxInfoFromBdList;
        }
    }
}

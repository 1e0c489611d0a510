using System;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
    public partial class FRM_D01_001 : FRM_COM01_001
    {
        /// <summary>
        /// 見積入力明細の「返却日」の変更
        /// </summary>
        /// <param name="PI_FirstRow">明細の先頭行</param>
        /// <param name="PI_RefreshTotal">合計を再取得するか</param>
        private void SpdInput_On_HenkYmd(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string LS_ErrMsg = "";
            bool LIN_UPDATE_TUKISU = false;
            bool LIN_UPDATE_NISSU = false;
            decimal LMN_TUKISU = 0M;
            decimal LMN_NISSU = 0M;

            try
            {
                FarPoint.Win.Spread.SheetView LSP_Main = spd1_Main;
                FKDef.genmHinSyuBnr genm_HINSYU_BNR = (FKDef.genmHinSyuBnr)SpdComm.GetCellValue_Integer(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.HINSYU_BNR].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.HINSYU_BNR].Retu);
                string LS_HenkYmd = SpdComm.GetCellValue_Date(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.HENK_YMD].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.HENK_YMD].Retu);

                // 開始日と返却日が入力されている場合
                if (txtStartYmd.Text.Trim() != "" & LS_HenkYmd.Trim() != "")
                {
                    decimal LMN_NISSU_ETC = 0M;
                    FK21.CalcYoteiNissu(genm_HINSYU_BNR, txtStartYmd.Text, LS_HenkYmd, ref LMN_TUKISU, ref LMN_NISSU, ref LMN_NISSU_ETC, m_Toksk.SIME_YMD1);

                    SpdComm.SetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TUKISU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TUKISU].Retu, LMN_TUKISU, ref LIN_UPDATE_TUKISU);
                    SpdComm.SetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.NISSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.NISSU].Retu, LMN_NISSU, ref LIN_UPDATE_NISSU);

                    if (LIN_UPDATE_TUKISU | LIN_UPDATE_NISSU) // = 明細変更。
                    {
                        SpdInput_On_Tukisu_Nissu(PI_FirstRow, PI_RefreshTotal);
                    }
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                LS_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (LS_ErrMsg != "")
                {
                    MessageBox.Show(LS_ErrMsg, C_GAMEN_NAME,
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
        }

        /// <summary>
        /// 見積入力明細の「月数・日数」の変更
        /// </summary>
        /// <param name="PI_FirstRow">明細の先頭行</param>
        /// <param name="PI_RefreshTotal">合計を再取得するか</param>
        private void SpdInput_On_Tukisu_Nissu(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string LS_ErrMsg = "";
            bool LIN_UPDATE = false;
            decimal LMN_KIHON_GEN_TANKA = 0M;
            decimal LMN_GENKA_KIN = 0M;

            try
            {
                FarPoint.Win.Spread.SheetView LSP_Main = spd1_Main;
                string LS_MeisaiNo = SpdComm.GetCellValue_String(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.MEISAI_NO].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.MEISAI_NO].Retu);
                FKDef.genmHinSyuBnr genm_HINSYU_BNR = (FKDef.genmHinSyuBnr)SpdComm.GetCellValue_Integer(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.HINSYU_BNR].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.HINSYU_BNR].Retu);
                decimal LMN_URIAGE_TANKA = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TANKA_KIH].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TANKA_KIH].Retu);
                string LS_HenkYmd = SpdComm.GetCellValue_Date(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.HENK_YMD].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.HENK_YMD].Retu);
                decimal LMN_TUKISU = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TUKISU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TUKISU].Retu);
                decimal LMN_NISSU = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.NISSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.NISSU].Retu);
                decimal LMN_YOTEI_NISSU1 = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TUKI_KIRIKAE_NISSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TUKI_KIRIKAE_NISSU].Retu);
                decimal LMN_YOTEI_NISSU4 = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.KADOU_RITSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.KADOU_RITSU].Retu);
                decimal LMN_SURYOU = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.SURYOU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.SURYOU].Retu);
                decimal LMN_YOTEI_NISSU2 = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.RENTAL_DAYS].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.RENTAL_DAYS].Retu);
                FKDef.genmHosyoTypeFl genm_HOSYOTYPE_FL = (FKDef.genmHosyoTypeFl)SpdComm.GetCellValue_Integer(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.HOSYOTYPE_FL].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.HOSYOTYPE_FL].Retu);

                // 延べ日数の計算
                decimal LMN_YOTEI_NISSU = 0M;
                FK21.CalcNobeNissu(txtStartYmd.Text, LS_HenkYmd, ref LMN_YOTEI_NISSU, LMN_TUKISU, LMN_NISSU);

                LMN_YOTEI_NISSU1 = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TUKI_KIRIKAE_NISSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TUKI_KIRIKAE_NISSU].Retu);

                // 商品分類:月極切替
                if (FKDef.genmHinSyuBnr.Rent_TukigimeKirikae == genm_HINSYU_BNR)
                {
                    int LIN_Check_Day = FK01.gunyTUKI_KIRIKAE_NISSU;

                    if (LMN_YOTEI_NISSU4 != 0)
                        LIN_Check_Day = Convert.ToInt32(Math.Ceiling(LMN_YOTEI_NISSU2 / LMN_YOTEI_NISSU4));

                    if (LMN_YOTEI_NISSU1 != 0 && LIN_Check_Day <= LMN_YOTEI_NISSU1)
                    {
                        LMN_YOTEI_NISSU1 = 0;

                        SpdComm.SetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TUKI_KIRIKAE_NISSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TUKI_KIRIKAE_NISSU].Retu, LMN_YOTEI_NISSU1, ref LIN_UPDATE);
                        MessageBox.Show("保証日数に切替日数(" + Conversions.ToString(LIN_Check_Day) + "日)以上が設定されているため、0に戻します", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    }
                }

                // 原価の計算
                string LS_ErrDisp = "エラー表示する";
                FK22.FK22_AutoCalc_Genka(LS_MeisaiNo, genm_HINSYU_BNR, LMN_URIAGE_TANKA, LMN_SURYOU, LMN_TUKISU, LMN_NISSU, LMN_YOTEI_NISSU, LMN_YOTEI_NISSU1, ref LMN_KIHON_GEN_TANKA, ref LS_ErrDisp);

                SpdComm.SetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.KIHON_GEN_TANKA].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.KIHON_GEN_TANKA].Retu, LMN_KIHON_GEN_TANKA, ref LIN_UPDATE);

                // 更新時に原価額を再計算
                if (LIN_UPDATE)
                    SpdInput_On_Genka(PI_FirstRow, false);

                // 金額の計算
                LS_ErrDisp = "エラー表示する";
                FK22.FK22_AutoCalc_Kin_Jyu(LS_MeisaiNo, genm_HINSYU_BNR, LMN_URIAGE_TANKA, LMN_YOTEI_NISSU2, LMN_YOTEI_NISSU4, LMN_TUKISU, LMN_NISSU, LMN_YOTEI_NISSU, LMN_YOTEI_NISSU1, m_Toksk.KNG_HSU_FL, ref LMN_GENKA_KIN, ref LS_ErrDisp);

                SpdComm.SetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.GENKA_KIN].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.GENKA_KIN].Retu, LMN_GENKA_KIN, ref LIN_UPDATE);

                // 更新時に金額を再計算
                if (LIN_UPDATE)
                    SpdInput_On_Kin(PI_FirstRow, false);

                if (FKDef.genmHosyoTypeFl.TeiGaku == genm_HOSYOTYPE_FL)
                {
                    SpdInput_On_HosyoGenTanka(PI_FirstRow, false);
                    SpdInput_On_HosyoTanka(PI_FirstRow, false);
                }

                // 行色付け処理
                SpdSetCellState_OneLine(PI_FirstRow);

                if (PI_RefreshTotal)
                {
                    //スプレッド: 金額等の合計を再取得
                    RefreshTotal(PI_FirstRow);
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                LS_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (LS_ErrMsg != "")
                    MessageBox.Show(LS_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// 見積入力明細の「原価単価」の再計算
        /// </summary>
        /// <param name="PI_FirstRow">明細の先頭行</param>
        /// <param name="PI_RefreshTotal">合計を再取得するか</param>
        private void SpdInput_On_GenTanka(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string LS_ErrMsg = "";
            bool LIN_UPDATE = false;
            decimal LMN_KIHON_GEN_TANKA = 0M;

            try
            {
                FarPoint.Win.Spread.SheetView LSP_Main = spd1_Main;
                String LS_MeisaiNo = SpdComm.GetCellValue_String(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.MEISAI_NO].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.MEISAI_NO].Retu);
                FKDef.genmHinSyuBnr genm_HINSYU_BNR = (FKDef.genmHinSyuBnr)SpdComm.GetCellValue_Integer(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.HINSYU_BNR].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.HINSYU_BNR].Retu);
                decimal LMN_URIAGE_TANKA = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TANKA_KIH].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TANKA_KIH].Retu);
                string LS_HenkYmd = SpdComm.GetCellValue_Date(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.HENK_YMD].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.HENK_YMD].Retu);
                decimal LMN_TUKISU = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TUKISU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TUKISU].Retu);
                decimal LMN_NISSU = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.NISSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.NISSU].Retu);
                decimal LMN_YOTEI_NISSU1 = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TUKI_KIRIKAE_NISSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TUKI_KIRIKAE_NISSU].Retu);
                decimal LMN_SURYOU = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.SURYOU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.SURYOU].Retu);

                // 延べ日数の計算
                decimal LMN_YOTEI_NISSU = 0M;
                FK21.CalcNobeNissu(txtStartYmd.Text, LS_HenkYmd, ref LMN_YOTEI_NISSU, LMN_TUKISU, LMN_NISSU);

                // 原価の計算
                string LS_ErrDisp = "エラー表示する";
                FK22.FK22_AutoCalc_Genka(LS_MeisaiNo, genm_HINSYU_BNR, LMN_URIAGE_TANKA, LMN_SURYOU, LMN_TUKISU, LMN_NISSU, LMN_YOTEI_NISSU, LMN_YOTEI_NISSU1, ref LMN_KIHON_GEN_TANKA, ref LS_ErrDisp);

                SpdComm.SetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.KIHON_GEN_TANKA].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.KIHON_GEN_TANKA].Retu, LMN_KIHON_GEN_TANKA, ref LIN_UPDATE);

                // 更新時に原価額を再計算
                if (LIN_UPDATE)
                    SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal);
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                LS_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (LS_ErrMsg != "")
                    MessageBox.Show(LS_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// 見積入力明細の「単価」の変更
        /// </summary>
        /// <param name="PI_FirstRow">明細の先頭行</param>
        /// <param name="PI_RefreshTotal">合計を再取得するか</param>
        private void SpdInput_On_Tanka(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string LS_ErrMsg = "";
            bool LIN_UPDATE = false;
            decimal LMN_GENKA_KIN = 0M;

            try
            {
                FarPoint.Win.Spread.SheetView LSP_Main = spd1_Main;
                // データスプレッドの値
                string LS_MeisaiNo = SpdComm.GetCellValue_String(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.MEISAI_NO].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.MEISAI_NO].Retu);
                FKDef.genmHinSyuBnr genm_HINSYU_BNR = (FKDef.genmHinSyuBnr)SpdComm.GetCellValue_Integer(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.HINSYU_BNR].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.HINSYU_BNR].Retu);
                decimal LMN_URIAGE_TANKA = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TANKA_KIH].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TANKA_KIH].Retu);
                string LS_HenkYmd = SpdComm.GetCellValue_Date(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.HENK_YMD].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.HENK_YMD].Retu);
                decimal LMN_TUKISU = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TUKISU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TUKISU].Retu);
                decimal LMN_NISSU = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.NISSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.NISSU].Retu);
                decimal LMN_YOTEI_NISSU1 = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TUKI_KIRIKAE_NISSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TUKI_KIRIKAE_NISSU].Retu);
                decimal LMN_YOTEI_NISSU4 = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.KADOU_RITSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.KADOU_RITSU].Retu);
                decimal LMN_YOTEI_NISSU2 = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.RENTAL_DAYS].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.RENTAL_DAYS].Retu);

                // 商品分類:月極切替の場合
                if (FKDef.genmHinSyuBnr.Rent_TukigimeKirikae == genm_HINSYU_BNR)
                {
                    int LIN_Check_Day = FK01.gunyTUKI_KIRIKAE_NISSU;

                    if (LMN_YOTEI_NISSU4 != 0)
                        LIN_Check_Day = Convert.ToInt32(Math.Ceiling(LMN_YOTEI_NISSU2 / LMN_YOTEI_NISSU4));

                    if (LMN_YOTEI_NISSU1 != 0 && LIN_Check_Day <= LMN_YOTEI_NISSU1)
                    {
                        LMN_YOTEI_NISSU1 = 0;

                        SpdComm.SetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.TUKI_KIRIKAE_NISSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.TUKI_KIRIKAE_NISSU].Retu, LMN_YOTEI_NISSU1, ref LIN_UPDATE);
                        MessageBox.Show("保証日数に切替日数(" + Conversions.ToString(LIN_Check_Day) + "日)以上が設定されているため、0に戻します", C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    }
                }

                // 延べ日数の計算
                decimal LMN_YOTEI_NISSU = 0M;
                FK21.CalcNobeNissu(txtStartYmd.Text, LS_HenkYmd, ref LMN_YOTEI_NISSU, LMN_TUKISU, LMN_NISSU);

                // 金額の計算
                string LS_ErrDisp = "エラー表示する";
                FK22.FK22_AutoCalc_Kin_Jyu(LS_MeisaiNo, genm_HINSYU_BNR, LMN_URIAGE_TANKA, LMN_YOTEI_NISSU2, LMN_YOTEI_NISSU4, LMN_TUKISU, LMN_NISSU, LMN_YOTEI_NISSU, LMN_YOTEI_NISSU1, m_Toksk.KNG_HSU_FL, ref LMN_GENKA_KIN, ref LS_ErrDisp);

                SpdComm.SetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.GENKA_KIN].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.GENKA_KIN].Retu, LMN_GENKA_KIN, ref LIN_UPDATE);
                if (LIN_UPDATE)
                    SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal);
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                LS_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (LS_ErrMsg != "")
                    MessageBox.Show(LS_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>
        /// 見積入力明細の「原価」の変更
        /// </summary>
        /// <param name="PI_FirstRow">明細の先頭行</param>
        /// <param name="PI_RefreshTotal">合計を再取得するか</param>
        private void SpdInput_On_Genka(int PI_FirstRow, bool PI_RefreshTotal = true)
        {
            string LS_ErrMsg = "";
            bool LIN_UPDATE = false;
            decimal LMN_GEN_ZEIGAKU = 0M;
            decimal LMN_GEN_NUKIGAKU = 0M;
            decimal LMN_HOSYO_KIN = 0M;

            try
            {
                FarPoint.Win.Spread.SheetView LSP_Main = spd1_Main;
                String LS_MeisaiNo = SpdComm.GetCellValue_String(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.MEISAI_NO].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.MEISAI_NO].Retu);
                FKDef.genmHinSyuBnr genm_HINSYU_BNR = (FKDef.genmHinSyuBnr)SpdComm.GetCellValue_Integer(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.HINSYU_BNR].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.HINSYU_BNR].Retu);
                decimal LMN_KIHON_GEN_TANKA = SpdComm.GetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.KIHON_GEN_TANKA].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.KIHON_GEN_TANKA].Retu);
                int LIN_Tax_RITU = SpdComm.GetCellValue_Integer(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.ZEI_RITSU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.ZEI_RITSU].Retu);
                int LIN_HOSYOTYPE_FL = SpdComm.GetCellValue_Integer(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.HOSYOTYPE_FL].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.HOSYOTYPE_FL].Retu);
                int LIN_HOSYO_RITU = SpdComm.GetCellValue_Integer(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.HOSYO_RITU].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.HOSYO_RITU].Retu);

                // 税区分、税計算方法、消費税率によって税額の計算を最初に行う
                string LS_ErrDisp = "エラー表示する";
                FK22.FK22_AutoCalc_LineZei(LMN_KIHON_GEN_TANKA, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL, LIN_Tax_RITU, ref LMN_GEN_ZEIGAKU, ref LMN_GEN_NUKIGAKU, ref LS_ErrDisp);

                // ｽﾌﾟﾚｯﾄﾞに税額をセットする
                bool LIN_Dummy = false;
                SpdComm.SetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.GENKA_ZEI_KINGK_LINE].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.GENKA_ZEI_KINGK_LINE].Retu, LMN_GEN_ZEIGAKU, ref LIN_Dummy);
                LIN_Dummy = false;
                SpdComm.SetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.GENKA_NUKI_KINGK_LINE].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.GENKA_NUKI_KINGK_LINE].Retu, LMN_GEN_NUKIGAKU, ref LIN_Dummy);

                // 保証金の計算
                if (LIN_HOSYOTYPE_FL == 0)
                {
                    LS_ErrDisp = "エラー表示する";
                    FK22.FK22_AutoCalc_HosyoKin(LS_MeisaiNo, genm_HINSYU_BNR, LMN_KIHON_GEN_TANKA, LIN_HOSYO_RITU, FKDef.genmKngHsuFl.KngHsuPro_Roundup, ref LMN_HOSYO_KIN, ref LS_ErrDisp);

                    SpdComm.SetCellValue_Decimal(ref LSP_Main, PI_FirstRow + m_SpdInfo.Fld[(int)C_SPDCOL.GENKA_HOSYO_KIN].Dan, m_SpdInfo.Fld[(int)C_SPDCOL.GENKA_HOSYO_KIN].Retu, LMN_HOSYO_KIN, ref LIN_UPDATE);

                    // 更新時に保証原価を再計算
                    if (LIN_UPDATE)
                        SpdInput_On_HosyoGenka(PI_FirstRow, false);
                }

                if (PI_RefreshTotal)
                {
                    //スプレッド: 金額等の合計を再取得
                    RefreshTotal(PI_FirstRow);
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.StackFrame sf = new System.Diagnostics.StackTrace().GetFrame(0);
                LS_ErrMsg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
            }
            finally
            {
                if (LS_ErrMsg != "")
                    MessageBox.Show(LS_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
    }
}

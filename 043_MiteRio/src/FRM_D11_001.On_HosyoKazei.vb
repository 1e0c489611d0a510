' Recalculates the amount and tax values of one sales line in the spread when the HOSYO unit
' price, HOSYO amounts or a tax classification change, and sets that line's cell editability and
' display colours. Each handler takes the line's first spread row, reads the index stored in a
' hidden cell, and uses it to load the line's record from m_SpdHideFldLst. It recalculates through
' the FK23Uri and MDL_FK14 helpers, writes the record back, and calls RefreshTotal when
' PI_RefreshTotal is True. Handlers chain into each other: a price change leads to the amount and
' then its tax, and a classification change looks up a new rate and then reruns the dependent
' calculations. These nested calls pass False so that totals are refreshed once, by the outermost
' call. Every method catches its own exceptions and shows them in a message box instead of passing
' them to the caller.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.CalcEngine
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports GrapeCity.Win.Editors

Partial Public Class FRM_D11_001

    Inherits FRM_COM01_001

    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    '   定数
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------------------------------------------------------------------------------
    '   メンバー
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------

#Region "売上伝票行算出"

    '''=========================================================================
    ''' <summary>補償金のロジック</summary>
    ''' <param name="PI_FirstRow">(INP)Mend()によるスプレッドの先頭行</param>
    ''' <param name="PI_RefreshTotal"></param>
    '''=========================================================================
    Private Sub SpdInput_On_HosyoTanka(
                    ByVal PI_FirstRow As Integer,
                    Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Gets HOSYO_KIN from the quantity (SUR), the HOSYO unit price and the day count of the
        ' HOSYO period. It writes the result to the spread and runs the tax step only when that
        ' write reports a change, so an unchanged amount skips RefreshTotal even when
        ' PI_RefreshTotal is True.
        Const THIS_METHOD_NAME As String = "SpdInput_On_HosyoTanka"
        Dim WW_ErrMsg As String = ""
        Dim WW_Row As Integer
        Dim WW_SpdHideFld As New typSpdHideFld

        Dim WW_bChg As Boolean = False
        Dim WW_SU As Decimal
        Dim WW_TANKA As Decimal
        Dim WW_KIN As Decimal


        Try

            ' ****************************************************************
            ' 隠し情報等取得
            ' ****************************************************************
            WW_Row = SpdComm.GetCellValue_Integer(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan,
                           m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            ' Each handler in this file starts this way: the hidden cell at the line's first row
            ' plus the field's Dan offset, in column Retu, holds the index of the line's record in
            ' m_SpdHideFldLst.
            WW_SpdHideFld = m_SpdHideFldLst(WW_Row)

            ' ****************************************************************
            ' 情報等取得
            ' ****************************************************************
            WW_SU = SpdComm.GetCellValue_Decimal(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.SUR).Dan,
                           m_SpdInfo.Fld(fldId.SUR).Retu)

            Dim WW_KikanFrom As String =
                           SpdComm.GetCellValue_Date(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.KIKAN_FROM).Dan,
                           m_SpdInfo.Fld(fldId.KIKAN_FROM).Retu)
            Dim WW_KikanTo As String =
                           SpdComm.GetCellValue_Date(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.KIKAN_TO).Dan,
                           m_SpdInfo.Fld(fldId.KIKAN_TO).Retu)

            WW_TANKA = SpdComm.GetCellValue_Decimal(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_TANKA).Dan,
                           m_SpdInfo.Fld(fldId.HOSYO_TANKA).Retu)

            Dim WW_HosyoKikanFrom As String =
                           SpdComm.GetCellValue_Date(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_KIKAN_FROM).Dan,
                           m_SpdInfo.Fld(fldId.HOSYO_KIKAN_FROM).Retu)

            Dim WW_HosyoKikanTo As String =
                           SpdComm.GetCellValue_Date(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_KIKAN_TO).Dan,
                           m_SpdInfo.Fld(fldId.HOSYO_KIKAN_TO).Retu)

            ' WW_Nissuu starts at zero and is handed to FK21.CalcNobeNissu with the HOSYO period's
            ' from and to dates. Whatever it holds afterwards is the day count used in the amount
            ' calculation.
            Dim WW_Nissuu As Decimal
            ' The two trailing zero arguments are passed as literals and do not come from the
            ' line.
            FK21.CalcNobeNissu(WW_HosyoKikanFrom, WW_HosyoKikanTo, WW_Nissuu, 0, 0)

            ' ****************************************************************
            ' 自動計算実施
            ' ****************************************************************
            FK23Uri.AutoCalc_HosyoKin(WW_SpdHideFld.DENKU_CD, _
                                      WW_SpdHideFld.HIN_SYU_BNR, _
                                      WW_SU, WW_TANKA, _
                                      WW_Nissuu, _
                                      m_Toksk.KNG_HSU_FL, _
                                      WW_KIN)

            ' WW_bChg is passed with the new amount, and its value after this call decides whether
            ' the tax recalculation below runs.
            SpdComm.SetCellValue_Decimal(spd1_Main,
                         PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_KIN).Dan,
                         m_SpdInfo.Fld(fldId.HOSYO_KIN).Retu,
                         WW_KIN, WW_bChg)

            If WW_bChg Then
                ' PI_RefreshTotal is passed through, so HosyoKin's tax step decides whether totals
                ' are refreshed for this chain.
                SpdInput_On_HosyoKin(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception

            ' Frame 0 of a stack trace built inside the Catch is the current method. The message
            ' therefore names the method that caught the exception, which may not be the method
            ' that threw it.
            Dim WW_ST = New System.Diagnostics.StackTrace
            Dim WW_Iprm As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            ' 例外発生個所
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & WW_Iprm.GetMethod().ReflectedType.ToString & vbNewLine _
                      & WW_Iprm.GetMethod().Name
        Finally
            ' Runs on every exit, including early returns. The message box only appears when
            ' WW_ErrMsg holds text, and because nothing is rethrown the caller continues as if the
            ' call had finished.
            If Not WW_ErrMsg = "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '''=========================================================================
    ''' <summary>補償金税抜額のロジック</summary>
    ''' <param name="PI_FirstRow">(INP)Mend()によるスプレッドの先頭行</param>
    ''' <param name="PI_RefreshTotal"></param>
    '''=========================================================================
    Private Sub SpdInput_On_HosyoGenka(
                    ByVal PI_FirstRow As Integer,
                    Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Computes the tax-exclusive and tax parts of the HOSYO_GENKA cell value. It uses the
        ' line's HOSYO_ZEIRIT, the target's TAX_PROC_FL and the customer's TAX_HSU_FL, and stores
        ' the results in HOSYO_GEN_ZEIOFF and HOSYO_GEN_ZEI on the hidden record.
        Const THIS_METHOD_NAME As String = "SpdInput_On_HosyoGenka"
        Dim WW_ErrMsg As String = ""
        Dim WW_Row As Integer
        Dim WW_SpdHideFld As New typSpdHideFld


        Try

            ' ****************************************************************
            ' 隠し情報等取得
            ' ****************************************************************
            WW_Row = SpdComm.GetCellValue_Integer(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan,
                           m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            WW_SpdHideFld = m_SpdHideFldLst(WW_Row)

            ' ****************************************************************
            ' 情報等取得
            ' ****************************************************************
            Dim WW_KIN As Decimal =
                           SpdComm.GetCellValue_Decimal(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_GENKA).Dan,
                           m_SpdInfo.Fld(fldId.HOSYO_GENKA).Retu)

            ' ****************************************************************
            ' 自動計算実施（補償金税抜額）
            ' ****************************************************************
            FK23Uri.AutoCalc_LineZei(WW_KIN, _
                                     m_Target.TAX_PROC_FL, _
                                     m_Toksk.TAX_HSU_FL, _
                                     WW_SpdHideFld.HOSYO_ZEIRIT, _
                                     WW_SpdHideFld.HOSYO_GEN_ZEIOFF, _
                                     WW_SpdHideFld.HOSYO_GEN_ZEI)

            ' Writing the record back makes the new HOSYO_GEN_ZEIOFF and HOSYO_GEN_ZEI visible to
            ' later readers of m_SpdHideFldLst, including RefreshTotal.
            m_SpdHideFldLst(WW_Row) = WW_SpdHideFld

            ' SpdInput_On_HosyoKazei calls this with False so that it can refresh totals once,
            ' after both HOSYO tax steps have run.
            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception

            Dim WW_ST = New System.Diagnostics.StackTrace
            Dim WW_Iprm As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            ' 例外発生個所
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & WW_Iprm.GetMethod().ReflectedType.ToString & vbNewLine _
                      & WW_Iprm.GetMethod().Name
        Finally
            If Not WW_ErrMsg = "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '''=========================================================================
    ''' <summary>補償金消費税額のロジック</summary>
    ''' <param name="PI_FirstRow">(INP)Mend()によるスプレッドの先頭行</param>
    ''' <param name="PI_RefreshTotal"></param>
    '''=========================================================================
    Private Sub SpdInput_On_HosyoKin(
                    ByVal PI_FirstRow As Integer,
                    Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Computes the tax of the HOSYO_KIN cell value into HOSYO_ZEIOFF and HOSYO_ZEI with the
        ' same inputs as the HOSYO_GENKA step. It is reached directly, after a HOSYO_KIN change
        ' found by SpdInput_On_HosyoTanka, or after a HOSYO classification change.
        Const THIS_METHOD_NAME As String = "SpdInput_On_HosyoKin"
        Dim WW_ErrMsg As String = ""
        Dim WW_Row As Integer
        Dim WW_SpdHideFld As New typSpdHideFld
        Dim WW_bChg As Boolean = False

        Try

            ' ****************************************************************
            ' 隠し情報等取得
            ' ****************************************************************
            WW_Row = SpdComm.GetCellValue_Integer(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan,
                           m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            WW_SpdHideFld = m_SpdHideFldLst(WW_Row)

            ' ****************************************************************
            ' 情報等取得
            ' ****************************************************************
            Dim WW_HOSYO_KIN As Decimal =
                           SpdComm.GetCellValue_Decimal(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_KIN).Dan,
                           m_SpdInfo.Fld(fldId.HOSYO_KIN).Retu)

            ' ****************************************************************
            ' 自動計算実施（補償金消費税額）
            ' ****************************************************************
            FK23Uri.AutoCalc_LineZei(WW_HOSYO_KIN, _
                                     m_Target.TAX_PROC_FL, _
                                     m_Toksk.TAX_HSU_FL, _
                                     WW_SpdHideFld.HOSYO_ZEIRIT, _
                                     WW_SpdHideFld.HOSYO_ZEIOFF, _
                                     WW_SpdHideFld.HOSYO_ZEI)

            ' The record is stored before the display step so that the HOSYO_GYO_ZEI cell is
            ' filled from the stored list entry rather than from the local copy.
            m_SpdHideFldLst(WW_Row) = WW_SpdHideFld

            ' 外税の場合、補償金消費税額をスプレッドに表示する
            If (m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.GyoSoto) Then
                ' The HOSYO_GYO_ZEI cell is written only under GyoSoto. Under any other
                ' TAX_PROC_FL, the cell keeps its previous value while HOSYO_ZEI in the record is
                ' still updated.
                SpdComm.SetCellValue_Decimal(spd1_Main,
                            PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_GYO_ZEI).Dan,
                            m_SpdInfo.Fld(fldId.HOSYO_GYO_ZEI).Retu,
                            m_SpdHideFldLst(WW_Row).HOSYO_ZEI, WW_bChg)
            End If

            ' Whether or not the tax cell changed, totals follow PI_RefreshTotal alone.
            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception

            Dim WW_ST = New System.Diagnostics.StackTrace
            Dim WW_Iprm As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            ' 例外発生個所
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & WW_Iprm.GetMethod().ReflectedType.ToString & vbNewLine _
                      & WW_Iprm.GetMethod().Name
        Finally
            If Not WW_ErrMsg = "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '''=========================================================================
    ''' <summary>課税区分変更時のロジック</summary>
    ''' <param name="PI_FirstRow">Mend()によるスプレッドの先頭行</param>
    ''' <param name="PI_RefreshTotal"></param>
    '''=========================================================================
    Private Sub SpdInput_On_Kazei(
                    ByVal PI_FirstRow As Integer,
                    Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Reacts to a change of the line's KAZEI_CD by looking up the rate in force on the tax
        ' reference date. When that rate differs from the stored ZEIRIT, it reruns the cost,
        ' amount, base cost and base amount steps so that all of them use the new rate.
        Const THIS_METHOD_NAME As String = "SpdInput_On_Kazei"
        Dim WW_ErrMsg As String = ""
        Dim WW_Row As Integer
        Dim WW_SpdHideFld As New typSpdHideFld


        Try

            ' ****************************************************************
            ' 隠し情報等取得
            ' ****************************************************************
            WW_Row = SpdComm.GetCellValue_Integer(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan,
                           m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            WW_SpdHideFld = m_SpdHideFldLst(WW_Row)

            ' ****************************************************************
            ' 情報等取得
            ' ****************************************************************
            Dim WW_ZEIRIT As Integer

            ' The rate comes from the m_KazeiAll table for KAZEI_CD, evaluated at
            ' m_KjnDate.TaxKjnYmd rather than at the current date.
            WW_ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, WW_SpdHideFld.KAZEI_CD, m_KjnDate.TaxKjnYmd)

            ' For example, a stored ZEIRIT of 8 with a lookup result of 10 triggers the four
            ' recalculations. A lookup result of 8 skips them, and only the totals refresh below
            ' still applies.
            If WW_ZEIRIT <> WW_SpdHideFld.ZEIRIT Then
                WW_SpdHideFld.ZEIRIT = WW_ZEIRIT
                ' The new rate is stored in m_SpdHideFldLst before the dependent steps run, so
                ' that any of them that reloads the record from the list sees the new ZEIRIT.
                m_SpdHideFldLst(WW_Row) = WW_SpdHideFld

                ' 売上_課率変更時ロジック
                ' 原価
                SpdInput_On_Genka(PI_FirstRow, False)
                ' 金額
                SpdInput_On_Kin(PI_FirstRow, False)
                ' 基本原価
                SpdInput_On_KihonGenka(PI_FirstRow, False)
                ' 基本額
                SpdInput_On_KihonKin(PI_FirstRow, False)
            End If

            ' Totals are refreshed here once for the whole chain, because each inner call above
            ' received False.
            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception

            Dim WW_ST = New System.Diagnostics.StackTrace
            Dim WW_Iprm As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            ' 例外発生個所
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & WW_Iprm.GetMethod().ReflectedType.ToString & vbNewLine _
                      & WW_Iprm.GetMethod().Name
        Finally
            If Not WW_ErrMsg = "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '''=========================================================================
    ''' <summary>補償金　課税区分変更時のロジック</summary>
    ''' <param name="PI_FirstRow">Mend()によるスプレッドの先頭行</param>
    ''' <param name="PI_RefreshTotal"></param>
    '''=========================================================================
    Private Sub SpdInput_On_HosyoKazei(
                    ByVal PI_FirstRow As Integer,
                    Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Does the same as SpdInput_On_Kazei for the HOSYO part of the line. It looks up the rate
        ' for HOSYO_KAZEI_CD and, when the rate changes, reruns the HOSYO_GENKA and HOSYO_KIN tax
        ' steps.
        Const THIS_METHOD_NAME As String = "SpdInput_On_HosyoKazei"
        Dim WW_ErrMsg As String = ""
        Dim WW_Row As Integer
        Dim WW_SpdHideFld As New typSpdHideFld

        Try

            ' ****************************************************************
            ' 隠し情報等取得
            ' ****************************************************************
            WW_Row = SpdComm.GetCellValue_Integer(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan,
                           m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            WW_SpdHideFld = m_SpdHideFldLst(WW_Row)

            ' ****************************************************************
            ' 情報等取得
            ' ****************************************************************
            Dim WW_ZEIRIT As Integer

            WW_ZEIRIT = MDL_FK14.FK14_GetZeirit(m_KazeiAll, WW_SpdHideFld.HOSYO_KAZEI_CD, m_KjnDate.TaxKjnYmd)

            ' HOSYO_ZEIRIT is compared separately from ZEIRIT, so a line's HOSYO part can carry a
            ' different rate from its main part.
            If WW_ZEIRIT <> WW_SpdHideFld.HOSYO_ZEIRIT Then
                WW_SpdHideFld.HOSYO_ZEIRIT = WW_ZEIRIT
                ' Both HOSYO tax steps reload the record from m_SpdHideFldLst and read
                ' HOSYO_ZEIRIT from it, so this write must come before them; without it they would
                ' compute with the old rate.
                m_SpdHideFldLst(WW_Row) = WW_SpdHideFld

                '補償金　課税区分が変更されたら補償額税抜額、補償額消費税を再計算
                SpdInput_On_HosyoGenka(PI_FirstRow, False)
                ' If the HOSYO_GENKA step fails, it reports its own error and returns normally, so
                ' this HOSYO_KIN step and the totals refresh still run.
                SpdInput_On_HosyoKin(PI_FirstRow, False)
            End If

            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception

            Dim WW_ST = New System.Diagnostics.StackTrace
            Dim WW_Iprm As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            ' 例外発生個所
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & WW_Iprm.GetMethod().ReflectedType.ToString & vbNewLine _
                      & WW_Iprm.GetMethod().Name
        Finally
            If Not WW_ErrMsg = "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    '''=========================================================================
    ''' <summary>課税区分変更時のロジック</summary>
    ''' <param name="PI_FirstRow">(INP)Mend()によるスプレッドの先頭行</param>
    ''' <param name="PI_GyoSyu">(INP)作業種類</param>
    ''' <param name="PI_RefreshTotal"></param>
    '''=========================================================================
    Private Sub SpdInput_On_Gyo_Zei(
                    ByVal PI_FirstRow As Integer,
                    ByVal PI_GyoSyu As FKDef.genmGyoSyuFl,
                    Optional ByVal PI_RefreshTotal As Boolean = True)

        ' Copies a tax value that was typed into one of the line's tax cells back into the hidden
        ' record. PI_GyoSyu selects which cell is read and which record field receives the value.
        ' This is the reverse of SpdInput_On_HosyoKin, which writes HOSYO_ZEI into its cell.
        Const THIS_METHOD_NAME As String = "SpdInput_On_Gyo_Zei"
        Dim WW_ErrMsg As String = ""
        Dim WW_Row As Integer
        Dim WW_SpdHideFld As New typSpdHideFld
        Dim WW_Zei As Decimal = 0


        Try

            ' ****************************************************************
            ' 隠し情報等取得
            ' ****************************************************************
            WW_Row = SpdComm.GetCellValue_Integer(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan,
                           m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            WW_SpdHideFld = m_SpdHideFldLst(WW_Row)

            ' ****************************************************************
            ' 情報等取得
            ' ****************************************************************
            Select Case PI_GyoSyu
                ' Only the three line kinds below are handled. Any other PI_GyoSyu changes no
                ' field, but the unchanged record is still written back and totals still follow
                ' PI_RefreshTotal.
                Case FKDef.genmGyoSyuFl.KihonLine
                    ' 基本行
                    WW_Zei = SpdComm.GetCellValue_Decimal(spd1_Main,
                                   PI_FirstRow + m_SpdInfo.Fld(fldId.KIHON_GYO_ZEI).Dan,
                                   m_SpdInfo.Fld(fldId.KIHON_GYO_ZEI).Retu)

                    WW_SpdHideFld.KIHON_ZEI = WW_Zei

                Case FKDef.genmGyoSyuFl.HosyoLine
                    ' 補償行
                    WW_Zei = SpdComm.GetCellValue_Decimal(spd1_Main,
                                   PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_GYO_ZEI).Dan,
                                   m_SpdInfo.Fld(fldId.HOSYO_GYO_ZEI).Retu)

                    WW_SpdHideFld.HOSYO_ZEI = WW_Zei

                Case FKDef.genmGyoSyuFl.NrmLine
                    ' 通常行
                    WW_Zei = SpdComm.GetCellValue_Decimal(spd1_Main,
                                   PI_FirstRow + m_SpdInfo.Fld(fldId.GYO_ZEI).Dan,
                                   m_SpdInfo.Fld(fldId.GYO_ZEI).Retu)

                    WW_SpdHideFld.ZEI = WW_Zei

            End Select

            ' The record is stored whatever case was taken, so the edited tax is what RefreshTotal
            ' reads from m_SpdHideFldLst.
            m_SpdHideFldLst(WW_Row) = WW_SpdHideFld

            If PI_RefreshTotal Then
                RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception

            Dim WW_ST = New System.Diagnostics.StackTrace
            Dim WW_Iprm As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            ' 例外発生個所
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & WW_Iprm.GetMethod().ReflectedType.ToString & vbNewLine _
                      & WW_Iprm.GetMethod().Name
        Finally
            If Not WW_ErrMsg = "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub


#End Region


#Region "スプレッドへのデータセット"

    '''=========================================================================
    ''' <summary>セルの背景等、状態を１行ぶんセット</summary>
    ''' <param name="PI_FirstRow">(INP)Mend()によるスプレッドの先頭行</param>
    '''=========================================================================
    Private Sub SpdSetCellState_OneLine(ByVal PI_FirstRow As Integer)

        ' Sets which cells of one line can be edited, then sets the colour rules for its cost and
        ' remark cells. The branches are tried in order and the first one that matches wins. Any
        ' branch that returns early also skips the colour section at the end.
        Const THIS_METHOD_NAME As String = "SpdSetCellState_OneLine"
        Dim WW_ErrMsg As String = ""
        Dim WW_Row As Integer
        Dim WW_SpdHideFld As New typSpdHideFld

        Try

            ' ***************************************
            ' 行の存在チェック
            ' ***************************************
            If spd1_Main.RowCount = 0 Then Exit Sub

            ' ****************************************************************
            ' 隠し情報等取得
            ' ****************************************************************
            WW_Row = SpdComm.GetCellValue_Integer(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan,
                           m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            WW_SpdHideFld = m_SpdHideFldLst(WW_Row)

            ' ****************************************************************
            ' 情報等取得
            ' ****************************************************************
            Dim WW_HIN_CD As String =
                           SpdComm.GetCellValue_String(spd1_Main,
                           PI_FirstRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan,
                           m_SpdInfo.Fld(fldId.HIN_CD).Retu)


            ' A nonzero result from the lock-all helper means every cell of the line was locked,
            ' so nothing else is applied to it.
            If SpdSetCellState_OneLine_All_UnEnabled(PI_FirstRow, WW_ErrMsg) <> 0 Then
                'セルが全部ロックされた場合
                Exit Sub
            ElseIf m_UriNew.DEN_NO = 999999999 OrElse (m_UriNew.IMPORT_FL = 1 AndAlso WW_SpdHideFld.HIN_SYU_BNR >= FKDef.genmHinSyuBnr.Org_Sonota_1) Then
                '新規作成前行か、インポート商品の場合、伝票区分、特別区分は編集可
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.HIN_NM1).Dan, _
                                            m_SpdInfo.Fld(fldId.HIN_NM1).Retu, True)
                ' This branch, for a DEN_NO of 999999999 or an imported line whose HIN_SYU_BNR is
                ' at least Org_Sonota_1, opens only HIN_NM1 and KIN. The three tax-cell rules and
                ' the line-type helpers in the last branch are not applied.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.KIN).Dan, _
                                            m_SpdInfo.Fld(fldId.KIN).Retu, True)
            ElseIf m_UriNew.KESSAN_SETL_YMD.Trim <> "" Then
                '海社決算行（決算後手動入力行）の場合
                If SpdSetCellState_OneLine_KaisyaKessan(PI_FirstRow, WW_SpdHideFld, WW_ErrMsg) <> 0 Then
                    ' When KESSAN_SETL_YMD holds any non-blank text, the KaisyaKessan helper alone
                    ' decides the line's editable cells.
                    Exit Sub
                End If
            Else
                ' GYO_ZEI is editable only when all four conditions hold. For example, under
                ' GyoSoto a line with DENKU_CD "590", or with a HIN_CD that is blank after Trim,
                ' stays locked, and m_bGenkaOnlyEdit locks it in every case.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.GYO_ZEI).Dan, _
                                        m_SpdInfo.Fld(fldId.GYO_ZEI).Retu, _
                                        (m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.GyoSoto) _
                                         AndAlso (WW_SpdHideFld.DENKU_CD <> "590") _
                                         AndAlso (WW_HIN_CD.Trim <> "") AndAlso (Not m_bGenkaOnlyEdit))

                ' KIHON_GYO_ZEI additionally needs KEIZOKU_FL = 0 and a HIN_SYU_BNR of
                ' Org_Sonota_1 or above. The DENKU_CD and HIN_CD tests used for GYO_ZEI do not
                ' apply here.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.KIHON_GYO_ZEI).Dan, _
                                        m_SpdInfo.Fld(fldId.KIHON_GYO_ZEI).Retu, _
                                        (m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.GyoSoto) _
                                         AndAlso (m_UriNew.KEIZOKU_FL = 0) _
                                         AndAlso (WW_SpdHideFld.HIN_SYU_BNR >= FKDef.genmHinSyuBnr.Org_Sonota_1) _
                                         AndAlso (Not m_bGenkaOnlyEdit))

                ' HOSYO_GYO_ZEI uses the KIHON_GYO_ZEI rule without the KEIZOKU_FL test, so it can
                ' stay editable on lines where KEIZOKU_FL = 1.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_GYO_ZEI).Dan, _
                                       m_SpdInfo.Fld(fldId.HOSYO_GYO_ZEI).Retu, _
                                       (m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.GyoSoto) _
                                        AndAlso (WW_SpdHideFld.HIN_SYU_BNR >= FKDef.genmHinSyuBnr.Org_Sonota_1) _
                                        AndAlso (Not m_bGenkaOnlyEdit))

                ' JMEI_SEQ = 0 sends the line to one of the two UriStart helpers, chosen by
                ' whether HIN_SYU_BNR is Rent_Uri. Any other JMEI_SEQ is handled by the Ikkatu or
                ' JyuNormal helpers below.
                If WW_SpdHideFld.JMEI_SEQ = 0 Then
                    '受注配送先行追加費用行0の場合

                    If WW_SpdHideFld.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Uri Then
                        'レンタル
                        If SpdSetCellState_OneLine_UriStart_RentUri(PI_FirstRow, WW_SpdHideFld, WW_ErrMsg) <> 0 Then
                            Exit Sub
                        End If
                    Else
                        ' A nonzero result from any of these helpers ends the method before the
                        ' colour section.
                        If SpdSetCellState_OneLine_UriStart(PI_FirstRow, WW_SpdHideFld, WW_ErrMsg) <> 0 Then
                            Exit Sub
                        End If
                    End If
                Else
                    '受注配送先行追加費用行0以外の場合(直接又は庸車明細行)
                    If m_UriNew.KEIZOKU_FL = 1 And _
                      (WW_SpdHideFld.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Ikkatu Or WW_SpdHideFld.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_HigimeIkkatu) Then
                        ' Reached only when KEIZOKU_FL = 1 and HIN_SYU_BNR is Rent_Ikkatu or
                        ' Rent_HigimeIkkatu. A line with one of these HIN_SYU_BNR values but
                        ' KEIZOKU_FL = 0 falls to JyuNormal.
                        If SpdSetCellState_OneLine_Ikkatu(PI_FirstRow, WW_SpdHideFld, WW_ErrMsg) <> 0 Then
                            Exit Sub
                        End If
                    Else
                        If SpdSetCellState_OneLine_JyuNormal(PI_FirstRow, WW_SpdHideFld, WW_ErrMsg) <> 0 Then
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' ****************************************************************
            ' 計算結果表示色切替
            ' ****************************************************************
            Dim WW_MinusDsp As Boolean

            ' 自動計算
            Dim WW_col As Integer = m_SpdInfo.Fld(fldId.SIRSK_RM).Retu
            ' Setting Hyoji_ItemValue(11) shows the SIRSK_RM text in black. When it is not set,
            ' the text is painted Transparent, which hides it while the cell value stays in place.
            If MDL_Main.g_Settei.Hyoji_ItemValue(11) Then
                spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(fldId.SIRSK_RM).Dan,
                            WW_col).ForeColor = Color.Black
            Else
                spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(fldId.SIRSK_RM).Dan,
                            WW_col).ForeColor = Color.Transparent
            End If
            ' A single setting, Hyoji_ItemValue(6), controls both the red display of negative
            ' values and the visibility of all six cost cells below.
            WW_MinusDsp = MDL_Main.g_Settei.Hyoji_ItemValue(6)
            ' The CType cast requires GENTANKA and GENKA to hold a CurrencyCellType. Any other
            ' cell type makes the cast throw, which is reported by the Catch.
            CType(spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(fldId.GENTANKA).Dan, _
                              m_SpdInfo.Fld(fldId.GENTANKA).Retu).CellType,  _
                              FarPoint.Win.Spread.CellType.CurrencyCellType).NegativeRed = WW_MinusDsp
            spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(fldId.GENTANKA).Dan, _
                              m_SpdInfo.Fld(fldId.GENTANKA).Retu).ForeColor = If(WW_MinusDsp, Color.Black, Color.Transparent)

            CType(spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(fldId.GENKA).Dan, _
                              m_SpdInfo.Fld(fldId.GENKA).Retu).CellType,  _
                              FarPoint.Win.Spread.CellType.CurrencyCellType).NegativeRed = WW_MinusDsp
            spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(fldId.GENKA).Dan, _
                              m_SpdInfo.Fld(fldId.GENKA).Retu).ForeColor = If(WW_MinusDsp, Color.Black, Color.Transparent)

            ' For the KIHON and HOSYO cost cells, only the colour is switched. Their NegativeRed
            ' setting is left as it is.
            spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(fldId.KIHON_GENTANKA).Dan, _
                                m_SpdInfo.Fld(fldId.KIHON_GENTANKA).Retu).ForeColor = If(WW_MinusDsp, Color.Black, Color.Transparent)

            spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(fldId.KIHON_GENKA).Dan, _
                                m_SpdInfo.Fld(fldId.KIHON_GENKA).Retu).ForeColor = If(WW_MinusDsp, Color.Black, Color.Transparent)

            spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_GENTANKA).Dan, _
                                m_SpdInfo.Fld(fldId.HOSYO_GENTANKA).Retu).ForeColor = If(WW_MinusDsp, Color.Black, Color.Transparent)

            spd1_Main.Cells(PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_GENKA).Dan, _
                                m_SpdInfo.Fld(fldId.HOSYO_GENKA).Retu).ForeColor = If(WW_MinusDsp, Color.Black, Color.Transparent)

        Catch ex As Exception

            Dim WW_ST = New System.Diagnostics.StackTrace
            Dim WW_Iprm As System.Diagnostics.StackFrame = WW_ST.GetFrame(0)
            ' 例外発生個所
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine _
                      & WW_Iprm.GetMethod().ReflectedType.ToString & vbNewLine _
                      & WW_Iprm.GetMethod().Name
        Finally
            ' Runs on the early Exit Sub paths above as well, so any text left in WW_ErrMsg by the
            ' helpers at that point is also shown.
            If Not WW_ErrMsg = "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region

End Class

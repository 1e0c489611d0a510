Imports FarPoint.Win.Spread
Imports CommonModule
Imports LornefenCommonS

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "変数定義"
#End Region

    '■開始 2022/06/01 13:56:05
    ''' <summary> 原価単価入力時の動作  </summary>
    ''' <param name="PI_FirstRow">変更行</param>
    ''' <param name="PI_RefreshTotal">計算式再設定フラグ</param>
    Private Sub SpdInput_On_GenTanka(ByVal PI_FirstRow As Integer,
                                     Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim WW_Err As String = ""
        Dim WW_Idx As Integer = 0
        Dim WW_Hide As typSpdHideFld = New typSpdHideFld

        ' The edited cost unit price is read back from the grid like every other input, so the
        ' handler works from the cell values as they now stand; its only argument is the row where
        ' the record starts.
        Try
            Dim WW_Sur As Decimal
            Dim WW_GenTanka As Decimal
            Dim WW_Genka As Decimal
            Dim WW_TukiSu As Decimal
            Dim WW_NisSu As Decimal
            Dim WW_KikanFrom As String
            Dim WW_KikanTo As String
            ' A new record is created on every call, so nothing computed for an earlier row is
            ' carried into this one.
            Dim WW_Uri As New CLS_D11_Uri.gtypUriBd
            ' Initialize runs before any field is set, so fields not copied below keep their
            ' initialized values during the calculation.
            WW_Uri.Initialize()

            '■非表示退避項目郡
            WW_Idx = SpdComm.GetCellValue_Integer(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            ' The Mark cell holds an index into m_SpdHideFldLst, not a grid row. A missing or
            ' stale index throws here and the row is left unchanged apart from the error message.
            WW_Hide = m_SpdHideFldLst(WW_Idx)

            '表示項目
            WW_Sur = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.SUR).Dan, m_SpdInfo.Fld(fldId.SUR).Retu)
            ' Each field is addressed as PI_FirstRow plus its Dan offset, in its Retu column, so
            ' one record spans several grid rows; with PI_FirstRow 12 and a Dan of 2, the month
            ' count is read from row 14.
            WW_TukiSu = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.TUKISU).Dan, m_SpdInfo.Fld(fldId.TUKISU).Retu)
            WW_NisSu = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.NISSU).Dan, m_SpdInfo.Fld(fldId.NISSU).Retu)

            ' The period bounds come back from GetCellValue_Date as strings and are handed on
            ' unchanged in KIKAN_FROM and KIKAN_TO.
            WW_KikanFrom = SpdComm.GetCellValue_Date(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.KIKAN_FROM).Dan, m_SpdInfo.Fld(fldId.KIKAN_FROM).Retu)
            WW_KikanTo = SpdComm.GetCellValue_Date(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.KIKAN_TO).Dan, m_SpdInfo.Fld(fldId.KIKAN_TO).Retu)

            WW_GenTanka = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                     PI_FirstRow + m_SpdInfo.Fld(fldId.GENTANKA).Dan, m_SpdInfo.Fld(fldId.GENTANKA).Retu)
            ' WW_Genka starts at 0 and is replaced only by the GENKA value read back after
            ' AutoCalc_Genka.
            WW_Genka = 0

            '売上構造体
            WW_Uri.DENKU_CD = WW_Hide.DENKU_CD
            ' DENKU_CD and HIN_SYU_BNR come from the hidden record for this row, not from visible
            ' cells.
            WW_Uri.HIN_SYU_BNR = WW_Hide.HIN_SYU_BNR
            ' SUR, TUKISU and NISSU are copied from the grid without any check, so an empty cell
            ' reaches AutoCalc_Genka as whatever GetCellValue_Decimal returns for it.
            WW_Uri.SUR = WW_Sur
            WW_Uri.TUKISU = WW_TukiSu
            WW_Uri.NISSU = WW_NisSu
            ' Only GENTANKA is filled here, while SpdInput_On_Tanka fills TANKA instead; each
            ' handler leaves the other price at its initialized value.
            WW_Uri.GENTANKA = WW_GenTanka
            ' KEIZOKU_FL is taken from m_UriOld for every row, so every line on the screen uses
            ' the same flag.
            WW_Uri.KEIZOKU_FL = m_UriOld.KEIZOKU_FL
            WW_Uri.KIKAN_FROM = WW_KikanFrom
            WW_Uri.KIKAN_TO = WW_KikanTo

            '原価自動計算
            FK23Uri.AutoCalc_Genka(m_UriOld, WW_Uri, "エラー表示する")
            ' The cost reaches this method only through the GENKA field of WW_Uri, which
            ' AutoCalc_Genka receives together with m_UriOld.
            WW_Genka = WW_Uri.GENKA

            ' False is passed as the last argument here, unlike the other cell writes, which pass
            ' a flag variable.
            SpdComm.SetCellValue_Decimal(spd1_Main,
                                         PI_FirstRow + m_SpdInfo.Fld(fldId.GENKA).Dan, m_SpdInfo.Fld(fldId.GENKA).Retu,
                                         WW_Genka, False)

            ' The cost must be written to its cell first, because SpdInput_On_Genka reads it back
            ' from the grid rather than taking it as an argument. PI_RefreshTotal is passed on, so
            ' the cost handler decides whether totals are refreshed.
            Call SpdInput_On_Genka(PI_FirstRow, PI_RefreshTotal)

        Catch ex As Exception
            ' A StackTrace built here has the current method as frame 0, so the message names this
            ' handler rather than the method where the exception was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            ' The message holds the exception text, a blank line, and then the type name and the
            ' method name, one per line.
            WW_Err = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            ' Errors end here as a message box and never reach the caller, so a failure inside a
            ' nested recalculation does not stop the method that called it.
            If WW_Err <> "" Then
                ' Every handler here uses C_GAMEN_NAME as the box title, so messages from nested
                ' handlers can be told apart only by the method name in the text.
                MessageBox.Show(WW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary> 単価入力時の動作  </summary>
    ''' <param name="PI_FirstRow">変更行</param>
    ''' <param name="PI_RefreshTotal">計算式再設定フラグ</param>
    Private Sub SpdInput_On_Tanka(ByVal PI_FirstRow As Integer,
                                  Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim WW_Err As String = ""
        Dim WW_Idx As Integer = 0
        Dim WW_Hide As typSpdHideFld = New typSpdHideFld

        ' The chain runs from price to sale amount: AutoCalc_Kin fills KIN, the amount is written
        ' to its cell, and SpdInput_On_Kin then recomputes the tax, the guarantee amount and the
        ' totals.
        Try
            Dim WW_Sur As Decimal
            Dim WW_Tanka As Decimal
            Dim WW_Kin As Decimal
            Dim WW_TukiSu As Decimal
            Dim WW_NisSu As Decimal
            Dim WW_KikanFrom As String
            Dim WW_KikanTo As String
            Dim WW_KirikaeYmd_addOffYmd As String
            Dim WW_OutouYmd_addOffYmd As String
            Dim WW_Uri As New CLS_D11_Uri.gtypUriBd
            ' WW_Flg starts False and is passed to the amount write; only a True value afterward
            ' lets the amount handler run.
            Dim WW_Flg As Boolean = False

            WW_Uri.Initialize()

            '■非表示退避項目郡
            WW_Idx = SpdComm.GetCellValue_Integer(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            ' An index outside m_SpdHideFldLst throws here, before any cell is written, so the row
            ' keeps its old amount.
            WW_Hide = m_SpdHideFldLst(WW_Idx)

            '表示項目
            WW_Sur = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.SUR).Dan, m_SpdInfo.Fld(fldId.SUR).Retu)
            WW_TukiSu = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.TUKISU).Dan, m_SpdInfo.Fld(fldId.TUKISU).Retu)
            WW_NisSu = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.NISSU).Dan, m_SpdInfo.Fld(fldId.NISSU).Retu)

            WW_Tanka = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                    PI_FirstRow + m_SpdInfo.Fld(fldId.TANKA).Dan, m_SpdInfo.Fld(fldId.TANKA).Retu)

            WW_KikanFrom = SpdComm.GetCellValue_Date(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.KIKAN_FROM).Dan, m_SpdInfo.Fld(fldId.KIKAN_FROM).Retu)
            WW_KikanTo = SpdComm.GetCellValue_Date(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.KIKAN_TO).Dan, m_SpdInfo.Fld(fldId.KIKAN_TO).Retu)
            ' The two adjusted dates are copied into WW_Uri only for the amount calculation; the
            ' cost calculation in SpdInput_On_GenTanka does not set them.
            WW_KirikaeYmd_addOffYmd = SpdComm.GetCellValue_Date(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.KirikaeYmd_addOffYmd).Dan, m_SpdInfo.Fld(fldId.KirikaeYmd_addOffYmd).Retu)
            WW_OutouYmd_addOffYmd = SpdComm.GetCellValue_Date(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.OutouYmd_addOffYmd).Dan, m_SpdInfo.Fld(fldId.OutouYmd_addOffYmd).Retu)

            ' WW_Kin starts at 0 and is replaced by the KIN value read back after AutoCalc_Kin.
            WW_Kin = 0

            '売上構造体
            WW_Uri.DENKU_CD = WW_Hide.DENKU_CD
            WW_Uri.HIN_SYU_BNR = WW_Hide.HIN_SYU_BNR
            WW_Uri.SUR = WW_Sur
            WW_Uri.TUKISU = WW_TukiSu
            WW_Uri.NISSU = WW_NisSu
            WW_Uri.TANKA = WW_Tanka
            ' This copies KEIZOKU_FL from m_UriOld just as the cost handler does, so the cost and
            ' amount calculations see the same flag.
            WW_Uri.KEIZOKU_FL = m_UriOld.KEIZOKU_FL
            WW_Uri.KIKAN_FROM = WW_KikanFrom
            WW_Uri.KIKAN_TO = WW_KikanTo
            WW_Uri.KirikaeYmd_addOffYmd = WW_KirikaeYmd_addOffYmd
            WW_Uri.OutouYmd_addOffYmd = WW_OutouYmd_addOffYmd

            '金額自動計算
            FK23Uri.AutoCalc_Kin(m_UriOld, WW_Uri, "エラー表示する")

            ' The amount reaches this method only through the KIN field of WW_Uri, which
            ' AutoCalc_Kin receives together with m_UriOld.
            WW_Kin = WW_Uri.KIN

            '不足分は強制設定
            SpdComm.SetCellValue_Decimal(spd1_Main,
                                        PI_FirstRow + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu,
                                        WW_Kin, WW_Flg)

            ' When the flag stays False, neither SpdInput_On_Kin nor RefreshTotal runs from this
            ' method, whatever PI_RefreshTotal says, so the totals stay as they were.
            If WW_Flg Then
                ' The sale amount handler reads the new Kin back from the grid, so it runs only
                ' after the cell write and only when WW_Flg comes back True.
                SpdInput_On_Kin(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_Err = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If WW_Err <> "" Then
                MessageBox.Show(WW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary> 原価入力時の動作  </summary>
    ''' <param name="PI_FirstRow">変更行</param>
    ''' <param name="PI_RefreshTotal">合計再計算フラグ</param>
    Private Sub SpdInput_On_Genka(ByVal PI_FirstRow As Integer,
                                  Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim WW_Err As String = ""
        Dim WW_Idx As Integer = 0
        Dim WW_Hide As typSpdHideFld = New typSpdHideFld
        Dim WW_Flg As Boolean = False
        Dim WW_RCal As Boolean = False
        Dim WW_Genka As Decimal
        Dim WW_GenkaNo As Boolean = False
        ' WW_GenkaHosyoKin receives the guarantee cost from AutoCalc_HosyoKin, and it is written
        ' to the HOSYO_GENKA cell only for rows whose Hin_HOSYO_TYPE_FL is 0.
        Dim WW_GenkaHosyoKin As Decimal

        ' The cost is turned into GEN_ZEIOFF and GEN_ZEI at the row's ZEIRIT and stored back in
        ' m_SpdHideFldLst before the guarantee step reads the list; unlike SpdInput_On_Kin, no tax
        ' cell is written for the cost.
        Try
            '■非表示退避項目郡
            WW_Idx = SpdComm.GetCellValue_Integer(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            WW_Hide = m_SpdHideFldLst(WW_Idx)

            ' The cost comes from the GENKA cell rather than from a parameter, so any caller must
            ' write that cell before calling in, as SpdInput_On_GenTanka does.
            WW_Genka = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                    PI_FirstRow + m_SpdInfo.Fld(fldId.GENKA).Dan, m_SpdInfo.Fld(fldId.GENKA).Retu)

            '消費税再計算 
            FK23Uri.AutoCalc_LineZei(WW_Genka, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL,
                                    WW_Hide.ZEIRIT, WW_Hide.GEN_ZEIOFF, WW_Hide.GEN_ZEI)
            '退避データのみ更新
            m_SpdHideFldLst(WW_Idx) = WW_Hide

            '本体品の場合
            If m_SpdHideFldLst(WW_Idx).Hin_HOSYO_TYPE_FL = 0 Then
                'Spd補正
                FK23Uri.AutoCalc_HosyoKin(WW_Hide.DENKU_CD, WW_Hide.HIN_SYU_BNR, WW_Genka, m_SpdHideFldLst(WW_Idx).Hin_HOSYO_RITU,
                                 FKDef.genmKngHsuFl.UpDown, WW_GenkaHosyoKin)
                '不足分は強制設定
                SpdComm.SetCellValue_Decimal(spd1_Main,
                                             PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_GENKA).Dan, m_SpdInfo.Fld(fldId.HOSYO_GENKA).Retu,
                                             WW_GenkaHosyoKin, WW_Flg)
                ' This guarantee cost uses the AutoCalc_HosyoKin form that takes the cost and the
                ' row's Hin_HOSYO_RITU, with FKDef.genmKngHsuFl.UpDown in the slot where the sale
                ' side passes m_Toksk.KNG_HSU_FL; SpdInput_On_HosyoGenTanka uses the form with
                ' quantity, unit price and day count.
                If WW_Flg Then
                    ' False is passed so the nested handler skips RefreshTotal. Totals are then
                    ' refreshed once below, after the guarantee cost has settled.
                    Call SpdInput_On_HosyoGenka(PI_FirstRow, False)
                End If
            End If

            'Spd再集計
            If PI_RefreshTotal Then
                ' The nested guarantee handler is given False, so when PI_RefreshTotal is True
                ' this single refresh serves the whole chain; a caller passing False leaves the
                ' totals to be refreshed elsewhere.
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_Err = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If WW_Err <> "" Then
                MessageBox.Show(WW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary> 売上税込入力時の動作  </summary>
    ''' <param name="PI_FirstRow">変更行</param>
    ''' <param name="PI_RefreshTotal">合計再計算フラグ</param>
    Private Sub SpdInput_On_Kin(ByVal PI_FirstRow As Integer,
                                Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim WW_Err As String = ""
        Dim WW_Idx As Integer = 0
        Dim WW_Hide As typSpdHideFld = New typSpdHideFld
        Dim WW_Flg As Boolean = False
        Dim WW_RCal As Boolean = False
        Dim WW_Kin As Decimal
        Dim WW_KinNo As Boolean = False
        ' WW_KinHosyoKin takes the guarantee amount derived from the sale amount, and it is
        ' written to HOSYO_KIN only for rows whose Hin_HOSYO_TYPE_FL is 0.
        Dim WW_KinHosyoKin As Decimal

        ' The tax, the optional tax cell and the guarantee amount all follow from the current
        ' value of the KIN cell, which SpdInput_On_Tanka writes before calling in.
        Try
            '■非表示退避項目郡
            WW_Idx = SpdComm.GetCellValue_Integer(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            WW_Hide = m_SpdHideFldLst(WW_Idx)

            ' The amount is recomputed into ZEIOFF and ZEI using the row's ZEIRIT,
            ' m_Target.TAX_PROC_FL and m_Toksk.TAX_HSU_FL, and it is stored back before the
            ' GyoSoto check reads ZEI from the list.
            WW_Kin = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.KIN).Dan, m_SpdInfo.Fld(fldId.KIN).Retu)

            '消費税再計算 
            FK23Uri.AutoCalc_LineZei(WW_Kin, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL,
                                    WW_Hide.ZEIRIT, WW_Hide.ZEIOFF, WW_Hide.ZEI)
            '退避データのみ更新
            m_SpdHideFldLst(WW_Idx) = WW_Hide

            ' The tax cell is shown and overwritten only under GyoSoto tax processing. In other
            ' modes the recomputed tax lives only in m_SpdHideFldLst.
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.GyoSoto Then
                ' The cell gets ZEI as read back from m_SpdHideFldLst, so it matches the hidden
                ' record that was just stored.
                SpdComm.SetCellValue_Decimal(spd1_Main,
                                             PI_FirstRow + m_SpdInfo.Fld(fldId.GYO_ZEI).Dan, m_SpdInfo.Fld(fldId.GYO_ZEI).Retu,
                                             m_SpdHideFldLst(WW_Idx).ZEI, WW_Flg)
            End If

            '本体品の場合
            If m_SpdHideFldLst(WW_Idx).Hin_HOSYO_TYPE_FL = 0 Then
                'Spd補正
                FK23Uri.AutoCalc_HosyoKin(WW_Hide.DENKU_CD, WW_Hide.HIN_SYU_BNR, WW_Kin, m_SpdHideFldLst(WW_Idx).Hin_HOSYO_RITU,
                                 m_Toksk.KNG_HSU_FL, WW_KinHosyoKin)
                '不足分は強制設定
                SpdComm.SetCellValue_Decimal(spd1_Main,
                                             PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_KIN).Dan, m_SpdInfo.Fld(fldId.HOSYO_KIN).Retu,
                                             WW_KinHosyoKin, WW_Flg)
                ' This call passes m_Toksk.KNG_HSU_FL where the cost paths pass
                ' FKDef.genmKngHsuFl.UpDown, so the sale-side guarantee amount follows the m_Toksk
                ' setting.
                If WW_Flg Then
                    ' False is passed so the guarantee amount handler does not refresh totals; the
                    ' refresh below covers it.
                    Call SpdInput_On_HosyoKin(PI_FirstRow, False)
                End If
            End If

            'Spd再集計
            If PI_RefreshTotal Then
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_Err = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If WW_Err <> "" Then
                MessageBox.Show(WW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary> 基本原価単価入力時の動作  </summary>
    ''' <param name="PI_FirstRow">変更行</param>
    ''' <param name="PI_RefreshTotal">合計再計算フラグ</param>
    Private Sub SpdInput_On_KihonGenTanka(ByVal PI_FirstRow As Integer,
                                          Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim WW_Err As String = ""
        Dim WW_Idx As Integer = 0
        Dim WW_Hide As typSpdHideFld = New typSpdHideFld
        Dim WW_Flg As Boolean = False
        Dim WW_RCal As Boolean = False
        Dim WW_Su As Decimal
        Dim WW_GenTanka As Decimal
        Dim WW_Genka As Decimal
        Dim WW_GenkaNo As Boolean = False

        ' AutoCalc_KihonKin derives the base cost from the quantity and the base cost unit price,
        ' the result is written to KIHON_GENKA, and SpdInput_On_KihonGenka then recomputes its
        ' tax.
        Try
            '■非表示退避項目郡
            WW_Idx = SpdComm.GetCellValue_Integer(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            ' Only DENKU_CD and HIN_SYU_BNR are taken from the hidden record, and this handler
            ' stores nothing back to the list.
            WW_Hide = m_SpdHideFldLst(WW_Idx)

            ' The base figures use the same SUR quantity cell as the main price handlers.
            WW_Su = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.SUR).Dan, m_SpdInfo.Fld(fldId.SUR).Retu)
            WW_GenTanka = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                       PI_FirstRow + m_SpdInfo.Fld(fldId.KIHON_GENTANKA).Dan, m_SpdInfo.Fld(fldId.KIHON_GENTANKA).Retu)
            ' WW_Genka starts at 0 and is set by AutoCalc_KihonKin through its last argument.
            WW_Genka = 0

            '基本原価自動計算
            FK23Uri.AutoCalc_KihonKin(WW_Hide.DENKU_CD, WW_Hide.HIN_SYU_BNR, WW_Su, WW_GenTanka, FKDef.genmKngHsuFl.UpDown, WW_Genka)

            '不足分は強制設定
            SpdComm.SetCellValue_Decimal(spd1_Main,
                                         PI_FirstRow + m_SpdInfo.Fld(fldId.KIHON_GENKA).Dan, m_SpdInfo.Fld(fldId.KIHON_GENKA).Retu,
                                         WW_Genka, WW_GenkaNo)
            '計算結果あり
            If WW_GenkaNo Then
                ' PI_RefreshTotal is passed on, so the base cost handler decides whether totals
                ' are refreshed.
                Call SpdInput_On_KihonGenka(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_Err = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If WW_Err <> "" Then
                MessageBox.Show(WW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary> 基本単価入力時の動作  </summary>
    ''' <param name="PI_FirstRow">変更行</param>
    ''' <param name="PI_RefreshTotal">合計再計算フラグ</param>
    Private Sub SpdInput_On_KihonTanka(ByVal PI_FirstRow As Integer,
                                       Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim WW_Err As String = ""
        Dim WW_Idx As Integer = 0
        Dim WW_Hide As typSpdHideFld = New typSpdHideFld
        Dim WW_Flg As Boolean = False
        Dim WW_RCal As Boolean = False
        Dim WW_Su As Decimal
        Dim WW_Tanka As Decimal
        Dim WW_Kin As Decimal
        Dim WW_KinNo As Boolean = False

        ' This follows the same steps as SpdInput_On_KihonGenTanka, but with the sale-side cells
        ' KIHON_TANKA and KIHON_KIN, with m_Toksk.KNG_HSU_FL in place of UpDown, and with
        ' SpdInput_On_KihonKin as the follow-on handler.
        Try
            '■非表示退避項目郡
            WW_Idx = SpdComm.GetCellValue_Integer(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            ' WW_Hide supplies only DENKU_CD and HIN_SYU_BNR here, and nothing is written back to
            ' the list.
            WW_Hide = m_SpdHideFldLst(WW_Idx)

            WW_Su = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                PI_FirstRow + m_SpdInfo.Fld(fldId.SUR).Dan, m_SpdInfo.Fld(fldId.SUR).Retu)
            WW_Tanka = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.KIHON_TANKA).Dan, m_SpdInfo.Fld(fldId.KIHON_TANKA).Retu)
            ' WW_Kin is set through the last argument of AutoCalc_KihonKin, the same routine the
            ' base cost handler calls.
            WW_Kin = 0

            '基本金額自動計算
            FK23Uri.AutoCalc_KihonKin(WW_Hide.DENKU_CD, WW_Hide.HIN_SYU_BNR, WW_Su, WW_Tanka, m_Toksk.KNG_HSU_FL, WW_Kin)

            '不足分は強制設定
            SpdComm.SetCellValue_Decimal(spd1_Main,
                                         PI_FirstRow + m_SpdInfo.Fld(fldId.KIHON_KIN).Dan, m_SpdInfo.Fld(fldId.KIHON_KIN).Retu,
                                         WW_Kin, WW_KinNo)
            '計算結果あり
            If WW_KinNo Then
                ' The base amount handler reads KihonKin back from the grid, so this call must
                ' follow the cell write.
                Call SpdInput_On_KihonKin(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_Err = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If WW_Err <> "" Then
                MessageBox.Show(WW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary> 基本原価入力時の動作  </summary>
    ''' <param name="PI_FirstRow">変更行</param>
    ''' <param name="PI_RefreshTotal">合計再計算フラグ</param>
    Private Sub SpdInput_On_KihonGenka(ByVal PI_FirstRow As Integer,
                                       Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim WW_Err As String = ""
        Dim WW_Idx As Integer = 0
        Dim WW_Hide As typSpdHideFld = New typSpdHideFld
        Dim WW_RCal As Boolean = False      '計算結果あり

        ' Only the hidden record changes here: the base cost is recomputed into KIHON_GEN_ZEIOFF
        ' and KIHON_GEN_ZEI and stored back, and no grid cell is written by this handler.
        Try
            '■非表示退避項目郡
            WW_Idx = SpdComm.GetCellValue_Integer(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            WW_Hide = m_SpdHideFldLst(WW_Idx)

            ' The base cost is read from the KIHON_GENKA cell, so SpdInput_On_KihonGenTanka writes
            ' that cell before calling here.
            Dim m_KihonGenka As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                    PI_FirstRow + m_SpdInfo.Fld(fldId.KIHON_GENKA).Dan,
                                                    m_SpdInfo.Fld(fldId.KIHON_GENKA).Retu)

            '消費税計算 
            FK23Uri.AutoCalc_LineZei(m_KihonGenka, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL,
                                WW_Hide.ZEIRIT, WW_Hide.KIHON_GEN_ZEIOFF, WW_Hide.KIHON_GEN_ZEI)

            '退避データのみ更新
            m_SpdHideFldLst(WW_Idx) = WW_Hide

            'Spd再集計
            If PI_RefreshTotal Then
                ' The caller's PI_RefreshTotal is passed through to this point, so the base cost
                ' chain refreshes the totals only if its starting handler was asked to.
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_Err = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If WW_Err <> "" Then
                MessageBox.Show(WW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary> 基本金額入力時の動作  </summary>
    ''' <remarks> 消費税再計算。基本売上税込金額にセット </remarks>
    Private Sub SpdInput_On_KihonKin(ByVal PI_FirstRow As Integer,
                                     Optional ByVal PI_RefreshTotal As Boolean = True)

        Dim WW_Err As String = ""
        Dim WW_Idx As Integer = 0
        Dim WW_Hide As typSpdHideFld = New typSpdHideFld
        Dim WW_Flg As Boolean = False
        Dim WW_RCal As Boolean = False      '計算結果あり

        ' This mirrors SpdInput_On_Kin for the base amount, recomputing KIHON_ZEIOFF and KIHON_ZEI
        ' from the row's ZEIRIT, but it has no guarantee step.
        Try
            '■非表示退避項目郡
            WW_Idx = SpdComm.GetCellValue_Integer(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            WW_Hide = m_SpdHideFldLst(WW_Idx)

            ' KIHON_KIN is read from the grid, and SpdInput_On_KihonTanka writes that cell just
            ' before calling in.
            Dim m_KihonKin As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                     PI_FirstRow + m_SpdInfo.Fld(fldId.KIHON_KIN).Dan,
                                                     m_SpdInfo.Fld(fldId.KIHON_KIN).Retu)

            '消費税計算 
            FK23Uri.AutoCalc_LineZei(m_KihonKin, m_Target.TAX_PROC_FL, m_Toksk.TAX_HSU_FL,
                                 WW_Hide.ZEIRIT, WW_Hide.KIHON_ZEIOFF, WW_Hide.KIHON_ZEI)

            '非表示行に保持
            m_SpdHideFldLst(WW_Idx) = WW_Hide

            ' As with the main amount, the base tax cell is written only under GyoSoto. In other
            ' modes it stays in the hidden list.
            If m_Target.TAX_PROC_FL = FKDef.genmTaxProcFl.GyoSoto Then
                ' The value written is KIHON_ZEI, taken back from the list right after the store
                ' above; WW_RCal receives the write's flag.
                SpdComm.SetCellValue_Decimal(spd1_Main,
                                             PI_FirstRow + m_SpdInfo.Fld(fldId.KIHON_GYO_ZEI).Dan, m_SpdInfo.Fld(fldId.KIHON_GYO_ZEI).Retu,
                                             m_SpdHideFldLst(WW_Idx).KIHON_ZEI, WW_RCal)
            End If

            'Spd再集計
            If PI_RefreshTotal Then
                ' With PI_RefreshTotal True, the refresh sees the updated KIHON_ZEIOFF and
                ' KIHON_ZEI, because the store into the list comes first.
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_Err = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If WW_Err <> "" Then
                MessageBox.Show(WW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary> 補正原価単価入力時の動作  </summary>
    ''' <param name="PI_FirstRow">変更行</param>
    ''' <param name="PI_RefreshTotal">計算式再設定フラグ</param>
    Private Sub SpdInput_On_HosyoGenTanka(ByVal PI_FirstRow As Integer,
                                          Optional ByVal PI_RefreshTotal As Boolean = True)
        Dim WW_Err As String = ""
        Dim WW_Idx As Integer = 0
        Dim WW_Hide As typSpdHideFld = New typSpdHideFld
        Dim WW_Flg As Boolean = False
        Dim WW_RCal As Boolean = False
        Dim WW_Su As Decimal
        Dim WW_KikanFrom As String
        Dim WW_KikanTo As String
        Dim WW_HosyoKikanFrom As String
        Dim WW_HosyoKikanTo As String
        Dim WW_HosyoGenTanka As Decimal
        Dim WW_HosyoGenka As Decimal
        Dim WW_HosyoGenkaNo As Boolean = False

        ' The guarantee cost comes from the quantity, the guarantee cost unit price and the day
        ' count of the guarantee period; it is written to HOSYO_GENKA, and SpdInput_On_HosyoGenka
        ' follows when the write leaves WW_HosyoGenkaNo True.
        Try
            '■非表示退避項目郡
            WW_Idx = SpdComm.GetCellValue_Integer(spd1_Main,
                                                  PI_FirstRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            ' Only DENKU_CD and HIN_SYU_BNR are taken from the hidden record, and this handler
            ' stores nothing back to the list.
            WW_Hide = m_SpdHideFldLst(WW_Idx)

            WW_Su = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.SUR).Dan, m_SpdInfo.Fld(fldId.SUR).Retu)

            WW_KikanFrom = SpdComm.GetCellValue_Date(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.KIKAN_FROM).Dan, m_SpdInfo.Fld(fldId.KIKAN_FROM).Retu)
            WW_KikanTo = SpdComm.GetCellValue_Date(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.KIKAN_TO).Dan, m_SpdInfo.Fld(fldId.KIKAN_TO).Retu)

            WW_HosyoGenTanka = SpdComm.GetCellValue_Decimal(spd1_Main,
                                                       PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_GENTANKA).Dan, m_SpdInfo.Fld(fldId.HOSYO_GENTANKA).Retu)

            ' The guarantee period comes from the fields at index 35 and 37, not from DATE_KIKAN_F
            ' and DATE_KIKAN_T.
            WW_HosyoKikanFrom = SpdComm.GetCellValue_Date(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_KIKAN_FROM).Dan, m_SpdInfo.Fld(fldId.HOSYO_KIKAN_FROM).Retu)
            ' The day count is computed from these two guarantee dates alone; WW_Su and
            ' WW_HosyoGenTanka are the other inputs to the cost.
            WW_HosyoKikanTo = SpdComm.GetCellValue_Date(spd1_Main,
                                                 PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_KIKAN_TO).Dan, m_SpdInfo.Fld(fldId.HOSYO_KIKAN_TO).Retu)
            ' WW_HosyoGenka starts at 0 and is set through the last argument of AutoCalc_HosyoKin.
            WW_HosyoGenka = 0

            '補正用　日数計算
            Dim WW_Nissu As Decimal = 0
            ' WW_Nissu starts at 0, so if CalcNobeNissu leaves it unset, the guarantee cost below
            ' is calculated with zero days.
            FK21.CalcNobeNissu(WW_HosyoKikanFrom, WW_HosyoKikanTo, WW_Nissu, 0, 0)

            '補正原価自動計算
            FK23Uri.AutoCalc_HosyoKin(WW_Hide.DENKU_CD, WW_Hide.HIN_SYU_BNR, WW_Su, WW_HosyoGenTanka, WW_Nissu, FKDef.genmKngHsuFl.UpDown, WW_HosyoGenka)

            '不足分は強制設定
            SpdComm.SetCellValue_Decimal(spd1_Main,
                                         PI_FirstRow + m_SpdInfo.Fld(fldId.HOSYO_GENKA).Dan, m_SpdInfo.Fld(fldId.HOSYO_GENKA).Retu,
                                         WW_HosyoGenka, WW_HosyoGenkaNo)
            '計算結果あり
            If WW_HosyoGenkaNo Then
                ' PI_RefreshTotal is passed on, so the guarantee cost handler decides whether
                ' totals are refreshed.
                Call SpdInput_On_HosyoGenka(PI_FirstRow, PI_RefreshTotal)
            End If

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            WW_Err = ex.Message & vbNewLine & vbNewLine & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name
        Finally
            If WW_Err <> "" Then
                ' MessageBox.Show is modal, so the handler that called this one resumes only after
                ' the user presses OK.
                MessageBox.Show(WW_Err, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
   '■終了 2022/06/01 13:56:08
End Class

' Handles entry of an item code on one multi-row block of the main spreadsheet, rebuilding that
' line's visible cells and its hidden per-line record from the supplied item record. It reads the
' hidden record by an index stored in the block, clears the quantity-dependent prices, amounts and
' tax values, then fills the cost and selling prices according to the line's slip-type code and
' item category. Every price takes its sign from the slip type. After storing the record back, it
' runs the cost and price input handlers for the row, sets which cells can be edited, may append a
' new blank block, and optionally recalculates totals. Any exception text, or text left in the
' shared message variable by the lookups, is shown once in the Finally block.
Option Explicit On

Imports FarPoint.Win.Spread

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "メソッド(スプレッド関連)"

#Region "戻り値を持つ関数"

#End Region

#Region "戻り値を持たないサブルーチン"

#Region "メソッド(ON_項目)"

    ''' <summary>
    ''' スプレッド・コントロールの制御(品コード)
    ''' </summary>
    ''' <param name="PI_FirstRow">基準行</param>
    ''' <param name="PI_HinStruct">品コードの情報</param>
    ''' <remarks></remarks>
    Private Sub SpdInput_On_HinCd_Input(ByVal PI_FirstRow As Integer, _
                                        ByVal PI_HinStruct As FK02.gtypHin_Rec, _
                                        Optional ByVal PI_RefreshTotal As Boolean = True, _
                                        Optional ByVal PI_RefreshGenZaiko As Boolean = True _
                                        )

        '--------------------------------------------------------------------------------
        '   変  数  定  義
        '--------------------------------------------------------------------------------
        Dim L_IDX_MEISAI As Integer             '明細の行IDX
        ' Working copy of the hidden record for this line; every change below goes into it and is
        ' stored back into m_SpdHideFldLst before the follow-up handlers run.
        Dim L_RtnHideFld As typSpdHideFld       '隠し項目のレコード退避

        Dim L_STR_ZEN_DENKU_CD As String '伝区コードのWork変数
        Dim L_STR_KAZEI_URICD As String '課税売上コードのWork変数
        Dim L_STR_KAZEI_HOSYO_URICD As String '保証の課税(売上)
        Dim L_STR_HIN_SYU_CD As String  '品種コードWork変数
        Dim L_STR_OFF_YMD As String '取消日のWork変数

        Dim L_IDX_DENKU As Integer '伝区コードのIDX
        Dim L_IDX_HIN_SYU As Integer            '品種のIDX
        Dim L_IDX_KAZEI As Integer              '課税(売上)のIDX
        Dim L_IDX_ZEIRITU_HOSYO As Integer      '保証の税率(売上)のIDX

        Dim L_HIN_SYU_KEY As FKDef.genmHinSyuBnr '品種分類

        Dim L_Suryo As Decimal          '数量
        Dim L_Tanka As Decimal
        Dim L_Kingaku As Decimal
        Dim L_GenkaTanka As Decimal     '原価単価
        Dim L_RentalTanka As Decimal    '単価
        Dim L_KihonGenTanka As Decimal  '基本原価単価
        Dim L_KihonTanka As Decimal     '基本単価
        Dim L_HosyoGenTanka As Decimal  '保証原価単価
        Dim L_HosyoTanka As Decimal     '保証単価
        Dim L_GenTnk_Standard As Decimal '標準原価単価
        Dim L_LastSirTanka As Decimal   '最終仕入単価
        Dim L_AvgGenkaTanka As Decimal  '原価単価（倉庫移動平均）
        Dim L_NobeNissu As Decimal      '請求期間日数

        Dim L_GuideKigen As New List(Of String)

        Dim L_MsgErr As String 'エラー用

        Dim L_ZEN_KIKAN_FROM As String = ""
        Dim L_ZEN_KIKAN_TO As String = ""


        L_MsgErr = ""

        Try

            '2013/12/17 納品書対応（原価の抽出時に現場コードを渡す様に修正）
            Me.m_FK08UriTnkArg.GENBA_CD = Me.txtGenbaCd.Text

            '処理行の行IDX
            With m_SpdInfo.Fld(fldId.SpdHideFldLstIdx)
                ' A hidden cell in the block holds the index of this line's entry in
                ' m_SpdHideFldLst; cells are addressed as block top row plus the field's Dan
                ' offset, in the field's Retu column.
                L_IDX_MEISAI = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + .Dan, .Retu)
            End With

            L_RtnHideFld = m_SpdHideFldLst(L_IDX_MEISAI)

            With m_SpdInfo

                Dim L_RowIDX_SyukeiTop As Integer
                ' The previous line's period dates are read from the block just above this row.
                ' For example, with DanSuu = 3 and PI_FirstRow = 6, they come from row 3 plus each
                ' field's Dan offset. On the first block (row 0) both stay "". They are used only
                ' by the 512/522 day-count call.
                If PI_FirstRow > 0 Then
                    L_RowIDX_SyukeiTop = PI_FirstRow - .DanSuu
                    L_ZEN_KIKAN_FROM = SpdComm.GetCellValue_Date(spd1_Main, L_RowIDX_SyukeiTop + .Fld(fldId.KIKAN_FROM).Dan, .Fld(fldId.KIKAN_FROM).Retu)
                    L_ZEN_KIKAN_TO = SpdComm.GetCellValue_Date(spd1_Main, L_RowIDX_SyukeiTop + .Fld(fldId.KIKAN_TO).Dan, .Fld(fldId.KIKAN_TO).Retu)
                End If

                L_STR_ZEN_DENKU_CD = L_RtnHideFld.DENKU_CD
                ' The slip-type index picked here supplies SUR_FUGO and TANKA_FUGO, the sign
                ' multipliers applied to the quantity and to every price set below.
                L_IDX_DENKU = FK07.FK07_GetDenkuIdx(m_Denku, L_STR_ZEN_DENKU_CD)

                '数量
                L_Suryo = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu)

                '課税(売上)
                L_STR_KAZEI_URICD = PI_HinStruct.KAZEI_URICD.Trim
                ' The rate is looked up against the tax reference date, not today, and is later
                ' stored as ZEIRIT in the hidden record.
                L_IDX_KAZEI = MDL_FK14.FK14_GetZeirit(m_KazeiAll, L_STR_KAZEI_URICD, m_KjnDate.TaxKjnYmd)

                '品名をセット
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, Trim(PI_HinStruct.HIN_NM))

                'セット品名をクリア
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KIKAKU).Dan, .Fld(fldId.KIKAKU).Retu, "")

                ' The warehouse is cleared first on every item change; only the 510/520, 511/521
                ' and 512/522 branches may set it again, and only when the item needs stock.
                If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then

                    L_RtnHideFld.SOUKO_CD = ""

                    '倉庫名を空白にする
                    SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, "")

                End If

                '数量0なら強制的に1をセット
                If 0 = L_Suryo Then
                    ' An empty or zero quantity becomes 1, so a newly entered item always starts
                    ' with a non-zero quantity.
                    L_Suryo = 1
                End If

                '伝区によって数量の符号を変える
                L_Suryo = Math.Abs(L_Suryo) * m_Denku(L_IDX_DENKU).SUR_FUGO
                ' The quantity's own sign is discarded and the slip type's sign applied: with
                ' SUR_FUGO of -1, both 3 and -3 are stored as -3, and 0 becomes -1.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.SUR).Dan, .Fld(fldId.SUR).Retu, L_Suryo)

                '単位をセット
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.TANI_NM).Dan, .Fld(fldId.TANI_NM).Retu, Trim(PI_HinStruct.TANI_NM))

                '品種コード
                L_STR_HIN_SYU_CD = PI_HinStruct.HIN_SYU_CD.Trim
                ' The category index also supplies the category name and classification used to
                ' pick the pricing branch below.
                L_IDX_HIN_SYU = FK07.FK07_GetHinsyuIdx(m_Hinsyu, L_STR_HIN_SYU_CD, 0)

                '品種分類を取得する
                L_HIN_SYU_KEY = m_Hinsyu(L_IDX_HIN_SYU).HIN_SYU_BNR
                ' Any category whose classification is 101 or higher is replaced by category
                ' "001". The stored code, the displayed name and the classification used for
                ' branching all then come from "001".
                If L_HIN_SYU_KEY >= 101 Then
                    '品種コード"001"に切り替える
                    L_STR_HIN_SYU_CD = "001"
                    L_IDX_HIN_SYU = FK07.FK07_GetHinsyuIdx(m_Hinsyu, L_STR_HIN_SYU_CD, 0)
                    L_HIN_SYU_KEY = m_Hinsyu(L_IDX_HIN_SYU).HIN_SYU_BNR
                End If

                L_RtnHideFld.HIN_SYU_CD = L_STR_HIN_SYU_CD
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_SYU_RM).Dan, .Fld(fldId.HIN_SYU_RM).Retu, m_Hinsyu(L_IDX_HIN_SYU).HIN_SYU_RM)

                L_RtnHideFld.HIN_SYU_BNR = L_HIN_SYU_KEY

                '配送区分(隠し)、配送区分名
                L_RtnHideFld.HAIT_KBN_CD = ""
                ' The delivery category is reset here; only the general-goods path of 510/520 sets
                ' it again, to "1000".
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HAIT_KBN_NM).Dan, .Fld(fldId.HAIT_KBN_NM).Retu, "")

                '取消日
                L_STR_OFF_YMD = ""
                L_GuideKigen.Clear()

                L_RtnHideFld.OFF_YMD = L_STR_OFF_YMD
                ' The cancel-date list is rebuilt from the cleared string so the string and its
                ' list form stay in step.
                L_RtnHideFld.OFF_YMD_Lst = Com06.Com06_StrToList(L_RtnHideFld.OFF_YMD, " ")

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.OFF_YMD_Btn).Dan, .Fld(fldId.OFF_YMD_Btn).Retu, "")

                '単価をクリア
                L_Tanka = 0
                ' The months and days cells are zeroed here; only the 512/522 branch fills the day
                ' count again.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TUKISU).Dan, .Fld(fldId.TUKISU).Retu, L_Tanka)

                '金額をクリア
                L_Kingaku = 0
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, L_Kingaku)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_NISSU).Dan, .Fld(fldId.HOSYO_NISSU).Retu, 0)

                '原価単価をクリア
                L_GenkaTanka = 0
                ' All cost, price and amount cells for the normal, basic and guarantee parts are
                ' zeroed. Any slip type that does not set a value, such as 513/523, therefore
                ' leaves zeros rather than the previous item's figures.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, L_GenkaTanka)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENKA).Dan, .Fld(fldId.GENKA).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, 0)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIN).Dan, .Fld(fldId.KIN).Retu, 0)

                '基本原価単価をクリア
                L_KihonGenTanka = 0
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENTANKA).Dan, .Fld(fldId.KIHON_GENTANKA).Retu, L_KihonGenTanka)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENKA).Dan, .Fld(fldId.KIHON_GENKA).Retu, 0)

                '基本単価をクリア
                L_KihonTanka = 0
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_TANKA).Dan, .Fld(fldId.KIHON_TANKA).Retu, L_KihonTanka)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_KIN).Dan, .Fld(fldId.KIHON_KIN).Retu, 0)

                '保証原価単価をクリア
                L_HosyoGenTanka = 0
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENTANKA).Dan, .Fld(fldId.HOSYO_GENTANKA).Retu, L_HosyoGenTanka)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENKA).Dan, .Fld(fldId.HOSYO_GENKA).Retu, 0)

                '保証単価をクリア
                L_HosyoTanka = 0
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_TANKA).Dan, .Fld(fldId.HOSYO_TANKA).Retu, L_HosyoTanka)

                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KIN).Dan, .Fld(fldId.HOSYO_KIN).Retu, 0)

                '発注先コード&発注先名
                L_RtnHideFld.SIRSK_CD = PI_HinStruct.SIRSK_CD.Trim
                ' Supplier code goes into the hidden record, while only the supplier short name is
                ' shown in the grid.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, PI_HinStruct.SIRSK_RM.Trim)

                '親子セットフラグ
                L_RtnHideFld.SET_OYAKO_FL = FKDef.genmSetOyakoFl.Nasi

                '課税(売上)、課税名(売上)
                L_RtnHideFld.KAZEI_CD = L_STR_KAZEI_URICD
                ' The sales tax name is found by the same tax code in the sales tax table; the
                ' guarantee tax code and name stay empty unless the rental-sale branch sets them.
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.KAZEI_RM).Dan, .Fld(fldId.KAZEI_RM).Retu, m_KazeiUri(FK07.FK07_GetKazeiIdx(m_KazeiUri, L_STR_KAZEI_URICD)).KAZEI_RM)

                '課税(保証売上)、課税名(保証売上)
                L_STR_KAZEI_HOSYO_URICD = ""
                L_RtnHideFld.HOSYO_KAZEI_CD = L_STR_KAZEI_HOSYO_URICD
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KAZEI_RM).Dan, .Fld(fldId.HOSYO_KAZEI_RM).Retu, "")

                '税率
                L_RtnHideFld.ZEIRIT = L_IDX_KAZEI

                ' All tax amounts and the guarantee tax rate start at zero; the handlers called
                ' after the write-back work from these values.
                L_RtnHideFld.ZEIOFF = 0
                L_RtnHideFld.ZEI = 0
                L_RtnHideFld.GEN_ZEIOFF = 0
                L_RtnHideFld.GEN_ZEI = 0
                L_RtnHideFld.KIHON_ZEIOFF = 0
                L_RtnHideFld.KIHON_ZEI = 0
                L_RtnHideFld.KIHON_GEN_ZEIOFF = 0
                L_RtnHideFld.KIHON_GEN_ZEI = 0

                L_IDX_ZEIRITU_HOSYO = 0
                L_RtnHideFld.HOSYO_ZEIRIT = L_IDX_ZEIRITU_HOSYO
                L_RtnHideFld.HOSYO_ZEIOFF = 0
                L_RtnHideFld.HOSYO_ZEI = 0
                L_RtnHideFld.HOSYO_GEN_ZEIOFF = 0
                L_RtnHideFld.HOSYO_GEN_ZEI = 0

                '----------------------------------------------------------
                '品マスタの情報
                L_RtnHideFld.Hin_JIGYOU_CD = PI_HinStruct.JIGYOU_CD.Trim()

                L_RtnHideFld.Hin_KAZEI_URICD_HOSYO = PI_HinStruct.KAZEI_URICD_HOSYO.Trim()
                L_RtnHideFld.Hin_TANI_JUR = PI_HinStruct.TANI_JUR

                '保証タイプ
                L_RtnHideFld.Hin_HOSYO_TYPE_FL = PI_HinStruct.HOSYO_TYPE_FL

                L_RtnHideFld.Hin_HOSYO_RITU = PI_HinStruct.HOSYO_RITU                                   '保証率

                '汎用単価
                L_RtnHideFld.Hin_HGEN_TNK_NUKI_RENT = PI_HinStruct.HGEN_TNK_NUKI_RENT       '汎用抜き単価・レンタル
                L_RtnHideFld.Hin_HGEN_TNK_NUKI_HI = PI_HinStruct.HGEN_TNK_NUKI_HI             '汎用抜き単価・比例
                L_RtnHideFld.Hin_HGEN_TNK_NUKI_TUKI = PI_HinStruct.HGEN_TNK_NUKI_TUKI      '汎用抜き単価・月額
                L_RtnHideFld.Hin_HGEN_TNK_NUKI_KIHON = PI_HinStruct.HGEN_TNK_NUKI_KIHON    '汎用抜き単価・基本
                L_RtnHideFld.Hin_HGEN_TNK_NUKI_HOSYO = PI_HinStruct.HGEN_TNK_NUKI_HOSYO    '汎用抜き単価・保証
                L_RtnHideFld.Hin_HURI_TNK_NUKI_KIHON = PI_HinStruct.HURI_TNK_NUKI_KIHON

                L_RtnHideFld.Hin_MESSON_TNK_NUKI = PI_HinStruct.MESSON_TNK_NUKI              'メソン単価抜き

                L_RtnHideFld.Hin_ZAIKO_YOUHI = PI_HinStruct.ZAIKO_YOUHI

                L_RtnHideFld.Hin_TANPIN_FL = PI_HinStruct.TANPIN_FL

                '原価取得方法
                L_RtnHideFld.Hin_GENKA_HOU = PI_HinStruct.GENKA_HOU

                ' The standard cost is kept both as the default cost and as the fallback when the
                ' warehouse average comes back as zero.
                L_GenTnk_Standard = PI_HinStruct.HGEN_TNK_NUKI
                L_RtnHideFld.GenTnk_Standard = L_GenTnk_Standard

                '最終仕入単価と倉庫平均を取得
                If PI_HinStruct.GENKA_HOU = FKDef.genmGenkaHou.LastSir Then
                    ' The last purchase price is fetched only for items costed by last purchase,
                    ' priced at the cost reference date; otherwise it is zero.
                    FK08.FK08_GetLastSirTnk(PI_HinStruct.HIN_CD, m_Target.TAX_PROC_FL, m_KjnDate.GenkaKjnYmd, L_LastSirTanka, L_MsgErr)
                Else
                    L_LastSirTanka = 0
                End If
                L_RtnHideFld.GenTnk_LastSir = L_LastSirTanka

                ' The warehouse average is fetched only when the item uses it, warehouses are in
                ' use and KEIZOKU_FL is 0. In the two add modes the data number passed is 0;
                ' otherwise it is the old record's DATA_NO.
                If PI_HinStruct.GENKA_HOU = FKDef.genmGenkaHou.SoukoMovingAvg AndAlso gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari AndAlso m_UriNew.KEIZOKU_FL = 0 Then
                    FK11.FK11_CalcSoukoAvgTnk(If(m_Mode = MyMode.Add_1 OrElse m_Mode = MyMode.Add_2, 0, m_UriOld.DATA_NO), m_Tanto.SOUKO_CD, PI_HinStruct.HIN_CD, m_Target.TAX_PROC_FL, m_KjnDate.GenkaKjnYmd, L_AvgGenkaTanka, L_MsgErr)
                Else
                    L_AvgGenkaTanka = 0
                End If

                L_RtnHideFld.GenTnk_SoukoAvg = L_AvgGenkaTanka
                '----------------------------------------------------------

                '伝区によって処理を分ける
                Select Case L_STR_ZEN_DENKU_CD
                    ' Slip types 510/520 price by item classification: special-unit items,
                    ' rental-sale items with basic and optional guarantee prices, and all other
                    ' goods.
                    Case "510", "520"
                        '倉庫の利用が許可かつ在庫要の場合は倉庫をセット
                        If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari AndAlso PI_HinStruct.ZAIKO_YOUHI = 1 AndAlso Not L_RtnHideFld.HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Uri Then
                            L_RtnHideFld.SOUKO_CD = m_Tanto.SOUKO_CD.Trim
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, Trim(m_Tanto.SOUKO_RM))
                        End If

                        Select Case L_HIN_SYU_KEY
                            ' Special-unit items have no cost; their selling price comes directly
                            ' from the item's special unit price.
                            Case FKDef.genmHinSyuBnr.Messon
                                '原価単価はカラ
                                L_GenkaTanka = 0

                                'メソン単価をセット
                                L_RentalTanka = PI_HinStruct.MESSON_TNK_NUKI

                            Case FKDef.genmHinSyuBnr.Rent_Uri
                                '倉庫は利用しないのでクリアする
                                L_RtnHideFld.SOUKO_CD = ""
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, "")

                                'レンタル単価のセット
                                L_GenkaTanka = L_RtnHideFld.Hin_HGEN_TNK_NUKI_HI
                                ' The rental price is looked up with the line's classification and
                                ' a final False, while the basic price below uses the rental-sale
                                ' classification with True.
                                Call FK08.GetUriTnk_Rental(m_FK08UriTnkArg, PI_HinStruct.HIN_CD, L_HIN_SYU_KEY, L_RentalTanka, , False)

                                '基本単価をセット
                                L_KihonGenTanka = L_RtnHideFld.Hin_HGEN_TNK_NUKI_KIHON
                                Call FK08.GetUriTnk_Rental(m_FK08UriTnkArg, PI_HinStruct.HIN_CD, FKDef.genmHinSyuBnr.Rent_Uri, L_KihonTanka, , True)

                                '2013/10/26 保証料計算用
                                '保証単価をセット
                                If PI_HinStruct.HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku Then
                                    L_HosyoGenTanka = L_RtnHideFld.Hin_HGEN_TNK_NUKI_HOSYO
                                    Call FK08.GetUriTnk_Rental(m_FK08UriTnkArg, PI_HinStruct.HIN_CD, FKDef.genmHinSyuBnr.Rent_Uri, L_HosyoTanka, , False)
                                End If

                                '課税(保証売上)、課税名(保証売上)、税率
                                L_STR_KAZEI_HOSYO_URICD = PI_HinStruct.KAZEI_URICD_HOSYO.Trim
                                L_RtnHideFld.HOSYO_KAZEI_CD = L_STR_KAZEI_HOSYO_URICD
                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_KAZEI_RM).Dan, .Fld(fldId.HOSYO_KAZEI_RM).Retu, m_KazeiUri(FK07.FK07_GetKazeiIdx(m_KazeiUri, L_STR_KAZEI_HOSYO_URICD)).KAZEI_RM)
                                ' The guarantee tax rate uses the item's guarantee tax code and
                                ' the same tax reference date as the main rate.
                                L_IDX_ZEIRITU_HOSYO = MDL_FK14.FK14_GetZeirit(m_KazeiAll, L_STR_KAZEI_HOSYO_URICD, m_KjnDate.TaxKjnYmd)

                                '税率
                                L_RtnHideFld.HOSYO_ZEIRIT = L_IDX_ZEIRITU_HOSYO

                            ' General goods get delivery category "1000", whose name is looked up
                            ' and shown.
                            Case Else
                                '配送区分
                                L_RtnHideFld.HAIT_KBN_CD = "1000"

                                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HAIT_KBN_NM).Dan, .Fld(fldId.HAIT_KBN_NM).Retu, m_HaitKbn(FK07.FK07_GetHaiHenIdx(m_HaitKbn, "1000", 0)).HAIHEN_NM)

                                ' Cost selection: last purchase price, or warehouse average with
                                ' fallback to standard cost (average 0 and standard 120 gives
                                ' 120), or standard cost for any other method.
                                Select Case PI_HinStruct.GENKA_HOU
                                    Case FKDef.genmGenkaHou.LastSir
                                        '最終仕入単価
                                        L_GenkaTanka = L_LastSirTanka

                                    Case FKDef.genmGenkaHou.SoukoMovingAvg
                                        '倉庫別平均単価があればそれを入れる。
                                        L_GenkaTanka = L_AvgGenkaTanka

                                        '倉庫別平均単価が無かった場合、標準原価単価を使用
                                        If L_GenkaTanka = 0 Then
                                            L_GenkaTanka = L_GenTnk_Standard
                                        End If

                                    Case Else
                                        L_GenkaTanka = L_GenTnk_Standard
                                End Select

                                '単価をセット
                                Call FK08.GetUriTnk_Hanbai(m_FK08UriTnkArg, PI_HinStruct.HIN_CD, L_RentalTanka)

                        End Select

                        '原価単価に符号をかけてGridにセット
                        L_GenkaTanka = Math.Abs(L_GenkaTanka) * m_Denku(L_IDX_DENKU).TANKA_FUGO
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, L_GenkaTanka)

                        '単価に符号をかけてGridにセット
                        L_RentalTanka = Math.Abs(L_RentalTanka) * m_Denku(L_IDX_DENKU).TANKA_FUGO
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, L_RentalTanka)

                        '基本原価単価をGridにセット
                        L_KihonGenTanka = Math.Abs(L_KihonGenTanka) * m_Denku(L_IDX_DENKU).TANKA_FUGO
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_GENTANKA).Dan, .Fld(fldId.KIHON_GENTANKA).Retu, L_KihonGenTanka)

                        '基本単価をGridにセット
                        L_KihonTanka = Math.Abs(L_KihonTanka) * m_Denku(L_IDX_DENKU).TANKA_FUGO
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.KIHON_TANKA).Dan, .Fld(fldId.KIHON_TANKA).Retu, L_KihonTanka)

                        '2013/10/26 保証料計算用
                        '保証単価をセット
                        If PI_HinStruct.HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku Then
                            '保証原価単価
                            L_HosyoGenTanka = Math.Abs(L_HosyoGenTanka) * m_Denku(L_IDX_DENKU).TANKA_FUGO
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_GENTANKA).Dan, .Fld(fldId.HOSYO_GENTANKA).Retu, L_HosyoGenTanka)

                            '保証単価
                            L_HosyoTanka = Math.Abs(L_HosyoTanka) * m_Denku(L_IDX_DENKU).TANKA_FUGO
                            SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_TANKA).Dan, .Fld(fldId.HOSYO_TANKA).Retu, L_HosyoTanka)

                        End If

                    ' Slip types 511/521 set the warehouse without the rental-sale check and fill
                    ' only cost and selling price; basic and guarantee cells keep their zeros.
                    Case "511", "521"
                        '倉庫の利用が許可なら表示
                        If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari AndAlso PI_HinStruct.ZAIKO_YOUHI = 1 Then
                            L_RtnHideFld.SOUKO_CD = m_Tanto.SOUKO_CD.Trim
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, Trim(m_Tanto.SOUKO_RM))
                        End If

                        ' Same cost selection and standard-cost fallback as the general-goods case
                        ' of 510/520.
                        Select Case PI_HinStruct.GENKA_HOU
                            Case FKDef.genmGenkaHou.LastSir
                                L_GenkaTanka = L_LastSirTanka

                            Case FKDef.genmGenkaHou.SoukoMovingAvg
                                '倉庫別平均単価があればそれを入れる。
                                L_GenkaTanka = L_AvgGenkaTanka

                                '倉庫別平均単価が無かった場合、標準原価単価を使用
                                If L_GenkaTanka = 0 Then
                                    L_GenkaTanka = L_GenTnk_Standard
                                End If

                            Case Else
                                L_GenkaTanka = L_GenTnk_Standard
                        End Select

                        '原価単価
                        L_GenkaTanka = Math.Abs(L_GenkaTanka) * m_Denku(L_IDX_DENKU).TANKA_FUGO
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.GENTANKA).Dan, .Fld(fldId.GENTANKA).Retu, L_GenkaTanka)

                        '単価をセット
                        Call FK08.GetUriTnk_Hanbai(m_FK08UriTnkArg, PI_HinStruct.HIN_CD, L_RentalTanka)

                        L_RentalTanka = Math.Abs(L_RentalTanka) * m_Denku(L_IDX_DENKU).TANKA_FUGO
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, L_RentalTanka)

                    ' Slip types 512/522 set no prices; they fill the day count from the previous
                    ' block's period dates, which are both empty on the first block.
                    Case "512", "522"
                        '倉庫の利用が許可なら表示
                        If gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari AndAlso PI_HinStruct.ZAIKO_YOUHI = 1 Then
                            L_RtnHideFld.SOUKO_CD = m_Tanto.SOUKO_CD.Trim
                            SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, Trim(m_Tanto.SOUKO_RM))
                        End If

                        '請求期間日数を取得する
                        FK21.CalcNobeNissu(L_ZEN_KIKAN_FROM, L_ZEN_KIKAN_TO, L_NobeNissu, 0, 0)
                        ' The day count is carried in L_Kingaku and written to the days cell; the
                        ' guarantee days cell is set to 0.
                        L_Kingaku = L_NobeNissu

                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.NISSU).Dan, .Fld(fldId.NISSU).Retu, L_Kingaku)
                        SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(fldId.HOSYO_NISSU).Dan, .Fld(fldId.HOSYO_NISSU).Retu, 0)

                    ' Slip types 513/523, like any code not listed, keep only the resets made
                    ' above.
                    Case "513", "523"

                End Select

            End With

            'Class最後に再び代入
            m_SpdHideFldLst(L_IDX_MEISAI) = L_RtnHideFld

            ' Each input handler is called with False, in the order cost, price, basic cost and
            ' basic price.
            SpdInput_On_GenTanka(PI_FirstRow, False)

            SpdInput_On_Tanka(PI_FirstRow, False)

            SpdInput_On_KihonGenTanka(PI_FirstRow, False)
            SpdInput_On_KihonTanka(PI_FirstRow, False)

            ' The guarantee handlers run only for fixed-amount guarantees, the same condition
            ' under which guarantee prices were filled.
            If PI_HinStruct.HOSYO_TYPE_FL = FKDef.genmHosyoTypeFl.TeiGaku Then
                SpdInput_On_HosyoGenTanka(PI_FirstRow, False)
                SpdInput_On_HosyoTanka(PI_FirstRow, False)
            End If

            '1行編集可能にする必要な列のみ
            SpdSetCellState_OneLine(PI_FirstRow)

            ' A new blank block is added only when adding rows is allowed and this is the last
            ' block: with RowCount 12 and DanSuu 3, only PI_FirstRow 9 qualifies.
            If m_GamenKyoka.RowAdd = True Then
                '最終行のみ処理
                If PI_FirstRow = spd1_Main.RowCount - m_SpdInfo.DanSuu Then
                    If m_GamenKyoka.RowDel = True Then
                        '削除できる行なら編集可能にしておく
                        With m_SpdInfo.Fld(fldId.DelChk)
                            ' The delete checkbox is unlocked before a new block is appended, so
                            ' the line just filled can be deleted when deletion is allowed.
                            spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = False
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Dan, .Retu, True)
                        End With
                    End If

                    '新しい行を作成する
                    SpdAddNewRow(spd1_Main.RowCount)
                    ' The new block starts at the old RowCount, and line numbers are then
                    ' renumbered.
                    SpdReNumber()

                End If
            End If

            '合計値を再計算
            If PI_RefreshTotal Then
                ' Passing False skips the total recalculation and leaves it to the caller.
                Call RefreshTotal(PI_FirstRow)
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' method along with the exception text.
            Dim MySf As StackFrame = st.GetFrame(0)
            L_MsgErr = ex.Message & vbCrLf & vbCrLf & _
                MySf.GetMethod.ReflectedType.ToString & vbCrLf & _
                MySf.GetMethod.Name

        Finally
            ' The warning appears once, whether the text came from the Catch block or from a
            ' lookup that received L_MsgErr.
            If L_MsgErr <> "" Then
                MessageBox.Show(L_MsgErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub
#End Region

#End Region

#End Region

End Class

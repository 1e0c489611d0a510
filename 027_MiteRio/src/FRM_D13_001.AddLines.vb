' Keeps the three extra product lines of each shipment line in the spd1_Main grid in step with
' that line's KON_HENK_SUR value. SpdInput_On_KonHenkSur stores the value into g_SyukkaData. When
' the value is zero it blanks all three extra lines. Otherwise it fills each extra line whose name
' is blank with the default product code for that line from g_sAddLineHinCdDef. Filling goes
' through SpdInput_On_AddLineHinCd_Input, which prices the product from the customer terms in
' FK02.gusrFK02_Toksk via FK08, and hands over to SpdInput_On_AddLineHinCd_Clear when the customer
' lookup fails. Every routine ends by refreshing cell states with SpdSetCellState_OneLine, and
' each reports exceptions through the same message-box pattern.
Imports MiteRio.CmnDate
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.Reflection

Partial Public Class FRM_D13_001
    Inherits MiteRio.FRM_COM01_001

#Region "出荷行 - 粗利、粗利率の金額以外を設定"

    ''' <summary>
    ''' PI_FirstRow is the first sheet row of one shipment line. Every cell is addressed as
    ''' PI_FirstRow plus the field's Dan offset, in column Retu. For example, with PI_FirstRow 6 and
    ''' a Dan of 1 for KON_HENK_SUR, the quantity is read from sheet row 7.
    ''' </summary>
    Private Sub SpdInput_On_KonHenkSur(ByVal PI_FirstRow As Integer)

        ' An empty MsgTxt means no error. Finally shows a message box only when Catch or a
        ' validation branch has filled it.
        Dim MsgTxt As String = ""

        Try

            Dim L_KON_HENK_SUR As Decimal
            Dim L_TUIKA_ROW As Integer

            Dim L_SyukkaData As New gtypSyukkaData

            L_KON_HENK_SUR = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.KON_HENK_SUR).Dan, m_SpdInfo.Fld(fldId.KON_HENK_SUR).Retu)
            ' VIEW_ROW holds the key of this line's entry in g_SyukkaData, so the grid row and the
            ' screen data stay linked even when the sheet row differs.
            L_TUIKA_ROW = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.VIEW_ROW).Dan, m_SpdInfo.Fld(fldId.VIEW_ROW).Retu)

            ' 画面用データ項目に値を設定
            L_SyukkaData = g_SyukkaData(L_TUIKA_ROW) ' 対象行の値を取得
            ' The entry is copied out, changed and stored back at the same key. This keeps
            ' g_SyukkaData equal to the value now in the cell.
            L_SyukkaData.KON_HENK_SUR = L_KON_HENK_SUR
            ' 出荷画面用データを更新
            g_SyukkaData(L_TUIKA_ROW) = L_SyukkaData

            If L_KON_HENK_SUR = 0 Then
                ' 文字列系
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine1_HIN_NM1).Dan, _
                                                       m_SpdInfo.Fld(fldId.AddLine1_HIN_NM1).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine1_KIKAKU).Dan, _
                                                       m_SpdInfo.Fld(fldId.AddLine1_KIKAKU).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine1_TANI_NM).Dan, _
                                                       m_SpdInfo.Fld(fldId.AddLine1_TANI_NM).Retu, "")
                ' Quantity and price are reset to the number 0 rather than to an empty string, so
                ' any later arithmetic on these cells still sees a decimal.
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine1_SUR).Dan, _
                                                        m_SpdInfo.Fld(fldId.AddLine1_SUR).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine1_TANKA).Dan, _
                                                        m_SpdInfo.Fld(fldId.AddLine1_TANKA).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine1_KAZEI_CD).Dan, _
                                                       m_SpdInfo.Fld(fldId.AddLine1_KAZEI_CD).Retu, "")
                ' 非表示項目
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.PRIVATE_AddLine1_HIN_CD).Dan, _
                                                       m_SpdInfo.Fld(fldId.PRIVATE_AddLine1_HIN_CD).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.PRIVATE_AddLine1_RECORD_NO).Dan, _
                                                       m_SpdInfo.Fld(fldId.PRIVATE_AddLine1_RECORD_NO).Retu, "")


                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine2_HIN_NM1).Dan, _
                                                       m_SpdInfo.Fld(fldId.AddLine2_HIN_NM1).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine2_KIKAKU).Dan, _
                                                       m_SpdInfo.Fld(fldId.AddLine2_KIKAKU).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine2_TANI_NM).Dan, _
                                                       m_SpdInfo.Fld(fldId.AddLine2_TANI_NM).Retu, "")
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine2_SUR).Dan, _
                                                        m_SpdInfo.Fld(fldId.AddLine2_SUR).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine2_TANKA).Dan, _
                                                        m_SpdInfo.Fld(fldId.AddLine2_TANKA).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine2_KAZEI_CD).Dan, _
                                                       m_SpdInfo.Fld(fldId.AddLine2_KAZEI_CD).Retu, "")
                ' 非表示項目
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.PRIVATE_AddLine2_HIN_CD).Dan, _
                                                       m_SpdInfo.Fld(fldId.PRIVATE_AddLine2_HIN_CD).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.PRIVATE_AddLine2_RECORD_NO).Dan, _
                                                       m_SpdInfo.Fld(fldId.PRIVATE_AddLine2_RECORD_NO).Retu, "")

                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine3_HIN_NM1).Dan, _
                                                       m_SpdInfo.Fld(fldId.AddLine3_HIN_NM1).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine3_KIKAKU).Dan, _
                                                       m_SpdInfo.Fld(fldId.AddLine3_KIKAKU).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine3_TANI_NM).Dan, _
                                                       m_SpdInfo.Fld(fldId.AddLine3_TANI_NM).Retu, "")
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine3_SUR).Dan, _
                                                        m_SpdInfo.Fld(fldId.AddLine3_SUR).Retu, 0)
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine3_TANKA).Dan, _
                                                        m_SpdInfo.Fld(fldId.AddLine3_TANKA).Retu, 0)
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine3_KAZEI_CD).Dan, _
                                                       m_SpdInfo.Fld(fldId.AddLine3_KAZEI_CD).Retu, "")
                ' 非表示項目
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.PRIVATE_AddLine3_HIN_CD).Dan, _
                                                       m_SpdInfo.Fld(fldId.PRIVATE_AddLine3_HIN_CD).Retu, "")
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.PRIVATE_AddLine3_RECORD_NO).Dan, _
                                                       m_SpdInfo.Fld(fldId.PRIVATE_AddLine3_RECORD_NO).Retu, "")
            Else
                ' [追加行1]～[追加行3]の品名を取得
                Dim L_HinNm As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine1_HIN_NM1).Dan _
                                                                             , m_SpdInfo.Fld(fldId.AddLine1_HIN_NM1).Retu)
                ' All three names are read before any line is filled. Filling one line therefore
                ' cannot change the blank checks made for the others.
                Dim L_HinNm_Add2 As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine2_HIN_NM1).Dan _
                                                                                   , m_SpdInfo.Fld(fldId.AddLine2_HIN_NM1).Retu)
                Dim L_HinNm_Add3 As String = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine3_HIN_NM1).Dan _
                                                                                   , m_SpdInfo.Fld(fldId.AddLine3_HIN_NM1).Retu)

                ' Only a name that is blank after trimming triggers a default. A line that already
                ' has a name keeps its product, quantity and price. If the master search returns
                ' non-zero, the line is left as it is and no message is shown.
                If L_HinNm.Trim() = "" Then
                    ' 商品マスタを検索。
                    If FK02.FK02_Search_Hin(g_sAddLineHinCdDef(1), False, Nothing, FK02.FK02Siyokbn.SiyoOn) = 0 Then
                        ' 商品コードを設定
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine1_HIN_CD).Dan _
                                                            , m_SpdInfo.Fld(fldId.AddLine1_HIN_CD).Retu, g_sAddLineHinCdDef(1))

                        ' 入力欄を指定し、値を設定。
                        SpdInput_On_AddLineHinCd_Input(fldId.AddLine1_HIN_NM1 _
                                                     , PI_FirstRow _
                                                     , FK02.gusrFK02_Hin)
                    End If
                End If

                If L_HinNm_Add2.Trim() = "" Then
                    ' 商品マスタを検索。
                    If FK02.FK02_Search_Hin(g_sAddLineHinCdDef(2), False, Nothing, FK02.FK02Siyokbn.SiyoOn) = 0 Then
                        ' 商品コードを設定
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine2_HIN_CD).Dan _
                                                            , m_SpdInfo.Fld(fldId.AddLine2_HIN_CD).Retu, g_sAddLineHinCdDef(2))
                        ' 入力欄を指定し、値を設定。
                        SpdInput_On_AddLineHinCd_Input(fldId.AddLine2_HIN_NM1 _
                                                     , PI_FirstRow _
                                                     , FK02.gusrFK02_Hin)
                    End If
                End If

                If L_HinNm_Add3.Trim() = "" Then
                    ' 商品マスタを検索。
                    If FK02.FK02_Search_Hin(g_sAddLineHinCdDef(3), False, Nothing, FK02.FK02Siyokbn.SiyoOn) = 0 Then
                        ' 商品コードを設定
                        SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.AddLine3_HIN_CD).Dan _
                                                            , m_SpdInfo.Fld(fldId.AddLine3_HIN_CD).Retu, g_sAddLineHinCdDef(3))

                        ' 入力欄を指定し、値を設定。
                        SpdInput_On_AddLineHinCd_Input(fldId.AddLine3_HIN_NM1 _
                                                     , PI_FirstRow _
                                                     , FK02.gusrFK02_Hin)
                    End If
                End If

            End If

            ' Runs after both branches, so cell states always reflect the cleared or filled lines.
            SpdSetCellState_OneLine(PI_FirstRow)

        Catch ex As Exception
            ' Frame 0 of a StackTrace built here is the current method. The message therefore
            ' names this form class and this method, and Finally then shows it.
            MsgTxt = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString _
                    & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If MsgTxt <> "" Then
                MessageBox.Show(MsgTxt, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

#End Region

#Region "追加行   1～3の[品名1]に商品マスタ一覧で選択された品名を設定"
    ''' <summary>
    ''' Fills one extra line from a product record: the trimmed name, a blank spec, quantity 0, a
    ''' price from FK08, the unit name and the sales tax code. Before pricing, it looks up the
    ''' customer whose code is in the line's PG_SURYOSEISAN_SKSY_CD cell. On failure it clears the
    ''' line instead.
    ''' </summary>
    Private Sub SpdInput_On_AddLineHinCd_Input(ByVal PI_FldIdx As Integer _
                                             , ByVal PI_FirstRow As Integer _
                                             , ByVal PI_HinStruct As FK02.gtypHin_Rec)
        Dim MsgTxt As String = ""

        Try

            ' The six ids are chosen once for the target line so that one set of writes below
            ' serves all three lines.
            Dim HIN_NM_Id As fldId ' 品名1
            Dim KIKAKU_Id As fldId ' 規格
            Dim SUR_Id As fldId ' 数量
            Dim TANKA_Id As fldId ' 単価
            Dim TANI_NM_Id As fldId ' 単位
            Dim KAZEI_CD_Id As fldId ' 課税区分Private

            ' Either the code id or the name id of a line selects the same line. The only callers
            ' shown pass the HIN_NM1 id.
            Select Case PI_FldIdx
                Case fldId.AddLine1_HIN_CD, fldId.AddLine1_HIN_NM1
                    HIN_NM_Id = fldId.AddLine1_HIN_NM1
                    KIKAKU_Id = fldId.AddLine1_KIKAKU
                    SUR_Id = fldId.AddLine1_SUR
                    TANKA_Id = fldId.AddLine1_TANKA
                    TANI_NM_Id = fldId.AddLine1_TANI_NM
                    KAZEI_CD_Id = fldId.AddLine1_KAZEI_CD

                Case fldId.AddLine2_HIN_CD, fldId.AddLine2_HIN_NM1
                    HIN_NM_Id = fldId.AddLine2_HIN_NM1
                    KIKAKU_Id = fldId.AddLine2_KIKAKU
                    SUR_Id = fldId.AddLine2_SUR
                    TANKA_Id = fldId.AddLine2_TANKA
                    TANI_NM_Id = fldId.AddLine2_TANI_NM
                    KAZEI_CD_Id = fldId.AddLine2_KAZEI_CD

                Case fldId.AddLine3_HIN_CD, fldId.AddLine3_HIN_NM1
                    HIN_NM_Id = fldId.AddLine3_HIN_NM1
                    KIKAKU_Id = fldId.AddLine3_KIKAKU
                    SUR_Id = fldId.AddLine3_SUR
                    TANKA_Id = fldId.AddLine3_TANKA
                    TANI_NM_Id = fldId.AddLine3_TANI_NM
                    KAZEI_CD_Id = fldId.AddLine3_KAZEI_CD

                Case Else
                    ' Return inside Try still runs Finally, so this message is shown and no cell
                    ' is changed.
                    MsgTxt = "フィールドIDが不正です。（PI_FldIdx = " & PI_FldIdx & "） Then" & vbCrLf _
                           & "（SpdInput_On_AddLineHinCd_Input関数）"
                    Return
            End Select

            With m_SpdInfo
                Dim L_SUR As Decimal = SpdComm.GetCellValue_Decimal(spd1_Main, PI_FirstRow + .Fld(SUR_Id).Dan, .Fld(SUR_Id).Retu)
                Dim L_VIEW_ROW As Integer = SpdComm.GetCellValue_Integer(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(fldId.VIEW_ROW).Dan, m_SpdInfo.Fld(fldId.VIEW_ROW).Retu)

                ' 品名項目に値を設定
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(HIN_NM_Id).Dan, m_SpdInfo.Fld(HIN_NM_Id).Retu, Trim(PI_HinStruct.HIN_NM))
                '' 規格
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(KIKAKU_Id).Dan, m_SpdInfo.Fld(KIKAKU_Id).Retu, "")
                '' 数量
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SUR_Id).Dan, m_SpdInfo.Fld(SUR_Id).Retu, "0")
                '' 単位
                Dim l_SKSYCD As String = SpdComm.GetCellValue_String(spd1_Main _
                                                                 , PI_FirstRow + m_SpdInfo.Fld(fldId.PG_SURYOSEISAN_SKSY_CD).Dan _
                                                                 , m_SpdInfo.Fld(fldId.PG_SURYOSEISAN_SKSY_CD).Retu)

                ' l_SKSYCD is the customer code searched below. l_UNPNSCD is passed to pricing as
                ' GENBA_CD.
                Dim l_UNPNSCD As String = SpdComm.GetCellValue_String(spd1_Main _
                                                                 , PI_FirstRow + m_SpdInfo.Fld(fldId.PG_SURYOSEISAN_UNPNS_CD).Dan _
                                                                 , m_SpdInfo.Fld(fldId.PG_SURYOSEISAN_UNPNS_CD).Retu)

                ' The price terms are read from FK02.gusrFK02_Toksk, which this search fills, so
                ' it must run before the block below. On a non-zero result the line is cleared
                ' and its cell states refreshed before the sub exits, and no message is shown
                ' because MsgTxt is still empty.
                If FK02.FK02_Search_Toksk(l_SKSYCD, False, FK02.FK02Siyokbn.SiyoAll, "") <> 0 Then
                    ' PI_FldIdx is passed on unchanged, so Clear resolves the same line whose name
                    ' was just written.
                    SpdInput_On_AddLineHinCd_Clear(PI_FldIdx, PI_FirstRow)
                    Exit Sub
                End If

                ' 売単価取得用マスタ参照用：レコード読込み。
                With m_FK08UriTnkArg
                    ' Only these members and GENBA_CD are assigned here. Any other member of the
                    ' shared m_FK08UriTnkArg keeps whatever an earlier assignment left in it.
                    .TOKSK_CD = l_SKSYCD
                    .TOKSK_RM = FK02.gusrFK02_Toksk.TOKSK_RM
                    .TKA_SYURUI = FK02.gusrFK02_Toksk.TKA_SYURUI
                    .TKA_KAKE_RATE = FK02.gusrFK02_Toksk.TKA_KAKE_RATE
                    .TKA_SYURUI_RENT = FK02.gusrFK02_Toksk.TKA_SYURUI_RENT
                    .TKA_KAKE_RATE_RENT = FK02.gusrFK02_Toksk.TKA_KAKE_RATE_RENT
                    .TAX_HSU_FL = FK02.gusrFK02_Toksk.TAX_HSU_FL
                    .KNG_HSU_FL = FK02.gusrFK02_Toksk.KNG_HSU_FL
                    ' TOKHIN_TANKA_KBN comes from the form-wide gunyTOKHIN_TANKA_KBN, not from the
                    ' customer record like the members above it.
                    .TOKHIN_TANKA_KBN = gunyTOKHIN_TANKA_KBN
                End With
                m_FK08UriTnkArg.GENBA_CD = l_UNPNSCD

                ' 売単価算出関数コール
                Dim L_Tanka As Decimal

                ' L_Tanka starts at 0 as a fresh Decimal local. It is written to the price cell
                ' with whatever value this call leaves in it.
                FK08.GetUriTnk_Hanbai(m_FK08UriTnkArg, PI_HinStruct.HIN_CD, L_Tanka, FK08.FK08GetUriTnk_SorceTable.None)
                '' 単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(TANKA_Id).Dan, m_SpdInfo.Fld(TANKA_Id).Retu, L_Tanka)

                '単位名
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(TANI_NM_Id).Dan, m_SpdInfo.Fld(TANI_NM_Id).Retu, Trim(PI_HinStruct.TANI_NM))
                ' 課税区分
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(KAZEI_CD_Id).Dan, m_SpdInfo.Fld(KAZEI_CD_Id).Retu, Trim(PI_HinStruct.KAZEI_URICD))

            End With

            ' Refreshes cell states after the line is filled. The Exit Sub path gets the same
            ' refresh through Clear.
            SpdSetCellState_OneLine(PI_FirstRow)


        Catch ex As Exception
            MsgTxt = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString _
                    & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If MsgTxt <> "" Then
                MessageBox.Show(MsgTxt, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

#Region "追加行   1～3の[品名1][品名2]のテキストボックスをクリア"
    ''' <summary>
    ''' Blanks the name, spec, unit and tax code of one extra line and sets its quantity and price
    ''' to 0. It uses the same id mapping as the Input routine and leaves every other cell of the
    ''' line untouched.
    ''' </summary>
    Private Sub SpdInput_On_AddLineHinCd_Clear(ByVal PI_FldIdx As Integer _
                                             , ByVal PI_FirstRow As Integer)

        Dim MsgTxt As String = ""

        Try

            Dim HIN_NM_Id As fldId ' 品名1
            Dim KIKAKU_Id As fldId ' 規格
            Dim SUR_Id As fldId ' 数量
            Dim TANKA_Id As fldId ' 単価
            Dim TANI_NM_Id As fldId ' 単位
            Dim KAZEI_CD_Id As fldId ' 課税区分Private

            Select Case PI_FldIdx
                Case fldId.AddLine1_HIN_CD, fldId.AddLine1_HIN_NM1
                    HIN_NM_Id = fldId.AddLine1_HIN_NM1
                    KIKAKU_Id = fldId.AddLine1_KIKAKU
                    SUR_Id = fldId.AddLine1_SUR
                    TANKA_Id = fldId.AddLine1_TANKA
                    TANI_NM_Id = fldId.AddLine1_TANI_NM
                    KAZEI_CD_Id = fldId.AddLine1_KAZEI_CD

                Case fldId.AddLine2_HIN_CD, fldId.AddLine2_HIN_NM1
                    HIN_NM_Id = fldId.AddLine2_HIN_NM1
                    KIKAKU_Id = fldId.AddLine2_KIKAKU
                    SUR_Id = fldId.AddLine2_SUR
                    TANKA_Id = fldId.AddLine2_TANKA
                    TANI_NM_Id = fldId.AddLine2_TANI_NM
                    KAZEI_CD_Id = fldId.AddLine2_KAZEI_CD

                Case fldId.AddLine3_HIN_CD, fldId.AddLine3_HIN_NM1
                    HIN_NM_Id = fldId.AddLine3_HIN_NM1
                    KIKAKU_Id = fldId.AddLine3_KIKAKU
                    SUR_Id = fldId.AddLine3_SUR
                    TANKA_Id = fldId.AddLine3_TANKA
                    TANI_NM_Id = fldId.AddLine3_TANI_NM
                    KAZEI_CD_Id = fldId.AddLine3_KAZEI_CD

                Case Else
                    ' As in Input, Return still runs Finally, so the message is shown and nothing
                    ' is cleared.
                    MsgTxt = "フィールドIDが不正です。（PI_FldIdx = " & PI_FldIdx & "）" & vbCrLf _
                           & "（SpdInput_On_AddLineHinCd_Input関数）"
                    Return
            End Select

            With m_SpdInfo
                ' 品名項目に値を設定
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(HIN_NM_Id).Dan, m_SpdInfo.Fld(HIN_NM_Id).Retu, "")
                '' 規格
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(KIKAKU_Id).Dan, m_SpdInfo.Fld(KIKAKU_Id).Retu, "")
                '' 数量
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(SUR_Id).Dan, m_SpdInfo.Fld(SUR_Id).Retu, 0)
                '' 単価
                SpdComm.SetCellValue_Decimal(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(TANKA_Id).Dan, m_SpdInfo.Fld(TANKA_Id).Retu, 0)
                '単位名
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(TANI_NM_Id).Dan, m_SpdInfo.Fld(TANI_NM_Id).Retu, "")
                ' 課税区分
                SpdComm.SetCellValue_String(spd1_Main, PI_FirstRow + m_SpdInfo.Fld(KAZEI_CD_Id).Dan, m_SpdInfo.Fld(KAZEI_CD_Id).Retu, "")
            End With

            ' Refreshes cell states so the cleared line's cells match their new empty values.
            SpdSetCellState_OneLine(PI_FirstRow)

        Catch ex As Exception
            MsgTxt = ex.Message & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString _
                    & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If MsgTxt <> "" Then
                MessageBox.Show(MsgTxt, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class

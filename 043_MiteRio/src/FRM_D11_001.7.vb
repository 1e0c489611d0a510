Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "イベントハンドラ"
#Region "F10キー押下処理"
    ''' <summary>
    ''' F10キー押下処理。
    ''' 複写モードとなる。
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SubF10Syori()
        Dim WW_ErrMsg As String = ""
        Dim frmCopy As FRM_D11_004 = Nothing

        Try
            'レンタルなし売上の伝票は引き継がれない事を警告（Hd,Mo）
            For idx As Integer = 0 To m_UriOld.Bd.Count - 1
                ' Only detail rows with DENKU_CD "510" or "520" and HIN_SYU_BNR of 101 or more
                ' trigger the warning. With no such row, or no rows at all, the copy goes ahead
                ' without asking.
                If m_UriOld.Bd(idx).DENKU_CD = "510" _
                        OrElse m_UriOld.Bd(idx).DENKU_CD = "520" Then
                    If m_UriOld.Bd(idx).HIN_SYU_BNR >= 101 Then
                        '種別が101以上(レンタルなし売上)の場合
                        If MessageBox.Show("種別がレンタル系の明細は複写後の伝票には引き継がれませんが、よろしいですか？", C_GAMEN_NAME,
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' One Yes covers all remaining rows, so the question is asked at most
                            ' once.
                            Exit For
                        Else
                            ' No cancels the copy before g_CopySetting is touched.
                            Exit Sub
                        End If
                    End If
                End If
            Next

            '複写元データ設定
            With g_CopySetting
                .Old_DATA_NO = m_UriOld.DATA_NO
                .Old_TOKSK_CD = m_UriOld.TOKSK_CD
                .Old_TOKSK_NM1 = m_Toksk.NM1.Trim
                .Old_TOKSK_NM2 = m_Toksk.NM2.Trim
                .Old_SEQSK_CD = m_UriOld.SEQSK_CD
                '複写先得意先はとりあえず表示されている得意先にしておく
                .New_TOKSK_CD = .Old_TOKSK_CD
                .New_TOKSK_NM1 = .Old_TOKSK_NM1
                .New_TOKSK_NM2 = .Old_TOKSK_NM2
            End With

            '複写先得意先画面を開く
            frmCopy = New FRM_D11_004(m_clsToksk)
            frmCopy.ShowDialog(Me)
            ' A cancelled dialog leaves through Exit Sub, and the Finally block still disposes
            ' frmCopy.
            If frmCopy.DialogResult <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            ' The dialog is disposed and cleared before the row copy, so the Finally block does
            ' not dispose it a second time.
            frmCopy.Dispose()
            frmCopy = Nothing

            '行複写処理へ
            SubModeCopyAdd_2()

            Exit Sub

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and SubF10Syori, not the
            ' method that threw.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
            Exit Sub
        Finally
            '終了処理
            If Not frmCopy Is Nothing Then
                Try
                    ' A failure while disposing is swallowed so it cannot replace the error
                    ' already held in WW_ErrMsg.
                    frmCopy.Dispose()
                    frmCopy = Nothing
                Catch ex As Exception
                    '処理なし
                End Try
            End If

            ' WW_ErrMsg is only set by the Catch block, so the warning appears only after an
            ' exception and after the dialog is gone.
            If WW_ErrMsg <> "" Then
                Call MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region

#Region "F11キー押下処理"
    ''' <summary>
    ''' F11キー押下処理。
    ''' ヘッダーパネル展開・縮小をトグルする。
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
        Dim WW_ErrMsg As String = ""

        Try
            ' Each press flips the header panel. The work below runs only when the panel becomes
            ' visible.
            grpHd.Visible = Not grpHd.Visible
            If grpHd.Visible Then
                ' In the three _2 modes the panel is shrunk right after being shown.
                If m_Mode = MyMode.Add_2 _
                        OrElse m_Mode = MyMode.Delete_2 _
                        OrElse m_Mode = MyMode.Edit_2 Then
                    ShrinkHeaderPanel(WW_ErrMsg)
                End If
                ' The grid's Enter handler is called directly with Nothing for sender and
                ' arguments, so that handler must not rely on either.
                spd1_Enter(Nothing, Nothing)
            End If

            Exit Sub

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
            Exit Sub
        Finally
            ' Whatever WW_ErrMsg holds at this point is shown as a warning, including text left by
            ' ShrinkHeaderPanel.
            If WW_ErrMsg <> "" Then
                MessageBox.Show(WW_ErrMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region
#End Region

#Region "画面表示制御ロジック"
#Region "一般設定コントロールプロパティ設定"
    ''' <summary>
    ''' 一般設定コントロールプロパティ設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetNrmCtlProperty()

        With txtJyuNo
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With

        With txtTokskCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With

        With cboSimeType
            .Items.Clear()
            ' The stored values are 0 and 2; there is no entry for 1.
            .AddList("月締", 0)
            .AddList("都度", 2)
        End With

        With txtGenbaCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 6
        End With

        With txtGenbaNm1
            .MaxLength = 100
        End With
        With txtGenbaNm2
            .MaxLength = 100
        End With

        With txtDenYmd
            ' The same lower and upper bounds repeat for txtSimeYmd, txtHaitYmd and txtEditorYmd.
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31" '2020/06/02-2:datetimerpeter(訂正後)
        End With
        With txtSimeYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31" '2020/06/02-2:datetimerpeter(訂正後)
        End With


        With txtHaitYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31" '2020/06/02-2:datetimerpeter(訂正後)
            .DisplayFields.Clear()
            ' Clearing first replaces any existing display fields, so only this pattern with the
            ' weekday in parentheses is shown.
            .DisplayFields.AddRange("yyyy/MM/dd(ddd)")
        End With
        With txtTanCd
            .MaxLength = 4
        End With
        With txtGotantou
            .MaxLength = 20
        End With
        With txtTelNo
            .MaxLength = 15
        End With
        With txtTokskTno
            .MaxLength = 20
        End With
        With txtKenmei
            .MaxLength = 40
        End With
        With txtTekiCd
            .MaxLength = 7
        End With
        With txtTekiNm
            .MaxLength = 40
        End With

        With txtZeiSum
            ' ±99,999,999,999 allows eleven integer digits, the 11 passed to SetInputFields. Zero
            ' decimal places are used, and the display groups digits with commas.
            .MinValue = -99999999999D
            .MaxValue = 99999999999D
            .SetInputFields(11, 0, "")
            .SetDisplayFields(0, ",")
        End With

        '2021/07/01-1:事例（3973) "出荷区分"項目を追加(B) ------>>>>>
        With txtEditorYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31" '2020/06/02-2:datetimerpeter(訂正後)
        End With
        '2021/07/01-1:事例（3973) "出荷区分"項目を追加(B) <<<<<<------

        '項目クリア時にDrop用ｲﾍﾞﾝﾄを取り込まないコントロールの設定を行う
        InitChildCtrlAllowDrop(New Control() {grpKey})
        InitChildCtrlAllowDrop(New Control() {grpHd})

    End Sub
#End Region

#Region "cboコンボボックスセット"
    ''' <summary>
    ''' Cboコンボボックスセット処理。
    ''' </summary>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetStaticCombo(ByRef PO_ErrMsg As String) As Integer

        ' -255 remains the result if an exception occurs, with the message in PO_ErrMsg.
        SetStaticCombo = -255

        Try

            PO_ErrMsg = ""

            '「税処理区分」コンボボックス -------------------------------------------------------
            With cboTaxProcFl
                .Items.Clear()
                ' This AddList order fixes the indexes that SetSelectedIndex_CboTaxProcFl selects.
                ' Reordering here needs the same change there.
                .AddList("請求時外税", FKDef.genmTaxProcFl.SeiqSoto)
                .AddList("伝票毎外税", FKDef.genmTaxProcFl.DenSoto)
                .AddList("伝票明細毎外税", FKDef.genmTaxProcFl.DenMeisaiSoto)
                .AddList("行毎外税", FKDef.genmTaxProcFl.GyoSoto)
                .AddList("税計算なし", FKDef.genmTaxProcFl.Nasi)
                ' Items 2 and 3 are hidden, not removed, so positions 0 to 4 still match the
                ' indexes used by SetSelectedIndex_CboTaxProcFl.
                .Items(2).Visible = False 'コンボから「伝票明細毎外税」を削除
                .Items(3).Visible = False 'コンボから「行毎外税」を削除
            End With

            '「出荷区分」コンボボックス -------------------------------------------------------
            With cboEditor_Syukka
                .Items.Clear()
                .AddList("全数", FKDef.genmSyukkaFl.All)
                .AddList("一部", FKDef.genmSyukkaFl.Itibu)
            End With

            SetStaticCombo = FKCom01.C_RTNCD_NORMAL

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
            Exit Function
        End Try

    End Function
#End Region

#Region "各コントロール初期値セット処理"

    '2020/02/14 Upd
    ''' <summary>
    ''' 税処理区分コンボSelectedIndex設定処理
    ''' </summary>
    ''' <param name="PI_TaxProcFl">税処理区分</param>
    ''' <remarks></remarks>
    Private Sub SetSelectedIndex_CboTaxProcFl(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl)

        ' Maps each tax-processing value to its position in cboTaxProcFl. Nasi, and any value not
        ' listed, select index 4. DenMeisaiSoto and GyoSoto select items that SetStaticCombo
        ' hides.
        Select Case PI_TaxProcFl
            Case FKDef.genmTaxProcFl.SeiqSoto
                cboTaxProcFl.SelectedIndex = 0
            Case FKDef.genmTaxProcFl.DenSoto
                cboTaxProcFl.SelectedIndex = 1
            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                cboTaxProcFl.SelectedIndex = 2
            Case FKDef.genmTaxProcFl.GyoSoto
                cboTaxProcFl.SelectedIndex = 3
            Case Else
                cboTaxProcFl.SelectedIndex = 4
        End Select

    End Sub

#End Region
#End Region

#Region "スプレッドへの設定処理（初期設定）"

#Region "スプレッド用のNamedStyle作成処理"
    ''' <summary>
    ''' スプレッド用のNamedStyle作成処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Private Function SpdMakeNamedStyle(ByRef PO_ErrMsg As String) As Integer

        SpdMakeNamedStyle = -255

        '初期化
        PO_ErrMsg = ""

        '変数定義
        Dim R_IntRtnCd As Integer = FKCom01.C_RTNCD_NORMAL

        Try

            ''チェックボックス
            R_IntRtnCd = SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, False, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center)
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''Text
            R_IntRtnCd = SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center, "")
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''Text
            R_IntRtnCd = SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center, "")
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''Text
            R_IntRtnCd = SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, "")
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''日付
            R_IntRtnCd = SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center)
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''金額
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0, -99999999999.0, 99999999999.0, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''金額（小数点なし）
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, -999999999.0, 999999999.0, False, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''金額（小数点なしでゼロ表示なし）
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999.0, 999999999.0, False, PO_ErrMsg, False, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No)
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''キロ数（小数点付上2位）
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_DISTANCE, 0, 0D, 999999D, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''数量
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''重量
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''単価
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''原価
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_GENKA, 0, -99999999999.0, 99999999999.0, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ''原単価
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_GEN_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> FKCom01.C_RTNCD_NORMAL Then
                Exit Function
            End If

            ' Reached only when every style above returned C_RTNCD_NORMAL.
            SpdMakeNamedStyle = FKCom01.C_RTNCD_NORMAL

            Exit Function

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
            Exit Function
        End Try

    End Function

#End Region

#Region "スプレッド項目情報設定処理"
    ''' <summary>
    ''' スプレッドの項目情報設定処理
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks>m_SpdInfoに値を設定</remarks>
    Private Function SetSpdInfo(ByRef PO_ErrMsg As String) As Integer
        ' The result stays -255 on the mismatch branches and on any exception; only a full run
        ' returns C_RTNCD_NORMAL.
        SetSpdInfo = -255


        Try
            '初期化
            PO_ErrMsg = ""

            '各種項目数の設定
            With m_SpdInfo
                ' Each record takes two grid rows: Dan 0 is the upper row and Dan 1 the lower.
                ' This is why idSelChk uses RowSpan 2.
                .DanSuu = 2                   '段数
                .ColCnt_Dsp = 0               '列数（表示ベース、以降のSpdFldInfoでのセット値により出力時に更新）
                .ColCnt_All = 0               '列数（全データベース、以降のSpdFldInfoでのセット値により出力時に更新）
                ' Only fields below idHiddenBeginOfRow are displayed, so the order of fldId
                ' decides which fields show.
                .FldCnt_Dsp = fldId.idHiddenBeginOfRow         '項目数（表示ベース）
                ' FldCnt_All counts fields 0 through idHiddenEndOfRow, so Fld holds exactly one
                ' entry per fldId value and is indexed by it.
                .FldCnt_All = fldId.idHiddenEndOfRow + 1         '項目数（全データベース）
                ReDim .Fld(.FldCnt_All - 1)   '実データベース数は[項目数（全データベース）- 1]
                '空白行取得時選択項目情報
                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""
            End With

            For i As Integer = 0 To fldId.idHiddenBeginOfRow - 1

                With m_SpdInfo.Fld(i)
                    .Initialize()
                    .Nm = CType(i, fldId).ToString
                    .IsDisp = True
                    .IsSkip = False
                    ' IsDisp, IsSkip and CanEditAsNewRow get their defaults before the Select, and
                    ' each Case overrides only what differs. CanEditAsNewRow ends up True only for
                    ' idGyoNo, idSyubetu, idBikou3F and idUtiwake.
                    .CanEditAsNewRow = False

                    Select Case i
                        Case fldId.idSelChk            '選択
                            .Retu = 0
                            .Dan = 0
                            .RowSpan = 2
                            .IsSkip = True
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                        Case fldId.idGyoNo            '行№
                            .Retu = 1
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case fldId.idRenNo            '連番
                            .Retu = 1
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.idSyubetu          '種別
                            .Retu = 2
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case fldId.idSyubetuName      '種別名
                            .Retu = 2
                            .Dan = 1
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.idHin_cd           '品コード
                            .Retu = 3
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.idhin_nm           '品名
                            .Retu = 4
                            .Dan = 0
                            .ColSpan = 2
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.idsu          '数量
                            .Retu = 4
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_SUR
                            .ValueAsNewRow = 0D
                        Case fldId.idTani           '単位
                            .Retu = 5
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.idKei_kbn           '計量
                            .Retu = 6
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.idDatebet        '日付別
                            .Retu = 7
                            .Dan = 0
                            .ColSpan = 2
                            .IsSkip = True
                            .CellStyleNm = C_STYLENAME_YMD
                            .ValueAsNewRow = ""
                        Case fldId.idDatebetF  '日付別F
                            ' The range fields interlock. idDatebet spans columns 7 and 8 on the
                            ' upper row with the "～" marker at 9, while idDatebetT spans 8 and 9
                            ' on the lower row. idMinDate, idMinDateF and idMinDateT repeat this
                            ' layout at columns 21 to 23.
                            .Retu = 9
                            .Dan = 0
                            .IsSkip = True     '2312 要望
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = "～"
                        Case fldId.idDatebetT  '日付別T
                            .Retu = 8
                            .Dan = 1
                            .ColSpan = 2
                            .IsSkip = True     '2312 要望
                            .CellStyleNm = C_STYLENAME_YMD
                            .ValueAsNewRow = ""
                        Case fldId.idHin_kbn        '品区分
                            .Retu = 10
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.idHin_kbnF  '品区分F
                            .Retu = 10
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""
                        Case fldId.idToroku_kbn     '登録区分
                            .Retu = 11
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0D
                        Case fldId.idKyu_kbn     '休区分
                            .Retu = 11
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0D
                        Case fldId.idGenTani_tank    '原単単価
                            '2022/01/14 修正 ---------------
                            .Retu = 12
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_GEN_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.idGenKe_genka  '原数（原価）
                            .Retu = 13
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_GENKA
                            .ValueAsNewRow = 0D
                        Case fldId.idTani_tanka     '単価
                            .Retu = 12
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.idKe_kingaku     '数（金額）
                            .Retu = 13
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.idGenTani_tank2    '原単単価(対訳)
                            '2022/01/14 修正 ---------------
                            .Retu = 14
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_GEN_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.idGenKe_genka2  '原数（原価）(対訳)
                            .Retu = 15
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_GENKA
                            .ValueAsNewRow = 0D
                        Case fldId.idTani_tanka2     '単価(対訳)
                            .Retu = 14
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.idKe_kingaku2     '数（金額）(対訳)
                            .Retu = 15
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.idGenTani_tank3    '原単単価3
                            '2022/01/14 修正 ---------------
                            .Retu = 16
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_GEN_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.idGenKe_genka3  '原数（原価）3
                            .Retu = 17
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_GENKA
                            .ValueAsNewRow = 0D
                        Case fldId.idTani_tanka3     '単価(3)
                            .Retu = 16
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TANKA
                            .ValueAsNewRow = 0D
                        Case fldId.idKe_kingaku3     '数（金額）3
                            .Retu = 17
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                        Case fldId.idBikou3          '備考(業務ヘルプ)
                            .Retu = 18
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.idBikou3F         '備考(業務ヘルプ)
                            .Retu = 18
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                            .CanEditAsNewRow = True
                        Case fldId.idUtiwake            '内訳行
                            .Retu = 19
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_CHK
                            .ValueAsNewRow = False
                            .CanEditAsNewRow = True
                        Case fldId.idUtiwakeF
                            .Retu = 19
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = ""
                        Case fldId.idBanSam         '番線（一般備考）
                            .Retu = 20
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.idBanSamF
                            .Retu = 20
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_TEXT
                            .ValueAsNewRow = ""
                        Case fldId.idMinDate            '最低引取日
                            .Retu = 21
                            .Dan = 0
                            .ColSpan = 2
                            .IsSkip = True
                            .CellStyleNm = C_STYLENAME_YMD
                            .ValueAsNewRow = ""

                        Case fldId.idMinDateF
                            .Retu = 23
                            .Dan = 0
                            .IsSkip = True     '2312 要望
                            .CellStyleNm = C_STYLENAME_TEXT_MID
                            .ValueAsNewRow = "～"

                        Case fldId.idMinDateT
                            .Retu = 22
                            .Dan = 1
                            .ColSpan = 2
                            .IsSkip = True     '2312 要望
                            .CellStyleNm = C_STYLENAME_YMD
                            .ValueAsNewRow = ""
                            '◆予定数 追加 ---------->>>>>>>>>>
                        Case fldId.idYoteiSu        '予定数
                            .Retu = 24
                            .Dan = 1
                            .IsSkip = True     '2312 要望
                            .CellStyleNm = C_STYLENAME_INTEGER
                            .ValueAsNewRow = 0D
                            '◆予定数 追加 ----------<<<<<<<<<<
                        Case fldId.idLimitDate       '締め日
                            .Retu = 25
                            .Dan = 0
                            .IsSkip = True     '2312 要望
                            .CellStyleNm = C_STYLENAME_YMD
                            .ValueAsNewRow = ""
                        Case fldId.idLimitTime       '締め時間
                            .Retu = 25
                            .Dan = 1
                            .IsSkip = True     '2312 要望
                            .CellStyleNm = C_STYLENAME_YMD
                            .ValueAsNewRow = ""
                        Case fldId.idKm             'キロ
                            .Retu = 26
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_DISTANCE
                            .ValueAsNewRow = 0D
                        Case fldId.idKg             'キロ(対訳)
                            .Retu = 26
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_DISTANCE
                            .ValueAsNewRow = 0D
                        Case fldId.idKidouDai   '起動代
                            .Retu = 27
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                            .IsSkip = True  'セットされないので飛ばす
                        Case fldId.idHaisouDai   '配送料
                            .Retu = 28
                            .Dan = 0
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                            .IsSkip = True  'セットされないので飛ばす
                        Case fldId.idHaisouDaiF   '配送料補助
                            .Retu = 28
                            .Dan = 1
                            .CellStyleNm = C_STYLENAME_KIN
                            .ValueAsNewRow = 0D
                            .IsSkip = True  'セットされないので飛ばす
                        ' Every fldId value below idHiddenBeginOfRow needs its own Case. A missing
                        ' one stops the loop here with -255, and the later entries of Fld are left
                        ' uninitialised.
                        Case Else
                            PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbNewLine &
                                "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"

                            Exit Function
                    End Select

                    '列数[ColCnt_**]の値更新
                    If .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        'NOTE 行/列の移動表示制御用にColCnt_Dspは取得・設定しておく必要がある。
                        m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                        ' Both counts track the rightmost column reached, Retu plus ColSpan.
                        ' idDatebet at column 7 spanning 2 raises them to at least 9. They stay
                        ' equal after this loop; only the hidden fields below widen ColCnt_All.
                        m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                    End If

                End With
            Next

            '隠し項目(スプレッドの2段目まで定義)
            Dim Retu As Integer = m_SpdInfo.ColCnt_Dsp
            ' Dan starts at -1 so that the first increment puts the first hidden field on row 0 of
            ' the first column past the visible ones.
            Dim Dan As Integer = -1
            ' Hidden fields go to the right of the last visible column, two per column. Dan
            ' alternates 0 and 1, and Retu steps on every third field. With ColCnt_Dsp = 29, the
            ' first three hidden fields would land at (29,0), (29,1) and (30,0).
            For i As Integer = fldId.idHiddenBeginOfRow To fldId.idHiddenEndOfRow
                Dan += 1
                If Dan > 1 Then
                    Dan = 0
                    Retu += 1
                End If

                With m_SpdInfo.Fld(i)
                    .Initialize()
                    .Nm = CType(i, fldId).ToString
                    .Retu = Retu
                    .Dan = Dan
                    .IsDisp = False
                    .IsSkip = True
                    .CanEditAsNewRow = False
                    ' Only idHiddenEndOfRow has a definition here. Any other field in this range
                    ' returns -255 with the mismatch message, so this loop succeeds only while
                    ' idHiddenBeginOfRow and idHiddenEndOfRow are the same member. A new hidden
                    ' field needs its own branch.
                    If i = fldId.idHiddenEndOfRow Then
                        .CellStyleNm = C_STYLENAME_INTEGER
                        .ValueAsNewRow = 0
                    Else
                        PO_ErrMsg = "スプレッド項目情報の設定ロジックに不具合がありました。（→ SetSpdFldInfo）" & vbNewLine &
                                "fldId列挙体の定義内容とSetSpdFldInfo関数の内部ロジックとの間で不整合が生じています。"

                        Exit Function
                    End If

                    '列数[ColCnt_All]の値更新
                    If .Retu + 1 > m_SpdInfo.ColCnt_All Then
                        'NOTE 行/列の移動表示制御用にColCnt_Dspは取得・設定しておく必要がある。
                        m_SpdInfo.ColCnt_All = .Retu + 1
                    End If
                End With
            Next
            SetSpdInfo = FKCom01.C_RTNCD_NORMAL
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
            Exit Function
        End Try

    End Function
#End Region

#End Region

#Region "ショートカットキー設定"
    ''' <summary>
    ''' ショートカットキー設定
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        SetShortcutsAll = -255
        ' ----- 変数定義 -----
        Dim WW_InvalidCtrls As New List(Of String)
        Try
            PO_ErrMsg = ""
            ' --- ショートカットキーをOFFにするコントロールの名称を設定
            WW_InvalidCtrls.Clear()
            ' The exclusion list is empty, so no control on the form has its shortcuts turned off.
            Call CtlDef.SetShortcuts(Me, Me.GcShortcut1, WW_InvalidCtrls.ToArray, False)
            SetShortcutsAll = FKCom01.C_RTNCD_NORMAL
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
            Exit Function
        End Try
    End Function
#End Region

End Class

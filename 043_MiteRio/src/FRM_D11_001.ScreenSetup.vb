' Sets up the sales-slip form's input controls, fixed combo lists and two-row detail grid, and
' handles the F10 (copy) and F11 (header toggle) keys. SetNrmCtlProperty, SetStaticCombo,
' SpdMakeNamedStyle and SetSpdInfo prepare input limits, combo items, named cell styles and the
' field layout; the style names SetSpdInfo assigns through SetFldPos must match the ones
' SpdMakeNamedStyle registers on spd1. F10 reads the loaded slip in m_UriOld, stores it in the
' shared g_CopySetting, asks for a target customer and then calls SubModeCopyAdd_2. The Integer
' functions return -255 until they finish, then 0, and put any error text in PO_ErrMsg.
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
        ' Stays empty unless the Catch fills it; the Finally block shows a warning only when it is
        ' non-empty, so the normal and cancel paths stay silent.
        Dim WW_ErrMsg As String = ""
        ' Starts as Nothing so the Finally block can tell whether a dialog was created and still
        ' needs disposing, including when an exception occurs before or during ShowDialog.
        Dim frmCopy As FRM_D11_004 = Nothing

        ' The loop stops at the first detail row with slip type "510" or "520" and a kind of 101
        ' or more. Yes ends the loop, so the question is asked once even if later rows also match.
        ' No leaves the method before g_CopySetting is touched. For example, if rows 0 and 3 both
        ' match, only row 0 triggers the prompt.
        Try
            'レンタルなし売上の伝票は引き継がれない事を警告（Hd,Mo）
            For idx As Integer = 0 To m_UriOld.Bd.Count - 1
                If m_UriOld.Bd(idx).DENKU_CD = "510" _
                        OrElse m_UriOld.Bd(idx).DENKU_CD = "520" Then
                    If m_UriOld.Bd(idx).HIN_SYU_BNR >= 101 Then
                        '種別が101以上(レンタルなし売上)の場合
                        If MessageBox.Show("種別がレンタル系の明細は複写後の伝票には引き継がれませんが、よろしいですか？", C_GAMEN_NAME,
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Exit For
                        Else
                            Exit Sub
                        End If
                    End If
                End If
            Next

            '複写元データ設定
            With g_CopySetting
                ' g_CopySetting carries the source slip to the copy dialog and the copy-add step.
                ' Names are trimmed here, so the target fields below also hold trimmed names.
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
            ' Modal call. Anything other than OK (closed or cancelled) ends the method, and the
            ' Finally block still disposes the dialog.
            frmCopy.ShowDialog(Me)
            If frmCopy.DialogResult <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            ' Disposing and clearing the reference here makes the Finally check find Nothing, so
            ' the dialog is not disposed a second time.
            frmCopy.Dispose()
            frmCopy = Nothing

            '行複写処理へ
            SubModeCopyAdd_2()

            ' Leaving through Exit Sub still runs the Finally block, which finds nothing to
            ' dispose and no message.
            Exit Sub

        Catch ex As Exception
            ' Frame 0 of a fresh StackTrace is this method, so the message gives the exception
            ' text followed by this form's type name and the method name.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            WW_ErrMsg = ex.Message & vbNewLine & vbNewLine &
                        sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod().Name
            Exit Sub
        Finally
            '終了処理
            If Not frmCopy Is Nothing Then
                ' Errors from Dispose are swallowed so that cleanup cannot hide the message shown
                ' below.
                Try
                    frmCopy.Dispose()
                    frmCopy = Nothing
                Catch ex As Exception
                    '処理なし
                End Try
            End If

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
        ' Collects an error message from the Catch or from the ShrinkHeaderPanel call; the Finally
        ' block shows whatever it holds.
        Dim WW_ErrMsg As String = ""

        Try
            ' Flips visibility on each press. Hiding the panel runs nothing more; the extra steps
            ' below run only when the panel becomes visible again.
            grpHd.Visible = Not grpHd.Visible
            If grpHd.Visible Then
                ' In the three "_2" modes (detail add, delete and edit), the header is shown in
                ' its shrunk layout rather than full size. Other modes show it as is.
                If m_Mode = MyMode.Add_2 _
                        OrElse m_Mode = MyMode.Delete_2 _
                        OrElse m_Mode = MyMode.Edit_2 Then
                    ShrinkHeaderPanel(WW_ErrMsg)
                End If
                ' Calls the grid's Enter handler directly with no sender or event args, so that
                ' its focus-entry logic runs again after the header reappears.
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

        ' The slip number box uses the shared slip-number character set and accepts up to 9
        ' characters.
        With txtJyuNo
            .Format = gusrEditerCharSet_DenNo.Format
            .ImeMode = gusrEditerCharSet_DenNo.ImeMode
            .MaxLength = 9
        End With

        ' Customer and site codes share the master-code character set, but with different lengths:
        ' 14 for customer and 6 for site.
        With txtTokskCd
            .Format = gusrEditerCharSet_MstCd.Format
            .ImeMode = gusrEditerCharSet_MstCd.ImeMode
            .MaxLength = 14
        End With

        ' The closing-type combo offers only the values 0 and 2. Selecting by index therefore
        ' gives 0 for the first item and 1 for the second, not the stored value.
        With cboSimeType
            .Items.Clear()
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
            ' Every date box in this form gets the same range, 1901/01/01 to 2999/12/31. Values
            ' outside it are limited by the control.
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
            ' The delivery date alone shows its weekday. The display pattern is replaced rather
            ' than added to, so only this one pattern is used.
            .DisplayFields.Clear()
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

        ' Tax total holds whole numbers up to 11 digits, signed, with no decimals. It is displayed
        ' with comma grouping, for example 1234567 as 1,234,567.
        With txtZeiSum
            .MinValue = -99999999999D
            .MaxValue = 99999999999D
            .SetInputFields(11, 0, "")
            .SetDisplayFields(0, ",")
        End With

        '2021/07/01-1:"出荷区分"項目を追加(B) ------>>>>>
        With txtEditorYmd
            .orgMinValue = "1901/01/01"
            .orgMaxValue = "2999/12/31" '2020/06/02-2:datetimerpeter(訂正後)
        End With
        '2021/07/01-1:"出荷区分"項目を追加(B) <<<<<<------

        '項目クリア時にDrop用ｲﾍﾞﾝﾄを取り込まないコントロールの設定を行う
        InitChildCtrlAllowDrop(New Control() {grpKey})
        ' Called once for each group, so the key area and the header area are each set up
        ' separately.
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

        ' Stays -255 if an exception occurs before the end, so callers treat anything other than 0
        ' as failure.
        SetStaticCombo = -255

        Try

            PO_ErrMsg = ""

            '「税処理区分」コンボボックス -------------------------------------------------------
            With cboTaxProcFl
                ' Items are added in a fixed order. enmCboTaxProcFlLstIdx indexes into this list,
                ' so reordering these AddList calls breaks both the hiding below and
                ' SetSelectedIndex_CboTaxProcFl.
                .Items.Clear()
                .AddList("請求時外税", FKDef.genmTaxProcFl.SeiqSoto)
                .AddList("伝票毎外税", FKDef.genmTaxProcFl.DenSoto)
                .AddList("伝票明細毎外税", FKDef.genmTaxProcFl.DenMeisaiSoto)
                .AddList("行毎外税", FKDef.genmTaxProcFl.GyoSoto)
                .AddList("税計算なし", FKDef.genmTaxProcFl.Nasi)
                ' The two items are hidden but not removed. They keep their indexes, so a slip
                ' that already uses one of these settings can still select and display it.
                .Items(enmCboTaxProcFlLstIdx.DenMeisaiSoto).Visible = False 'コンボから「伝票明細毎外税」を削除
                .Items(enmCboTaxProcFlLstIdx.GyoSoto).Visible = False 'コンボから「行毎外税」を削除
            End With

            '「出荷区分」コンボボックス -------------------------------------------------------
            With cboEditor_Syukka
                ' Cleared first so that calling this again does not duplicate the two shipping
                ' items.
                .Items.Clear()
                .AddList("全数", FKDef.genmSyukkaFl.All)
                .AddList("一部", FKDef.genmSyukkaFl.Itibu)
            End With

            SetStaticCombo = 0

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

        ' Turns a stored tax setting into a list index of cboTaxProcFl. Nasi and any unlisted
        ' value fall to Case Else and select the "no tax calculation" item. DenMeisaiSoto and
        ' GyoSoto still select their hidden items.
        Select Case PI_TaxProcFl
            Case FKDef.genmTaxProcFl.SeiqSoto
                cboTaxProcFl.SelectedIndex = enmCboTaxProcFlLstIdx.SeiqSoto
            Case FKDef.genmTaxProcFl.DenSoto
                cboTaxProcFl.SelectedIndex = enmCboTaxProcFlLstIdx.DenSoto
            Case FKDef.genmTaxProcFl.DenMeisaiSoto
                cboTaxProcFl.SelectedIndex = enmCboTaxProcFlLstIdx.DenMeisaiSoto
            Case FKDef.genmTaxProcFl.GyoSoto
                cboTaxProcFl.SelectedIndex = enmCboTaxProcFlLstIdx.GyoSoto
            Case Else
                cboTaxProcFl.SelectedIndex = enmCboTaxProcFlLstIdx.Nasi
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

        ' -255 is returned whenever a helper fails or an exception occurs. Success is 0 only after
        ' all thirteen styles are registered.
        SpdMakeNamedStyle = -255

        '初期化
        PO_ErrMsg = ""

        '変数定義
        Dim R_IntRtnCd As Integer = 0

        ' Each helper reports failure with a non-zero code and its own message in PO_ErrMsg. The
        ' method stops at the first failure, so later styles are not registered.
        Try

            ''チェックボックス
            R_IntRtnCd = SpdComm.AddNamedStyle_CheckBox(spd1, C_STYLENAME_CHK, PO_ErrMsg, False, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center)
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''Text
            R_IntRtnCd = SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Left, FarPoint.Win.Spread.CellVerticalAlignment.Center, "")
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''Text
            R_IntRtnCd = SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_MID, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center, "")
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''Text
            R_IntRtnCd = SpdComm.AddNamedStyle_Text(spd1, C_STYLENAME_TEXT_RIGHT, PO_ErrMsg, 255, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, "")
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''日付
            R_IntRtnCd = SpdComm.AddNamedStyle_DateTime(spd1, C_STYLENAME_YMD, PO_ErrMsg, FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate, True, FarPoint.Win.Spread.CellHorizontalAlignment.Center, FarPoint.Win.Spread.CellVerticalAlignment.Center)
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''金額
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_KIN, 0, -99999999999.0, 99999999999.0, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''金額（小数点なし）
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER, 0, -999999999.0, 999999999.0, False, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''金額（小数点なしでゼロ表示なし）
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_INTEGER_HIDE_ZERO, 0, -999999999.0, 999999999.0, False, PO_ErrMsg, False, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.No)
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''キロ数（小数点付上2位）
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_DISTANCE, 0, 0D, 999999D, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''数量
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_SUR, FK01.gKetaSUR_SYOSU_DISP, -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''重量
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_JUR, FK01.gKetaJUR_SYOSU_DISP, -9999999.0, 9999999.0, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''単価
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''原価
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_GENKA, 0, -99999999999.0, 99999999999.0, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            ''原単価
            R_IntRtnCd = SpdComm.AddNamedStyle_Currency(spd1, C_STYLENAME_GEN_TANKA, FK01.gKetaTANKA_SYOSU_DISP, -999999999.0, 999999999.0, True, PO_ErrMsg, True, True, True, FarPoint.Win.Spread.CellHorizontalAlignment.Right, FarPoint.Win.Spread.CellVerticalAlignment.Center, FarPoint.Win.Spread.CellType.LeadingZero.Yes)
            If R_IntRtnCd <> 0 Then
                Exit Function
            End If

            SpdMakeNamedStyle = 0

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
        ' Fills m_SpdInfo with one entry per fldId member. Callers must check for 0 before using
        ' the layout.
        SetSpdInfo = -255


        Try
            '初期化
            PO_ErrMsg = ""

            '各種項目数の設定
            With m_SpdInfo
                ' Each record takes two grid rows: Dan 0 is the upper row and Dan 1 the lower.
                ' This is why DelChk uses RowSpan 2.
                .DanSuu = 2                   '段数
                ' Both column counts start at 0 and are raised in the loop below to the furthest
                ' column any field reaches.
                .ColCnt_Dsp = 0               '列数（表示ベース、以降のSpdFldInfoでのセット値により出力時に更新）
                .ColCnt_All = 0               '列数（全データベース、以降のSpdFldInfoでのセット値により出力時に更新）
                ' Only fields below Count_Dsp are displayed, so the order of fldId
                ' decides which fields show.
                .FldCnt_Dsp = fldId.Count_Dsp                 '項目数（表示ベース）
                .FldCnt_All = fldId.Count_All                 '項目数（全データベース）
                ' Sized from Count_All, so every fldId index from 0 to Count_All - 1 has an entry,
                ' including hidden ones.
                ReDim .Fld(.FldCnt_All - 1)
                '空白行取得時選択項目情報
                .BlankCellStyleNm = C_STYLENAME_TEXT
                .BlankCellValue = ""
            End With

            '項目の位置（列・段）はデザイナの見出し2段に合わせる
            For i As Integer = 0 To fldId.Count_All - 1
                With m_SpdInfo.Fld(i)
                    .Initialize()
                    ' The field name comes from the enum member name, so renaming a fldId member
                    ' changes Nm.
                    .Nm = CType(i, fldId).ToString
                    Select Case i
                        ' Check column spans both rows of a record and is skipped by cursor
                        ' movement.
                        Case fldId.DelChk : SetFldPos(m_SpdInfo.Fld(i), 0, 0, C_STYLENAME_CHK, False, 2) : .IsSkip = True
                        ' Only slip type and item code can be edited on a new row.
                        Case fldId.DENKU_RM : SetFldPos(m_SpdInfo.Fld(i), 1, 0, C_STYLENAME_TEXT, "") : .CanEditAsNewRow = True
                        Case fldId.SYUKKA_RM : SetFldPos(m_SpdInfo.Fld(i), 1, 1, C_STYLENAME_TEXT, "")
                        Case fldId.HIN_CD : SetFldPos(m_SpdInfo.Fld(i), 2, 0, C_STYLENAME_TEXT, "") : .CanEditAsNewRow = True
                        ' Item name starts in column 2 of the lower row and spans columns 2 to 3,
                        ' under the item code and the spec.
                        Case fldId.HIN_NM1 : SetFldPos(m_SpdInfo.Fld(i), 2, 1, C_STYLENAME_TEXT, "", 1, 2)
                        Case fldId.KIKAKU : SetFldPos(m_SpdInfo.Fld(i), 3, 0, C_STYLENAME_TEXT, "")
                        Case fldId.SOUKO_RM : SetFldPos(m_SpdInfo.Fld(i), 4, 0, C_STYLENAME_TEXT, "", 1, 2)
                        Case fldId.SUR : SetFldPos(m_SpdInfo.Fld(i), 4, 1, C_STYLENAME_SUR, 0D)
                        Case fldId.TANI_NM : SetFldPos(m_SpdInfo.Fld(i), 5, 1, C_STYLENAME_TEXT, "")
                        Case fldId.HIN_SYU_RM : SetFldPos(m_SpdInfo.Fld(i), 6, 0, C_STYLENAME_TEXT, "")
                        ' The rental period is staggered. FROM covers columns 7 to 8 in the upper
                        ' row, the "～" separator sits in column 9 above, and TO covers columns 8
                        ' to 9 in the lower row. The guarantee period at columns 21 to 23 follows
                        ' the same pattern.
                        Case fldId.KIKAN_FROM : SetFldPos(m_SpdInfo.Fld(i), 7, 0, C_STYLENAME_YMD, "", 1, 2)
                        Case fldId.Kikan_Between : SetFldPos(m_SpdInfo.Fld(i), 9, 0, C_STYLENAME_TEXT_MID, "～") : .IsSkip = True
                        Case fldId.KIKAN_TO : SetFldPos(m_SpdInfo.Fld(i), 8, 1, C_STYLENAME_YMD, "", 1, 2)
                        Case fldId.HAIT_KBN_NM : SetFldPos(m_SpdInfo.Fld(i), 10, 0, C_STYLENAME_TEXT, "")
                        Case fldId.OFF_YMD_Btn : SetFldPos(m_SpdInfo.Fld(i), 10, 1, C_STYLENAME_TEXT_MID, "")
                        Case fldId.TUKISU : SetFldPos(m_SpdInfo.Fld(i), 11, 0, C_STYLENAME_INTEGER, 0D)
                        Case fldId.NISSU : SetFldPos(m_SpdInfo.Fld(i), 11, 1, C_STYLENAME_INTEGER, 0D)
                        Case fldId.GENTANKA : SetFldPos(m_SpdInfo.Fld(i), 12, 0, C_STYLENAME_GEN_TANKA, 0D)
                        Case fldId.GENKA : SetFldPos(m_SpdInfo.Fld(i), 13, 0, C_STYLENAME_GENKA, 0D)
                        Case fldId.TANKA : SetFldPos(m_SpdInfo.Fld(i), 12, 1, C_STYLENAME_TANKA, 0D)
                        Case fldId.KIN : SetFldPos(m_SpdInfo.Fld(i), 13, 1, C_STYLENAME_KIN, 0D)
                        Case fldId.KIHON_GENTANKA : SetFldPos(m_SpdInfo.Fld(i), 14, 0, C_STYLENAME_GEN_TANKA, 0D)
                        Case fldId.KIHON_GENKA : SetFldPos(m_SpdInfo.Fld(i), 15, 0, C_STYLENAME_GENKA, 0D)
                        Case fldId.KIHON_TANKA : SetFldPos(m_SpdInfo.Fld(i), 14, 1, C_STYLENAME_TANKA, 0D)
                        Case fldId.KIHON_KIN : SetFldPos(m_SpdInfo.Fld(i), 15, 1, C_STYLENAME_KIN, 0D)
                        Case fldId.HOSYO_GENTANKA : SetFldPos(m_SpdInfo.Fld(i), 16, 0, C_STYLENAME_GEN_TANKA, 0D)
                        Case fldId.HOSYO_GENKA : SetFldPos(m_SpdInfo.Fld(i), 17, 0, C_STYLENAME_GENKA, 0D)
                        Case fldId.HOSYO_TANKA : SetFldPos(m_SpdInfo.Fld(i), 16, 1, C_STYLENAME_TANKA, 0D)
                        Case fldId.HOSYO_KIN : SetFldPos(m_SpdInfo.Fld(i), 17, 1, C_STYLENAME_KIN, 0D)
                        Case fldId.SIRSK_RM : SetFldPos(m_SpdInfo.Fld(i), 18, 0, C_STYLENAME_TEXT, "")
                        Case fldId.BIKOU : SetFldPos(m_SpdInfo.Fld(i), 18, 1, C_STYLENAME_TEXT, "")
                        Case fldId.CHECK_MK : SetFldPos(m_SpdInfo.Fld(i), 19, 0, C_STYLENAME_CHK, False)
                        Case fldId.HenkSumi : SetFldPos(m_SpdInfo.Fld(i), 19, 1, C_STYLENAME_TEXT_MID, "")
                        Case fldId.KAZEI_RM : SetFldPos(m_SpdInfo.Fld(i), 20, 0, C_STYLENAME_TEXT, "")
                        Case fldId.HOSYO_KAZEI_RM : SetFldPos(m_SpdInfo.Fld(i), 20, 1, C_STYLENAME_TEXT, "")
                        Case fldId.HOSYO_KIKAN_FROM : SetFldPos(m_SpdInfo.Fld(i), 21, 0, C_STYLENAME_YMD, "", 1, 2)
                        Case fldId.HosyoKikan_Between : SetFldPos(m_SpdInfo.Fld(i), 23, 0, C_STYLENAME_TEXT_MID, "～") : .IsSkip = True
                        Case fldId.HOSYO_KIKAN_TO : SetFldPos(m_SpdInfo.Fld(i), 22, 1, C_STYLENAME_YMD, "", 1, 2)
                        ' Guarantee days spans both rows of column 24.
                        Case fldId.HOSYO_NISSU : SetFldPos(m_SpdInfo.Fld(i), 24, 0, C_STYLENAME_INTEGER, 0D, 2)
                        Case fldId.KirikaeYmd_addOffYmd : SetFldPos(m_SpdInfo.Fld(i), 25, 0, C_STYLENAME_YMD, "")
                        Case fldId.OutouYmd_addOffYmd : SetFldPos(m_SpdInfo.Fld(i), 25, 1, C_STYLENAME_YMD, "")
                        Case fldId.ODOMETER_START : SetFldPos(m_SpdInfo.Fld(i), 26, 0, C_STYLENAME_DISTANCE, 0D)
                        Case fldId.ODOMETER_END : SetFldPos(m_SpdInfo.Fld(i), 26, 1, C_STYLENAME_DISTANCE, 0D)
                        Case fldId.GYO_ZEI : SetFldPos(m_SpdInfo.Fld(i), 27, 0, C_STYLENAME_KIN, 0D)
                        Case fldId.KIHON_GYO_ZEI : SetFldPos(m_SpdInfo.Fld(i), 28, 0, C_STYLENAME_KIN, 0D)
                        Case fldId.HOSYO_GYO_ZEI : SetFldPos(m_SpdInfo.Fld(i), 28, 1, C_STYLENAME_KIN, 0D)
                        ' Any fldId member not listed above is a hidden value kept in column 29,
                        ' upper row, with new-row value 0. It is never displayed or reached by the
                        ' cursor, and several hidden members share the same cell position.
                        Case Else
                            '隠し項目（明細の非表示情報リストの位置）
                            SetFldPos(m_SpdInfo.Fld(i), 29, 0, C_STYLENAME_INTEGER, 0)
                            .IsDisp = False
                            .IsSkip = True
                    End Select

                    '列数[ColCnt_**]の値更新
                    If .IsDisp AndAlso .Retu + .ColSpan > m_SpdInfo.ColCnt_Dsp Then
                        m_SpdInfo.ColCnt_Dsp = .Retu + .ColSpan
                    End If
                    If .Retu + .ColSpan > m_SpdInfo.ColCnt_All Then
                        m_SpdInfo.ColCnt_All = .Retu + .ColSpan
                    End If
                End With
            Next
            SetSpdInfo = 0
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

    ''' <summary>
    ''' 項目の位置・スタイル・新規行の初期値を設定
    ''' </summary>
    Private Sub SetFldPos(ByRef PO_Fld As SpdComm2.gtypSpdFldInfo, ByVal PI_Retu As Integer, ByVal PI_Dan As Integer,
                          ByVal PI_StyleNm As String, ByVal PI_Value As Object,
                          Optional ByVal PI_RowSpan As Integer = 1, Optional ByVal PI_ColSpan As Integer = 1)
        ' Copies position, spans, style name and new-row value into the entry. PO_Fld is ByRef, so
        ' the values land in the caller's m_SpdInfo.Fld element. Spans default to 1 when omitted.
        With PO_Fld
            .Retu = PI_Retu
            .Dan = PI_Dan
            .RowSpan = PI_RowSpan
            .ColSpan = PI_ColSpan
            .CellStyleNm = PI_StyleNm
            .ValueAsNewRow = PI_Value
        End With
    End Sub

#Region "ショートカットキー設定"
    ''' <summary>
    ''' ショートカットキー設定
    ''' </summary>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:正常 0以外:異常</returns>
    ''' <remarks></remarks>
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer
        ' Returns 0 after CtlDef.SetShortcuts finishes. Any exception leaves -255 and puts the
        ' message in PO_ErrMsg.
        SetShortcutsAll = -255
        ' ----- 変数定義 -----
        Dim WW_InvalidCtrls As New List(Of String)
        Try
            PO_ErrMsg = ""
            ' --- ショートカットキーをOFFにするコントロールの名称を設定
            WW_InvalidCtrls.Clear()
            ' The list is left empty, so an empty array of control names goes to
            ' CtlDef.SetShortcuts. Names added between Clear and this call would be passed to it
            ' as controls to exclude.
            Call CtlDef.SetShortcuts(Me, Me.GcShortcut1, WW_InvalidCtrls.ToArray, False)
            SetShortcutsAll = 0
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

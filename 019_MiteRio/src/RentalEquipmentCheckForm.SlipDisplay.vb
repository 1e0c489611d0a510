' Fills a grid on the rental-equipment check form with every slip linked to the item row picked in
' the item sheet, and handles the form's period and order-number input boxes. ShowDenpyoData reads
' the picked row from UnitReportData.HinTable, selects the matching rows of
' UnitReportData.m_dtUri, and writes each slip as a pair of rows in _slipSheet. It colours slips
' by kind, marks overlapping rental periods red, and highlights the slip named by the clicked
' item-sheet cell's Tag. The hidden end-date column of earlier slips must already be written when
' a later slip is checked, so the slips are processed in sorted order. The event handlers keep the
' To boxes from falling below the From boxes, pad order numbers, route the dropdown button to the
' F4 lookup, and recursively enable AllowDrop on text boxes that show a dropdown button.
Option Explicit On
Option Strict On
Option Infer Off

Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model

Partial Public Class RentalEquipmentCheckForm
    Inherits BaseCheckForm

#Region "列定義"
    '---列定義---
    Private Enum enmColDen As Integer
        ''' <summary>
        ''' Column indexes of the slip sheet. Each slip takes two rows, and most columns hold one
        ''' value on the first row and a related value on the second, such as order number above
        ''' slip number. DataNo and EndYmd are helper columns.
        ''' </summary>
        DataNo      '00 データNO（非表示）
        ''' <summary>
        ''' Holds the slip's end as yyyymmdd-style text, or "99999999" while open. Later slips
        ''' compare their delivery date against this text as a string.
        ''' </summary>
        EndYmd      '01 画面終了日（非表示）
        DenpyoSyurui '02 伝票種類
        DenNo       '03 伝票番号
        TokskCd     '04 得意先コード
        Souko       '05 倉庫
        Genba       '06 現場名
        ''' <summary>
        ''' On the second row this cell spans three columns and shows the start-to-return period.
        ''' </summary>
        KikanFr     '07 期間　（予約は納品日時、他は期間）
        HaiKbn      '08 配送区分
        HenKbn      '09 返却区分
        KokanYmdMae '10 交換日（交換前）
        KokanYmdAto '11 交換日（交換後）
        ''' <summary>
        ''' ListEnd's value, 12, equals the number of columns before it.
        ''' </summary>
        ListEnd     '終端
    End Enum
    Private Enum enmColHin As Integer
        HinCd       '00 品名コード
        HinNm1      '01 品名
        KanriNo     '02 管理番号(才数)
        SoukoRm_Now '03 現在倉庫
        SyutokuYmd  '04 取得年月日
        SyutokuKin  '05 取得金額
        KaisyuKin   '06 回収金額
        KaisyuRitu  '07 回収率
        ''' <summary>
        ''' ListEnd's value, 8, equals the number of item columns before it.
        ''' </summary>
        ListEnd     '終端
    End Enum
#End Region

#Region "変数定義"

    'スプレッドバベイン用

    Private Enum MyMode As Integer
        InitErr
        Init
        Hyoji
    End Enum

#End Region

#Region "印刷"


#End Region

#Region "伝票データ表示"
    ''' <summary>
    ''' 引数の行インデックスに紐づく伝票エリアへのデータ表示・設定
    ''' </summary>
    ''' <param name="PI_HinIdx">品名マスタ行インデックス</param>
    ''' <param name="PI_row">選択行インデックス</param>
    ''' <param name="PI_col">選択列インデックス</param>
    Private Sub ShowDenpyoData(ByVal PI_HinIdx As Integer, ByVal PI_row As Integer, ByVal PI_col As Integer)
        ' The result is built only in _slipSheet: it is cleared, sized to two rows per matching
        ' slip, styled, filled row pair by row pair, and then given a border per pair. Errors are
        ' reported in a message box, not rethrown.
        Dim strMsg As String = ""
        Dim row As Integer
        Dim strKikakuText As String

        Try

            ' An index past the end of the item table returns before the slip sheet is cleared, so
            ' the previous contents stay on screen.
            If PI_HinIdx >= UnitReportData.HinTable.Rows.Count Then Exit Sub

            Dim strHinCd As String = UnitReportData.HinTable.Rows(PI_HinIdx).Item("HIN_CD").ToString
            Dim strKanriNo As String = UnitReportData.HinTable.Rows(PI_HinIdx).Item("KANRI_NO").ToString
            Dim dr() As DataRow


            '伝票表クリア
            _slipSheet.RowCount = 0
            '選択行の品名コードをラベルに表示
            ItemLabel.Text = strHinCd + " " + UnitReportData.HinTable.Rows(PI_HinIdx).Item("HIN_NM").ToString + " " + strKanriNo

            Dim strSort As String
            'データビューに対して必要なデータ行を抽出 （取得値では取得不可）
            strSort = "HAIT_YMD ASC, HAIT_TIME ASC, KOKAN_YMD_MAE ASC "
            ' Quotes are doubled so an apostrophe in a code or control number cannot break the
            ' Select filter. The sort by delivery date, delivery time and pre-exchange date gives
            ' the order that the red overlap check below walks through.
            dr = UnitReportData.m_dtUri.Select("HIN_CD = '" & strHinCd.Replace("'", "''") & "' AND KIKAKU = '" & strKanriNo.Replace("'", "''") & "'", strSort)

            ' With no matching slips the sheet stays at zero rows, because it was already cleared.
            If dr.Length = 0 Then Exit Sub

            '伝票列数と行数を表示用に設定
            _slipSheet.RowCount = dr.Length * 2

            '行スタイル指定のないデフォルト項目のスタイル指定
            _slipSheet.Cells(0, 0, _slipSheet.RowCount - 1, _slipSheet.ColumnCount - 1).StyleName = "styText"    '文字列
            '右寄せ
            _slipSheet.Cells(0, enmColDen.DenNo, _slipSheet.RowCount - 1, enmColDen.DenNo).StyleName = "styTextRight"
            '中央寄せ
            _slipSheet.Cells(0, enmColDen.DenpyoSyurui, _slipSheet.RowCount - 1, enmColDen.DenpyoSyurui).StyleName = "styTextCenter"


            'データを設定
            For i As Integer = 0 To dr.Length - 1
                ' Slip i uses rows 2i and 2i+1; for example, the third slip (i = 2) fills rows 4
                ' and 5.
                row = i * 2
                _slipSheet.Cells(row, enmColDen.DataNo).Value = CType(dr(i).Item("DATA_NO"), Integer)

                '伝票種類
                _slipSheet.Cells(row, enmColDen.DenpyoSyurui).Text = CType(dr(i).Item("DATA_SYU"), String)
                ' The kind text picks the background colour. The four repair and maintenance kinds
                ' share one colour, and any other kind keeps the default style.
                Select Case CType(dr(i).Item("DATA_SYU"), String)
                    Case "見積"
                        _slipSheet.Cells(row, enmColDen.DenpyoSyurui).BackColor = MDL_LG03_Main.m_colorMitumori
                    Case "予約"
                        _slipSheet.Cells(row, enmColDen.DenpyoSyurui).BackColor = MDL_LG03_Main.m_colorJyuYoyaku
                    Case "受注残"
                        _slipSheet.Cells(row, enmColDen.DenpyoSyurui).BackColor = MDL_LG03_Main.m_colorJyuZan
                    Case "出荷済"
                        _slipSheet.Cells(row, enmColDen.DenpyoSyurui).BackColor = MDL_LG03_Main.m_colorJyuSumi
                    Case "交換済"
                        _slipSheet.Cells(row, enmColDen.DenpyoSyurui).BackColor = MDL_LG03_Main.m_colorKokan
                    Case "返却済"
                        _slipSheet.Cells(row, enmColDen.DenpyoSyurui).BackColor = MDL_LG03_Main.m_colorHenSumi
                    Case "修理予", "修理中", "ﾒﾝﾃ中", "修理済"
                        _slipSheet.Cells(row, enmColDen.DenpyoSyurui).BackColor = MDL_LG03_Main.m_colorSyuri
                End Select

                _slipSheet.Cells(row, enmColDen.DenNo).Text = CType(dr(i).Item("JYU_NO"), String)
                ' A slip number of 0 is shown as blank on the second row.
                If CType(dr(i).Item("DEN_NO"), Integer) = 0 Then
                    _slipSheet.Cells(row + 1, enmColDen.DenNo).Text = ""  '0サプレス
                Else
                    _slipSheet.Cells(row + 1, enmColDen.DenNo).Text = CType(dr(i).Item("DEN_NO"), String)
                End If
                _slipSheet.Cells(row, enmColDen.TokskCd).Text = CType(dr(i).Item("TOKSK_CD"), String)
                _slipSheet.Cells(row + 1, enmColDen.TokskCd).Text = CType(dr(i).Item("TOKSK_RM"), String)
                _slipSheet.Cells(row, enmColDen.Souko).Text = CType(dr(i).Item("SOUKO_RM"), String)

                _slipSheet.Cells(row, enmColDen.Genba).Text = CType(dr(i).Item("GENBA_NM1"), String) + " " + CType(dr(i).Item("GENBA_NM2"), String)
                _slipSheet.Cells(row + 1, enmColDen.Genba).Text = CType(dr(i).Item("ADR1"), String) + " " + CType(dr(i).Item("ADR2"), String)

                ' The kind also decides the period layout. Repair kinds show dashes on the first
                ' row. Rental kinds show delivery date and time, delivery and return names, and an
                ' optional "from" item. Exchanged slips add the after-exchange item. Any other
                ' kind leaves these cells empty.
                Select Case CType(dr(i).Item("DATA_SYU"), String)
                    Case "修理予", "修理中", "ﾒﾝﾃ中", "修理済"
                        _slipSheet.Cells(row, enmColDen.KikanFr).Text = "-"
                        _slipSheet.Cells(row, enmColDen.HaiKbn).Text = "-"
                        _slipSheet.Cells(row, enmColDen.HenKbn).Text = "-"
                        _slipSheet.Cells(row + 1, enmColDen.KikanFr).ColumnSpan = 3
                        _slipSheet.Cells(row + 1, enmColDen.KikanFr).Text = CommonDateUtil.Com06_DayFmt(CType(dr(i).Item("START_YMD"), String)) + " ～ " + CommonDateUtil.Com06_DayFmt(CType(dr(i).Item("HENK_YMD"), String))

                    Case "見積", "予約", "受注残", "出荷済", "返却済"
                        _slipSheet.Cells(row, enmColDen.KikanFr).Text = CommonDateUtil.Com06_DayFmt(CType(dr(i).Item("HAIT_YMD"), String)) + " " + CType(dr(i).Item("HAIT_TIME"), String)   '納品日時
                        _slipSheet.Cells(row, enmColDen.HaiKbn).Text = CType(dr(i).Item("HAIT_KBN_NM"), String)
                        _slipSheet.Cells(row, enmColDen.HenKbn).Text = CType(dr(i).Item("HENK_KBN_NM"), String)
                        _slipSheet.Cells(row + 1, enmColDen.KikanFr).ColumnSpan = 3
                        _slipSheet.Cells(row + 1, enmColDen.KikanFr).Text = CommonDateUtil.Com06_DayFmt(CType(dr(i).Item("START_YMD"), String)) + " ～ " + CommonDateUtil.Com06_DayFmt(CType(dr(i).Item("HENK_YMD"), String))

                        '交換品があれば伝票に表示
                        If CType(dr(i).Item("KOKAN_LINE_NO"), Integer) > 0 And CType(dr(i).Item("HIN_CD_PREV"), String).Trim <> "" Then
                            '交換日（交換前）を表示
                            _slipSheet.Cells(row, enmColDen.KokanYmdMae).Text = CommonDateUtil.Com06_DayFmt(CType(dr(i).Item("KOKAN_YMD_MAE"), String))
                            '規格
                            strKikakuText = If(CType(dr(i).Item("KIKAKU_PREV"), String).Trim = "", "", " (" + CType(dr(i).Item("KIKAKU_PREV"), String).Trim + ") ")
                            '開始行は交換日（交換後）と品名を表示
                            _slipSheet.Cells(row + 1, enmColDen.KokanYmdMae).Text = CType(dr(i).Item("HIN_CD_PREV"), String).Trim & strKikakuText & " から交換"
                        End If

                    Case "交換済"
                        ' An exchanged record shows delivery details and period only when its
                        ' delivery date equals its pre-exchange date. The other records in the
                        ' same chain leave those cells blank, so the shared delivery is not
                        ' repeated.
                        If CType(dr(i).Item("HAIT_YMD"), String) = CType(dr(i).Item("KOKAN_YMD_MAE"), String) Then
                            '納品日時は一度目の納品時のセットのため、交換回数分の納品日時が入ってきてしまう。
                            '重複しちゃうからスキップ
                            _slipSheet.Cells(row, enmColDen.KikanFr).Text = CommonDateUtil.Com06_DayFmt(CType(dr(i).Item("HAIT_YMD"), String)) + " " + CType(dr(i).Item("HAIT_TIME"), String)   '納品日時
                            _slipSheet.Cells(row, enmColDen.HaiKbn).Text = CType(dr(i).Item("HAIT_KBN_NM"), String)
                            _slipSheet.Cells(row, enmColDen.HenKbn).Text = CType(dr(i).Item("HENK_KBN_NM"), String)
                            _slipSheet.Cells(row + 1, enmColDen.KikanFr).ColumnSpan = 3
                            _slipSheet.Cells(row + 1, enmColDen.KikanFr).Text = CommonDateUtil.Com06_DayFmt(CType(dr(i).Item("START_YMD"), String)) + " ～ " + CommonDateUtil.Com06_DayFmt(CType(dr(i).Item("HENK_YMD"), String))
                        End If
                        '交換品があれば伝票に表示
                        If CType(dr(i).Item("KOKAN_LINE_NO"), Integer) > 0 And CType(dr(i).Item("HIN_CD_PREV"), String).Trim <> "" Then
                            '交換日（交換前）を表示
                            _slipSheet.Cells(row, enmColDen.KokanYmdMae).Text = CommonDateUtil.Com06_DayFmt(CType(dr(i).Item("KOKAN_YMD_MAE"), String))
                            '規格
                            strKikakuText = If(CType(dr(i).Item("KIKAKU_PREV"), String).Trim = "", "", " (" + CType(dr(i).Item("KIKAKU_PREV"), String).Trim + ") ")
                            '開始行から交換品があるものは交換日（交換後）と品名を表示
                            _slipSheet.Cells(row + 1, enmColDen.KokanYmdMae).Text = CType(dr(i).Item("HIN_CD_PREV"), String).Trim & strKikakuText & "から交換"
                        End If

                        ' Every exchanged record shows the after-exchange date and the replacement
                        ' item, with its spec in brackets when one is present.
                        _slipSheet.Cells(row, enmColDen.KokanYmdAto).Text = CommonDateUtil.Com06_DayFmt(CType(dr(i).Item("KOKAN_YMD_ATO"), String))
                        '規格
                        strKikakuText = If(CType(dr(i).Item("KIKAKU_AFTER"), String).Trim = "", "", " (" + CType(dr(i).Item("KIKAKU_AFTER"), String).Trim + ") ")
                        '開始行は交換日（交換後）と品名を表示
                        _slipSheet.Cells(row + 1, enmColDen.KokanYmdAto).Text = CType(dr(i).Item("HIN_CD_AFTER"), String).Trim & strKikakuText & " へ交換"

                End Select


                'ソート用終了日設定（非表示列）
                If CType(dr(i).Item("HENK_YMD"), String).Trim = "" Then
                    '返却日が空なら貸出中（ソート都合上最大値を入れる）
                    _slipSheet.Cells(row, enmColDen.EndYmd).Text = "99999999"
                Else
                    ' Otherwise the return date becomes the slip's end. It is the value compared
                    ' by later slips in the overlap check.
                    _slipSheet.Cells(row, enmColDen.EndYmd).Text = CType(dr(i).Item("HENK_YMD"), String)
                End If
                '交換済の場合
                If CType(dr(i).Item("DATA_SYU"), String) = "交換済" Then
                    ' For exchanged slips the after-exchange date replaces the return date as the
                    ' end. A blank after-exchange date counts as still open ("99999999").
                    If CType(dr(i).Item("KOKAN_YMD_ATO"), String).Trim = "" Then
                        '交換後が空なら交換中（ソート都合上最大値を入れる）
                        _slipSheet.Cells(row, enmColDen.EndYmd).Text = "99999999"
                    Else
                        _slipSheet.Cells(row, enmColDen.EndYmd).Text = CType(dr(i).Item("KOKAN_YMD_ATO"), String)
                    End If
                End If

                '二行目以降(貸出中は赤字にする)
                If i <> 0 Then
                    ' Compares this slip's delivery date with the end of every earlier slip: ii
                    ' runs from i down to 1, reading rows 2i-2 down to 0. The comparison is on
                    ' strings, so it holds only for equal-length digit text. For example, an
                    ' earlier end of "99999999" turns every later slip's period red.
                    For ii As Integer = i To 1 Step -1
                        If CType(dr(i).Item("HAIT_YMD"), String) <= _slipSheet.Cells(ii * 2 - 2, enmColDen.EndYmd).Text Then
                            '一段上の伝票の納品日が本行の納品日以降なら貸出中なので赤字にする。
                            _slipSheet.Cells(row, enmColDen.KikanFr).ForeColor = Color.Red
                        End If
                    Next
                End If

                '品名マスタ選択行のタグ情報(キーデータ)に該当する場合セルに色付け
                Dim msKeyTag As String = ""
                ' The Tag of the clicked item-sheet cell is read. A Tag that cannot be cast leaves
                ' msKeyTag as "". A Nothing Tag gives Nothing, which the check below skips.
                Try
                    msKeyTag = CType(_itemSheet.Cells(PI_row, PI_col).Tag, String)
                Catch ex As Exception
                End Try
                If msKeyTag IsNot Nothing Then
                    ' The Tag is matched as kind text followed by "_" and a data number. For
                    ' example, with a Tag of "予約_15", a 予約 slip whose DATA_NO is 15 gets its
                    ' second-row customer cell highlighted. Without an underscore, the whole Tag
                    ' is compared.
                    If msKeyTag.IndexOf(CType(dr(i).Item("DATA_SYU"), String)) >= 0 Then
                        If msKeyTag.Substring(msKeyTag.IndexOf("_") + 1) = CType(dr(i).Item("DATA_NO"), String) Then
                            _slipSheet.Cells(row + 1, enmColDen.TokskCd).BackColor = Color.Aquamarine
                        End If
                    End If
                End If


            Next

            '２行ごとに外枠を描画
            For i As Integer = 0 To _slipSheet.Rows.Count - 1 Step 2
                ' The range is one row wide across all columns. Only the second border side is
                ' given, which is the top in the left-top-right-bottom order, so a thin line opens
                ' each slip pair.
                Dim rnNew As New CellRange(i, 0, 1, _slipSheet.ColumnCount)
                Dim bsNew As New FarPoint.Win.ComplexBorderSide(FarPoint.Win.ComplexBorderSideStyle.ThinLine, Color.Black)
                Dim bdNew As New FarPoint.Win.ComplexBorder(Nothing, bsNew, Nothing, Nothing)
                Dim b As FarPoint.Win.IBorder = bdNew
                _slipSheet.SetOutlineBorder(rnNew, b)
            Next


        Catch ex As Exception
            ' The message adds the type and method name of the current frame. Exit Sub still runs
            ' Finally, which shows the dialog, and the sheet stays as far as it was filled.
            strMsg = ex.Message + ControlChars.NewLine + ControlChars.NewLine _
                           & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + ControlChars.NewLine _
                           & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
            Exit Sub
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

#End Region


#Region "イベント"
    ''' <summary>
    ''' ツールチップレイアウトイベント
    ''' </summary>
    Private Sub spdMain_TextTipFetch(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.TextTipFetchEventArgs) Handles spdMain.TextTipFetch
        ' Tooltips on the main spread wrap at a width of 400.
        e.WrapText = True
        e.TipWidth = 400

    End Sub

    ''' <summary>
    ''' 終了日のﾁｪｯｸ
    ''' </summary>
    Private Sub txtKikanFr_Validated(sender As Object, e As EventArgs) Handles txtKikanFr.Validated
        ' Trimmed texts are compared as strings, so an end earlier than the start is raised to the
        ' start. This needs both boxes to hold text of the same format.
        If Trim(Me.txtKikanTo.Text) < Trim(Me.txtKikanFr.Text) Then
            Me.txtKikanTo.Text = Me.txtKikanFr.Text
        End If

    End Sub

    Private Sub txtJyuNo_DropDownOpening(sender As Object, e As GrapeCity.Win.Editors.DropDownOpeningEventArgs) Handles OrderNoFromBox.DropDownOpening, OrderNoToBox.DropDownOpening
        ' The built-in dropdown is cancelled, and the F4 handler runs instead, so the button and
        ' the keys open the same lookup.
        e.Cancel = True
        txtJyuNo_KeyDown(sender, New KeyEventArgs(Keys.F4))
    End Sub


    ''' <summary>
    ''' 受注番号[F4]押下処理
    ''' </summary>
    Private Sub txtJyuNo_KeyDown(sender As Object, e As KeyEventArgs) Handles OrderNoFromBox.KeyDown, OrderNoToBox.KeyDown

        Dim strMsg As String = ""
        Try

            ' Both order boxes that raise this event are cast to Ctl_GcColorText.
            Dim txtJyu As Ctl_GcColorText = CType(sender, Ctl_GcColorText)

            ' A read-only box opens no lookup.
            If txtJyu.ReadOnly = True Then Exit Sub

            Dim gtypJyu As List(Of FK03Jyu.gtypFK03Jyu) = New List(Of FK03Jyu.gtypFK03Jyu)

            Select Case e.KeyCode
                Case Keys.Space, Keys.F4
                    '[ｽﾍﾟｰｽ or F4]参照起動

                    ' '''''''''''''''''''''''''''''''''''''''
                    ' * キー操作の抑制
                    ' '''''''''''''''''''''''''''''''''''''''
                    e.Handled = True

                    ' ''''''''''''''''''''''''''''''''''''''''
                    ' * 前回起動した参照画面を閉じる
                    ' ''''''''''''''''''''''''''''''''''''''''
                    FK03Jyu.EndSansyo()

                    ' Any lookup left open from an earlier call is closed first. ShowSansyo fills
                    ' gtypJyu, and a non-zero return means no choice, leaving the box unchanged.
                    ' Only the first chosen entry is used.
                    Dim retv As Integer
                    retv = FK03Jyu.ShowSansyo(Me, gtypJyu,
                                              FK03Jyu.genmFK03InitialCond_SyukkaFl.Any,
                                              False, False,
                                              FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse)

                    If retv <> 0 Then Exit Sub

                    '選択データを画面に反映
                    txtJyu.Text = gtypJyu(0).JYU_NO

            End Select


        Catch ex As Exception
            strMsg = ex.Message + ControlChars.NewLine + ControlChars.NewLine _
                           & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() + ControlChars.NewLine _
                           & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
            Exit Sub
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "貸出機材確認表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Trims the text, then right-aligns it to nine characters with leading spaces. For example,
    ''' "123" becomes six spaces and "123". Order numbers of up to nine digits then sort correctly
    ''' as strings.
    ''' </summary>
    Private Sub txtJyuNoFr_Validated(sender As Object, e As EventArgs) Handles OrderNoFromBox.Validated
        '前後の空白を除去
        Me.OrderNoFromBox.Text = Trim(Me.OrderNoFromBox.Text)
        '9桁右寄せ（前に空白を付加）
        Me.OrderNoFromBox.Text = String.Format("{0, " & 9 & "}", Me.OrderNoFromBox.Text)

        ' This comparison is on strings. An empty To box sorts below any padded From text, so it
        ' takes the From value.
        If Me.OrderNoToBox.Text < Me.OrderNoFromBox.Text Then
            Me.OrderNoToBox.Text = Me.OrderNoFromBox.Text
        End If

    End Sub

    ''' <summary>
    ''' The To box gets the same padding but is not compared back against From.
    ''' </summary>
    Private Sub txtJyuNoTo_Validated(sender As Object, e As EventArgs) Handles OrderNoToBox.Validated
        '前後の空白を除去
        Me.OrderNoToBox.Text = Trim(Me.OrderNoToBox.Text)
        '9桁右寄せ（前に空白を付加）
        Me.OrderNoToBox.Text = String.Format("{0, " & 9 & "}", Me.OrderNoToBox.Text)

    End Sub

    ''' <summary>
    ''' コンテナ内のドロップダウンボタン付きテキストのAllowDropを有効にする。
    ''' </summary>
    ''' <param name="PI_Container">対象コンテナ</param>
    Private Sub InitChildCtrlAllowDrop(ByVal ParamArray PI_Container() As Control)

        ' Each container's direct children are checked. Panels and group boxes are searched
        ' recursively, while other container types are not entered.
        For i As Integer = 0 To PI_Container.Length - 1

            For Each ctl As Control In PI_Container(i).Controls
                Select Case True
                    Case TypeOf ctl Is Ctl_GcColorText
                        'Dropdownボタンがある場合のみAllowDropをTRUE
                        If CType(ctl, Ctl_GcColorText).SideButtons.Count > 0 Then
                            ' A text box whose first side button is hidden is skipped, and
                            ' AllowDrop is set only when that button can show.
                            If CType(ctl, Ctl_GcColorText).SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                                GoTo NEXT_CTL
                            End If
                            CType(ctl, Ctl_GcColorText).DropDown.AllowDrop = True
                        End If

                    Case TypeOf ctl Is Panel, TypeOf ctl Is GroupBox
                        '子供のコントロールがある場合、再帰させて子供も取得
                        If ctl.HasChildren = True Then
                            Call InitChildCtrlAllowDrop(ctl)
                        End If

                End Select
' Jump target that moves on to the next child control.
NEXT_CTL:
            Next
        Next

    End Sub
#End Region

End Class

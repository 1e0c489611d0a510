' Loads the product master into the list grid on a background thread, and starts the save run when
' F5 is pressed. FncShowItiran asks whether unsaved edits may be discarded, locks the form, clears
' the grid and starts bgWorkerHyoji. Its DoWork handler builds search conditions in
' m_clsHin.m_Joken from the filter controls, then fills m_hinData through GetHin. The
' RunWorkerCompleted handler styles and fills one grid row per record, locks those rows, appends a
' row and unlocks the form. The two handlers share m_hinData and e.Result, where -255 means
' failure and 0 means success.
Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

#Region "コントロール定義"

#End Region

#Region "クラス内変数定義"

    '商品一覧情報(スプレッドのデータソースとする)

    '現在の画面は・一覧・個別化その選択の記録

#End Region

#Region "定数定義"

    'スタイル名称定数


#End Region

    ''' <summary>
    ''' Returns 0 once the background load has been started, not once it has finished; the grid is
    ''' filled later by bgWorkerHyoji_RunWorkerCompleted.
    ''' </summary>
    Private Function FncShowItiran() As Integer
        Dim strErrMsg As String = ""
        ' Stays -255 both when the user declines to discard edits and when an exception occurs, so
        ' callers cannot tell the two apart from the return value.
        Dim intRtn As Integer = -255

        Try

            '未登録着色されている項目が存在する場合、破棄してもよいか、問いかける
            If (btnF5.Enabled = True) Then              'F5が押せる状態＝登録を促す着色がされている状態と判断する
                ' Button2 is the default button, so pressing Enter answers No and keeps the
                ' unsaved input.
                If MessageBox.Show("入力内容は登録されていません。破棄してもよろしいですか？", "商品登録", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    ' Reopens the editor on the current active cell so the user can keep editing;
                    ' Exit Try then skips the load with no error message, because strErrMsg is
                    ' still empty.
                    ShowEditor(spdMaster.ActiveSheet.ActiveRowIndex, spdMaster.ActiveSheet.ActiveColumnIndex)
                    Exit Try
                End If

            End If

            ' The log entry records the office combo's display text, not its Tag code.
            Call FK01_WriteOpeLog("一覧表示", "事業所コード: " & cboItiranJigyou.Text)

            'エディタコントロールを不可視状態へ
            Call HideEditor(True)

            '説明ラベルにNULLを設定
            lblSetumei.Text = ""

            '各コントロールを使用不能にする
            Me.Enabled = False

            '処理中はカーソル形状を砂時計に
            Me.Cursor = Cursors.WaitCursor

            ' The progress animation stays visible until RunWorkerCompleted, or the Catch block
            ' below, calls EndDsp.
            Call Ani_ProgressRev1.StartDsp()

            '明細クリア
            spdMaster.ActiveSheet.RowCount = 0

            '商品一覧取得処理をスレッド上で行う
            Call bgWorkerHyoji.RunWorkerAsync()

            ' Reaching here only means the worker was queued; if RunWorkerAsync throws, for
            ' example because the worker is still busy, the Catch block runs instead.
            intRtn = 0

        Catch ex As Exception
            ' Frame 0 is this method's own frame, so the message names this class and this method,
            ' not the code that failed deeper down.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
            ' The worker never started on this path, so nothing else would re-enable the form,
            ' restore the cursor or stop the animation.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Call Ani_ProgressRev1.EndDsp()
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' The mode switches to InitErr only after the user has closed the message box.
                Call SubChangeMode(MyMode.InitErr)
            End If
        End Try

        Return intRtn   '正常終了：0　異常終了：-255
    End Function

    'バックグラウンドワーカー_一覧表示
    Private Sub bgWorkerHyoji_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorkerHyoji.DoWork
        ' The message is shown in Finally, on the worker thread, before RunWorkerCompleted runs.
        Dim strErrMsg As String = ""

        Try
            ' Set first, so every exit before the end of the Try block, including an exception,
            ' reports failure to RunWorkerCompleted.
            e.Result = -255

            With m_clsHin.m_Joken
                ' Initialize runs first; any condition that no branch below assigns keeps the
                ' value Initialize leaves it with.
                .Initialize()

                'ページ切り替え直後の場合は各検索条件は初期状態のため、論理削除区分は現状使用していない
                '2011.08.20 半固定検索条件がStringに変わる
                .SiyoKbn = MstDef.defFindSiyoKbn.All

                ' The three category codes are passed as typed, without trimming.
                .HinBnrCd1 = txtFindHinBnrCd1.Text          '商品分類コード１
                .HinBnrCd2 = txtFindHinBnrCd2.Text          '商品分類コード２
                .HinBnrCd3 = txtFindHinBnrCd3.Text          '商品分類コード３

                ' Each pair of check boxes maps as follows: both ticked gives All, one ticked
                ' gives that value alone, and neither ticked makes no assignment.
                If chkFindTanpinFl_On.Checked And chkFindTanpinFl_Off.Checked Then
                    .TanpinFl = CLS_M52_Hin.enmFindTapinFl.All                  '端品フラグ　すべて
                ElseIf chkFindTanpinFl_On.Checked Then
                    .TanpinFl = CLS_M52_Hin.enmFindTapinFl.Need                 '　必要
                ElseIf chkFindTanpinFl_Off.Checked Then
                    .TanpinFl = CLS_M52_Hin.enmFindTapinFl.NotNeed              '　不要
                End If

                If chkFindKizaiFl_Sonota.Checked And chkFindKizaiFl_Car.Checked Then
                    .KizaiFl = CLS_M52_Hin.enmFindKizaiFl.All                   '機材フラグ　すべて
                ElseIf chkFindKizaiFl_Sonota.Checked Then
                    .KizaiFl = CLS_M52_Hin.enmFindKizaiFl.Sonota                '　その他
                ElseIf chkFindKizaiFl_Car.Checked Then
                    .KizaiFl = CLS_M52_Hin.enmFindKizaiFl.Car                   '　車両
                End If

                .SirskCd = txtFindSirskCd.Text              '仕入先コード
                ' The Tag of the selected item carries the code; if no item is selected,
                ' SelectedItem is Nothing and the resulting exception is caught below.
                .HinSyuCd = cboFindHinSyuCd.SelectedItem.Tag    '品種コード

                If chkFindZaikoYou.Checked And chkFindZaikoHi.Checked Then
                    .ZaikoYouhi = CLS_M52_Hin.enmFindZaikoYouhi.All     '在庫要否　すべて
                ElseIf chkFindZaikoYou.Checked Then
                    .ZaikoYouhi = CLS_M52_Hin.enmFindZaikoYouhi.Need    '　要は除く
                ElseIf chkFindZaikoHi.Checked Then
                    .ZaikoYouhi = CLS_M52_Hin.enmFindZaikoYouhi.NotNeed '　否は除く
                End If

                ' This overrides the All assigned earlier; when neither usage box is ticked, that
                ' earlier All remains in effect.
                If chkFindSiyoOn.Checked And chkFindSiyoOff.Checked Then
                    .SiyoKbn = MstDef.defFindSiyoKbn.All                             '使用区分　すべて
                ElseIf chkFindSiyoOn.Checked Then
                    .SiyoKbn = MstDef.defFindSiyoKbn.SiyoOn                         '　使用中のみ
                ElseIf chkFindSiyoOff.Checked Then
                    .SiyoKbn = MstDef.defFindSiyoKbn.SiyoOff                        '　停止中のみ
                End If

                ' A blank or all-space Tag leaves JigyouCd as Initialize set it, so no office code
                ' is passed.
                If CStr(cboItiranJigyou.SelectedItem.Tag).Trim <> "" Then
                    .JigyouCd = cboItiranJigyou.SelectedItem.Tag        '事業所コード
                End If

                ' Invoke runs the trim on the UI thread and waits for it, so the read on the next
                ' line sees the trimmed text.
                Me.Invoke(New MethodInvoker(Sub() txtJoken.Text = Trim(txtJoken.Text)))     '先頭のSpaceはTrimで排除しないと対象を絞り込めない

                ' The keyword goes into exactly one LIKE condition. The code search and the
                ' item-name search are chosen by their radio buttons, and any other state falls
                ' through to the name search.
                If txtJoken.Text <> "" Then             '検索条件が入力されている場合
                    If radSearchCd.Checked Then                             'コード検索
                        .Cd_Like = txtJoken.Text
                    ElseIf radSearchKm.Checked Then                         '品名検索
                        .Km_Like = txtJoken.Text
                    Else
                        .Nm_Like = txtJoken.Text        '名称検索
                    End If

                End If
            End With

            ' GetHin fills m_hinData, which RunWorkerCompleted then reads. A negative result
            ' leaves the reason in strErrMsg, which Finally shows, and e.Result stays -255.
            If m_clsHin.GetHin(m_hinData, strErrMsg) < 0 Then
                Exit Try
            End If

            ' Only a successful GetHin reaches here and marks the result as 0.
            e.Result = 0

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    '   バックグラウンドワーカー進行度変更［空］
    Private Sub bgWorkerHyoji_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgWorkerHyoji.ProgressChanged
    End Sub

    '   バックグラウンドワーカー終了
    Private Sub bgWorkerHyoji_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorkerHyoji.RunWorkerCompleted
        ' Never filled on the error branch below, so FK01_FncToTopGamenEx receives an empty
        ' message.
        Dim strErrMsg As String = ""

        Try
            ' -255 from DoWork takes this branch; e.Result is Nothing only if DoWork threw outside
            ' its own Try block.
            If CInt(e.Result) < 0 Then      '戻り値が0ではない場合（エラー時）
                Call SubChangeMode(MyMode.InitErr)
                ' After a failed load, control goes back to the top screen instead of showing an
                ' empty list.
                Call FK01_FncToTopGamenEx(Me.Handle, strErrMsg)
                ' Exit Sub inside Try still runs Finally, which re-enables the form and stops the
                ' animation.
                Exit Sub
            End If

            Dim actSheet As FarPoint.Win.Spread.SheetView = spdMaster.ActiveSheet
            ' Rows are sized to the record count before any cell is written. With zero records,
            ' the styling, filling and locking below are all skipped.
            actSheet.RowCount = m_hinData.Count

            If actSheet.RowCount <> 0 Then

                ' Each Cells(row1, col1, row2, col2) call styles a whole rectangle; here that is
                ' column 2, the delete check box, across all data rows.
                actSheet.Cells(0, 2, actSheet.RowCount - 1, 2).StyleName = C_STYLENAME_DELCHK                    '削除チェック列
                ' The order matters: this broad text style covers column 3 to the last column, and
                ' the lines after it override single columns. For example, column 22 first gets
                ' TEXT and then JUR; moving this line lower would wipe those overrides.
                actSheet.Cells(0, 3, actSheet.RowCount - 1, actSheet.ColumnCount - 1).StyleName = C_STYLENAME_TEXT                 '商品コード列以降全列
                actSheet.Cells(0, 24, actSheet.RowCount - 1, 24).StyleName = C_STYLENAME_TEXT_MULTILINE              'コメント列(複数行)
                actSheet.Cells(0, 22, actSheet.RowCount - 1, 22).StyleName = C_STYLENAME_JUR                  '総重量列
                actSheet.Cells(0, 108, actSheet.RowCount - 1, 108).StyleName = C_STYLENAME_IRISUR                 '比率数量列
                actSheet.Cells(0, 52, actSheet.RowCount - 1, 52).StyleName = C_STYLENAME_IRISUR                  '保証書比率列
                actSheet.Cells(0, 53, actSheet.RowCount - 1, 53).StyleName = C_STYLENAME_IRISUR                  '保証日数列
                actSheet.Cells(0, 109, actSheet.RowCount - 1, 109).StyleName = C_STYLENAME_INTEGER                  'リードタイム列
                actSheet.Cells(0, 61, actSheet.RowCount - 1, 61).StyleName = C_STYLENAME_DELCHK           '諸経費フラグのチェック列
                actSheet.Cells(0, 62, actSheet.RowCount - 1, 62).StyleName = C_STYLENAME_TEXT_RIGHT           '付帯物仮計上科目－部門列
                actSheet.Cells(0, 63, actSheet.RowCount - 1, 63).StyleName = C_STYLENAME_TEXT_RIGHT           '付帯物仮計上科目－諸口列
                actSheet.Cells(0, 65, actSheet.RowCount - 1, 65).StyleName = C_STYLENAME_DELCHK                         '仮計上補助フラグのチェック列
                actSheet.Cells(0, 66, actSheet.RowCount - 1, 66).StyleName = C_STYLENAME_TEXT_RIGHT         '仮計上補助－部門列
                actSheet.Cells(0, 67, actSheet.RowCount - 1, 67).StyleName = C_STYLENAME_TEXT_RIGHT         '仮計上補助－諸口列
                ' One range covers columns 69 to 107 inclusive, which is 39 columns. It holds
                ' every price column the loop fills, from 69 through 107.
                actSheet.Cells(0, 69, actSheet.RowCount - 1, 107).StyleName = C_STYLENAME_TANKA           '単価 2011.02.08(単価欄を1つの範囲で指定に変える)
                ' Column 135 holds CNTER, which the loop below writes with Value.
                actSheet.Cells(0, 135, actSheet.RowCount - 1, 135).StyleName = C_STYLENAME_INTEGER              'CNTER2011.08.02

                With actSheet
                    Dim i As Integer
                    ' The index i is both the sheet row and the m_hinData position, so row order
                    ' follows the order GetHin returned.
                    For i = 0 To m_hinData.Count - 1
                        ' Numeric fields go through Value so the numeric cell styles keep them as
                        ' numbers; string fields go through Text.
                        .Cells(i, 1).Value = m_hinData(i).denCount         'データの表示順 2011.08.10

                        ' Trim removes padding from the fetched strings before display, and Trim
                        ' on Nothing gives an empty string.
                        .Cells(i, 3).Text = Trim(m_hinData(i).CD)                     '品名コード列
                        .Cells(i, 6).Text = Trim(m_hinData(i).NM1)               '顧客商品名
                        ' 20140901 顧客商品名RM追加
                        .Cells(i, 7).Text = Trim(m_hinData(i).KM)                  '顧客商品名RM
                        .Cells(i, 8).Text = Trim(m_hinData(i).RM)                '顧客商品名RM
                        .Cells(i, 9).Text = Trim(m_hinData(i).HIN_SYU_CD)         '品種コード
                        .Cells(i, 10).Text = Trim(m_hinData(i).HIN_SYU_RM)         '品種名称略称
                        .Cells(i, 4).Text = Trim(m_hinData(i).HIN_BNR_CD1)           '商品分類コード１
                        .Cells(i, 5).Text = Trim(m_hinData(i).HIN_BNR_NM1)           '商品分類名称１

                        .Cells(i, 18).Text = Trim(m_hinData(i).HIN_BNR_CD2)           '商品分類コード2
                        .Cells(i, 19).Text = Trim(m_hinData(i).HIN_BNR_NM2)           '商品分類名称2
                        .Cells(i, 20).Text = Trim(m_hinData(i).HIN_BNR_CD3)           '商品分類コード3
                        .Cells(i, 21).Text = Trim(m_hinData(i).HIN_BNR_NM3)           '商品分類名称3

                        .Cells(i, 11).Text = Trim(m_hinData(i).TANI_NM)               '単位漢字名称
                        .Cells(i, 22).Value = m_hinData(i).TANI_JUR                  '総重量

                        .Cells(i, 23).Text = Trim(m_hinData(i).GAZO_PATH)           'イメージ格納パス


                        .Cells(i, 24).Text = Trim(m_hinData(i).COMMENT)               'コメント
                        ' The Boolean becomes a "1"/"0" code in column 16. For example, True gives
                        ' "1", and the same "1" is looked up in m_listTanpinFl to get the name
                        ' shown in column 17.
                        .Cells(i, 16).Text = If(m_hinData(i).TANPIN_FL, "1", "0")       '端品フラグコード
                        .Cells(i, 17).Text = MstDef.GetValListNm(m_listTanpinFl, If(m_hinData(i).TANPIN_FL, "1", "0"))     '端品フラグ名称

                        ' Coded flags are shown and looked up untrimmed, and each code is followed
                        ' by its name in the next column, using the matching value list.
                        .Cells(i, 12).Text = m_hinData(i).KIZAI_FL                '機材フラグコード
                        .Cells(i, 13).Text = MstDef.GetValListNm(m_listKizaiFl, m_hinData(i).KIZAI_FL)    '機材フラグ名称

                        .Cells(i, 25).Text = m_hinData(i).NOUHIN_PRIN_FL    '納品書印字区分コード
                        .Cells(i, 26).Text = MstDef.GetValListNm(m_listNouhinPrinFl, m_hinData(i).NOUHIN_PRIN_FL)   '納品書印字区分名称

                        .Cells(i, 27).Text = m_hinData(i).SYUKKA_PRIN_FL    '  出荷指図書印字区分コード
                        .Cells(i, 28).Text = MstDef.GetValListNm(m_listSyukkaPrinFl, m_hinData(i).SYUKKA_PRIN_FL)   '　出荷指図書印字区分名称

                        .Cells(i, 31).Text = Trim(m_hinData(i).HIN_KBN1)             '品区分１
                        .Cells(i, 32).Text = Trim(m_hinData(i).HIN_KBN2)             '品区分２
                        .Cells(i, 33).Text = Trim(m_hinData(i).HIN_KBN3)             '品区分３
                        .Cells(i, 34).Text = Trim(m_hinData(i).HIN_KBN4)             '品区分４
                        .Cells(i, 35).Text = Trim(m_hinData(i).HIN_KBN5)             '品区分５
                        .Cells(i, 29).Text = Trim(m_hinData(i).JIGYOU_CD)           '事業所コード
                        .Cells(i, 30).Text = Trim(m_hinData(i).JIGYOU_RM)           '事業所略名
                        .Cells(i, 14).Text = m_hinData(i).ZAIKO_YOUHI         '在庫要否区分コード
                        .Cells(i, 15).Text = MstDef.GetValListNm(m_listZaikoYouhi, m_hinData(i).ZAIKO_YOUHI)       '在庫要否区分名称

                        .Cells(i, 44).Text = Trim(m_hinData(i).KAZEI_URICD)     '課税売上区分コード   2010.09追加
                        .Cells(i, 45).Text = Trim(m_hinData(i).KAZEI_URIRM)     '課税売上区分名   2010.09追加
                        .Cells(i, 46).Text = Trim(m_hinData(i).KAZEI_SIRCD)     '課税仕入区分コード   2010.09追加
                        .Cells(i, 47).Text = Trim(m_hinData(i).KAZEI_SIRRM)     '課税仕入区分名   2010.09追加

                        .Cells(i, 48).Text = Trim(m_hinData(i).KAZEI_URICD_HOSYO)     '保証開始日の課税売上区分コード
                        .Cells(i, 49).Text = Trim(m_hinData(i).KAZEI_URIRM_HOSYO)     '保証開始日の課税売上区分名

                        .Cells(i, 36).Text = m_hinData(i).KNG_HSU_FL           '金額端数処理区分コード
                        .Cells(i, 37).Text = MstDef.GetValListNm(m_listKngHsuFl, m_hinData(i).KNG_HSU_FL)       '金額端数処理区分名称
                        .Cells(i, 38).Text = m_hinData(i).KAKERITU_YOUHI   '掛率要否区分コード
                        .Cells(i, 39).Text = MstDef.GetValListNm(m_listKakerituYouhi, m_hinData(i).KAKERITU_YOUHI)       '掛率要否区分名称
                        .Cells(i, 40).Text = m_hinData(i).GENKA_HOU             '原価方区分コード
                        .Cells(i, 41).Text = MstDef.GetValListNm(m_listGenkaHou, m_hinData(i).GENKA_HOU)           '原価方区分名称
                        .Cells(i, 42).Text = m_hinData(i).TANA_HOU               '棚方区分コード
                        .Cells(i, 43).Text = MstDef.GetValListNm(m_listTanaHou, m_hinData(i).TANA_HOU)             '棚方区分名称
                        .Cells(i, 50).Text = m_hinData(i).HOSYO_TYPE_FL     '保証書タイプフラグコード  2011.02.03 追加
                        .Cells(i, 51).Text = MstDef.GetValListNm(m_listHosyoTypeFl, m_hinData(i).HOSYO_TYPE_FL) '保証書タイプフラグ名称　2011.02.03 追加
                        .Cells(i, 52).Value = m_hinData(i).HOSYO_RITU             '保証書比率
                        ' The warranty days are converted to Int32 before storing, even though
                        ' column 53 uses the same ratio style as column 52.
                        .Cells(i, 53).Value = Convert.ToInt32(m_hinData(i).HOSYO_NISSU)             '保証日数
                        .Cells(i, 54).Text = Trim(m_hinData(i).BIKOU)                   '備考１
                        .Cells(i, 55).Text = Trim(m_hinData(i).BIKOU2)                 '備考２
                        .Cells(i, 56).Text = Trim(m_hinData(i).BIKOU3)                 '備考３
                        .Cells(i, 57).Text = Trim(m_hinData(i).TOKSK_CD)             '得意先コード
                        .Cells(i, 58).Text = Trim(m_hinData(i).TOKSK_RM)             '得意先RM
                        .Cells(i, 59).Text = Trim(m_hinData(i).SIRSK_CD)             '仕入先コード
                        .Cells(i, 60).Text = Trim(m_hinData(i).SIRSK_RM)             '仕入先RM
                        ' Check-box columns 61 and 65 take the flag through Value so the check-box
                        ' style can show it as ticked or unticked.
                        .Cells(i, 61).Value = m_hinData(i).SYOKEIHI_FL        '諸経費フラグ(チェック)
                        .Cells(i, 62).Text = Trim(m_hinData(i).BUGYO_KARI_KMK)                         '付帯物が発生した時の仮計上科目－部門
                        .Cells(i, 63).Text = Trim(m_hinData(i).DAIJIN_KARI_KMK)                         '付帯物が発生した時の仮計上科目－諸口
                        .Cells(i, 64).Text = Trim(m_hinData(i).YAYOI_KARI_KMK)                         '付帯物が発生した時の仮計上科目－弥生科目
                        .Cells(i, 65).Value = m_hinData(i).YAYOI_KARI_HJO_FL '　　　　　　　　　　　　〃　補助フラグ
                        .Cells(i, 66).Text = Trim(m_hinData(i).BUGYO_KARI_HJO)                         '　　　　　　　　　　　　〃　－仮計上補助－部門
                        .Cells(i, 67).Text = Trim(m_hinData(i).DAIJIN_KARI_HJO)                         '　　　　　　　　　　　　〃　－仮計上補助－諸口
                        .Cells(i, 68).Text = Trim(m_hinData(i).YAYOI_KARI_HJO)                         '　　　　　　　　　　　　〃　－仮計上補助－弥生科目
                        .Cells(i, 108).Value = m_hinData(i).HIRI_SUR                 '比率数量
                        .Cells(i, 109).Value = m_hinData(i).LEAD_TIME                 'リードタイム
                        .Cells(i, 69).Value = m_hinData(i).HGEN_TNK_NUKI             '発生単価(抜き)
                        .Cells(i, 70).Value = m_hinData(i).HURI_TNK_NUKI             '譲渡単価(抜き)
                        .Cells(i, 71).Value = m_hinData(i).URI_TNK1_NUKI             '販売単価(抜き)
                        .Cells(i, 72).Value = m_hinData(i).URI_TNK2_NUKI             '販売単価(抜き)
                        .Cells(i, 73).Value = m_hinData(i).URI_TNK3_NUKI             '販売単価(抜き)
                        .Cells(i, 74).Value = m_hinData(i).URI_TNK4_NUKI             '販売単価(抜き)
                        .Cells(i, 75).Value = m_hinData(i).HSIR_TNK_NUKI             '本来仕入単価(抜き)
                        .Cells(i, 76).Value = m_hinData(i).HGEN_TNK_NUKI_KIHON             '発生単価(抜き)　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　2010.09.08追加
                        .Cells(i, 77).Value = m_hinData(i).HURI_TNK_NUKI_KIHON             '譲渡単価(抜き)　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　　2010.09.08追加
                        .Cells(i, 78).Value = m_hinData(i).URI_TNK1_NUKI_KIHON        '販売単価(抜き)　　　　　　　　　　　　　　　　　　　2010.09.08追加
                        .Cells(i, 79).Value = m_hinData(i).URI_TNK2_NUKI_KIHON             '　　　　　　　　　　　　　　　　　　　　　　　　　　　2010.09.08追加
                        .Cells(i, 80).Value = m_hinData(i).URI_TNK3_NUKI_KIHON             '　　　　　　　　　　　　　　　　　　　　　　　　　　　2010.09.08追加
                        .Cells(i, 81).Value = m_hinData(i).URI_TNK4_NUKI_KIHON             '　　　　　　　　　　　　　　　　　　　　　　　　　　　2010.09.08追加
                        .Cells(i, 82).Value = m_hinData(i).HGEN_TNK_NUKI_HOSYO             '発生単価(抜き)             2010.09.08追加
                        .Cells(i, 83).Value = m_hinData(i).HURI_TNK_NUKI_HOSYO             '譲渡単価(抜き)             2010.09.08追加
                        .Cells(i, 84).Value = m_hinData(i).URI_TNK1_NUKI_HOSYO        '販売単価(抜き)　　　　　　　　　　　　　　　　　　　2010.09.08追加
                        .Cells(i, 85).Value = m_hinData(i).URI_TNK2_NUKI_HOSYO             '　　　　　　　　　　　　　　　　　　　　　　　　　　　2010.09.08追加
                        .Cells(i, 86).Value = m_hinData(i).URI_TNK3_NUKI_HOSYO             '　　　　　　　　　　　　　　　　　　　　　　　　　　　2010.09.08追加
                        .Cells(i, 87).Value = m_hinData(i).URI_TNK4_NUKI_HOSYO             '　　　　　　　　　　　　　　　　　　　　　　　　　　　2010.09.08追加

                        ' 2013.06.08 レンタル単価追加
                        .Cells(i, 88).Value = m_hinData(i).HGEN_TNK_NUKI_RENT             '発生単価(抜き)
                        .Cells(i, 89).Value = m_hinData(i).HURI_TNK_NUKI_RENT             '譲渡単価(抜き)
                        .Cells(i, 90).Value = m_hinData(i).URI_TNK1_NUKI_RENT        '販売単価(抜き)
                        .Cells(i, 91).Value = m_hinData(i).URI_TNK2_NUKI_RENT
                        .Cells(i, 92).Value = m_hinData(i).URI_TNK3_NUKI_RENT
                        .Cells(i, 93).Value = m_hinData(i).URI_TNK4_NUKI_RENT
                        ' 2013.06.08 日数単価追加
                        .Cells(i, 94).Value = m_hinData(i).HGEN_TNK_NUKI_HI             '発生単価(抜き)
                        .Cells(i, 95).Value = m_hinData(i).HURI_TNK_NUKI_HI             '譲渡単価(抜き)
                        .Cells(i, 96).Value = m_hinData(i).URI_TNK1_NUKI_HI        '販売単価(抜き)
                        .Cells(i, 97).Value = m_hinData(i).URI_TNK2_NUKI_HI
                        .Cells(i, 98).Value = m_hinData(i).URI_TNK3_NUKI_HI
                        .Cells(i, 99).Value = m_hinData(i).URI_TNK4_NUKI_HI
                        ' 2013.06.08 月数単価追加
                        .Cells(i, 100).Value = m_hinData(i).HGEN_TNK_NUKI_TUKI             '発生単価(抜き)
                        .Cells(i, 101).Value = m_hinData(i).HURI_TNK_NUKI_TUKI             '譲渡単価(抜き)
                        .Cells(i, 102).Value = m_hinData(i).URI_TNK1_NUKI_TUKI        '販売単価(抜き)
                        .Cells(i, 103).Value = m_hinData(i).URI_TNK2_NUKI_TUKI
                        .Cells(i, 104).Value = m_hinData(i).URI_TNK3_NUKI_TUKI
                        .Cells(i, 105).Value = m_hinData(i).URI_TNK4_NUKI_TUKI
                        .Cells(i, 106).Value = m_hinData(i).MESSON_TNK_NUKI       '(抜き)
                        .Cells(i, 107).Value = m_hinData(i).ZAIKO_TNK_NUKI       '(抜き)
                        ' The usage code in column 110 and its name in column 111 follow the same
                        ' code-then-name pattern as the other flags.
                        .Cells(i, 110).Text = m_hinData(i).SIYO_KBN               '使用区分コード
                        .Cells(i, 111).Text = MstDef.GetValListNm(m_listSiyoKbn, m_hinData(i).SIYO_KBN)               '使用区分名称
                        .Cells(i, 112).Text = m_hinData(i).HIN_CD_ACCESSORY_1     '付属品商品コード１
                        .Cells(i, 113).Text = m_hinData(i).HIN_CD_ACCESSORY_2     '付属品商品コード２
                        .Cells(i, 114).Text = m_hinData(i).HIN_CD_ACCESSORY_3     '付属品商品コード３
                        .Cells(i, 115).Text = m_hinData(i).HIN_CD_ACCESSORY_4     '付属品商品コード４
                        .Cells(i, 116).Text = m_hinData(i).HIN_CD_ACCESSORY_5     '付属品商品コード５
                        .Cells(i, 117).Text = m_hinData(i).HIN_CD_ACCESSORY_6     '付属品商品コード６
                        .Cells(i, 118).Text = m_hinData(i).HIN_CD_ACCESSORY_7     '付属品商品コード７
                        .Cells(i, 119).Text = m_hinData(i).HIN_CD_ACCESSORY_8     '付属品商品コード８
                        .Cells(i, 120).Text = m_hinData(i).HIN_CD_ACCESSORY_9     '付属品商品コード９
                        .Cells(i, 121).Text = m_hinData(i).HIN_CD_ACCESSORY_10   '付属品商品コード１０
                        .Cells(i, 122).Value = m_hinData(i).SUR_ACCESSORY_1     '付属品数量１
                        .Cells(i, 123).Value = m_hinData(i).SUR_ACCESSORY_2     '付属品数量２
                        .Cells(i, 124).Value = m_hinData(i).SUR_ACCESSORY_3     '付属品数量３
                        .Cells(i, 125).Value = m_hinData(i).SUR_ACCESSORY_4     '付属品数量４
                        .Cells(i, 126).Value = m_hinData(i).SUR_ACCESSORY_5     '付属品数量５
                        .Cells(i, 127).Value = m_hinData(i).SUR_ACCESSORY_6     '付属品数量６
                        .Cells(i, 128).Value = m_hinData(i).SUR_ACCESSORY_7     '付属品数量７
                        .Cells(i, 129).Value = m_hinData(i).SUR_ACCESSORY_8     '付属品数量８
                        .Cells(i, 130).Value = m_hinData(i).SUR_ACCESSORY_9     '付属品数量９
                        .Cells(i, 131).Value = m_hinData(i).SUR_ACCESSORY_10   '付属品数量１０
                        .Cells(i, 132).Text = m_hinData(i).TRK_YMD                     '登録年月日
                        .Cells(i, 133).Text = m_hinData(i).MNT_YMD                     '更新年月日
                        .Cells(i, 134).Text = m_hinData(i).INPMAN                       '入力担当者コード
                        ' The counter is stored as a number in column 135, which was given the
                        ' integer style above.
                        .Cells(i, 135).Value = m_hinData(i).CNTER                        'CNTER
                        ' Column 136 holds a second, untrimmed copy of the office code next to the
                        ' trimmed one in column 29.
                        .Cells(i, 136).Value = m_hinData(i).JIGYOU_CD            '事業所コード隠し(布石)

                    Next
                End With

                ' Locks rows 0 to RowCount-1, which are only the fetched rows; for 5 records that
                ' is rows 0 to 4. The row added later by SpdAddRow falls outside this range.
                If SetSpdCellLock(0, actSheet.RowCount - 1, strErrMsg) < 0 Then     '一覧をロックする
                    Exit Try
                End If

            End If
            ' This only clears the local reference; the sheet itself is still
            ' spdMaster.ActiveSheet.
            actSheet = Nothing


            '   スプレッド最終行に新規行を追加
            If SpdAddRow() < 0 Then
                Exit Try
            End If

            ' The form is re-enabled before the active cell is moved and the editor is shown,
            ' since these act on visible, enabled controls.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Call Ani_ProgressRev1.EndDsp()

            ' 2013.06.06 空行時はNULL設定
            Call SetCurrentName(spdMaster.ActiveSheet.ActiveRowIndex)

            '初期カーソル位置を固定列の右隣へ
            spdMaster.ActiveSheet.SetActiveCell(0, spdMaster.ActiveSheet.FrozenColumnCount)

            ' The cell just right of the frozen columns is activated and scrolled to the top-left
            ' first, so the horizontal scroll starts at the leftmost scrollable column.
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Top, FarPoint.Win.Spread.HorizontalPosition.Left)     '表示開始位置は左上

            ' Focus then moves to column 2, the delete-check column, on the first row.
            spdMaster.ActiveSheet.SetActiveCell(0, 2)

            ' Nearest scrolls only as far as needed, so the top-left view set just above is kept
            ' wherever column 2 is already on screen.
            spdMaster.ShowActiveCell(FarPoint.Win.Spread.VerticalPosition.Nearest, FarPoint.Win.Spread.HorizontalPosition.Nearest)

            ' Opens the editor on row 0, column 3, the product code column.
            ShowEditor(0, 3)     'データが0行の時は強制表示無効 2013.06.06

            'ModeChange
            Call SubChangeMode(MyMode.ItiranInit)

        Catch ex As Exception
            ' An exception here skips the mode change to ItiranInit, so the screen stays in its
            ' previous mode and only the message is shown.
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        Finally
            ' Runs on every path, including Exit Sub and Exit Try. On success it repeats the
            ' restore already done above.
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            Call Ani_ProgressRev1.EndDsp()

            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Validates the input for the current view and then starts the update worker; the form stays
    ''' locked while that worker runs.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
        Dim strErrMsg As String = ""
        ' Tells Finally whether the update worker has taken over restoring the form, cursor and
        ' animation.
        Dim blnWorker As Boolean = False

        Try

            'エディタコントロールを不可視状態へ
            Call HideEditor(True)

            '説明ラベルにNULLを設定
            lblSetumei.Text = ""

            '各コントロールを使用不能にする
            Me.Enabled = False

            '処理中はカーソル形状を砂時計に
            Me.Cursor = Cursors.WaitCursor

            Call Ani_ProgressRev1.StartDsp()

            '登録チェック処理
            Select Case m_curTaisyo
                ' In the list view the grid is validated; in the detail view the single record is
                ' validated. Any other value of m_curTaisyo skips validation and goes straight to
                ' the update.
                Case enmTaisyo.Itiran                               '一覧の場合
                    ' A failed check exits with no message of its own here, and because blnWorker
                    ' is still False, Finally unlocks the form.
                    If FncErrCheckItiran() < 0 Then Exit Try
                Case enmTaisyo.Kobetu                               '個別詳細の場合
                    If FncErrCheckKobetu() < 0 Then Exit Try
            End Select

            ' Set before the worker starts, so Finally leaves the form disabled from this point
            ' on.
            blnWorker = True                                    'スレッド開始後はスレッド側でEnabled=Trueに戻すため
            'スレッド処理開始
            Call bgWorkerKousin.RunWorkerAsync()

        Catch ex As Exception
            Dim sf As StackFrame = New StackTrace().GetFrame(0)
            strErrMsg = ex.Message & ControlChars.CrLf & ControlChars.CrLf & sf.GetMethod.ReflectedType.ToString & ControlChars.CrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

            ' Only runs when the update never started, for example after a failed validation, so
            ' the form does not stay disabled with nothing running.
            If blnWorker = False Then
                Me.Enabled = True
                Me.Cursor = Cursors.Default
                Call Ani_ProgressRev1.EndDsp()      'UIのカーソルを通常状態に戻し、進捗表示用アニメーションUIを消す
            End If

        End Try
    End Sub

End Class

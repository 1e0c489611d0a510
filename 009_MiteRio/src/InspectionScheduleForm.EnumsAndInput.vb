' Part of the inspection schedule form that holds its mode, grid-column and sheet enumerations
' plus two input handlers. Option Strict Off allows implicit narrowing conversions and late
' binding in this part. The text-box handler opens a receipt-number lookup on Space or F4 and
' writes back the first number returned. The form-type combo handler makes either the scheduled or
' the previous inspection date range editable, and clears and locks the other.
Option Strict Off
Option Explicit On

Partial Public Class InspectionScheduleForm
    Inherits BaseForm

    ''' <summary>
    ''' 受入検査データ一覧 フォームロードモード
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

    ''' <summary>
    ''' スプレッド(sprDetail)列インデックス
    ''' </summary>
    Private Enum enmCol1
        ''' <summary>
        ''' Values are zero-based column indexes into sprDetail, so a change to the column order
        ''' there needs renumbering here.
        ''' </summary>
        tokskCd = 0     '取先CD
        tokskRm = 1     '取引先略名
        hinCd = 2       '品名CD
        hinNm = 3       '品名
        Kanri_NO = 4    '管理NO
        KensaYmdYotei = 5   '検査年月日(予定)
        KensaYmdZenkai = 6  '検査年月日(前回)
        jyuNo = 7       '受入NO
        genbaNm = 8     '現場名
        haitYmd = 9     '配信日
        henk_ymd = 10   '変更日
    End Enum

    ''' <summary>
    ''' 帳票種類ごとのシートインデックス番号 
    ''' </summary>
    Private Enum enmSht
        ''' <summary>
        ''' Sheets 0 to 3 are the scheduled (Yotei) layouts and 4 to 7 the previous (Zenkai) ones,
        ''' the same split at 4 used by the form-type combo handler.
        ''' </summary>
        Sheet_TokskHinYotei = 0
        Sheet_TokskYotei = 1
        Sheet_HinYotei = 2
        Sheet_KensaYmdYotei = 3
        Sheet_TokskHinZenkai = 4
        Sheet_TokskZenkai = 5
        Sheet_HinZenkai = 6
        Sheet_KensaYmdZenkai = 7
    End Enum

    '[スペース]キーを押下したときに受入NOコントロールの値を設定
    Private Sub txtJyuNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        '[スペース]キーを押下したときに受入NOコントロールの値を設定
        Dim strErrInfo As String = ""

        Try
            ' DirectCast throws if the sender is not a Ctl_GcColorText; the Catch turns that into
            ' the message box.
            Dim lTextBox As Ctl_GcColorText = DirectCast(sender, Ctl_GcColorText)

            ' A read-only box ignores the keys and leaves Handled false.
            If lTextBox.ReadOnly Then
                Exit Try
            End If

            Dim lrtnAryJyuNo As New List(Of FK03Jyu.gtypFK03Jyu)     '返却値_受入NO

            'キーコード判定
            Select Case e.KeyCode
                'スペース、F4押下
                Case Windows.Forms.Keys.Space, Windows.Forms.Keys.F4
                    ' Marked handled so that the key does not reach the text box, and a space is
                    ' not typed.
                    e.Handled = True

                    '受入入力 参照呼出SUBを実行 (キー重複チェック、キャンセル時含む)
                    If FK03Jyu.ShowSansyo(Me, lrtnAryJyuNo,
                                          FK03Jyu.genmFK03InitialCond_SyukkaFl.Any,
                                          False, False,
                                          FK03Jyu.genmFK03JyuInitialCond_LogData.OutOfUse) = 0 Then
                        '画面戻り時値設定処理
                        lTextBox.Text = lrtnAryJyuNo(0).JYU_NO
                    End If

            End Select
        Catch ex As Exception
            Dim st As New StackTrace()                          'スタック トレースの取得
            Dim sf As StackFrame = st.GetFrame(0)               '最初のスタック フレームを取得
            Dim methodName As String = sf.GetMethod.ReflectedType.ToString & vbNewLine & sf.GetMethod.Name 'スタック フレームからメソッド情報を取得
            strErrInfo = ex.Message & vbCrLf & vbCrLf & methodName

        Finally
            If strErrInfo <> "" Then
                MessageBox.Show(strErrInfo, "検査予定・実施表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    Private Sub cboTyohyoSyu_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FormTypeCombo.SelectedIndexChanged
        '帳票種類による項目の表示制御
        If FormTypeCombo.SelectedIndex < 4 Then
            ' Example: index 2 keeps the scheduled range editable and empties and locks the
            ' previous range; index 5 does the reverse.
            txtKensaYmYoteiFr.ReadOnly = False
            txtKensaYmYoteiTo.ReadOnly = False
            txtKensaYmZenkaiFr.Text = ""
            txtKensaYmZenkaiTo.Text = ""
            txtKensaYmZenkaiFr.ReadOnly = True
            txtKensaYmZenkaiTo.ReadOnly = True
        Else
            txtKensaYmZenkaiFr.ReadOnly = False
            txtKensaYmZenkaiTo.ReadOnly = False
            txtKensaYmYoteiFr.Text = ""
            txtKensaYmYoteiTo.Text = ""
            txtKensaYmYoteiFr.ReadOnly = True
            txtKensaYmYoteiTo.ReadOnly = True
        End If

    End Sub

End Class

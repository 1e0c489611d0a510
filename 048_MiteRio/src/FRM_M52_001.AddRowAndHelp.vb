' Adds new rows to the product master spreadsheet on this form and shows a help text for whichever
' column the user is on. SpdAddRow first checks the add permission. It then appends one row at the
' bottom and styles its cells. Next it fills default codes with display names looked up through
' MstDef.GetValListNm, then overwrites several of those defaults with values from a freshly
' initialised CLS_M52_Hin.gtypHin. Finally it hands the row to SetSpdCellLock. ShowSetumei maps a
' column index to a fixed explanation in lblSetumei, reading length limits live from the matching
' text boxes' MaxLength.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors


Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

    '固定カラム

    ''' <summary>
    ''' 新規データ発生時
    ''' </summary>
    ''' <return>負：エラー</return>
    ''' <remarks></remarks>
    Private Function SpdAddRow() As Integer

        ' l_MSG doubles as the error signal: the Finally block shows a message box only when it is
        ' non-empty, and SetSpdCellLock can also write into it.
        Dim l_MSG As String = ""
        ' -255 stays as the result on an exception or a failed SetSpdCellLock; only the
        ' permission-denied path and the normal end set 0.
        SpdAddRow = -255

        ' This instance is only used near the end, where Initialize(True) supplies the defaults
        ' that replace some of the fixed codes set below.
        Dim l_gtypHin As New CLS_M52_Hin.gtypHin

        Try

            'マスタデータ登録権限なしの場合
            If m_kengenAdd = False Then
                ' Without add permission the function returns 0, the same value as success, and
                ' adds no row. The GoTo leaves the Try, so Finally still runs, but l_MSG is empty
                ' and no box appears.
                SpdAddRow = 0
                GoTo EndRoutine
            End If

            With spdMaster.ActiveSheet
                'スプレッドに新しい行を追加
                .AddRows(.RowCount, 1)
                ' The new row is always the last one: with 10 rows, AddRows(10, 1) inserts at
                ' index 10 and lRow becomes 10.
                Dim lRow As Integer = .RowCount - 1
                'スタイル設定
                .Cells(lRow, enmCol.DelBtn).StyleName = C_STYLENAME_DELCHK
                ' This range sets the plain text style from Cd to the last column. The lines after
                ' it override individual columns, so it must run first; moved later, it would wipe
                ' those specific styles.
                .Cells(lRow, enmCol.Cd, lRow, .ColumnCount - 1).StyleName = C_STYLENAME_TEXT
                .Cells(lRow, enmCol.Comment).StyleName = C_STYLENAME_TEXT_MULTILINE
                .Cells(lRow, enmCol.TaniJur).StyleName = C_STYLENAME_JUR
                .Cells(lRow, enmCol.HosyoRitu).StyleName = C_STYLENAME_INTEGER
                .Cells(lRow, enmCol.HosyoNissu).StyleName = C_STYLENAME_INTEGER
                .Cells(lRow, enmCol.HiriSur).StyleName = C_STYLENAME_IRISUR
                .Cells(lRow, enmCol.LeadTime).StyleName = C_STYLENAME_INTEGER
                .Cells(lRow, enmCol.SyokeihiFl).StyleName = C_STYLENAME_DELCHK
                .Cells(lRow, enmCol.BugyoKariKmk).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(lRow, enmCol.DaijinKariKmk).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(lRow, enmCol.KariHjoFl).StyleName = C_STYLENAME_DELCHK
                .Cells(lRow, enmCol.BugyoKariHjo).StyleName = C_STYLENAME_TEXT_RIGHT
                .Cells(lRow, enmCol.DaijinKariHjo).StyleName = C_STYLENAME_TEXT_RIGHT
                ' Unlike the surrounding lines, this range spans every row from 0 to the new last
                ' row, across the columns from HgenTnkNuki to ZaikoTnkNuki, so existing rows are
                ' restyled too.
                .Cells(0, enmCol.HgenTnkNuki, .RowCount - 1, enmCol.ZaikoTnkNuki).StyleName = C_STYLENAME_TANKA
                .Cells(lRow, enmCol.Cnter).StyleName = C_STYLENAME_INTEGER

                Dim l_strCode As String

                ' The default category code goes both into the cell and into txtHinBnrCd1. The
                ' name cell is then copied from lblHinBnrNm1 right after CdCheck runs, so CdCheck
                ' has to come before that copy.
                l_strCode = m_DefaultHinBnrCd1
                .Cells(lRow, enmCol.HinBnrCd1).Text = l_strCode
                txtHinBnrCd1.Text = l_strCode
                txtHinBnrCd1.CdCheck()
                .Cells(lRow, enmCol.HinBnrNm1).Text = lblHinBnrNm1.Text

                ' Takes the office code from the Tag of the selected list item. If no item is
                ' selected, SelectedItem is Nothing, the access throws, and the Catch block
                ' reports it.
                .Cells(lRow, enmCol.JigyouCd).Text = CStr(cboItiranJigyou.SelectedItem.Tag)
                .Cells(lRow, enmCol.JigyouRm).Text = cboItiranJigyou.SelectedItem.Text

                ' Each code/name pair follows one pattern: the code string goes into the code
                ' column and its display text is looked up in the matching value list. The
                ' ZaikoYouhi, KngHsuFl, GenkaHou, TanaHou and TanpinFl values set here are
                ' overwritten later from gtypHin.
                l_strCode = "1"
                .Cells(lRow, enmCol.ZaikoYouhi).Text = l_strCode
                .Cells(lRow, enmCol.ZaikoYouhiNm).Text = MstDef.GetValListNm(m_listZaikoYouhi, l_strCode)

                .Cells(lRow, enmCol.TaniJur).Value = 0

                l_strCode = "2"
                .Cells(lRow, enmCol.KngHsuFl).Text = l_strCode
                .Cells(lRow, enmCol.KngHsuFlNm).Text = MstDef.GetValListNm(m_listKngHsuFl, l_strCode)

                l_strCode = "1"
                .Cells(lRow, enmCol.KakerituYouhi).Text = l_strCode
                .Cells(lRow, enmCol.KakerituYouhiNm).Text = MstDef.GetValListNm(m_listKakerituYouhi, l_strCode)

                l_strCode = "0"
                .Cells(lRow, enmCol.GenkaHou).Text = l_strCode
                .Cells(lRow, enmCol.GenkaHouNm).Text = MstDef.GetValListNm(m_listGenkaHou, l_strCode)

                l_strCode = "3"
                .Cells(lRow, enmCol.TanaHou).Text = l_strCode
                .Cells(lRow, enmCol.TanaHouNm).Text = MstDef.GetValListNm(m_listTanaHou, l_strCode)

                ' Both the sales tax code and the compensation-fee tax code start from the same
                ' global sales code gunyKAZEI_URI_CD; only the purchase code uses
                ' gunyKAZEI_SIR_CD.
                l_strCode = gunyKAZEI_URI_CD
                .Cells(lRow, enmCol.KazeiUriCd).Text = l_strCode
                .Cells(lRow, enmCol.KazeiUriRm).Text = MstDef.GetValListNm(m_listKazeiUri, l_strCode)

                l_strCode = gunyKAZEI_SIR_CD
                .Cells(lRow, enmCol.KazeiSirCd).Text = l_strCode
                .Cells(lRow, enmCol.KazeiSirRm).Text = MstDef.GetValListNm(m_listKazeiSir, l_strCode)

                l_strCode = gunyKAZEI_URI_CD
                .Cells(lRow, enmCol.KazeiUriCdHosyo).Text = l_strCode
                .Cells(lRow, enmCol.KazeiUriRmHosyo).Text = MstDef.GetValListNm(m_listKazeiUri, l_strCode)

                l_strCode = "1"
                .Cells(lRow, enmCol.HosyoTypeFl).Text = l_strCode
                .Cells(lRow, enmCol.HosyoTypeFlNm).Text = MstDef.GetValListNm(m_listHosyoTypeFl, l_strCode)

                .Cells(lRow, enmCol.HosyoRitu).Value = 0
                .Cells(lRow, enmCol.HosyoNissu).Value = 0

                ' Check-box columns get Boolean False, while numeric columns get 0, so later reads
                ' see a typed value rather than an empty cell.
                .Cells(lRow, enmCol.SyokeihiFl).Value = False
                .Cells(lRow, enmCol.KariHjoFl).Value = False
                .Cells(lRow, enmCol.HiriSur).Value = 0
                .Cells(lRow, enmCol.LeadTime).Value = 0

                ' The loop runs over raw column indexes. Every column whose enum value falls
                ' between HgenTnkNuki and UriTnk4_NukiTuki is zeroed, which depends on those enum
                ' members being consecutive. MessonTnkNuki and ZaikoTnkNuki lie outside that span
                ' and are set on their own.
                For lcol As Integer = enmCol.HgenTnkNuki To enmCol.UriTnk4_NukiTuki
                    .Cells(lRow, lcol).Value = 0
                Next
                .Cells(lRow, enmCol.MessonTnkNuki).Value = 0
                .Cells(lRow, enmCol.ZaikoTnkNuki).Value = 0


                l_strCode = "1"
                .Cells(lRow, enmCol.TanpinFl).Text = l_strCode
                .Cells(lRow, enmCol.TanpinFlNm).Text = MstDef.GetValListNm(m_listTanpinFl, l_strCode)
                ' Besides the row, each of these calls refills a form combo box from the same
                ' value list, so every added row repeats that fill.
                SetComboItem(m_listTanpinFl, cboTanpinFl)

                l_strCode = "0"
                .Cells(lRow, enmCol.KizaiFl).Text = l_strCode
                .Cells(lRow, enmCol.KizaiFlNm).Text = MstDef.GetValListNm(m_listKizaiFl, l_strCode)
                SetComboItem(m_listKizaiFl, cboKizaiFl)

                l_strCode = "1"
                .Cells(lRow, enmCol.NouhinPrinFl).Text = l_strCode
                .Cells(lRow, enmCol.NouhinPrinFlNm).Text = MstDef.GetValListNm(m_listNouhinPrinFl, l_strCode)
                SetComboItem(m_listNouhinPrinFl, cboNouhinPrinFl)

                l_strCode = "1"
                .Cells(lRow, enmCol.SyukkaPrinFl).Text = l_strCode
                .Cells(lRow, enmCol.SyukkaPrinFlNm).Text = MstDef.GetValListNm(m_listSyukkaPrinFl, l_strCode)
                SetComboItem(m_listSyukkaPrinFl, cboSyukkaPrinFl)

                l_strCode = "1"
                .Cells(lRow, enmCol.SiyoKbn).Text = l_strCode
                .Cells(lRow, enmCol.SiyoKbnNm).Text = MstDef.GetValListNm(m_listSiyoKbn, l_strCode)

                'Ｍ５２_商品マスタから取得項目（個別クラス）初期設定
                l_gtypHin.Initialize(True)

                '単位初期表示
                .Cells(lRow, enmCol.TaniNm).Text = l_gtypHin.TANI_NM
                '個数端数区分初期表示
                .Cells(lRow, enmCol.KngHsuFl).Text = CStr(CInt(l_gtypHin.KNG_HSU_FL))
                ' The class value goes through CInt before CStr, so a stored value of 2 ends up as
                ' the text "2". The same integer is passed as the lookup key for the display name.
                .Cells(lRow, enmCol.KngHsuFlNm).Text = MstDef.GetValListNm(m_listKngHsuFl, CInt(l_gtypHin.KNG_HSU_FL))
                '棚卸評価方法初期表示
                .Cells(lRow, enmCol.TanaHou).Text = CStr(CInt(l_gtypHin.TANA_HOU))
                .Cells(lRow, enmCol.TanaHouNm).Text = MstDef.GetValListNm(m_listTanaHou, CInt(l_gtypHin.TANA_HOU))
                '販売原価計算方法初期表示
                .Cells(lRow, enmCol.GenkaHou).Text = CStr(CInt(l_gtypHin.GENKA_HOU))
                .Cells(lRow, enmCol.GenkaHouNm).Text = MstDef.GetValListNm(m_listGenkaHou, CInt(l_gtypHin.GENKA_HOU))
                '商品種別初期表示
                .Cells(lRow, enmCol.HinSyuCd).Text = l_gtypHin.HIN_SYU_CD
                .Cells(lRow, enmCol.HinSyuCdNm).Text = MstDef.GetValListNm(m_listHinSyu, l_gtypHin.HIN_SYU_CD)
                '在庫管理フラグ初期表示
                .Cells(lRow, enmCol.ZaikoYouhi).Text = CStr(CInt(l_gtypHin.ZAIKO_YOUHI))
                .Cells(lRow, enmCol.ZaikoYouhiNm).Text = MstDef.GetValListNm(m_listZaikoYouhi, CInt(l_gtypHin.ZAIKO_YOUHI))
                '単品管理フラグ初期表示
                .Cells(lRow, enmCol.TanpinFl).Text = If(l_gtypHin.TANPIN_FL, "1", "0")
                ' The Boolean flag becomes "1" or "0" for the code cell, and the matching integer
                ' 1 or 0 is the lookup key.
                .Cells(lRow, enmCol.TanpinFlNm).Text = MstDef.GetValListNm(m_listTanpinFl, If(l_gtypHin.TANPIN_FL = True, 1, 0))

                '入力不必要セル背景色設定
                If SetSpdCellLock(lRow, lRow, l_MSG) < 0 Then GoTo EndRoutine

            End With

            ' Reached only when SetSpdCellLock returned zero or more. A negative result jumps to
            ' EndRoutine with the result still -255, and whatever message it put in l_MSG is shown
            ' by Finally.
            SpdAddRow = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is the current method, so the message names this
            ' function and its declaring type after the exception text.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            l_MSG = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name

        Finally
            ' Finally also runs when a GoTo leaves the Try, so a message set before either jump is
            ' still displayed.
            If l_MSG <> "" Then
                MessageBox.Show(l_MSG, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
' Both GoTo statements land here, after the Try block.
EndRoutine:

        Exit Function
    End Function

    ''' <summary>
    ''' 説明表示処理
    ''' </summary>
    ''' <param name="PI_Row">Row Index</param>
    ''' <param name="PI_Col">Col Index</param>
    ''' <remarks></remarks>
    Private Sub ShowSetumei(ByVal PI_Row As Integer, ByVal PI_Col As Integer)

        ' Only the column decides the text; paired code and name columns usually share one Case so
        ' the same help appears on either.
        Select Case PI_Col

            '左詳細
            Case enmCol.DelBtn
                lblSetumei.Text = "【削除】この行を削除する場合はチェックをつけてください"
            Case enmCol.Cd
                ' The code's length limit in the text comes from txtCd.MaxLength, so it always
                ' matches the edit box.
                lblSetumei.Text = "【ｺｰﾄﾞ】新規登録時のみ半角英数字記号" & txtCd.MaxLength & "文字まで指定できます。登録後の変更はできません"
            Case enmCol.Nm1
                ' MaxLength / 2 is floating-point division: a MaxLength of 40 shows 20, but 41
                ' would show 20.5. The full-width limit counts each full-width character as two
                ' half-width ones.
                lblSetumei.Text = "【品名】必須入力です。全角" & txtNm1.MaxLength / 2 & "文字、半角" & txtNm1.MaxLength & "文字まで指定できます"
            Case enmCol.Km
                lblSetumei.Text = "【カナ】全角" & txtKm.MaxLength / 2 & "文字、半角" & txtKm.MaxLength & "文字まで指定できます"
            Case enmCol.Rm
                lblSetumei.Text = "【略名】全角" & txtRm.MaxLength / 2 & "文字、半角" & txtRm.MaxLength & "文字まで指定できます"
            Case enmCol.HinSyuCdNm
                lblSetumei.Text = "【商品種別】伝票の入力時に初期設定される商品種別を設定します"
            Case enmCol.SiyoKbn, enmCol.SiyoKbnNm
                lblSetumei.Text = "【使用区分】「使用しない」にすると伝票入力時や検索時に表示されません"
            Case enmCol.HinBnrCd1, enmCol.HinBnrNm1
                ' The bracketed title comes from gstrHIN_BNR1 instead of a fixed word, so it
                ' follows whatever name that global holds; the second and third categories work
                ' the same way.
                lblSetumei.Text = "【" & gstrHIN_BNR1 & "】必須入力です。帳票によっては商品分類ごとに出力・集計できます"
            Case enmCol.HinBnrCd2, enmCol.HinBnrNm2
                lblSetumei.Text = "【" & gstrHIN_BNR2 & "】帳票によっては商品分類ごとに出力・集計できます"
            Case enmCol.HinBnrCd3, enmCol.HinBnrNm3
                lblSetumei.Text = "【" & gstrHIN_BNR3 & "】帳票によっては商品分類ごとに出力・集計できます"
            Case enmCol.GazoPath
                lblSetumei.Text = "【画像パス】この商品の画像ファイルのパスを指定してください"
            Case enmCol.Comment
                lblSetumei.Text = "【コメント】この商品のメモを入力します"
            Case enmCol.KizaiFlNm
                lblSetumei.Text = "【機材タイプ】リストから選択してください。「車両」商品は自動車貸渡入力で指定できます"
            Case enmCol.ZaikoYouhiNm
                lblSetumei.Text = "【在庫管理要否】この商品を在庫管理する場合は「必要」を選択してください"
            Case enmCol.TanpinFl, enmCol.TanpinFlNm
                lblSetumei.Text = "【単品管理】この商品を単品管理するかどうかを指定してください。在庫管理が必要な商品のみ単品管理できます。伝票で使用済みまたは単品登録されている場合は変更できません"
            Case enmCol.NouhinPrinFl, enmCol.NouhinPrinFlNm
                lblSetumei.Text = "【貸渡書/納品書印刷】この商品を貸渡書や納品書に印刷するかどうかを指定してください"
            Case enmCol.SyukkaPrinFlNm, enmCol.SyukkaPrinFl
                lblSetumei.Text = "【出荷指示書印刷】この商品を出荷指示書に印刷するかどうかを指定してください"
            Case enmCol.TaniNm
                lblSetumei.Text = "【単位】全角" & txtTaniNm.MaxLength / 2 & "文字、半角" & txtTaniNm.MaxLength & "文字まで指定できます"
            Case enmCol.TaniJur
                lblSetumei.Text = "【単位重量】商品１つあたりの重量です"
            ' All five product class columns share one text.
            Case enmCol.HinKbn1, enmCol.HinKbn2, enmCol.HinKbn3, enmCol.HinKbn4, enmCol.HinKbn5
                lblSetumei.Text = "【商品区分】半角1文字を指定できます。検索に利用できます"
            Case enmCol.JigyouRm
                lblSetumei.Text = "【事業所】事業所を指定すると検索の絞込みに利用できます。帳票によっては事業所ごとに出力・集計されます"
            Case enmCol.KngHsuFlNm
                lblSetumei.Text = "【金額端数区分】金額の端数処理方法をリストから選択してください"
            Case enmCol.KakerituYouhiNm
                lblSetumei.Text = "【掛率使用要否】得意先マスタ、仕入先マスタの単価掛率を使用するかしないかを選択してください"
            Case enmCol.GenkaHouNm
                lblSetumei.Text = "【販売原価計算法】売上原価の計算方法をリストから選択してください"
            Case enmCol.TanaHouNm
                lblSetumei.Text = "【棚卸評価法】在庫金額の計算方法をリストから選択してください。単品管理する商品は「在庫単価」を選択してください。単品管理する商品は帳簿在庫一覧表では単品マスタの在庫金額が単価に採用されます"
            Case enmCol.KazeiUriRm
                lblSetumei.Text = "【課税区分売上】商品の売上時の税率を設定している課税区分を設定します"
            Case enmCol.KazeiSirRm
                lblSetumei.Text = "【課税区分仕入】商品の仕入時の税率を設定している課税区分を設定します"
            Case enmCol.KazeiUriRmHosyo
                lblSetumei.Text = "【補償料　課税区分売上】売上のレンタル補償料の課税区分を設定します"
            Case enmCol.HosyoTypeFlNm
                lblSetumei.Text = "【補償料ﾀｲﾌﾟ】補償料の算出方法をリストから選択してください。定率の場合は率を設定してください。定額の場合は補償料単価が採用されます"
            Case enmCol.HosyoRitu
                lblSetumei.Text = "【補償料率】補償料タイプが「定率」の場合のみ採用されます。0～255で設定してください"
            Case enmCol.HosyoNissu
                lblSetumei.Text = "【保証日数】保証日数を設定します。0～99で設定してください。（月極日割の場合は0～27までが有効となります）"
            Case enmCol.HiriSur
                lblSetumei.Text = "【標準入数】商品１ケースあたりの入数です"
            Case enmCol.LeadTime
                lblSetumei.Text = "【ﾘｰﾄﾞﾀｲﾑ】受注入力から同時発注する時、受注納期からﾘｰﾄﾞﾀｲﾑ(日)前の日付が発注の納入期日に初期設定されます"
            Case enmCol.Bikou
                lblSetumei.Text = "【備考】全角" & txtBikou.MaxLength / 2 & "文字、半角" & txtBikou.MaxLength & "文字まで指定できます"
            Case enmCol.Bikou2
                lblSetumei.Text = "【備考】全角" & txtBikou2.MaxLength / 2 & "文字、半角" & txtBikou2.MaxLength & "文字まで指定できます"
            Case enmCol.Bikou3
                lblSetumei.Text = "【備考】全角" & txtBikou3.MaxLength / 2 & "文字、半角" & txtBikou3.MaxLength & "文字まで指定できます"
            Case enmCol.TokskCd, enmCol.TokskRm
                lblSetumei.Text = "【得意先】この商品の主得意先です。検索に利用できます"
            Case enmCol.SirskCd, enmCol.SirskRm
                lblSetumei.Text = "【仕入先】この商品の主仕入先です。検索に利用できます"
            Case enmCol.SyokeihiFl
                lblSetumei.Text = "【諸経費区分】未払金管理を行う場合に発注伝票、仕入伝票で伝区が「諸経費」の場合に使用できる商品を登録します。ONにすると借方科目を指定できます。伝票で使用された後は変更できません"
            ' The three debit-account columns share one text, as do the three sub-account columns
            ' further down; only the column differs.
            Case enmCol.BugyoKariKmk, enmCol.DaijinKariKmk, enmCol.YayoiKariKmk
                lblSetumei.Text = "【借方科目】諸経費区分がONの場合に指定できます。直接入力するか、会計ソフトに登録されている借方科目を参照画面より選択できます"
            Case enmCol.KariHjoFl
                lblSetumei.Text = "【補助科目使用】諸経費区分がONの場合に使用できます。ONにすると借方科目の補助科目を指定できます"
            Case enmCol.BugyoKariHjo, enmCol.DaijinKariHjo, enmCol.YayoiKariHjo
                lblSetumei.Text = "【補助科目】補助科目「使用する」ONの場合に指定できます。直接入力するか、会計ソフトに登録されている補助科目を参照画面より選択できます"

            '標準原価
            Case enmCol.HgenTnkNuki
                ' The price help texts run in groups: sale, lump-sum rental, daily rental, monthly
                ' rental, base fee and compensation fee. Each group has a standard cost, a
                ' standard sales price and sales prices 1 to 4.
                lblSetumei.Text = "【[販売] 標準原価単価】受注伝票・売上伝票で種別=販売の場合、得意先で販売原価計算法に標準原価を選択していると原単価に初期設定されます。発注伝票・仕入伝票で種別=販売の場合、仕入で販売単価種類に標準原価を選択していると単価に初期設定されます"
            '標準売上単価
            Case enmCol.HuriTnkNuki
                lblSetumei.Text = "【[販売] 標準売上単価】受注伝票・売上伝票で種別=販売の場合、得意先や仕入先で販売単価種類に標準売上単価を指定しているとこの単価が初期設定されます"
            '売上単価１
            Case enmCol.UriTnk1_Nuki
                lblSetumei.Text = "【[販売] 売上単価１】受注伝票・売上伝票で種別=販売の場合、得意先で販売単価種類に売上単価１を指定しているとこの単価が初期設定されます"
            '売上単価２
            Case enmCol.UriTnk2_Nuki
                lblSetumei.Text = "【[販売] 売上単価２】受注伝票・売上伝票で種別=販売の場合、得意先で販売単価種類に売上単価２を指定しているとこの単価が初期設定されます"
            '売上単価３
            Case enmCol.UriTnk3_Nuki
                lblSetumei.Text = "【[販売] 売上単価３】受注伝票・売上伝票で種別=販売の場合、得意先で販売単価種類に売上単価３を指定しているとこの単価が初期設定されます"
            '売上単価４
            Case enmCol.UriTnk4_Nuki
                lblSetumei.Text = "【[販売] 売上単価４】受注伝票・売上伝票で種別=販売の場合、得意先で販売単価種類に売上単価４を指定しているとこの単価が初期設定されます"
            '標準仕入単価
            Case enmCol.HsirTnkNuki
                lblSetumei.Text = "【[販売] 標準仕入単価】発注伝票・仕入伝票で種別=販売の場合、仕入先で販売単価種類に標準仕入単価を指定しているとこの単価が初期設定されます"
            '標準原価単価
            Case enmCol.HgenTnkNukiRent
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_一括] 標準原価単価】種別=一括のとき、販売原価計算法で標準原価を選択していると初期設定されます。在庫一覧表などで棚卸評価法=標準原価の商品にこの単価が採用されます"
            '標準売上単価
            Case enmCol.HuriTnkNukiRent
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_一括] 標準売上単価】種別=一括のとき、得意先マスタ、仕入先マスタで単価種類に標準売上単価を指定している場合この単価が初期設定されます"
            '売上単価１
            Case enmCol.UriTnk1_NukiRent
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_一括] 売上単価１】種別=一括のとき、得意先マスタで単価種類に売上単価１を指定している場合この単価が初期設定されます"
            '売上単価２
            Case enmCol.UriTnk2_NukiRent
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_一括] 売上単価２】種別=一括のとき、得意先マスタで単価種類に売上単価２を指定している場合この単価が初期設定されます"
            '売上単価３
            Case enmCol.UriTnk3_NukiRent
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_一括] 売上単価３】種別=一括のとき、得意先マスタで単価種類に売上単価３を指定している場合この単価が初期設定されます"
            '売上単価４
            Case enmCol.UriTnk4_NukiRent
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_一括] 売上単価４】種別=一括のとき、得意先マスタで単価種類に売上単価４を指定している場合この単価が初期設定されます"
            '標準原価単価
            Case enmCol.HgenTnkNukiHi
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_日] 標準原価単価】日極の種別で、販売原価計算法で標準原価を選択していると原単価に初期設定されます。在庫一覧表などで棚卸評価法=標準原価の商品にこの単価が採用されます"
            '標準売上単価
            Case enmCol.HuriTnkNukiHi
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_日] 標準売上単価】日極の種別で、得意先マスタ、仕入先マスタで単価種類に標準売上単価を指定している場合この単価が初期設定されます"
            '売上単価１
            Case enmCol.UriTnk1_NukiHi
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_日] 売上単価１】日極の種別で、得意先マスタで単価種類に売上単価１を指定している場合この単価が初期設定されます"
            '売上単価２
            Case enmCol.UriTnk2_NukiHi
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_日] 売上単価２】日極の種別で、得意先マスタで単価種類に売上単価２を指定している場合この単価が初期設定されます"
            '売上単価３
            Case enmCol.UriTnk3_NukiHi
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_日] 売上単価３】日極の種別で、得意先マスタで単価種類に売上単価３を指定している場合この単価が初期設定されます"
            '売上単価４
            Case enmCol.UriTnk4_NukiHi
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_日] 売上単価４】日極の種別で、得意先マスタで単価種類に売上単価４を指定している場合この単価が初期設定されます"
            '標準原価単価
            Case enmCol.HgenTnkNukiTuki
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_月] 標準原価単価】月極の種別で、販売原価計算法で標準原価を選択していると原単価に初期設定されます。在庫一覧表などで棚卸評価法=標準原価の商品にこの単価が採用されます"
            '標準売上単価
            Case enmCol.HuriTnkNukiTuki
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_月] 標準売上単価】月極の種別で、得意先マスタ、仕入先マスタで単価種類に標準売上単価を指定している場合この単価が初期設定されます"
            '売上単価１
            Case enmCol.UriTnk1_NukiTuki
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_月] 売上単価１】月極の種別で、得意先マスタで単価種類に売上単価１を指定している場合この単価が初期設定されます"
            '売上単価２
            Case enmCol.UriTnk2_NukiTuki
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_月] 売上単価２】月極の種別で、得意先マスタで単価種類に売上単価２を指定している場合この単価が初期設定されます"
            '売上単価３
            Case enmCol.UriTnk3_NukiTuki
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_月] 売上単価３】月極の種別で、得意先マスタで単価種類に売上単価３を指定している場合この単価が初期設定されます"
            '売上単価４
            Case enmCol.UriTnk4_NukiTuki
                lblSetumei.Text = "【[ﾚﾝﾀﾙ_月] 売上単価４】月極の種別で、得意先マスタで単価種類に売上単価４を指定している場合この単価が初期設定されます"

            '基本料　標準原価単価
            Case enmCol.HgenTnkNukiKihon
                lblSetumei.Text = "【[基本] 標準原価単価】レンタル系の種別で、基本料の原単価に初期設定されます。"
            '基本料　標準売上単価
            Case enmCol.HuriTnkNukiKihon
                lblSetumei.Text = "【[基本] 標準売上単価】レンタル系の種別で、得意先マスタで単価種類に標準売上単価を指定している場合この単価が基本料単価に初期設定されます"
            '基本料　売上単価１
            Case enmCol.UriTnk1_NukiKihon
                lblSetumei.Text = "【[基本] 売上単価１】レンタル系の種別で、得意先マスタで単価種類に売上単価１を指定している場合この単価が基本料単価に初期設定されます"
            '基本料　売上単価２
            Case enmCol.UriTnk2_NukiKihon
                lblSetumei.Text = "【[基本] 売上単価２】レンタル系の種別で、得意先マスタで単価種類に売上単価２を指定している場合この単価が基本料単価に初期設定されます"
            '基本料　売上単価３
            Case enmCol.UriTnk3_NukiKihon
                lblSetumei.Text = "【[基本] 売上単価３】レンタル系の種別で、得意先マスタで単価種類に売上単価３を指定している場合この単価が基本料単価に初期設定されます"
            '基本料　売上単価４
            Case enmCol.UriTnk4_NukiKihon
                lblSetumei.Text = "【[基本] 売上単価４】レンタル系の種別で、得意先マスタで単価種類に売上単価４を指定している場合この単価が基本料単価に初期設定されます"

            '保証料　標準原価単価
            Case enmCol.HgenTnkNukiHosyo
                ' The compensation-fee standard cost text reuses the base fee wording, unlike the
                ' other compensation-fee texts, which name the compensation-fee price.
                lblSetumei.Text = "【[補償料] 標準原価単価】レンタル系の種別で、基本料の原単価に初期設定されます。"
            '保証料　標準売上単価
            Case enmCol.HuriTnkNukiHosyo
                lblSetumei.Text = "【[補償料] 標準売上単価】レンタル系の種別で、得意先マスタで単価種類に標準売上単価を指定している場合この単価が補償料単価に初期設定されます（補償料タイプ＝定額の商品のみ）"
            '保証料　売上単価１
            Case enmCol.UriTnk1_NukiHosyo
                lblSetumei.Text = "【[補償料] 売上単価１】レンタル系の種別で、得意先マスタで単価種類に売上単価１を指定している場合この単価が補償料単価に初期設定されます（補償料タイプ＝定額の商品のみ）"
            '保証料　売上単価２
            Case enmCol.UriTnk2_NukiHosyo
                lblSetumei.Text = "【[補償料] 売上単価２】レンタル系の種別で、得意先マスタで単価種類に売上単価２を指定している場合この単価が補償料単価に初期設定されます（補償料タイプ＝定額の商品のみ）"
            '保証料　売上単価３
            Case enmCol.UriTnk3_NukiHosyo
                lblSetumei.Text = "【[補償料] 売上単価３】レンタル系の種別で、得意先マスタで単価種類に売上単価３を指定している場合この単価が補償料単価に初期設定されます（補償料タイプ＝定額の商品のみ）"
            '保証料　売上単価４
            Case enmCol.UriTnk4_NukiHosyo
                lblSetumei.Text = "【[補償料] 売上単価４】レンタル系の種別で、得意先マスタで単価種類に売上単価４を指定している場合この単価が補償料単価に初期設定されます（補償料タイプ＝定額の商品のみ）"
            '滅失単価
            Case enmCol.MessonTnkNuki
                lblSetumei.Text = "【滅失単価】見積受注入力または売上入力で種別=滅失の場合にこの単価が初期設定されます"
            '在庫単価
            Case enmCol.ZaikoTnkNuki
                lblSetumei.Text = "【在庫単価】在庫一覧表などで棚卸評価法＝在庫単価の商品に採用される単価です"

            ' Case ranges match every column index from the first to the tenth accessory. They
            ' depend on those enum members being consecutive, with no other column in between.
            Case enmCol.HinCd_Accessory_1 To enmCol.HinCd_Accessory_10
                lblSetumei.Text = "【付属品　商品ｺｰﾄﾞ】この商品を指定した時に同時に表示されます。（見積入力、受注入力、売上入力）"

            Case enmCol.Sur_Accessory_1 To enmCol.Sur_Accessory_10
                lblSetumei.Text = "【付属品　付属数ﾞ】この商品１つあたりの付属品数を指定します。付属品の数量として表示されます。（見積入力、受注入力、売上入力）"

            ' The audit columns at the end get short one-line descriptions.
            Case enmCol.TrkYmd
                lblSetumei.Text = "【登録日時】登録日時です"
            Case enmCol.MntYmd
                lblSetumei.Text = "【更新日時】最終更新日時です"
            Case enmCol.Inpman
                lblSetumei.Text = "【登録担当者】このデータを登録した担当者のコードです"
            Case enmCol.Cnter
                lblSetumei.Text = "【更新回数】更新された回数です"

            ' Any column without its own text clears the label, so text from an earlier column is
            ' not left showing.
            Case Else
                lblSetumei.Text = ""
        End Select

    End Sub

End Class

' Builds and runs the SELECT that reads sales header and detail rows for this report from the
' conditions held in m_Joken, then fills name columns in the returned table. GetData first decides
' which optional work is needed (the uncleared-amount temporary table, extra joins, date columns),
' trims trailing blank display items, and asks SetSortDef for three sort definitions. Those
' definitions feed both the column list and the ORDER BY clause, and their result-column names are
' written back into m_Joken. The FROM and WHERE text come from MakeJoinTblSQL and MakeJokenSQL, so
' every table alias used here (H, B, TK, HNS, TP and the rest) must exist in the text those
' methods build.
Imports System.Text

Partial Module MDL_LU01_001

    ''' <summary>
    ''' データソース取得
    ''' </summary>
    ''' <param name="PO_ds">データセット</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    Public Function GetData(ByRef PO_ds As DataSet,
                           ByRef PO_ErrMsg As String) As Integer
        '-- 関数名 --
        'GetData

        '-- 機能 --
        'データソース取得

        '-- 引数 --
        '**** 入力 ****
        '  PO_ds      ：データセット
        '**** 出力 ****
        '  PO_ErrMsg  ：エラーメッセージ

        '-- 戻り値 --
        '  0：正常
        '  0以外：異常

        GetData = -255                                          '戻り値

        ' Holds the whole statement as it is built: SELECT list, FROM text, WHERE text, then ORDER
        ' BY, in that order.
        Dim L_sbSql As New StringBuilder
        ' Starts empty; SetSortDef appends one entry per key slot, so entry 0 belongs to
        ' m_Joken.Key(1), entry 1 to Key(2) and entry 2 to Key(3).
        Dim L_sortDefList As New List(Of MeisaiSortDef)

        Try
            ' The return value stays at -255 from here on unless the end of the Try block is
            ' reached, so every Exit Try below reports failure.
            PO_ErrMsg = ""

            Dim L_colList As List(Of String) = New List(Of String)
            Dim L_i As Integer
            Dim L_j As Integer
            Dim L_k As Integer
            Dim L_q As Integer

            'ユーザクラス＞集計要素未消込額が必要か否かのチェック
            m_Joken.NeedKesiSyukei = False
            ' The uncleared-amount aggregation is needed when either check flag is off, or when
            ' both are on but any display item in either heading list has the ID 未消込額; the two
            ' loops below cover that second case.
            If m_Joken.KesiAll = False OrElse _
               m_Joken.KesiZan = False Then
                'いずれかのチェックが外れている場合
                m_Joken.NeedKesiSyukei = True
            Else
                For L_i = 0 To m_Joken.Hyoji_1.Count - 1
                    If m_Joken.Hyoji_1(L_i).ID = "未消込額" Then
                        '消込集計要素が必要な場合
                        m_Joken.NeedKesiSyukei = True
                        Exit For
                    End If
                Next
                ' The second heading list is only searched when the first one did not already
                ' decide the answer.
                If m_Joken.NeedKesiSyukei = False Then
                    For L_i = 0 To m_Joken.Hyoji_2.Count - 1
                        If m_Joken.Hyoji_2(L_i).ID = "未消込額" Then
                            '消込集計要素が必要な場合
                            m_Joken.NeedKesiSyukei = True
                            Exit For
                        End If
                    Next
                End If
            End If

            'テーブル結合が必要な条件の有無を判定する
            Hantei_NeedJoinD08()  '消費税（得意先）
            ' These run before NeedJoinM57, NeedOffYmd and NeedKikanFromTo are read further down,
            ' so the calls must stay ahead of the column list.
            Hantei_NeedJoinM57()  '商品種別マスタ
            Hantei_NeedOffYmd()
            Hantei_NeedKikanFromTo()

            '末尾の空白の表示項目を取り除く
            If m_Joken.Hyoji_1.Count > 0 Then
                ' Walks backwards from the last item and stops at the first item that is not
                ' blank, so only a blank tail is removed. Example with one line and names A,
                ' empty, empty: index 2 and then index 1 are removed, and the loop stops at A.
                L_q = m_Joken.Hyoji_1.Count - 1
                Do
                    ' In one-line layout only the first heading decides; the first removal also
                    ' clears the whole second heading list, which is not used in that layout.
                    If m_Joken.LineCount = 1 Then
                        If m_Joken.Hyoji_1(L_q).JpnNm <> "" Then
                            Exit Do
                        End If
                        m_Joken.Hyoji_1.RemoveAt(L_q)
                        m_Joken.Hyoji_2.Clear()
                    Else
                        ' In two-line layout an item pair is dropped only when both headings are
                        ' blank at the same index, so Hyoji_2 must have at least as many entries
                        ' as Hyoji_1 when this runs.
                        If Not (m_Joken.Hyoji_1(L_q).JpnNm = "" And m_Joken.Hyoji_2(L_q).JpnNm = "") Then
                            Exit Do
                        End If
                        m_Joken.Hyoji_1.RemoveAt(L_q)
                        m_Joken.Hyoji_2.RemoveAt(L_q)
                    End If
                    L_q -= 1
                    ' Leaves the loop after index 0 has been handled, so a list where every item
                    ' is blank ends up empty.
                    If L_q < 0 Then
                        Exit Do
                    End If
                Loop
            End If

            '----- テンポラリテーブル作成 -----

            '未消込額を計算するための金額集約のテンポラリテーブル①作成
            If m_Joken.NeedKesiSyukei = True Then
                ' Runs before the main SELECT, whose column list reads KESI.MIKESI_KIN when
                ' NeedKesiSyukei is True; PO_ErrMsg is passed through so that call can report its
                ' own message.
                If MakeWkTbl_Kesi(PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            '----- メイン取得SQL -----

            'ソート定義を決定する
            SetSortDef(L_sortDefList)

            '取得カラムの設定
            '--------------------------
            L_colList.Add("B.SUR")                              '売上数量
            ' The three amount columns KIN, KIHON_KIN and HOSYO_KIN are chosen together so that
            ' they always follow the same tax rule. With tax included and line calculation, each
            ' is tax-excluded amount plus line tax; otherwise, when H.TAX_PROC_FL is DenUti, the
            ' stored amount is used, else tax-excluded amount plus the bulk-calculated tax.
            If m_Joken.ZeiKomi = True Then                      '金額
                If m_Joken.ZeiSyutuHou = genmZeiSansyutu.Gyou Then
                    L_colList.Add(" (B.ZEIOFF + B.ZEI) AS KIN") '行計算の場合、金額:B.ZEIOFF(税抜金額)+B.ZEI（消費税額）
                    L_colList.Add("CASE H.TAX_PROC_FL WHEN " & genmTaxProcFl.DenUti & " THEN B.KIHON_KIN ELSE (B.KIHON_ZEIOFF+B.KIHON_ZEI) END AS KIHON_KIN")
                    L_colList.Add("CASE H.TAX_PROC_FL WHEN " & genmTaxProcFl.DenUti & " THEN B.HOSYO_KIN ELSE (B.HOSYO_ZEIOFF+B.HOSYO_ZEI) END AS HOSYO_KIN")
                Else
                    '内税の場合、金額:B.KIN(税込金額)、内税税抜金額+一括税計算税額で消費税額を加える
                    L_colList.Add("CASE H.TAX_PROC_FL WHEN " & genmTaxProcFl.DenUti & " THEN B.KIN ELSE (B.ZEIOFF+B.IKKATUZEI) END AS KIN")
                    L_colList.Add("CASE H.TAX_PROC_FL WHEN " & genmTaxProcFl.DenUti & " THEN B.KIHON_KIN ELSE (B.KIHON_ZEIOFF+B.KIHON_IKKATUZEI) END AS KIHON_KIN")
                    L_colList.Add("CASE H.TAX_PROC_FL WHEN " & genmTaxProcFl.DenUti & " THEN B.HOSYO_KIN ELSE (B.HOSYO_ZEIOFF+B.HOSYO_IKKATUZEI) END AS HOSYO_KIN")
                End If
            Else
                ' With tax excluded, all three amounts are taken from their tax-excluded columns,
                ' with no use of H.TAX_PROC_FL.
                L_colList.Add(" (B.ZEIOFF) AS KIN")         '金額:B.ZEIOFF(税抜金額)
                L_colList.Add(" (B.KIHON_ZEIOFF) AS KIHON_KIN")         '金額:B.KIHON_ZEIOFF(税抜金額)
                L_colList.Add(" (B.HOSYO_ZEIOFF) AS HOSYO_KIN")         '金額:B.HOSYO_ZEIOFF(税抜金額)
            End If
            '--------------------------
            L_colList.Add("B.GEN_ZEIOFF")           '原価NET
            L_colList.Add("B.KIHON_GEN_ZEIOFF")           '原価NET
            L_colList.Add("B.HOSYO_GEN_ZEIOFF")           '原価NET
            ' Gross profit is always computed from tax-excluded sales minus tax-excluded cost over
            ' the three amount groups, whatever ZeiKomi says. Example: 1000-600, 200-100 and 50-20
            ' give 400+100+30 = 530.
            L_colList.Add("(B.ZEIOFF - B.GEN_ZEIOFF)+(B.KIHON_ZEIOFF - B.KIHON_GEN_ZEIOFF)+(B.HOSYO_ZEIOFF - B.HOSYO_GEN_ZEIOFF) AS ARARI")     '粗利金額（計算）
            ' Each bulk tax part counts as 0 when null, so one missing part does not turn the
            ' whole sum into null.
            L_colList.Add("(ISNULL(B.IKKATUZEI, 0)+ISNULL(B.HOSYO_IKKATUZEI, 0)+ISNULL(B.KIHON_IKKATUZEI, 0)) AS IKKATUZEI")     '消費税額
            '--------------------------
            If m_Joken.NeedKesiSyukei = True Then
                ' The alias KESI must be joined by MakeJoinTblSQL in this same case; a row with no
                ' match there reads as 0 uncleared.
                L_colList.Add("IsNull(KESI.MIKESI_KIN, 0) AS MIKESI_KIN")
            End If
            ' Rows with no match in HNS get class 7; the 内訳区分 sort in SetSortDef uses the same
            ' default, so grouping and ordering agree.
            L_colList.Add(" ISNULL(HNS.HIN_SYU_UTIWAKE_FL, 7) AS HIN_SYU_UTIWAKE_FL")
            ' An empty placeholder column in the result; SetMeisai_UtiwakeNm is handed the result
            ' table after the query runs.
            L_colList.Add("'' AS HIN_SYU_UTIWAKE_FL_NM")

            '商品種別マスタ
            If m_Joken.NeedJoinM57 = True Then
                ' Added only when the product-type join is needed, and SetMeisai_CarSyuNm is
                ' called under the same condition after the query, so the placeholder name columns
                ' exist whenever that call runs.
                L_colList.Add("ISNULL(TP.CAR_SYU_FL, " & genmCarSyuFl.Ippan & ") AS CAR_SYU_FL")
                L_colList.Add("'' AS CAR_SYU_FL_NM")
                L_colList.Add("ISNULL(TP.CAR_KEI_FL, " & genmCarKeiFl.Kijyunnai & ") AS CAR_KEI_FL")
                L_colList.Add("'' AS CAR_KEI_FL_NM")
            End If
            '--------------------------

            '基準日付
            If m_Joken.NeedOffYmd = True Then
                L_colList.Add("B.OFF_YMD")
                L_colList.Add("B.TUKISU")
                L_colList.Add("B.NISSU")
                L_colList.Add("B.KIKAN_FROM")
                L_colList.Add("B.KIKAN_TO")
            End If
            '--------------------------

            '集計期間（開始・終了）が必要な場合
            If m_Joken.NeedKikanFromTo = True Then
                '重複を避ける
                Dim L_needKikanFrom As Boolean = True
                ' B.KIKAN_FROM and B.KIKAN_TO may already be in the list from the NeedOffYmd
                ' block. L_needKikanFrom stays True while the column is absent, and True means
                ' add it.
                For L_j = 0 To L_colList.Count - 1
                    ' The check is an exact string match, so only the plain text B.KIKAN_FROM
                    ' added by the NeedOffYmd block counts as already present.
                    If L_colList(L_j) = "B.KIKAN_FROM" Then
                        L_needKikanFrom = False
                        Exit For
                    End If
                Next
                If L_needKikanFrom = True Then
                    L_colList.Add("B.KIKAN_FROM")
                End If

                Dim L_needKikanTo As Boolean = True
                For L_j = 0 To L_colList.Count - 1
                    If L_colList(L_j) = "B.KIKAN_TO" Then
                        L_needKikanTo = False
                        Exit For
                    End If
                Next
                If L_needKikanTo = True Then
                    L_colList.Add("B.KIKAN_TO")
                End If
            End If

            'ユーザクラスの見出し１が必要とする項目
            For L_i = 0 To m_Joken.Hyoji_1.Count - 1
                ' Heading items add their own column expressions, trimmed; blanks are skipped and
                ' IndexOf drops exact textual duplicates. Example: H.TOKSK_CD from a heading and
                ' again from a sort key is added once, but H.TOKSK_CD and H.TOKSK_CD AS X would
                ' both be added.
                Dim L_col As String = m_Joken.Hyoji_1(L_i).fieldSQL.Trim
                If L_col <> "" Then
                    If L_colList.IndexOf(L_col) < 0 Then
                        L_colList.Add(L_col)
                    End If
                End If
            Next

            'ユーザクラスの見出し２が必要とする項目
            For L_i = 0 To m_Joken.Hyoji_2.Count - 1
                Dim L_col As String = m_Joken.Hyoji_2(L_i).fieldSQL.Trim
                If L_col <> "" Then
                    If L_colList.IndexOf(L_col) < 0 Then
                        L_colList.Add(L_col)
                    End If
                End If
            Next

            'ソート項目が必要とする項目
            For L_i = 0 To L_sortDefList.Count - 1
                Dim L_col As String

                ' Each sort key adds its code column and then its name column under the same dedup
                ' rule; keys such as 内訳区分 and 車種 have both empty and rely on columns added earlier
                ' in this method.
                L_col = L_sortDefList(L_i).KeyCd_SQL.Trim
                If L_col.Trim <> "" Then
                    If L_colList.IndexOf(L_col) < 0 Then
                        L_colList.Add(L_col)
                    End If
                End If

                L_col = L_sortDefList(L_i).KeyNm_SQL.Trim
                If L_col <> "" Then
                    If L_colList.IndexOf(L_col) < 0 Then
                        L_colList.Add(L_col)
                    End If
                End If

            Next

            '----- SELECT 句 -----
            L_sbSql.AppendLine("SELECT ")
            ' H.DATA_NO is always the first column, which lets every later column be written with
            ' a leading comma without a first-item special case.
            L_sbSql.AppendLine(" H.DATA_NO")
            For L_k = 0 To L_colList.Count - 1
                L_sbSql.AppendLine(" ," & L_colList(L_k))
            Next

            '----- FROM 句 -----
            L_sbSql.AppendLine("FROM ")
            L_sbSql.Append(MakeJoinTblSQL())

            '----- WHERE 句 -----
            L_sbSql.Append("WHERE " & MakeJokenSQL(False, False))
            ' The company condition is appended right after the text from MakeJokenSQL with no
            ' connective of its own, so that text must end in a form this condition can follow.
            ' Single quotes in the company code are doubled so the value stays inside the SQL
            ' literal.
            L_sbSql.AppendLine(" H.KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' ")

            '----- ORDER BY 句 -----
            L_sbSql.Append("ORDER BY ")
            ' Key slots are 1 to 3 while the sort list is zero-based, hence L_i - 1; SetSortDef
            ' always adds three entries, so the index stays in range.
            For L_i = 1 To 3
                If m_Joken.Key(L_i) = "" Then
                    ' An unused slot clears its code and name column names; ColNm_KeyIsDate for
                    ' that slot is left as it was.
                    m_Joken.ColNm_Key(L_i) = ""
                    m_Joken.ColNm_KeyRm(L_i) = ""
                Else
                    If L_i <> 1 Then
                        L_sbSql.Append(", ")
                    End If
                    ' Sort_SQL is the plain expression, without the alias used in the SELECT list,
                    ' so it can be ordered on directly; the result-column names from the same
                    ' entry are stored for later use.
                    L_sbSql.Append(L_sortDefList(L_i - 1).Sort_SQL & " ASC ")
                    m_Joken.ColNm_Key(L_i) = L_sortDefList(L_i - 1).KeyCd_FieldNm.Trim
                    m_Joken.ColNm_KeyRm(L_i) = L_sortDefList(L_i - 1).KeyNm_FieldNm.Trim
                    '月次表示対応
                    m_Joken.ColNm_KeyIsDate(L_i) = L_sortDefList(L_i - 1).isDate
                End If
            Next L_i
            ' DATA_NO and LINE_NO break ties after the chosen keys, so rows with equal keys come
            ' back in a fixed order.
            L_sbSql.AppendLine(", H.DATA_NO ASC, B.LINE_NO ASC ")
            '--------------------------------------------------------

            'SELECT実行
            If gcnnMain.ExecuteAdapter(L_sbSql.ToString, PO_ds, "") < 0 Then
                ' Exits with -255 and a fixed message; PO_ds is then not passed to the
                ' name-setting steps.
                PO_ErrMsg = "売上データの読み込みに失敗しました"
                Exit Try
            End If

            '明細内訳区分の名称を設定
            If SetMeisai_UtiwakeNm(PO_ds.Tables(0), PO_ErrMsg) < 0 Then
                Exit Try
            End If

            '車種名称の設定
            If m_Joken.NeedJoinM57 = True Then
                If SetMeisai_CarSyuNm(PO_ds.Tables(0), PO_ErrMsg) < 0 Then
                    Exit Try
                End If
            End If

            GetData = 0                                         'データ取得成功

        Catch ex As Exception
            ' エラー時処理
            Dim targetFrame As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf &
                        targetFrame.GetMethod().ReflectedType.ToString & vbCrLf &
                        targetFrame.GetMethod().Name       'エラーメッセージ
        End Try
    End Function

    ''' <summary>
    ''' ソート定義を決定する
    ''' </summary>
    ''' <param name="PO_sortDefList">ソート定義リスト</param>
    Public Sub SetSortDef(ByRef PO_sortDefList As List(Of MeisaiSortDef))

        ' Fills three sort definitions, one for each key slot in m_Joken.Key, and appends them to
        ' PO_sortDefList. Each entry holds the SELECT expression for the key code (KeyCd_SQL), an
        ' optional name expression (KeyNm_SQL), the ORDER BY expression without alias (Sort_SQL),
        ' and the result column names GetData stores for the code and the name. A key text that
        ' matches no case still adds an entry in the state Initialize leaves it, so the list
        ' always grows by exactly three and GetData can index it by slot.
        Dim L_i As Integer                                      'ループカウンタ

        'キーと関連項目（コード・名称）を決定する
        '--------------------------
        For L_i = 1 To 3        '取り合えず、3個のキーを使用対象にしています。
            ' Declared with a value inside the loop, so each pass starts again from Nothing before
            ' Initialize, and no field carries over from the previous key.
            Dim L_sortDef As MeisaiSortDef = Nothing

            L_sortDef.Initialize()
            ' Cases are tried top to bottom, so if one of the FK01 classification texts equalled
            ' an earlier literal, the earlier case would win.
            Select Case m_Joken.Key(L_i)
                Case "得意先"   '得意先マスタ テーブル項目名:TOKSK_CD
                    L_sortDef.KeyCd_SQL = "H.TOKSK_CD"
                    L_sortDef.KeyNm_SQL = "ISNULL(TK.TOKSK_RM, ' ') AS TOKSK_RM"
                    L_sortDef.Sort_SQL = "H.TOKSK_CD"
                    L_sortDef.KeyCd_FieldNm = "TOKSK_CD"
                    L_sortDef.KeyNm_FieldNm = "TOKSK_RM"

                Case "現場"
                    ' Customer and site codes are concatenated so that equal site codes under
                    ' different customers stay apart, for example 0001 and 01 give 000101.
                    L_sortDef.KeyCd_SQL = "(H.TOKSK_CD + H.GENBA_CD) AS TOKSK_GENBA_CD"
                    L_sortDef.KeyNm_SQL = "IsNull(GE.GENBA_RM, ' ') AS GENBA_RM"
                    L_sortDef.Sort_SQL = "(H.TOKSK_CD + H.GENBA_CD)"
                    L_sortDef.KeyCd_FieldNm = "TOKSK_GENBA_CD"
                    L_sortDef.KeyNm_FieldNm = "GENBA_RM"

                Case "倉庫"     '倉庫マスタ テーブル項目名:SOUKO_CD
                    L_sortDef.KeyCd_SQL = "B.SOUKO_CD"
                    L_sortDef.KeyNm_SQL = "ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM"
                    L_sortDef.Sort_SQL = "B.SOUKO_CD"
                    L_sortDef.KeyCd_FieldNm = "SOUKO_CD"
                    L_sortDef.KeyNm_FieldNm = "SOUKO_RM"

                Case "商品"     '商品マスタ テーブル項目名:HIN_CD
                    L_sortDef.KeyCd_SQL = "B.HIN_CD"
                    L_sortDef.KeyNm_SQL = "ISNULL(HN.HIN_RM, ' ') AS HIN_RM"
                    L_sortDef.Sort_SQL = "B.HIN_CD"
                    L_sortDef.KeyCd_FieldNm = "HIN_CD"
                    L_sortDef.KeyNm_FieldNm = "HIN_RM"

                Case "管理番号"     'テーブル項目名:KIKAKU
                    L_sortDef.KeyCd_SQL = "B.KIKAKU"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "B.KIKAKU"
                    L_sortDef.KeyCd_FieldNm = "KIKAKU"
                    L_sortDef.KeyNm_FieldNm = "KIKAKU"

                Case "売上日"   '売上ヘッダー テーブル項目名:DEN_YMD
                    L_sortDef.KeyCd_SQL = "H.DEN_YMD"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "H.DEN_YMD"
                    L_sortDef.KeyCd_FieldNm = "DEN_YMD"
                    L_sortDef.KeyNm_FieldNm = "DEN_YMD"
                    '月次表示対応
                    L_sortDef.isDate = True

                Case "売上年月"     '売上ヘッダー テーブル項目名:DEN_YMD
                    ' The code expression has no alias, while the name expression is aliased
                    ' DEN_YM; both field names point to that alias.
                    L_sortDef.KeyCd_SQL = "LEFT(H.DEN_YMD,6)"
                    L_sortDef.KeyNm_SQL = "LEFT(H.DEN_YMD, 6) AS DEN_YM"
                    L_sortDef.Sort_SQL = "LEFT(H.DEN_YMD,6)"
                    L_sortDef.KeyCd_FieldNm = "DEN_YM"
                    L_sortDef.KeyNm_FieldNm = "DEN_YM"
                    '月次表示対応
                    L_sortDef.isDate = True

                Case "請求締日" '売上ヘッダー テーブル項目名:SIME_YMD
                    L_sortDef.KeyCd_SQL = "H.SIME_YMD"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "H.SIME_YMD"
                    L_sortDef.KeyCd_FieldNm = "SIME_YMD"
                    L_sortDef.KeyNm_FieldNm = "SIME_YMD"
                    '月次表示対応
                    L_sortDef.isDate = True

                Case "伝票No"   '売上ヘッダー テーブル項目名:DEN_NO
                    L_sortDef.KeyCd_SQL = "H.DEN_NO"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "H.DEN_NO"
                    L_sortDef.KeyCd_FieldNm = "DEN_NO"
                    L_sortDef.KeyNm_FieldNm = "DEN_NO"

                Case "受注No"   '売上ヘッダー テーブル項目名:JYU_NO
                    L_sortDef.KeyCd_SQL = "H.JYU_NO"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "H.JYU_NO"
                    L_sortDef.KeyCd_FieldNm = "JYU_NO"
                    L_sortDef.KeyNm_FieldNm = "JYU_NO"

                Case "受注行No"
                    L_sortDef.KeyCd_SQL = _
                        "(H.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3)) " & _
                              "AS JYU_LINE_NO"
                    ' The name expression is the order number alone, but both field names point to
                    ' the combined JYU_LINE_NO column.
                    L_sortDef.KeyNm_SQL = "H.JYU_NO"
                    L_sortDef.Sort_SQL = _
                        "(H.JYU_NO + '-' + RIGHT('000' + IsNull(CONVERT(VARCHAR(3), JB.LINE_NO), '') , 3))"
                    L_sortDef.KeyCd_FieldNm = "JYU_LINE_NO"
                    L_sortDef.KeyNm_FieldNm = "JYU_LINE_NO"

                Case "配達日"
                    L_sortDef.KeyCd_SQL = "H.HAIT_YMD"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "H.HAIT_YMD"
                    L_sortDef.KeyCd_FieldNm = "HAIT_YMD"
                    L_sortDef.KeyNm_FieldNm = "HAIT_YMD"
                    '月次表示対応
                    L_sortDef.isDate = True

                Case "期間FROM"
                    L_sortDef.KeyCd_SQL = "B.KIKAN_FROM"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "B.KIKAN_FROM"
                    L_sortDef.KeyCd_FieldNm = "KIKAN_FROM"
                    L_sortDef.KeyNm_FieldNm = "KIKAN_FROM"
                    '月次表示対応
                    L_sortDef.isDate = True

                Case "期間TO"
                    L_sortDef.KeyCd_SQL = "B.KIKAN_TO"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "B.KIKAN_TO"
                    L_sortDef.KeyCd_FieldNm = "KIKAN_TO"
                    L_sortDef.KeyNm_FieldNm = "KIKAN_TO"
                    '月次表示対応
                    L_sortDef.isDate = True

                Case "開始日"
                    '開始日が無い場合は空文字とする
                    L_sortDef.KeyCd_SQL = "IsNull(JH.START_YMD,'') AS START_YMD"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "IsNull(JH.START_YMD,'')"
                    L_sortDef.KeyCd_FieldNm = "START_YMD"
                    L_sortDef.KeyNm_FieldNm = "START_YMD"
                    '月次表示対応
                    L_sortDef.isDate = True

                Case "返却日"
                    L_sortDef.KeyCd_SQL = "H.HENK_YMD"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "H.HENK_YMD"
                    L_sortDef.KeyCd_FieldNm = "HENK_YMD"
                    L_sortDef.KeyNm_FieldNm = "HENK_YMD"
                    '月次表示対応
                    L_sortDef.isDate = True

                Case "種別" 'テーブル項目名:HIN_SYU_CD
                    L_sortDef.KeyCd_SQL = "B.HIN_SYU_CD"
                    L_sortDef.KeyNm_SQL = "ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM"
                    L_sortDef.Sort_SQL = "B.HIN_SYU_CD"
                    L_sortDef.KeyCd_FieldNm = "HIN_SYU_CD"
                    L_sortDef.KeyNm_FieldNm = "HIN_SYU_RM"

                Case "内訳区分"
                    '名称取得のためここでは部分的なSELECTは行わない
                    L_sortDef.KeyCd_SQL = ""
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "ISNULL(HNS.HIN_SYU_UTIWAKE_FL, 7)"
                    L_sortDef.KeyCd_FieldNm = "HIN_SYU_UTIWAKE_FL"
                    L_sortDef.KeyNm_FieldNm = "HIN_SYU_UTIWAKE_FL_NM"

                Case "配達区分"
                    L_sortDef.KeyCd_SQL = "B.HAIT_KBN"
                    L_sortDef.KeyNm_SQL = "IsNull(HaitKB.HAIHEN_NM, '') AS HAIT_KBN_NM"
                    L_sortDef.Sort_SQL = "B.HAIT_KBN"
                    L_sortDef.KeyCd_FieldNm = "HAIT_KBN"
                    L_sortDef.KeyNm_FieldNm = "HAIT_KBN_NM"

                Case "返却区分"
                    ' The selected code turns null into an empty string, while Sort_SQL orders on
                    ' the raw JB.HENK_KBN column.
                    L_sortDef.KeyCd_SQL = "IsNull(JB.HENK_KBN,'') AS HENK_KBN"
                    L_sortDef.KeyNm_SQL = "IsNull(HenkKB.HAIHEN_NM, '') AS HENK_KBN_NM"
                    L_sortDef.Sort_SQL = "JB.HENK_KBN"
                    L_sortDef.KeyCd_FieldNm = "HENK_KBN"
                    L_sortDef.KeyNm_FieldNm = "HENK_KBN_NM"

                Case "商品カナ名"   '商品マスタ テーブル項目名:HIN_KM
                    L_sortDef.KeyCd_SQL = "ISNULL(HN.HIN_KM, ' ') AS HIN_KM"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "HN.HIN_KM"
                    L_sortDef.KeyCd_FieldNm = "HIN_KM"
                    L_sortDef.KeyNm_FieldNm = "HIN_KM"

                ' The key text here comes from the FK01 variables instead of a literal, so which
                ' slot matches depends on their values at run time.
                Case FK01.gstrHIN_BNR1          '商品分類１
                    L_sortDef.KeyCd_SQL = "ISNULL(HNB1.HIN_BNR_CD, ' ') AS HIN_BNR_CD1"
                    L_sortDef.KeyNm_SQL = "ISNULL(HNB1.HIN_BNR_NM, ' ') AS HIN_BNR_NM1"
                    L_sortDef.Sort_SQL = "HNB1.HIN_BNR_CD"
                    L_sortDef.KeyCd_FieldNm = "HIN_BNR_CD1"
                    L_sortDef.KeyNm_FieldNm = "HIN_BNR_NM1"

                Case FK01.gstrHIN_BNR2          '商品分類２
                    L_sortDef.KeyCd_SQL = "ISNULL(HNB2.HIN_BNR_CD, ' ') AS HIN_BNR_CD2"
                    L_sortDef.KeyNm_SQL = "ISNULL(HNB2.HIN_BNR_NM, ' ') AS HIN_BNR_NM2"
                    L_sortDef.Sort_SQL = "HNB2.HIN_BNR_CD"
                    L_sortDef.KeyCd_FieldNm = "HIN_BNR_CD2"
                    L_sortDef.KeyNm_FieldNm = "HIN_BNR_NM2"

                Case FK01.gstrHIN_BNR3          '商品分類３
                    L_sortDef.KeyCd_SQL = "ISNULL(HNB3.HIN_BNR_CD, ' ') AS HIN_BNR_CD3"
                    L_sortDef.KeyNm_SQL = "ISNULL(HNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3"
                    L_sortDef.Sort_SQL = "HNB3.HIN_BNR_CD"
                    L_sortDef.KeyCd_FieldNm = "HIN_BNR_CD3"
                    L_sortDef.KeyNm_FieldNm = "HIN_BNR_NM3"

                Case "商品分類全て"     '商品マスタ
                    ' Joins the three classification codes, and below the three names, with single
                    ' spaces, each null part becoming one space; for example codes A, B and null
                    ' give A, space, B, space, space.
                    L_sortDef.KeyCd_SQL = " ("
                    L_sortDef.KeyCd_SQL &= "ISNULL(HN.HIN_BNR_CD1, ' ') " & " + " & "' ' + "
                    L_sortDef.KeyCd_SQL &= "ISNULL(HN.HIN_BNR_CD2, ' ') " & " + " & "' ' + "
                    L_sortDef.KeyCd_SQL &= "ISNULL(HN.HIN_BNR_CD3, ' ')) AS HIN_BNR_CD_ALL"
                    L_sortDef.KeyNm_SQL = " ("
                    L_sortDef.KeyNm_SQL &= "ISNULL(HNB1.HIN_BNR_NM, ' ') " & " + " & "' ' + "
                    L_sortDef.KeyNm_SQL &= "ISNULL(HNB2.HIN_BNR_NM, ' ') " & " + " & "' ' + "
                    L_sortDef.KeyNm_SQL &= "ISNULL(HNB3.HIN_BNR_NM, ' ')) AS HIN_BNR_NM_ALL"
                    ' Sorts on the alias HIN_BNR_CD_ALL defined in KeyCd_SQL, unlike the other
                    ' cases, which repeat the expression.
                    L_sortDef.Sort_SQL = "HIN_BNR_CD_ALL"
                    L_sortDef.KeyCd_FieldNm = "HIN_BNR_CD_ALL"
                    L_sortDef.KeyNm_FieldNm = "HIN_BNR_NM_ALL"

                Case "担当者"   '売上ヘッダー テーブル項目名:TAN_CD
                    L_sortDef.KeyCd_SQL = "H.TAN_CD"
                    L_sortDef.KeyNm_SQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                    L_sortDef.Sort_SQL = "H.TAN_CD"
                    L_sortDef.KeyCd_FieldNm = "TAN_CD"
                    L_sortDef.KeyNm_FieldNm = "TAN_RM"

                Case "事業所"   '事業所マスタ テーブル項目名:JIGYOU_CD
                    L_sortDef.KeyCd_SQL = "H.JIGYOU_CD"
                    L_sortDef.KeyNm_SQL = "ISNULL(JG.JIGYOU_RM, ' ') AS JIGYOU_RM"
                    L_sortDef.Sort_SQL = "H.JIGYOU_CD"
                    L_sortDef.KeyCd_FieldNm = "JIGYOU_CD"
                    L_sortDef.KeyNm_FieldNm = "JIGYOU_RM"

                Case "入金ｸﾞﾙｰﾌﾟ"   'テーブル項目名:NYUKIN_GRP_KBN
                    L_sortDef.KeyCd_SQL = "TK.NYUKIN_GRP_KBN"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "TK.NYUKIN_GRP_KBN"
                    L_sortDef.KeyCd_FieldNm = "NYUKIN_GRP_KBN"
                    L_sortDef.KeyNm_FieldNm = "NYUKIN_GRP_KBN"

                Case "税区分"   '売上明細 テーブル項目名:KAZEI_CD
                    L_sortDef.KeyCd_SQL = "B.KAZEI_CD"
                    L_sortDef.KeyNm_SQL = "ISNULL(KZ.KAZEI_RM, ' ') AS KAZEI_RM "
                    L_sortDef.Sort_SQL = "B.KAZEI_CD"
                    L_sortDef.KeyCd_FieldNm = "KAZEI_CD"
                    L_sortDef.KeyNm_FieldNm = "KAZEI_RM"

                Case "税率"     '売上明細 テーブル項目名:ZEIRIT
                    L_sortDef.KeyCd_SQL = "B.ZEIRIT"
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "B.ZEIRIT"
                    L_sortDef.KeyCd_FieldNm = "ZEIRIT"
                    L_sortDef.KeyNm_FieldNm = "ZEIRIT"

                Case "仕入先"   '売上明細 テーブル項目名:SIRSK_CD
                    L_sortDef.KeyCd_SQL = "B.SIRSK_CD"
                    L_sortDef.KeyNm_SQL = "ISNULL(SK.SIRSK_RM, ' ') AS SIRSK_RM"
                    L_sortDef.Sort_SQL = "B.SIRSK_CD"
                    L_sortDef.KeyCd_FieldNm = "SIRSK_CD"
                    L_sortDef.KeyNm_FieldNm = "SIRSK_RM"

                Case "車種"
                    ' Relies on CAR_SYU_FL and its name column, which GetData selects only when
                    ' NeedJoinM57 is True; the sort default is the same genmCarSyuFl.Ippan used
                    ' there.
                    L_sortDef.KeyCd_SQL = ""
                    L_sortDef.KeyNm_SQL = ""
                    L_sortDef.Sort_SQL = "ISNULL(TP.CAR_SYU_FL, " & genmCarSyuFl.Ippan & ")"
                    L_sortDef.KeyCd_FieldNm = "CAR_SYU_FL"
                    L_sortDef.KeyNm_FieldNm = "CAR_SYU_FL_NM"

                Case "軽自動車"
                    L_sortDef.KeyCd_SQL = ""
                    L_sortDef.KeyNm_SQL = ""
                    ' Relies on CAR_KEI_FL, which GetData selects only when NeedJoinM57 is True;
                    ' here null sorts as 0.
                    L_sortDef.Sort_SQL = "ISNULL(TP.CAR_KEI_FL, 0)"
                    L_sortDef.KeyCd_FieldNm = "CAR_KEI_FL"
                    L_sortDef.KeyNm_FieldNm = "CAR_KEI_FL_NM"

            End Select

            ' Added even when no case matched, which keeps the list at one entry per slot.
            PO_sortDefList.Add(L_sortDef)

        Next
        '--------------------------

    End Sub
End Module

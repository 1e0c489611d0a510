Option Explicit On

Imports System.Text
Imports ShightResearch
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports MojiReturn.BooleanConverter
Imports MojiReturn.DecimalConverter

Partial Module MDL_LU01_001

#Region "クラス定義"

    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    '抽出条件の構造体
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Structure Joken

        '期間 Fr ～ To
        Public DenYmdFr As String
        Public DenYmdTo As String

        Public KikanFromFr As String
        Public KikanFromTo As String

        Public KikanToFr As String
        Public KikanToTo As String

        Public SimeYmdFr As String
        Public SimeYmdTo As String

        '検索対象列のコード/名称/日付フラグ ※SQLのテーブル名なしの列名
        Public ColNm_Key() As String
        ''' <summary>
        ''' ColNm_Key, ColNm_KeyRm and ColNm_KeyIsDate are parallel arrays. Initialize gives each of
        ''' them four slots (0 to 3), the same size as Key, so one index reaches a key's code
        ''' column, its name column and its date flag together.
        ''' </summary>
        Public ColNm_KeyRm() As String
        Public ColNm_KeyIsDate() As Boolean

        '集計・内訳を行う場合、削除データを含める必要がある
        Public NeedKesiSyukei As Boolean

        '運賃を読む場合、運賃用の商品コードを決める必要がある
        Public NeedJoinD08 As Boolean

        'M57_TANPINとのJOINの必要性
        Public NeedJoinM57 As Boolean

        '検索条件日付＝「0」は、売上日が入る場所を、「8」の時は、請求締日が入る場所を、
        '返却日にした場合は、搬出入の返却日が入る場所を指す

        '請求消込(表示内容)
        Public NeedOffYmd As Boolean

        '日付「FROM ～ TO」の必要性
        Public NeedKikanFromTo As Boolean

        Public JokenNm As String
        ''' <summary>
        ''' Only slots 1 to 3 are filled by the presets and read by GetGokeiData; slot 0 stays blank
        ''' in the code shown here. A blank slot means that key level is unused.
        ''' </summary>
        Public Key() As String
        ''' <summary>
        ''' One flag per key slot. Initialize turns on slots 0 and 1 only, and no preset changes
        ''' them.
        ''' </summary>
        Public GokeiOn() As Boolean

        '書出形式
        Public SyukeiGokei As enmSyukei
        ''' <summary>
        ''' The one-line presets set this to 1. The two-line preset and both total presets keep the
        ''' default of 2 from Initialize.
        ''' </summary>
        Public LineCount As Integer     '印刷に必要な「１行形式」か「２行形式」をあらわす
        ''' <summary>
        ''' GetGokeiData rebuilds the open-amount work table and joins it whenever KesiAll or
        ''' KesiZan is False. With both left True, as Initialize sets them, that work is skipped.
        ''' </summary>
        Public KesiAll As Boolean       '「全表示」を抽出条件に使用したことをあらわす
        Public KesiZan As Boolean       '「残のみ」を抽出条件に使用したことをあらわす
        ''' <summary>
        ''' When this is False, MakeJoinTblSQL adds a ZEIDEN_FL condition to its INNER JOIN on
        ''' C06_DENKU. Lines of every other slip kind then drop out of the totals instead of showing
        ''' empty columns.
        ''' </summary>
        Public ZeiKomi As Boolean       'trueなら「税込み」
        ''' <summary>
        ''' ReadKihon and ReadHosyo are read only by MakeJoinTblSQL_Bd. When they are False it emits
        ''' zero columns instead of joining the Kihon or Hosyo rows, so the KIHON_* and HOSYO_*
        ''' column names stay in the result either way.
        ''' </summary>
        Public ReadKihon As Boolean       '基本料金・運賃を読んだか。False=読んでない
        Public ReadHosyo As Boolean       '補償料を読んだか。False=読んでない
        ''' <summary>
        ''' Initialize and the tax-total preset both set this to genmZeiSansyutu.Denpyo.
        ''' </summary>
        Public ZeiSyutuHou As FKDef.genmZeiSansyutu     '税額計算方法
        Public KeizokuDen As enmKeizokuDenState

        'クロス集計表の出力内容(Key以外)
        Public Hyoji_1 As List(Of CellDef)    '１行目
        ''' <summary>
        ''' AddHyoji places these cells in row 1 (Y = 1), while Hyoji_1 cells go in row 0.
        ''' </summary>
        Public Hyoji_2 As List(Of CellDef)    '２行目

        '各抽出項目は以下３つの状態を持つ
        '   抽出条件はブランク        -----→ Fr=ブランク    To=ブランク        On=off
        '   抽出条件は指定されている  -----→ Fr＝******    To=*******         On=On
        '   以下クラスのstatic変数参照 -----→ m_BukaCd(TanCd,DenkuCd)    使用していない

        '基本(Common)情報
        Public DenNoFr As String
        Public DenNoTo As String
        ''' <summary>
        ''' Both flags default to True, as do the other On/Off pairs below, which leaves that
        ''' condition open.
        ''' </summary>
        Public KeijoOn As Boolean
        Public KeijoOff As Boolean

        Public JigyouCd As String
        Public BukaCd As String
        Public TanCd As String

        '請求情報
        Public TokskCdFr As String
        Public TokskCdTo As String
        Public GenbaNm_Like As String
        Public HaitKbn As String
        Public HenkKbn As String
        Public Gotantou_Like As String
        Public TokskTno_Like As String

        '伝票情報
        Public Kenmei_Like As String
        Public Tekiyou_Like As String   '摘要
        Public Memo_Like As String

        '締区分 de Fr～To        True,Onは無条件指定
        Public SimeType_Tuki As Boolean
        Public SimeType_Tudo As Boolean

        '取引区分
        Public Torihiki As enmJokenTorihiki     '指定なしはEnum No"0"

        '入力者/変更日付 de Fr～To
        Public InpmanCd As String
        Public ChgYmdFr As String
        Public ChgYmdTo As String

        '受注No Fr ～ To、伝区
        Public DenkuCd As String
        Public SoukoCd As String        '倉庫コード
        Public JyuNoFr As String
        Public JyuNoTo As String

        '入力内容
        Public HinCdFr As String
        Public HinCdTo As String
        Public Hinmei_Like As String
        Public HinNm2_Like As String
        Public HinSyuCd As String
        Public SurFr As String
        Public SurTo As String
        Public TankaFr As String
        Public TankaTo As String
        Public KinFr As String
        Public KinTo As String
        Public GenkaFr As String    '原価
        Public GenkaTo As String
        Public SirskCd As String
        Public Bikou_Like As String

        Public Mark As String
        Public TokskKbn1 As String
        Public TokskKbn2 As String
        Public TokskKbn3 As String
        Public TokskKbn4 As String
        Public TokskKbn5 As String
        Public TokskBnrCd As String
        Public TokskSime As String
        Public NyukinGrpKbn As String

        Public TokJigyouCd As String
        Public TokBukaCd As String
        Public TokTanCd As String

        Public HinKbn1 As String
        Public HinKbn2 As String
        Public HinKbn3 As String
        Public HinKbn4 As String
        Public HinKbn5 As String
        Public KizaiFl_Sonota As Boolean
        Public KizaiFl_Car As Boolean

        Public HinBnrCd1 As String  ' 商品分類コード1
        Public HinBnrCd2 As String  ' 商品分類コード2
        Public HinBnrCd3 As String  ' 商品分類コード3

        Public KaiPage As Boolean   '得意先ごとに改頁
        Public DesignSheetNm As String      '出力元のデザインシート名称
        ''' <summary>
        ''' Resets every field to its default and allocates new arrays and lists. A Structure copy
        ''' shares its array and List references, and AddHyoji numbers columns from the list's
        ''' Count, so fresh lists make each preset start again at column 0.
        ''' </summary>
        Sub Initialize()
            DenYmdFr = ""
            DenYmdTo = ""

            KikanFromFr = ""
            KikanFromTo = ""

            KikanToFr = ""
            KikanToTo = ""

            SimeYmdFr = ""
            SimeYmdTo = ""

            ColNm_Key = {"", "", "", ""}
            ColNm_KeyRm = {"", "", "", ""}
            ' ReDim with upper bound 3 gives four False entries, indexed 0 to 3, to match the
            ' four-slot string arrays above.
            ReDim ColNm_KeyIsDate(3)

            NeedKesiSyukei = False
            NeedJoinD08 = False
            NeedJoinM57 = False
            NeedOffYmd = False
            NeedKikanFromTo = False

            JokenNm = ""
            Key = {"", "", "", ""}
            ' The defaults here are what every preset starts from. A preset changes only the
            ' fields it names.
            GokeiOn = {True, True, False, False}
            ' meisai is the detail mode. GetGokeiData and MakeJoinTblSQL branch only on whether
            ' this equals gokei_zei.
            SyukeiGokei = enmSyukei.meisai
            LineCount = 2
            ' With both True, GetGokeiData does not build the WLU01_URI_MIKESI work table.
            KesiAll = True
            KesiZan = True
            ' With ZeiKomi True, MakeJoinTblSQL adds no ZEIDEN_FL filter.
            ZeiKomi = True
            ReadKihon = True
            ReadHosyo = True
            ZeiSyutuHou = genmZeiSansyutu.Denpyo
            KeizokuDen = enmKeizokuDenState.All
            ' These lists need New here. Without it, AddHyoji would fail on Nothing, or would keep
            ' adding to a list left over from an earlier preset.
            Hyoji_1 = New List(Of CellDef)
            Hyoji_2 = New List(Of CellDef)

            DenNoFr = ""
            DenNoTo = ""
            KeijoOn = True
            KeijoOff = True

            JigyouCd = ""
            BukaCd = ""
            TanCd = ""

            TokskCdFr = ""
            TokskCdTo = ""
            GenbaNm_Like = ""
            HaitKbn = ""
            HenkKbn = ""
            Gotantou_Like = ""
            TokskTno_Like = ""

            Kenmei_Like = ""
            Tekiyou_Like = ""
            Memo_Like = ""

            SimeType_Tuki = True
            SimeType_Tudo = True

            Torihiki = enmJokenTorihiki.All

            InpmanCd = ""
            ChgYmdFr = ""
            ChgYmdTo = ""

            DenkuCd = ""
            SoukoCd = ""
            JyuNoFr = ""
            JyuNoTo = ""
            HinCdFr = ""
            HinCdTo = ""
            Hinmei_Like = ""
            HinNm2_Like = ""
            HinSyuCd = ""
            SurFr = ""
            SurTo = ""
            TankaFr = ""
            TankaTo = ""
            KinFr = ""
            KinTo = ""
            GenkaFr = ""
            GenkaTo = ""
            SirskCd = ""
            Bikou_Like = ""

            Mark = ""
            TokskKbn1 = ""
            TokskKbn2 = ""
            TokskKbn3 = ""
            TokskKbn4 = ""
            TokskKbn5 = ""
            TokskBnrCd = ""
            TokskSime = ""
            NyukinGrpKbn = ""

            TokJigyouCd = ""
            TokBukaCd = ""
            TokTanCd = ""

            HinKbn1 = ""
            HinKbn2 = ""
            HinKbn3 = ""
            HinKbn4 = ""
            HinKbn5 = ""
            KizaiFl_Sonota = True
            KizaiFl_Car = True

            HinBnrCd1 = ""
            HinBnrCd2 = ""
            HinBnrCd3 = ""

            KaiPage = False
            DesignSheetNm = ""
        End Sub
        ''' <summary>
        ''' Appends a cell to display row 1 or row 2. Its column is the number of cells already in
        ''' that row, so cells are numbered in call order starting at 0. Any row number other than 2
        ''' goes to Hyoji_1.
        ''' </summary>
        Sub AddHyoji(PI_hyojiNo As Integer, PI_cellDef As CellDef)
            '項目を表示項目に追加する
            If PI_hyojiNo = 2 Then
                ' X is taken before Add, so the first cell in the row gets X = 0. In the two-line
                ' preset, 得意先略名 ends at (0,0), 現場名１ at (0,1), 伝票No at (1,0) and 受注No at (1,1).
                PI_cellDef.pt.X = Hyoji_2.Count '列数として「表示項目の数」をセット
                PI_cellDef.pt.Y = 1
                Hyoji_2.Add(PI_cellDef)
            Else
                PI_cellDef.pt.X = Hyoji_1.Count '列数として「表示項目の数」をセット
                PI_cellDef.pt.Y = 0
                Hyoji_1.Add(PI_cellDef)
            End If
        End Sub
    End Structure

#End Region

    '''''''''''''''''''''''''''''''''''''''''''''''''
    'Function  SetDefaultJoken
    '   内容：  デフォルト条件を登録する
    '   引数：       PI_JokenNm          ：デフォルト条件名称
    '           ByRef PO_ErrMsg  As String：エラーメッセージを返す
    '   戻値：（0:正常 -255:エラー）
    '''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function SetDefaultJoken(ByVal PI_JokenNm As String, ByRef PO_ErrMsg As String) As Integer
        ' The result starts at -255, so the Exit Try in Case Else and any exception both return an
        ' error. Only a recognised preset reaches the line that sets 0.
        SetDefaultJoken = -255
        Try
            PO_ErrMsg = ""
            ' Initialize runs before the name is checked, so even an unknown name leaves m_Joken
            ' at its defaults, not at the previous preset.
            m_Joken.Initialize()
            Select Case PI_JokenNm
                Case "得意先別売上明細表"
                    With m_Joken
                        .JokenNm = "得意先別売上明細表"
                        .DesignSheetNm = "得意先別売上明細表１"
                        .Key(1) = "得意先"
                        .Key(2) = "現場"
                        .Key(3) = "伝票No"
                        .LineCount = 1
                        ' The login office is copied into JigyouCd only in this configuration.
                        ' Otherwise JigyouCd stays blank from Initialize, which leaves the office
                        ' condition open.
                        If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If
                        ' Every cell here goes to row 1. With LineCount 1 they form one line of 15
                        ' columns, numbered 0 to 14 in the order added.
                        .AddHyoji(1, MakeCellDef("得意先略名"))
                        .AddHyoji(1, MakeCellDef("現場名１"))
                        .AddHyoji(1, MakeCellDef("受注No"))
                        .AddHyoji(1, MakeCellDef("伝票No"))
                        .AddHyoji(1, MakeCellDef("売上日"))
                        .AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("品名"))
                        .AddHyoji(1, MakeCellDef("型番・規格"))
                        .AddHyoji(1, MakeCellDef("種別"))
                        .AddHyoji(1, MakeCellDef("数量"))
                        .AddHyoji(1, MakeCellDef("日数"))
                        .AddHyoji(1, MakeCellDef("単価"))
                        .AddHyoji(1, MakeCellDef("金額"))
                        .AddHyoji(1, MakeCellDef("基本料"))
                        .AddHyoji(1, MakeCellDef("補償料"))
                    End With
                Case "商品別売上明細表"
                    With m_Joken
                        .JokenNm = "商品別売上明細表"
                        .DesignSheetNm = "商品別売上明細表１"
                        .Key(1) = "商品"
                        .Key(2) = "伝票No"
                        ' Setting a blank key is the same as the Initialize default. It leaves the
                        ' third key level unused.
                        .Key(3) = ""
                        .LineCount = 1
                        If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If
                        .AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("品名"))
                        .AddHyoji(1, MakeCellDef("型番・規格"))
                        .AddHyoji(1, MakeCellDef("受注No"))
                        .AddHyoji(1, MakeCellDef("伝票No"))
                        .AddHyoji(1, MakeCellDef("売上日"))
                        .AddHyoji(1, MakeCellDef("得意先略名"))
                        .AddHyoji(1, MakeCellDef("現場名１"))
                        .AddHyoji(1, MakeCellDef("種別"))
                        .AddHyoji(1, MakeCellDef("数量"))
                        .AddHyoji(1, MakeCellDef("日数"))
                        .AddHyoji(1, MakeCellDef("単価"))
                        .AddHyoji(1, MakeCellDef("金額"))
                        .AddHyoji(1, MakeCellDef("基本料"))
                        .AddHyoji(1, MakeCellDef("補償料"))
                    End With
                Case "担当者別売上明細表"
                    With m_Joken
                        .JokenNm = "担当者別売上明細表"
                        .DesignSheetNm = "担当者別売上明細表１"
                        .Key(1) = "担当者"
                        .Key(2) = "現場"
                        .Key(3) = ""
                        .LineCount = 1
                        If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If
                        .AddHyoji(1, MakeCellDef("担当者名"))
                        .AddHyoji(1, MakeCellDef("得意先略名"))
                        .AddHyoji(1, MakeCellDef("現場名１"))
                        .AddHyoji(1, MakeCellDef("受注No"))
                        .AddHyoji(1, MakeCellDef("伝票No"))
                        .AddHyoji(1, MakeCellDef("売上日"))
                        .AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                        .AddHyoji(1, MakeCellDef("品名"))
                        .AddHyoji(1, MakeCellDef("型番・規格"))
                        .AddHyoji(1, MakeCellDef("種別"))
                        .AddHyoji(1, MakeCellDef("数量"))
                        .AddHyoji(1, MakeCellDef("日数"))
                        .AddHyoji(1, MakeCellDef("単価"))
                        .AddHyoji(1, MakeCellDef("金額"))
                        .AddHyoji(1, MakeCellDef("基本料"))
                        .AddHyoji(1, MakeCellDef("補償料"))
                    End With
                ' The two-line layout alternates calls to row 1 and row 2. Each row-1 cell
                ' therefore shares its X with the row-2 cell added right after it, and both rows
                ' end with 15 cells, X 0 to 14.
                Case "得意先別売上明細表　(２行形式)"
                    With m_Joken
                        .JokenNm = "得意先別売上明細表　(２行形式)"
                        .DesignSheetNm = "得意先別売上明細表２"
                        .Key(1) = "得意先"
                        .Key(2) = "現場"
                        .Key(3) = "伝票No"
                        .LineCount = 2
                        If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If
                        .AddHyoji(1, MakeCellDef("得意先略名"))
                        .AddHyoji(2, MakeCellDef("現場名１"))
                        .AddHyoji(1, MakeCellDef("伝票No"))
                        .AddHyoji(2, MakeCellDef("受注No"))
                        .AddHyoji(1, MakeCellDef("担当者名"))
                        ' The blank cell holds column 2 of row 2 under 担当者名. Without it, 行No and
                        ' every later row-2 cell would move one column left of its row-1 partner.
                        .AddHyoji(2, MakeCellDef(""))
                        .AddHyoji(1, MakeCellDef("伝区"))
                        .AddHyoji(2, MakeCellDef("行No"))
                        .AddHyoji(1, MakeCellDef("商品ｺｰﾄﾞ"))
                        .AddHyoji(2, MakeCellDef("品名"))
                        .AddHyoji(1, MakeCellDef("売上日"))
                        .AddHyoji(2, MakeCellDef("型番・規格"))
                        .AddHyoji(1, MakeCellDef("期間FROM"))
                        .AddHyoji(2, MakeCellDef("倉庫"))
                        .AddHyoji(1, MakeCellDef("期間TO"))
                        .AddHyoji(2, MakeCellDef("種別"))
                        .AddHyoji(1, MakeCellDef("配達区分"))
                        .AddHyoji(2, MakeCellDef("返却区分"))
                        .AddHyoji(1, MakeCellDef("日数"))
                        .AddHyoji(2, MakeCellDef("数量"))
                        .AddHyoji(1, MakeCellDef("原単価"))
                        .AddHyoji(2, MakeCellDef("単価"))
                        .AddHyoji(1, MakeCellDef("原価"))
                        .AddHyoji(2, MakeCellDef("金額"))
                        .AddHyoji(1, MakeCellDef("基本料原価"))
                        .AddHyoji(2, MakeCellDef("基本料"))
                        .AddHyoji(1, MakeCellDef("補償料原価"))
                        .AddHyoji(2, MakeCellDef("補償料"))
                        .AddHyoji(1, MakeCellDef("仕入先"))
                        .AddHyoji(2, MakeCellDef("備考"))

                    End With
                ' No display cells are added here, so both Hyoji lists stay empty. ZeiKomi False
                ' makes MakeJoinTblSQL keep only lines whose C06_DENKU row passes the ZEIDEN_FL
                ' condition.
                Case "売上合計表"
                    With m_Joken
                        .JokenNm = "売上合計表"
                        .DesignSheetNm = "売上合計表"
                        .Key(1) = "得意先"
                        .Key(2) = ""
                        .Key(3) = ""
                        If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If
                        .SyukeiGokei = enmSyukei.gokei
                        .ZeiKomi = False
                    End With
                ' gokei_zei makes MakeJoinTblSQL join the raw D12 rows through
                ' MakeJoinTblSQL_Bd_Zei. There each line kind is its own row, and the keys group
                ' by tax class and rate.
                Case "売上合計表(消費税集計)"
                    With m_Joken
                        .JokenNm = "売上合計表(消費税集計)"
                        .DesignSheetNm = "売上合計表(消費税集計)"
                        .Key(1) = "税区分"
                        .Key(2) = "税率"
                        .Key(3) = ""
                        If gunyKNSK_INIT_JIGYOU = genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If
                        .SyukeiGokei = enmSyukei.gokei_zei
                        .ZeiKomi = True
                        .ZeiSyutuHou = genmZeiSansyutu.Denpyo
                        ' The totals query in this mode never calls MakeJoinTblSQL_Bd, so these
                        ' two flags matter there only if GetExportData runs with this preset. In
                        ' that case they turn the KIHON_* and HOSYO_* columns into zeros.
                        .ReadHosyo = False
                        .ReadKihon = False
                    End With
                Case Else
                    ' The -255 result is kept. m_Joken has already been reset by Initialize, so
                    ' the caller sees defaults, not the old preset.
                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    Exit Try
            End Select

            SetDefaultJoken = 0
        Catch ex As Exception
            ' Frame 0 of a trace built from a new StackFrame is this method, so the message names
            ' SetDefaultJoken, not the method that threw.
            Dim st As New StackTrace(New StackFrame(True))
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name()
        End Try
    End Function

    Partial Public Structure GoukeiStruct
        '得意先合計コード
        Public Key1Cd As String
        ''' <summary>
        ''' Each key level has a code and a name here. This code only declares the fields, and
        ''' nothing shown here fills them.
        ''' </summary>
        Public Key1Nm As String
        '現場合計コード
        Public Key2Cd As String
        Public Key2Nm As String
        '伝票No合計コードは伝票No自体
        Public Key3Cd As String
        Public Key3Nm As String

        Public Sur As Decimal
        Public NormalKin As Decimal
        Public KihonKin As Decimal
        Public HosyoKin As Decimal
        Public Kin As Decimal
        Public Zeioff As Decimal
        Public GenZeioff As Decimal
        Public Zei As Decimal
    End Structure

    ''' <summary>
    ''' コンボボックスにデータを追加する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo, ByRef PO_Combo2 As Ctl_GcColorCombo, ByRef PO_Combo3 As Ctl_GcColorCombo)
        ' Errors are gathered here and shown in the Finally block. Because Finally runs after both
        ' the normal Exit Sub and the Catch, a message box appears only when an exception set this
        ' text.
        Dim strErrMsg As String = ""
        Try
            Dim p_combo As Ctl_GcColorCombo
            ' All three combos get the same item list. The only difference is the leading blank
            ' entry for combos 2 and 3.
            For ii = 1 To 3
                '画面の数だけ繰り返し
                Select Case ii
                    Case 1
                        p_combo = PO_Combo1
                    Case 2
                        p_combo = PO_Combo2
                    Case Else
                        p_combo = PO_Combo3
                End Select

                With p_combo
                    .Items.Clear()
                    ' Only the second and third keys can be left blank. The first combo has no
                    ' blank item, so after SelectedIndex = 0 it shows 得意先 while the other two show
                    ' blank.
                    If ii <> 1 Then .AddList("", "")
                    .AddList("得意先", "得意先")
                    .AddList("現場", "現場")
                    .AddList("倉庫", "倉庫")
                    .AddList("商品", "商品")
                    .AddList("管理番号", "管理番号")
                    .AddList("売上日", "売上日")
                    .AddList("売上年月", "売上年月")
                    .AddList("請求締日", "請求締日")
                    .AddList("伝票No", "伝票No")
                    .AddList("受注No", "受注No")
                    .AddList("受注行No", "受注行No")
                    .AddList("配達日", "配達日")

                    '個別表
                    .AddList("期間FROM", "期間FROM")
                    .AddList("期間TO", "期間TO")

                    '搬出入
                    .AddList("開始日", "開始日")
                    .AddList("返却日", "返却日")

                    .AddList("種別", "種別")
                    .AddList("内訳区分", "内訳区分")
                    .AddList("配達区分", "配達区分")
                    .AddList("返却区分", "返却区分")
                    .AddList("商品カナ名", "商品カナ名")
                    ' The three product category items take both their value and their display
                    ' text from these global strings, not from fixed literals.
                    .AddList(gstrHIN_BNR1, gstrHIN_BNR1)
                    .AddList(gstrHIN_BNR2, gstrHIN_BNR2)
                    .AddList(gstrHIN_BNR3, gstrHIN_BNR3)
                    .AddList("商品分類全て", "商品分類全て")

                    .AddList("担当者", "担当者")
                    .AddList("事業所", "事業所")
                    .AddList("入金ｸﾞﾙｰﾌﾟ", "入金ｸﾞﾙｰﾌﾟ")

                    .AddList("仕入先", "仕入先")
                    .AddList("税区分", "税区分")
                    .AddList("税率", "税率")

                    ' GetGokeiData compares the keys with these exact strings to decide whether to
                    ' join M57_TANPIN. Renaming either item without changing that check would stop
                    ' the join.
                    .AddList("車種", "車種")
                    .AddList("軽自動車", "軽自動車")

                End With

            Next

            '先頭を選択する
            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0

            Exit Sub
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(True))
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf _
                & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name()
            Exit Sub
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "売上明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' 出力データを取得する
    ''' </summary>
    ''' <param name="PO_ds"></param>
    ''' <param name="PO_ErrMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetExportData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        '''''''''''''''''''''''''''''''''''''''''''''''''
        '   内容：売上明細表のデータを取得する
        '   引数：ByRef PO_ds As DataSet
        '       ：ByRef PO_ErrMsg As String    　：エラーメッセージを返す
        '   戻値：（0:正常 -255:エラー）
        '''''''''''''''''''''''''''''''''''''''''''''''''
        Dim stb As New StringBuilder
        ' Holds the comma-separated SELECT column list built from gusrFK12_ColSelect. The same
        ' text is then searched to decide which optional joins to add.
        Dim str As String

        ' Every Exit Try path keeps this -255. When MakeWkTbl_Kesi fails, its own message is
        ' already in PO_ErrMsg.
        GetExportData = -255 '0以下はエラーにする

        Try
            PO_ErrMsg = ""

            '取得対象列を取得
            str = ""
            ' The columns are joined in array order with ", " between them, for example "A, B, C".
            ' The SqlColNm texts go straight into the SQL.
            For ii = 0 To UBound(gusrFK12_ColSelect)
                If str <> "" Then
                    str = str & ", "
                End If
                str = str & gusrFK12_ColSelect(ii).SqlColNm
            Next

            '消費税計算を行う場合には一時テーブルを作成する
            If str.IndexOf("MIKESI_KIN") >= 0 Then
                ' MakeWkTbl_Kesi first clears this terminal's rows and then refills them, so
                ' repeated exports do not add the same open amounts twice.
                Dim intRc As Integer = MakeWkTbl_Kesi(PO_ErrMsg)
                If intRc < 0 Then
                    Exit Try
                End If
            End If

            ' DISTINCT drops result rows that are identical in every selected column. The data
            ' number and line number come first so that different lines stay apart.
            stb.AppendLine("SELECT DISTINCT ")
            stb.AppendLine(" B.DATA_NO, B.LINE_NO, ")
            stb.AppendLine(str)

            ''''''''''''''''''
            'From句
            ''''''''''''''''''
            stb.AppendLine("FROM ")
            stb.AppendLine("D11_URI_HD AS H ")
            ' The flattened body subquery is used whatever SyukeiGokei is. Each export row is
            ' therefore one Meisai line, with its Kihon and Hosyo amounts beside it as set by
            ' ReadKihon and ReadHosyo.
            stb.Append(MakeJoinTblSQL_Bd())

            stb.AppendLine("LEFT JOIN D06_JYU_HD AS JH ON  JH.JDATA_NO = B.JDATA_NO AND JH.KAISYA_CD = '" & gstrKaiCd & "' ")
            stb.AppendLine("LEFT JOIN D07_JYU_BD AS JB ON  JB.GYO_SYU_FL = " & 0 & _
                "AND  JB.JDATA_NO = B.JDATA_NO AND JB.JMEI_SEQ = B.JMEI_SEQ AND JB.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The joins to TK and DN are INNER JOINs, so lines whose customer or slip kind has no
            ' master row are left out. Unlike MakeJoinTblSQL, no ZEIDEN_FL filter is added here.
            stb.AppendLine("INNER JOIN M32_TOKSK AS TK ON  TK.TOKSK_CD = H.TOKSK_CD AND TK.KAISYA_CD = '" & gstrKaiCd & "' ")
            '一旦、現場はLEFT JOIN
            stb.AppendLine("LEFT JOIN M33_GENBA AS GE ON  GE.TOKSK_CD = H.TOKSK_CD AND GE.GENBA_CD = H.GENBA_CD AND GE.KAISYA_CD = '" & gstrKaiCd & "' ")
            stb.AppendLine("LEFT JOIN M37_HAIHEN AS HaitKB ON  HaitKB.HAIHEN_FL =  " & 0 & " AND  HaitKB.HAIHEN_CD = B.HAIT_KBN AND HaitKB.KAISYA_CD = '" & gstrKaiCd & "' ")
            stb.AppendLine("LEFT JOIN M37_HAIHEN AS HenkKB ON  HenkKB.HAIHEN_FL =  " & 1 & " AND  HenkKB.HAIHEN_CD = JB.HENK_KBN AND HenkKB.KAISYA_CD = '" & gstrKaiCd & "' ")
            stb.AppendLine("INNER JOIN C06_DENKU AS DN ON  DN.DENKU_CD = B.DENKU_CD AND DN.KAISYA_CD = '" & gstrKaiCd & "' ")
            stb.AppendLine("LEFT JOIN M29_TANTO AS TN ON TN.TAN_CD = H.TAN_CD AND TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            stb.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON JG.JIGYOU_CD = H.JIGYOU_CD AND JG.KAISYA_CD = '" & gstrKaiCd & "' ")
            ' The department master is joined only in this export query, not in MakeJoinTblSQL.
            stb.AppendLine("LEFT JOIN M28_BUKA AS BK ON BK.BUKA_CD = H.BUKA_CD AND BK.KAISYA_CD = '" & gstrKaiCd & "' ")
            stb.AppendLine("LEFT JOIN M62_HIN_SYU AS HNS ON  HNS.HIN_SYU_CD = B.HIN_SYU_CD AND HNS.KAISYA_CD = '" & gstrKaiCd & "' ")
            stb.AppendLine("LEFT JOIN M50_SOUKO AS SO ON  SO.SOUKO_CD = B.SOUKO_CD AND SO.KAISYA_CD = '" & gstrKaiCd & "' ")

            '仕入先
            stb.AppendLine("LEFT JOIN M42_SIRSK AS SK ON  SK.SIRSK_CD = B.SIRSK_CD AND SK.KAISYA_CD = '" & gstrKaiCd & "' ")

            stb.AppendLine("LEFT JOIN M52_HIN AS HN ON  HN.HIN_CD = B.HIN_CD AND HN.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' 商品分類
            stb.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON  HNB1.HIN_BNR_KBN = '1' AND  HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND HNB1.KAISYA_CD = '" & gstrKaiCd & "' ")
            stb.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON  HNB2.HIN_BNR_KBN = '2' AND  HNB2.HIN_BNR_CD1 = HN.HIN_BNR_CD1 AND  HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND HNB2.KAISYA_CD = '" & gstrKaiCd & "' ")
            stb.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON  HNB3.HIN_BNR_KBN = '3' AND  HNB3.HIN_BNR_CD1 = HN.HIN_BNR_CD1 AND  HNB3.HIN_BNR_CD2 = HN.HIN_BNR_CD2 AND  HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND HNB3.KAISYA_CD = '" & gstrKaiCd & "' ")

            '4.0 得意先分類
            stb.AppendLine("LEFT JOIN M31_TOKSK_BNR AS TKB ON  TKB.TOKSK_BNR_CD = TK.TOKSK_BNR_CD AND TKB.KAISYA_CD = '" & gstrKaiCd & "' ")
            '4.0 得意先担当者
            stb.AppendLine("LEFT JOIN M29_TANTO AS TokTN ON  TokTN.TAN_CD = TK.EIG_TNT_CD AND TokTN.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' This join is always added, whether or not any selected column uses SH.
            stb.AppendLine("LEFT JOIN D31_SIR_HD AS SH ON  SH.DATA_NO = B.SIR_DATA_NO AND SH.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' 項目にODOMETER_START,ODOMETER_END,MILEAGEが含まれる場合に追加
            If str.IndexOf("ODOMETER_START") >= 0 OrElse
               str.IndexOf("ODOMETER_END") >= 0 OrElse
               str.IndexOf("MILEAGE") >= 0 Then
                ' This is a LEFT JOIN, unlike the INNER JOIN in MakeJoinTblSQL, so lines without a
                ' shipment record stay in the export with empty D08 columns.
                stb.AppendLine("LEFT JOIN D08_JYU_SYUKKA AS D08 ON  D08.SYUKKA_DATA_NO = B.SYUKKA_DATA_NO AND D08.KAISYA_CD = '" & gstrKaiCd & "' ")
            End If

            ' 項目にCAR_SYU_FL_NM,CAR_KEI_FL_NMが含まれる場合に追加
            If str.IndexOf("CAR_SYU_FL_NM") >= 0 OrElse
               str.IndexOf("CAR_KEI_FL_NM") >= 0 Then
                ' The match is a plain substring search, so any selected column text containing
                ' these names adds the join.
                stb.AppendLine("LEFT JOIN M57_TANPIN AS TP ON  TP.HIN_CD = B.HIN_CD AND TP.KANRI_NO = B.KIKAKU AND TP.KAISYA_CD = '" & gstrKaiCd & "' ")
            End If

            '消費税計算を行う場合には一時テーブルとJOIN
            ' 項目にMIKESI_KINが含まれる場合に追加
            If str.IndexOf("MIKESI_KIN") >= 0 Then
                ' TANID limits the join to rows this terminal wrote in MakeWkTbl_Kesi. A line with
                ' no work row gets NULL for its open amount.
                stb.AppendLine("LEFT JOIN WLU01_URI_MIKESI AS KESI ON " & _
                                    " KESI.DATA_NO = B.DATA_NO AND KESI.MEI_SEQ = B.MEI_SEQ AND " & _
                                    " KESI.TANID = '" & gstrTanmatu & "' AND KESI.KAISYA_CD = '" & gstrKaiCd & "' ")
            End If
            ''''''''''''''''''
            'Where句
            ''''''''''''''''''
            stb.AppendLine("WHERE " & MakeJokenSQL(False, False))
            ' The company check ends the WHERE clause, so MakeJokenSQL must return either nothing
            ' or conditions that end in a connector.
            stb.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            ''''''''''''''''''
            'Order By句
            ''''''''''''''''''
            stb.AppendLine("ORDER BY ")
            ' Each non-blank sort column is written with its direction and a trailing comma.
            ' B.DATA_NO ASC always follows, which keeps the last comma valid.
            For ii = 0 To 2
                If gintFK12_SortCol(ii) <> "" Then
                    stb.AppendLine(gintFK12_SortCol(ii) & " " & gstrFK12_SortType(ii) & ", ")
                End If
            Next
            stb.AppendLine(" B.DATA_NO ASC ")

            ' B.LINE_NO is added at the end only when no sort column already names it after
            ' trimming. For example, with sort column 0 set to B.LINE_NO and DESC, the clause ends
            ' "B.LINE_NO DESC, B.DATA_NO ASC", and LINE_NO is not listed twice.
            If Trim(gintFK12_SortCol(0)) <> "B.LINE_NO" And Trim(gintFK12_SortCol(1)) <> "B.LINE_NO" And
                Trim(gintFK12_SortCol(2)) <> "B.LINE_NO" Then
                stb.AppendLine(" , B.LINE_NO ASC")
            End If

            ' The whole statement runs at once. Any negative result from ExecuteAdapter is
            ' reported with one fixed message.
            If gcnnMain.ExecuteAdapter(stb.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "売上データの読み込みに失敗しました"

                Exit Try
            End If

            ' 0 is returned only after the query has filled PO_ds. An empty result still counts as
            ' success.
            GetExportData = 0
        Catch ex As Exception
            Dim st As New StackTrace(New StackFrame(True))
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
                & sf.GetMethod().ReflectedType.ToString & vbCrLf & sf.GetMethod.Name()
        End Try
    End Function


End Module

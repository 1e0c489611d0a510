' Sets up the product master grid spdMaster and decides which of its cells a user may edit.
' SetSpdDefine sets selection and key behaviour, registers the named cell styles, and lays out 137
' columns with labels, widths and visibility. The debit columns 61–68 are shown or hidden
' depending on the global option and accounting-software settings. It also stores the column
' indexes that SetSpdCellLock reads through m_delCol, m_cdCol and m_trkCol, and splits all but
' seven columns into visible and hidden lists of typItiranItem. SetSpdCellLock uses those indexes
' and the m_kengen flags to set, for a range of rows, whether the delete box and the data cells
' can be edited. Both return 0 on success and -255 on failure; SetSpdDefine shows its own message
' box, while SetSpdCellLock hands the text back through PO_ErrMsg.
Option Strict On
Option Explicit On
Option Infer Off

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports VBReport.Viewer
Imports VBReport.Document

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

    '------------------------------------------------------------------------
    '   定数の定義
    '------------------------------------------------------------------------

    '------------------------------------------------------------------------
    '   変数の定義
    '------------------------------------------------------------------------

    ' 配置ﾋﾞｭｰ表示用定義

    '------------------------------------------------------------------------
    '　Spread汎用関数
    '------------------------------------------------------------------------

    ''' <summary>
    ''' スプレッド構造定義
    ''' </summary>
    ''' <returns>ret=0:正常終了、ret=-255:異常終了</returns>
    Private Function SetSpdDefine() As Integer

        '------------------------------------------------------------------------
        '   変数定義
        '------------------------------------------------------------------------
        Dim RtnSts As Integer                           ' 関数戻り値 
        ' Holds each SpdComm result; any nonzero value abandons the setup through GoTo EndSub.
        Dim Sts As Integer                              ' 呼出し結果
        Dim ErrMsg As String                            ' エラーメッセージ

        '------------------------------------------------------------------------
        '   初期処理
        '------------------------------------------------------------------------
        ErrMsg = ""
        ' Starts as the failure code and is never changed; only the Return 0 at the end of the Try
        ' reports success, so every GoTo EndSub or exception path returns -255.
        RtnSts = -255

        ' The EndSub label sits inside this Try, so a GoTo from a failed style call skips Return 0
        ' but still passes through Finally, where whatever ErrMsg the SpdComm helper filled in is
        ' shown.
        Try
            '------------------------------------------------------------------------
            '   処理
            '------------------------------------------------------------------------
            ' 20240629 STARTED 税率改正対応(軽減税率制度) -------------------------------->>>>>

            '-------------------------------------------------------------------------------
            '   スプレッドの設定
            '-------------------------------------------------------------------------------
            ' スプレッド変更 20110714 >>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>>
            Me.spdMaster.TabStripPolicy = TabStripPolicy.Always
            SpdComm.SetFocusIndicator(Me.spdMaster)                 ' フォーカスインジケータ表示(黒枠)
            SpdComm.ChangeInputmap(Me.spdMaster)                    ' エンターキーで右へ移動しない（下のセルには移動する）
            Me.spdMaster.SelectionBlockOptions = SelectionBlockOptions.None '追加範囲選択のみ
            ' R1C1 makes cell references on this sheet use row and column numbers instead of
            ' lettered columns.
            Me.spdMaster.ActiveSheet.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1
            ' Single policy with Cell unit lets the user select one cell at a time, which matches
            ' the block selection turned off just above.
            With Me.spdMaster.ActiveSheet.Models.Selection
                .SelectionPolicy = FarPoint.Win.Spread.Model.SelectionPolicy.Single
                .SelectionUnit = FarPoint.Win.Spread.Model.SelectionUnit.Cell
            End With
            ' Normal mode lets cells be edited in place instead of acting as read-only or
            ' whole-row selection.
            Me.spdMaster.ActiveSheet.OperationMode = OperationMode.Normal
            ' スプレッド変更 20110714 <<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<<

            Me.spdMaster.ActiveSheet.FrozenColumnCount = 7
            '-------------------------------------------------------------------------------
            '   名前付スタイルの作成
            '-------------------------------------------------------------------------------
            ' 名前付き ｽﾀｲﾙ"削除ﾁｪｯｸボックス" 作成
            Sts = SpdComm.AddNamedStyle_CheckBox(Me.spdMaster, C_STYLENAME_DELCHK, ErrMsg, False, CellHorizontalAlignment.Center, CellVerticalAlignment.Center)
            ' A nonzero status stops the setup before any column is laid out; ErrMsg as set by the
            ' helper is what Finally displays.
            If Sts <> 0 Then GoTo EndSub

            ' 名前付き ｽﾀｲﾙ"文字列" 作成
            Sts = SpdComm.AddNamedStyle_Text(Me.spdMaster, C_STYLENAME_TEXT, ErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "")
            If Sts <> 0 Then GoTo EndSub
            '汎用ｽﾀｲﾙ作成
            Sts = SpdComm.AddNamedStyle_Text(Me.spdMaster, C_STYLENAME_TEXT_RIGHT, ErrMsg, 255, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, "")
            If Sts <> 0 Then GoTo EndSub

            ' 名前付き ｽﾀｲﾙ"文字列" 作成
            Sts = SpdComm.AddNamedStyle_Text(Me.spdMaster, C_STYLENAME_TEXT_MULTILINE, ErrMsg, 255, True, CellHorizontalAlignment.Left, CellVerticalAlignment.Center, "")
            If Sts <> 0 Then GoTo EndSub
            ' Find returns the style registered on the previous call. The cast relies on
            ' AddNamedStyle_Text having given it a TextCellType; if it did not, the cast throws
            ' and the Catch reports it. Top alignment keeps wrapped lines starting at the top of
            ' the cell.
            With Me.spdMaster.NamedStyles.Find(C_STYLENAME_TEXT_MULTILINE)
                .VerticalAlignment = CellVerticalAlignment.Top
                CType(.CellType, FarPoint.Win.Spread.CellType.TextCellType).Multiline = True
            End With

            ' 名前付き ｽﾀｲﾙ"年月日" 作成
            Sts = SpdComm.AddNamedStyle_DateTime(Me.spdMaster, C_STYLENAME_YMD, ErrMsg, DateTimeFormat.LongDate, True, CellHorizontalAlignment.Center, CellVerticalAlignment.Center)
            If Sts <> 0 Then GoTo EndSub

            ' 名前付き ｽﾀｲﾙ"整数" 作成（0パディングあり）
            Sts = SpdComm.AddNamedStyle_Currency(Me.spdMaster, C_STYLENAME_INTEGER, 0, 0D, 999999999, True, ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes)
            ' Integer style passes 0 as the third argument, where the quantity, weight and price
            ' styles pass a global, and allows values from 0 to 999999999.
            If Sts <> 0 Then GoTo EndSub

            ' 名前付き ｽﾀｲﾙ"入数" 作成
            Sts = SpdComm.AddNamedStyle_Currency(Me.spdMaster, C_STYLENAME_IRISUR, 0, 0D, 999999, True, ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes)
            ' Same arguments as the integer style except the upper bound of 999999, so entries
            ' above six digits fall outside this style's range.
            If Sts <> 0 Then GoTo EndSub

            ' 名前付き ｽﾀｲﾙ"数量" 作成
            Sts = SpdComm.AddNamedStyle_Currency(Me.spdMaster, C_STYLENAME_SUR, gKetaSUR_SYOSU_DISP, 0D, 9999999, True, ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes)
            ' Quantity, weight and price take their third argument from gKetaSUR_SYOSU_DISP,
            ' gKetaJUR_SYOSU_DISP and gKetaTANKA_SYOSU_DISP, so that setting follows the globals
            ' instead of being fixed at 0.
            If Sts <> 0 Then GoTo EndSub

            ' 名前付き ｽﾀｲﾙ"重量" 作成
            Sts = SpdComm.AddNamedStyle_Currency(Me.spdMaster, C_STYLENAME_JUR, gKetaJUR_SYOSU_DISP, 0D, 9999999, True, ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes)
            If Sts <> 0 Then GoTo EndSub

            ' 名前付き ｽﾀｲﾙ"単価" 作成
            Sts = SpdComm.AddNamedStyle_Currency(Me.spdMaster, C_STYLENAME_TANKA, gKetaTANKA_SYOSU_DISP, 0D, 999999999, True, ErrMsg, True, True, True, CellHorizontalAlignment.Right, CellVerticalAlignment.Center, LeadingZero.Yes)
            If Sts <> 0 Then GoTo EndSub

            '-------------------------------------------------------------------------------
            '   スプレッドフィールドの設定
            '-------------------------------------------------------------------------------
            With Me.spdMaster.ActiveSheet
                ' 137 columns gives indexes 0 to 136, and every index used below must stay inside
                ' that count. RowCount 0 leaves the sheet empty until rows are added.
                .ColumnCount = 137      '列数
                .RowCount = 0           '行数

                ' Column 0 is m_chgCol. Column 1 is hidden as well, while column 2, m_delCol,
                ' stays visible with no label set here.
                .Columns(0).Visible = False                     'グリッドカラム⇒変更

                .Columns(1).Visible = False

                ' Column 3 is m_cdCol; SetSpdCellLock locks it once a row has a tracking value.
                .Columns(3).Label = "ｺｰﾄﾞ"                     'グリッドカラム⇒コード
                .Columns(3).Width = 110

                ' Column 6 is m_nmCol and the last of the seven frozen columns (0–6), so code and
                ' name stay in view while the user scrolls right.
                .Columns(6).Label = "品名"                     'グリッドカラム⇒名称
                .Columns(6).Width = 300

                .Columns(7).Label = "カナ"                     'グリッドカラム⇒カナ
                .Columns(7).Width = 300

                .Columns(8).Label = "略名"                     'グリッドカラム⇒略名
                .Columns(8).Width = 150

                .Columns(9).Visible = False                    'グリッドカラム⇒商品情報大分類

                .Columns(10).Label = "商品種別"                 'グリッドカラム⇒商品情報種別
                .Columns(10).Width = 90

                ' This heading is written to the header cell instead of Label and spans columns 4
                ' and 5, so one title covers the category code and its name column.
                .ColumnHeader.Cells(0, 4).Text = gstrHIN_BNR1
                .ColumnHeader.Cells(0, 4).ColumnSpan = 2
                .Columns(4).Width = 50                         '' スプレッドカラム⇒品分１

                .Columns(5).Label = gstrHIN_BNR1 & "名称"             '' スプレッドカラム⇒品分１名称
                .Columns(5).Width = 120

                ' Same two-column header span for the second category (18–19) and, below, the
                ' third (20–21); their labels are then set per column.
                .ColumnHeader.Cells(0, 18).ColumnSpan = 2

                .Columns(18).Label = gstrHIN_BNR2                         '' スプレッドカラム⇒品分２
                .Columns(18).Width = 50

                .Columns(19).Label = gstrHIN_BNR2 & "名称"             '' スプレッドカラム⇒品分２名称
                .Columns(19).Width = 120

                .ColumnHeader.Cells(0, 20).ColumnSpan = 2

                .Columns(20).Label = gstrHIN_BNR3                         '' スプレッドカラム⇒品分３
                .Columns(20).Width = 50

                .Columns(21).Label = gstrHIN_BNR3 & "名称"             '' スプレッドカラム⇒品分３名称
                .Columns(21).Width = 100

                .Columns(11).Label = "単位"
                .Columns(11).Width = 60

                .Columns(22).Label = "単位重量"                    '' スプレッドカラム⇒単位重量
                .Columns(22).Width = 90

                .Columns(23).Label = "画像パス"                    '' スプレッドカラム⇒画像パス
                .Columns(23).Width = 150

                .Columns(24).Label = "コメント"                    '' スプレッドカラム⇒コメント
                .Columns(24).Width = 170

                .Columns(16).Visible = False                   '' スプレッドカラム⇒単品管理区分

                .Columns(17).Label = "単品管理"                   '' スプレッドカラム⇒単品管理区分
                .Columns(17).Width = 80

                .Columns(12).Visible = False

                .Columns(13).Label = "機材タイプ"
                .Columns(13).Width = 120

                .Columns(25).Visible = False

                .Columns(26).Label = "貸渡書/" & vbCrLf & "納品書印刷"
                .Columns(26).Width = 80

                .Columns(27).Visible = False

                .Columns(28).Label = "出荷指示書" & vbCrLf & "印刷"
                .Columns(28).Width = 80

                ' Columns 31 to 35 share one header spanning five narrow columns of width 25. Only
                ' column 31 gets a label, and the list loop below keeps 31 but skips 32 to 35.
                .ColumnHeader.Cells(0, 31).ColumnSpan = 5

                .Columns(31).Label = "商品区分1～5"
                .Columns(31).Width = 25

                .Columns(32).Width = 25

                .Columns(33).Width = 25

                .Columns(34).Width = 25

                .Columns(35).Width = 25

                .Columns(29).Visible = False

                .Columns(30).Label = "事業所"
                .Columns(30).Width = 100

                .Columns(14).Visible = False   ' ACGスプレッドの列データ定義を削除項目にする（難題が残っている為）

                .Columns(15).Label = "在庫管理要否"              '' スプレッドカラム⇒在庫管理要否　
                .Columns(15).Width = 95

                .Columns(36).Visible = False         ''ソースから非表示

                .Columns(37).Label = "金額端数区分"              '' スプレッドカラム⇒金額端数区分
                .Columns(37).Width = 95

                .Columns(38).Visible = False

                .Columns(39).Label = "掛率使用要否"              '' スプレッドカラム⇒レンタル掛率区分
                .Columns(39).Width = 95

                .Columns(40).Visible = False

                .Columns(41).Label = "販売原価計算法"              '' スプレッドカラム⇒販売原価計算法
                .Columns(41).Width = 130

                .Columns(42).Visible = False

                .Columns(43).Label = "棚卸評価法"                 '' スプレッドカラム⇒棚卸評価法
                .Columns(43).Width = 130

                .Columns(44).Visible = False   'グリッドカラム⇒課税区分売上ＩＤ
                ' The IDs in 44, 46 and 48 are hidden, while the name columns 45, 47 and 49 are
                ' shown with two-line labels.
                .Columns(46).Visible = False   'グリッドカラム⇒課税区分仕入ＩＤ
                .Columns(48).Visible = False   'グリッドカラム⇒課税区分補償料売上ＩＤ

                .Columns(45).Width = 90   'グリッドカラム⇒課税区分売上NM
                .Columns(47).Width = 90   'グリッドカラム⇒課税区分仕入NM
                .Columns(49).Width = 90   'グリッドカラム⇒課税区分補償料NM

                .Columns(45).Label = "課税区分" & vbCrLf & "(売上)"     'グリッドカラム⇒課税区分※品名マスター
                .Columns(47).Label = "課税区分" & vbCrLf & "(仕入)"     'グリッドカラム⇒課税区分※品名マスター

                .Columns(49).Label = "課税区分" & vbCrLf & "(補償料売上)"     'グリッドカラム⇒課税区分※品名マスター

                .Columns(50).Visible = False         ' スプレッドカラム⇒補償料タイプ

                .Columns(51).Label = "補償料ﾀｲﾌﾟ"         ' スプレッドカラム⇒補償料タイプ
                .Columns(51).Width = 80

                .Columns(52).Label = "補償料率"            ' スプレッドカラム⇒補償料率
                .Columns(52).Width = 60

                .Columns(53).Label = "保証日数"            ' スプレッドカラム⇒保証日数
                .Columns(53).Width = 60

                .Columns(108).Label = "標準入数"           ' スプレッドカラム⇒標準入数
                .Columns(108).Width = 90

                .Columns(109).Label = "ﾘｰﾄﾞﾀｲﾑ"
                .Columns(109).Width = 70

                .Columns(54).Label = "備考"
                .Columns(54).Width = 290

                .Columns(55).Label = "備考2"
                .Columns(55).Width = 290

                .Columns(56).Label = "備考3"
                .Columns(56).Width = 290

                .ColumnHeader.Cells(0, 57).ColumnSpan = 2

                .Columns(57).Label = "得意先"
                .Columns(57).Width = 125

                .Columns(58).Label = "得意先略名"
                .Columns(58).Width = 160

                .ColumnHeader.Cells(0, 59).ColumnSpan = 2

                .Columns(59).Label = "仕入先"
                .Columns(59).Width = 125

                .Columns(60).Label = "仕入先略名"
                .Columns(60).Width = 160

                .Columns(61).Label = "諸経費区分"                 'グリッドカラム⇒諸経費区分
                .Columns(61).Width = 50

                .Columns(62).Label = "借方科目"                   'グリッドカラム⇒借方科目
                .Columns(62).Width = 60
                .Columns(63).Label = "借方科目"                   'グリッドカラム⇒借方科目
                .Columns(63).Width = 60
                .Columns(64).Label = "借方科目"                   'グリッドカラム⇒借方科目名称
                .Columns(64).Width = 160

                .Columns(65).Label = "借方補助使用"                'グリッドカラム⇒借方補助使用
                .Columns(65).Width = 60
                .Columns(66).Label = "借方補助"                    'グリッドカラム⇒借方補助
                .Columns(66).Width = 60
                .Columns(67).Label = "借方補助"                    'グリッドカラム⇒借方補助
                .Columns(67).Width = 60
                .Columns(68).Label = "借方補助"                    'グリッドカラム⇒借方補助名称
                .Columns(68).Width = 160

                ' 20240629 ENDED 税率改正対応(軽減税率制度) --------------------------------<<<<<


                ' 20240517 STRATED 電子帳簿保存法・インボイス制度対応 ---------------------->>>>>>
                If gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then   '未払オプションがある場合
                    ' Column 61 is shown, and each of the three listed software values then hides
                    ' four of 62–68. The first case hides 63, 64, 67 and 68, leaving 62 and 66.
                    ' The second hides 62, 64, 66 and 68, leaving 63 and 67. The third hides 62,
                    ' 63, 66 and 67, leaving 64 and 68. Column 65 stays visible in all three.
                    Select Case gunyKAIKEI_SOFT
                        Case FKDef.genmKaikeiSoft.Yayoi, FKDef.genmKaikeiSoft.Daijin, FKDef.genmKaikeiSoft.Bugyo_i
                            .Columns(61).Visible = True
                            Select Case gunyKAIKEI_SOFT
                                Case FKDef.genmKaikeiSoft.Bugyo_i
                                    .Columns(64).Visible = False  '借方科目
                                    .Columns(68).Visible = False  '借方補助２
                                    .Columns(63).Visible = False  '借方補助
                                    .Columns(67).Visible = False  '借方補助２
                                Case FKDef.genmKaikeiSoft.Daijin
                                    .Columns(64).Visible = False  '借方科目
                                    .Columns(68).Visible = False  '借方補助２
                                    .Columns(62).Visible = False  '借方科目中分類
                                    .Columns(66).Visible = False  '借方補助１

                                Case FKDef.genmKaikeiSoft.Yayoi
                                    .Columns(62).Visible = False  '借方科目
                                    .Columns(66).Visible = False  '借方補助１
                                    .Columns(63).Visible = False  '借方補助
                                    .Columns(67).Visible = False  '借方補助２
                            End Select
                        Case Else
                            ' Columns(61, 68) addresses the inclusive range, so all eight debit
                            ' columns are hidden for any other software value.
                            .Columns(61, 68).Visible = False  '借方項目全部
                    End Select
                Else
                    ' Same full hiding when gunyMIHARAI_OPTION is not Ari; hidden columns end up
                    ' in m_itiranColHyojiOff through the loop below.
                    .Columns(61, 68).Visible = False  '借方項目全部
                End If
                ' 20240517 ENDED 電子帳簿保存法・インボイス制度対応 ----------------------<<<<<

                .Columns(69, 107).Width = 100

                ' Columns 69–107 (39 columns) all received width 100 just above. The sales group
                ' has seven columns (69–75, ending with standard purchase price), the five fee and
                ' rental groups have six each (76–105), then come 106 and 107. The vbCrLf in these
                ' labels is stripped by the list loop.
                .Columns(69).Label = "[販売]" & vbCrLf & "標準原価単価"     'グリッドカラム⇒標準原価単価販売
                .Columns(70).Label = "[販売]" & vbCrLf & "標準売上単価"     'グリッドカラム⇒標準売上単価販売
                .Columns(71).Label = "[販売]" & vbCrLf & "売上単価１"     'グリッドカラム⇒販売単価１
                .Columns(72).Label = "[販売]" & vbCrLf & "売上単価２"     'グリッドカラム⇒販売単価２
                .Columns(73).Label = "[販売]" & vbCrLf & "売上単価３"     'グリッドカラム⇒販売単価３
                .Columns(74).Label = "[販売]" & vbCrLf & "売上単価４"     'グリッドカラム⇒販売単価４
                .Columns(75).Label = "[販売]" & vbCrLf & "標準仕入単価"    'グリッドカラム⇒標準仕入単価販売

                .Columns(76).Label = "[基本料]" & vbCrLf & "標準原価単価"     'グリッドカラム⇒標準原価単価基本料
                .Columns(77).Label = "[基本料]" & vbCrLf & "標準売上単価"     'グリッドカラム⇒標準売上単価基本料
                .Columns(78).Label = "[基本料]" & vbCrLf & "売上単価１"     'グリッドカラム⇒基本料単価１
                .Columns(79).Label = "[基本料]" & vbCrLf & "売上単価２"     'グリッドカラム⇒基本料単価２
                .Columns(80).Label = "[基本料]" & vbCrLf & "売上単価３"     'グリッドカラム⇒基本料単価３
                .Columns(81).Label = "[基本料]" & vbCrLf & "売上単価４"     'グリッドカラム⇒基本料単価４

                .Columns(82).Label = "[補償料]" & vbCrLf & "標準原価単価"     'グリッドカラム⇒標準原価単価補償料
                .Columns(83).Label = "[補償料]" & vbCrLf & "標準売上単価"     'グリッドカラム⇒標準売上単価補償料
                .Columns(84).Label = "[補償料]" & vbCrLf & "売上単価１"     'グリッドカラム⇒補償料単価１
                .Columns(85).Label = "[補償料]" & vbCrLf & "売上単価２"     'グリッドカラム⇒補償料単価２
                .Columns(86).Label = "[補償料]" & vbCrLf & "売上単価３"     'グリッドカラム⇒補償料単価３
                .Columns(87).Label = "[補償料]" & vbCrLf & "売上単価４"     'グリッドカラム⇒補償料単価４

                .Columns(88).Label = "[ﾚﾝﾀﾙ_一括]" & vbCrLf & "標準原価単価"     'グリッドカラム⇒標準原価単価レンタル一括
                .Columns(89).Label = "[ﾚﾝﾀﾙ_一括]" & vbCrLf & "標準売上単価"     'グリッドカラム⇒標準売上単価レンタル一括
                .Columns(90).Label = "[ﾚﾝﾀﾙ_一括]" & vbCrLf & "売上単価１"     'グリッドカラム⇒一括単価１
                .Columns(91).Label = "[ﾚﾝﾀﾙ_一括]" & vbCrLf & "売上単価２"     'グリッドカラム⇒一括単価２
                .Columns(92).Label = "[ﾚﾝﾀﾙ_一括]" & vbCrLf & "売上単価３"     'グリッドカラム⇒一括単価３
                .Columns(93).Label = "[ﾚﾝﾀﾙ_一括]" & vbCrLf & "売上単価４"     'グリッドカラム⇒一括単価４

                .Columns(94).Label = "[ﾚﾝﾀﾙ_日]" & vbCrLf & "標準原価単価"         'グリッドカラム⇒標準原価単価日別
                .Columns(95).Label = "[ﾚﾝﾀﾙ_日]" & vbCrLf & "標準売上単価"         'グリッドカラム⇒標準売上単価日別
                .Columns(96).Label = "[ﾚﾝﾀﾙ_日]" & vbCrLf & "売上単価１"     'グリッドカラム⇒日別単価１
                .Columns(97).Label = "[ﾚﾝﾀﾙ_日]" & vbCrLf & "売上単価２"     'グリッドカラム⇒日別単価２
                .Columns(98).Label = "[ﾚﾝﾀﾙ_日]" & vbCrLf & "売上単価３"     'グリッドカラム⇒日別単価３
                .Columns(99).Label = "[ﾚﾝﾀﾙ_日]" & vbCrLf & "売上単価４"     'グリッドカラム⇒日別単価４

                .Columns(100).Label = "[ﾚﾝﾀﾙ_月]" & vbCrLf & "標準原価単価"     'グリッドカラム⇒標準原価単価月別
                .Columns(101).Label = "[ﾚﾝﾀﾙ_月]" & vbCrLf & "標準売上単価"     'グリッドカラム⇒標準売上単価月別
                .Columns(102).Label = "[ﾚﾝﾀﾙ_月]" & vbCrLf & "売上単価１"     'グリッドカラム⇒月別単価１
                .Columns(103).Label = "[ﾚﾝﾀﾙ_月]" & vbCrLf & "売上単価２"     'グリッドカラム⇒月別単価２
                .Columns(104).Label = "[ﾚﾝﾀﾙ_月]" & vbCrLf & "売上単価３"     'グリッドカラム⇒月別単価３
                .Columns(105).Label = "[ﾚﾝﾀﾙ_月]" & vbCrLf & "売上単価４"     'グリッドカラム⇒月別単価４

                .Columns(106).Label = "滅失単価"   'グリッドカラム⇒滅失単価
                .Columns(107).Label = "在庫単価"   'グリッドカラム⇒在庫単価

                ' Hides the inclusive range 112–131; with 110 also hidden, 111 is the only visible
                ' column between 109 and the audit columns 132–135.
                .Columns(112, 131).Visible = False 'グリッドカラム⇒レンタル価格以降

                .Columns(110).Visible = False

                .Columns(111).Label = "使用区分"   'グリッドカラム⇒使用区分
                .Columns(111).Width = 100

                ' Columns 132–135 hold the registration time, update time, user and update count.
                ' Column 132 is also m_trkCol, whose empty text SetSpdCellLock treats as a new
                ' row.
                .Columns(132).Label = "登録日時"
                .Columns(132).Width = 140

                .Columns(133).Label = "更新日時"
                .Columns(133).Width = 140

                .Columns(134).Label = "入力担当者"
                .Columns(134).Width = 95

                .Columns(135).Label = "更新回数"
                .Columns(135).Width = 70

                ' 136 is the highest index allowed by ColumnCount 137.
                .Columns(136).Visible = False

            End With
            '-------------------------------------------------------------------------------
            '   列No
            '-------------------------------------------------------------------------------
            m_chgCol = 0                '' スプレッドカラム⇒変更
            ' These index fields must match the layout above; SetSpdCellLock reads m_delCol,
            ' m_cdCol and m_trkCol to decide what each row may edit.
            m_delCol = 2                '' スプレッドカラム⇒削除
            m_cdCol = 3                 '' 商品コード
            m_nmCol = 6                 '' スプレッドカラム⇒名称
            m_rmCol = 8                 '' スプレッドカラム⇒略名
            m_trkCol = 132              'トラッキングコード
            '-------------------------------------------------------------------------------
            '   一覧表示列情報
            '-------------------------------------------------------------------------------
            m_itiranColList = New List(Of typItiranItem)
            ' Both lists are replaced on every call, so running the setup again does not add
            ' duplicate items.
            m_itiranColHyojiOff = New List(Of typItiranItem)
            Dim SS As SheetView = spdMaster.ActiveSheet
            ' Walks every column in index order. The split depends on Visible as set above,
            ' including the conditional 61–68 hiding, so this loop must stay after the layout.
            For i1 As Integer = 0 To SS.ColumnCount - 1
                ' Skips columns 2, 3 and 6 (delete, code, name) and 32–35 under the category span,
                ' so 130 of the 137 columns end up across the two lists.
                If i1 = 2 OrElse i1 = 3 OrElse
                   i1 = 6 OrElse
                   i1 = 32 OrElse i1 = 33 OrElse
                   i1 = 34 OrElse i1 = 35 Then
                    '固定列は含めない
                    Continue For
                End If
                Dim item As New typItiranItem
                ' Line breaks in two-line labels are removed; for example, "課税区分" & vbCrLf &
                ' "(売上)" becomes 課税区分(売上).
                item.Initialize(i1, SS.Columns(i1).Label.Replace(vbCrLf, ""))
                ' Hidden columns, such as 0, 1 and 112–131, go to m_itiranColHyojiOff, and visible
                ' ones go to m_itiranColList, each list keeping column order.
                If SS.Columns(i1).Visible = False Then
                    m_itiranColHyojiOff.Add(item)
                Else
                    m_itiranColList.Add(item)
                End If
            Next
            ' Finally still runs on this path, but ErrMsg is empty, so no box appears.
            Return 0

' Reached only by GoTo after a failed style call. Control leaves the Try with RtnSts still -255.
EndSub:

        Catch ex As Exception
            Dim st As New StackTrace()
            ' Frame 0 of a trace taken inside the Catch is this method, so the message names this
            ' class and SetSpdDefine.
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod.Name

        Finally
            ' エラーメッセージ出力
            If ErrMsg <> "" Then
                ' Shown both for a failed helper call and for an exception; the caller receives
                ' only -255, not the text.
                MessageBox.Show(ErrMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

        Return RtnSts

    End Function

    ''' <summary>
    ''' 行ロック制御
    ''' </summary>
    ''' <param name="PI_FirstRow">開始行No</param>
    ''' <param name="PI_LastRow">終了行No</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetSpdCellLock(ByVal PI_FirstRow As Integer, ByVal PI_LastRow As Integer, ByRef PO_ErrMsg As String) As Integer

        '------------------------------------------------------------------------
        '   変数定義
        '------------------------------------------------------------------------
        Dim RtnSts As Integer           ' 関数戻り値
        ' The whole inclusive row range gets one treatment chosen from PI_FirstRow's tracking cell
        ' in m_trkCol. A range that mixes new and saved rows is therefore handled like its first
        ' row.
        Dim staCol As Integer           ' 開始列
        Dim endCol As Integer           ' 終了列

        '------------------------------------------------------------------------
        '   初期処理
        '------------------------------------------------------------------------
        RtnSts = -255
        ' Any exception from the SpdComm calls or the per-row helpers reaches the Catch with
        ' RtnSts still -255.
        Try
            ' Cleared first, so a caller checking PO_ErrMsg after success sees an empty string.
            PO_ErrMsg = ""
            '------------------------------------------------------------------------
            '   処理
            '------------------------------------------------------------------------
            If m_kengenDel = True Or spdMaster.ActiveSheet.Cells(PI_FirstRow, m_trkCol).Text = "" Then
                '削除権限あり、または新規行の場合は常に削除可能
                SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_FirstRow, m_delCol, PI_LastRow, m_delCol, SpdComm.genmCellState.Editable_Skip)
                ' The delete box is editable when m_kengenDel is True or the first row has no
                ' tracking text yet. Locked is set directly in addition to the SpdComm state.
                spdMaster.ActiveSheet.Cells(PI_FirstRow, m_delCol, PI_LastRow, m_delCol).Locked = False       'ロック解除
            Else
                '行削除不可
                SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_FirstRow, m_delCol, PI_LastRow, m_delCol, SpdComm.genmCellState.UnEditable_Skip)
                ' Otherwise a saved row cannot be marked for deletion: its delete box becomes
                ' UnEditable_Skip and is locked.
                spdMaster.ActiveSheet.Cells(PI_FirstRow, m_delCol, PI_LastRow, m_delCol).Locked = True       'ロック
            End If

            ' A new row needs the add right, and a saved row needs the edit right. Otherwise the
            ' Else branch locks everything after the delete column to the last column.
            If (m_kengenAdd = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, m_trkCol).Text = "") Or
               (m_kengenEdt = True And spdMaster.ActiveSheet.Cells(PI_FirstRow, m_trkCol).Text <> "") Then
                '新規行 かつ 追加権限あり
                '既存行 かつ 修正権限あり
                SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_FirstRow, m_delCol + 1, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.Editable_NoSkip)
                'コード 使用済み
                If spdMaster.ActiveSheet.Cells(PI_FirstRow, m_trkCol).Text <> "" Then
                    ' Columns 3 to the last column were first made editable as a block, and the
                    ' later UnEditable_Skip calls narrow that, so this order must stay. The code
                    ' column is locked only for rows that already have a tracking value, so a new
                    ' row can still take its code.
                    SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_FirstRow, m_cdCol, PI_LastRow, Me.m_cdCol, SpdComm.genmCellState.UnEditable_Skip)
                End If

                staCol = 5    'グリッドカラム⇒品分１名称
                ' Name columns 5, 19, 21, 58 and 60 sit beside the code columns 4, 18, 20, 57 and
                ' 59. They are locked for both new and saved rows.
                SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_FirstRow, staCol, PI_LastRow, staCol, SpdComm.genmCellState.UnEditable_Skip) 'ロック

                'グリッドカラム⇒品分２名称
                staCol = 19
                SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_FirstRow, staCol, PI_LastRow, staCol, SpdComm.genmCellState.UnEditable_Skip) 'ロック
                'グリッドカラム⇒品分３名称
                staCol = 21
                SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_FirstRow, staCol, PI_LastRow, staCol, SpdComm.genmCellState.UnEditable_Skip) 'ロック
                staCol = 58    '得意先略名
                SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_FirstRow, staCol, PI_LastRow, staCol, SpdComm.genmCellState.UnEditable_Skip) 'ロック
                staCol = 60    '仕入先略名
                SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_FirstRow, staCol, PI_LastRow, staCol, SpdComm.genmCellState.UnEditable_Skip) 'ロック

                'グリッドカラム⇒全てロック
                staCol = 132                    'グリッドカラム⇒登録日時
                endCol = 135                    'グリッドカラム⇒更新回数
                ' Columns 132–135 include m_trkCol, so the tracking value is never editable even
                ' when the rest of the row is.
                SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_FirstRow, staCol, PI_LastRow, endCol, SpdComm.genmCellState.UnEditable_Skip) 'ロック
                ' The per-row rules run last, so whatever they set on a row's cells overrides the
                ' range states above. Example: with m_kengenAdd True and m_kengenEdt False, a new
                ' row ends with columns 3–136 editable except 5, 19, 21, 58, 60 and 132–135. A
                ' saved row instead falls to the Else branch and has all of 3–136 locked.
                For i1 As Integer = PI_FirstRow To PI_LastRow
                    '保証ＯＮなら保証率を入力可能にする
                    SetLockCell_HosyoRitu(i1)
                    '諸経費セルのロック制御
                    SetLockCell_Syokeihi(i1)
                Next

            Else
                '権限なし（参照のみ）
                'すべてをﾛｯｸ
                SpdComm.SetCellState(Me.spdMaster.ActiveSheet, PI_FirstRow, m_delCol + 1, PI_LastRow, spdMaster.ActiveSheet.ColumnCount - 1, SpdComm.genmCellState.UnEditable_Skip) 'ロック
            End If

            Return 0


            '------------------------------------------------------------------------
            '   エラー時処理
            '------------------------------------------------------------------------
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            ' Builds the same message form as SetSpdDefine but returns it through PO_ErrMsg; this
            ' method shows no box, so the caller must report it.
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString & vbNewLine & sf.GetMethod.Name
        End Try

        ' Reached only after an exception, and returns -255.
        Return RtnSts
    End Function

End Class

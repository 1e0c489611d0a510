' Defines the columns that can be imported for order (受注) data and runs the import of a delimited
' text file into the order tables. MakeKoumokuList_Jyu fills g_labelList_Jyu, and
' ReadImportDataToList shapes the JyuImp table from the ImportCommon label list, so that list
' should be filled before an import runs. DataImportJyu runs the steps in a fixed order: load
' master data, check items, read the file into the JyuImp table, build slips with MakeJyuLst, then
' register them with InsertJyuDataFromList inside one transaction. Row errors collect in the
' module-level lists m_ImpErrLst and m_ImpDataErrLst_Den, and DataImportJyu turns them into an
' error log and a file of unprocessed lines. These lists, _importDataSet and _orderHeaderList live
' for the whole module and are reset at the start of each import.
Option Strict Off
Option Explicit On

Namespace MiteRio
Partial Module ImportJyuHelpers
    ''' <summary>エラーメッセージ構造体定義</summary>
    Private m_OneErrMsg As MDL_C22_Main.gtypErrMsg
    ''' <summary>処理件数構造体定義</summary>
    Private m_SyoriCnt As MDL_C22_Main.gtypSyoriCnt

    ''' <summary>取込データ行エラーリスト</summary>
    Private m_ImpDataErrLst As List(Of ImportCommon.typImpErr) = New List(Of ImportCommon.typImpErr)

    ''' <summary>取込データ行ごとの処理対象明細数を格納するリスト</summary>
    Private m_ImpDataErrLst_Den As List(Of ImportCommon.typImpErr_Den) = New List(Of ImportCommon.typImpErr_Den)

    ''' <summary>伝票データリスト</summary>
    Private _orderHeaderList As List(Of CLS_D06_Jyu.gtypJyuHd) = New List(Of CLS_D06_Jyu.gtypJyuHd)

    ''' <summary>エラーログ用のエラーを格納するリスト</summary>
    Private m_ImpErrLst As List(Of ImportCommon.typImpErr) = New List(Of ImportCommon.typImpErr)
    ''' <summary>エラーログ用の警告を格納するリスト</summary>
    Private _importWarningList As List(Of ImportCommon.typImpErr) = New List(Of ImportCommon.typImpErr)

    '★★★2014/06/04 車両管理（メンバー変数の定義）
    ''' <summary>表示1000 ｺﾝﾄﾛｰﾙ連携（補償開始日区分）</summary>
    Private m_KinouCom_HOSYO_FROM_FL As Boolean = True

    ''<summary>Import保持データセット</summary>
    Private _importDataSet As DataSet = Nothing
    ''<summary>Import保持データテーブル</summary>
    Private _importTable As DataTable = Nothing

    '*==============================================================================
    ' * <summary>
    ' * 画面項目Listから項目出力項目リストを作成
    ' * </summary>
    ' * <param name="PO_ErrMsg">(ERR)エラーメッセージ</param>
    ' * <returns>0=正常終了、0以外=異常終了</returns>
    '*==============================================================================
    Public Function MakeKoumokuList_Jyu(ByRef PO_ErrMsg As String) As Integer
        '******************************************************************************

        Dim rtn As Integer = -255
        ' Rebuilds g_labelList_Jyu from four enum groups, tagging each entry with isKoumokuType 3,
        ' 0, 1 or 2 in that order, so the list always comes out in that group order. A new
        ' KoumokuLabel is created on each pass, so this first instance is only a placeholder. The
        ' function returns 0 only when every loop finishes, and -255 if an exception was caught.
        Dim aryKoumoku As ImportCommon.KoumokuLabel = New ImportCommon.KoumokuLabel

        Try
            'ワーニングのため初期化
            PO_ErrMsg = ""

            '画面項目リストをクリアする
            g_labelList_Jyu.Clear()

            '新しいインスタンス作成
            For i = 0 To ENM_KOUMOKU_MIOSI_JYU.ENM_MAX_MIOSI_JYU
                ' The entries in this group get an empty Point and labelVisible False, so they
                ' carry no screen position; isSelected is set to True only in this group.
                aryKoumoku = New ImportCommon.KoumokuLabel
                aryKoumoku.Initialize()
                aryKoumoku.isKoumokuType = 3
                aryKoumoku.labelPoint = New Point()
                aryKoumoku.labelVisible = False
                aryKoumoku.isSelected = True

                ' Only the four listed indexes give a label. Any other index reaches Case Else and
                ' ends the loop, so a value added to ENM_KOUMOKU_MIOSI_JYU after these needs its
                ' own Case, or it and every later index are silently dropped.
                Select Case i
                    Case ENM_KOUMOKU_MIOSI_JYU.ENM_MIOSI_BUKA_Jyu
                        aryKoumoku.labelTag = "BUKA_CD"
                        aryKoumoku.labelText = "部課ｺｰﾄﾞ"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_MIOSI_JYU.ENM_MIOSI_JIGYOU_Jyu
                        aryKoumoku.labelTag = "JIGYOU_CD"
                        aryKoumoku.labelText = "事業所ｺｰﾄﾞ"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_MIOSI_JYU.ENM_MIOSI_GENKAKE_Jyu
                        aryKoumoku.labelTag = "GENKAKE_FL"
                        aryKoumoku.labelText = "現掛区分"
                        aryKoumoku.colType = ImportCommon.enmColType.int
                    Case ENM_KOUMOKU_MIOSI_JYU.ENM_MIOSI_ZEIRIT_Jyu
                        aryKoumoku.labelTag = "ZEIRIT"
                        aryKoumoku.labelText = "消費税等率"
                        aryKoumoku.colType = ImportCommon.enmColType.int
                    Case Else
                        Exit For
                End Select

                ' Entries whose text was never set here are not added to the list, so an index can
                ' be left out just by leaving labelText unset.
                If aryKoumoku.labelText <> "" Then g_labelList_Jyu.Add(aryKoumoku)

            Next i

            ' Line-level items of the order. In this loop only JYU_NO, DEN_YMD, TOKSK_CD and
            ' START_YMD are marked isHdCol, which marks them as slip-header values even though
            ' they are read per line.
            For i = 0 To ENM_KOUMOKU_JYUTYUU_JYU.ENM_MAX_JYUTYUU_JYU
                aryKoumoku = New ImportCommon.KoumokuLabel
                aryKoumoku.Initialize()
                aryKoumoku.isKoumokuType = 0

                Select Case i
                    Case ENM_KOUMOKU_JYUTYUU_JYU.ENM_JYUTYUU_JYU_JYU_NO_Jyu
                        ' The order number is offered as an import column only when the numbering
                        ' method for orders is manual entry (Nyuryoku). With any other method the
                        ' label text stays unset, so the check at the end of the loop skips the
                        ' entry. No colType is set here, so it keeps whatever Initialize gives it.
                        If g_Saiban.SaibanHou_Jyu = Definitions.genmSaibanHou.Nyuryoku Then
                            aryKoumoku.labelTag = "JYU_NO"
                            aryKoumoku.labelText = "受注No"
                            aryKoumoku.isHdCol = True
                        End If
                    Case ENM_KOUMOKU_JYUTYUU_JYU.ENM_JYUTYUU_JYU_DEN_YMD_Jyu
                        aryKoumoku.labelTag = "DEN_YMD"
                        aryKoumoku.labelText = "受注日"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                        aryKoumoku.isHdCol = True
                    Case ENM_KOUMOKU_JYUTYUU_JYU.ENM_JYUTYUU_JYU_TOKSK_CD_Jyu
                        aryKoumoku.labelTag = "TOKSK_CD"
                        aryKoumoku.labelText = "得意先コード"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                        aryKoumoku.isHdCol = True
                    Case ENM_KOUMOKU_JYUTYUU_JYU.ENM_JYUTYUU_JYU_START_YMD_Jyu
                        aryKoumoku.labelTag = "START_YMD"
                        aryKoumoku.labelText = "開始日"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                        aryKoumoku.isHdCol = True
                    Case ENM_KOUMOKU_JYUTYUU_JYU.ENM_JYUTYUU_JYU_HIN_CD_Jyu
                        aryKoumoku.labelTag = "HIN_CD"
                        aryKoumoku.labelText = "商品コード"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_JYUTYUU_JYU.ENM_JYUTYUU_JYU_SOUKO_CD_Jyu
                        aryKoumoku.labelTag = "SOUKO_CD"
                        aryKoumoku.labelText = "倉庫コード"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_JYUTYUU_JYU.ENM_JYUTYUU_JYU_KIKAKU_Jyu
                        aryKoumoku.labelTag = "KIKAKU"
                        '-- 2011/06/13 規格可変対応 START --
                        aryKoumoku.labelText = InputScreen.gstrKIKAKU_TITLE
                        '-- 2011/06/13 規格可変対応 E N D --
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_JYUTYUU_JYU.ENM_JYUTYUU_JYU_HIN_SYU_CD
                        aryKoumoku.labelTag = "HIN_SYU_CD"
                        aryKoumoku.labelText = "商品種別コード"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    ' Some Case labels here are qualified with ImportCommon and others are not;
                    ' both name the same enum members, since the group's bounds come from
                    ' ENM_KOUMOKU_JYUTYUU_JYU.
                    Case ImportCommon.ENM_KOUMOKU_JYUTYUU_JYU.ENM_JYUTYUU_JYU_SUR_Jyu
                        aryKoumoku.labelTag = "SUR"
                        aryKoumoku.labelText = "受注数量"
                        aryKoumoku.colType = ImportCommon.enmColType.dec
                    Case ImportCommon.ENM_KOUMOKU_JYUTYUU_JYU.ENM_JYUTYUU_JYU_TANKA_Jyu
                        aryKoumoku.labelTag = "TANKA"
                        aryKoumoku.labelText = "受注単価"
                        aryKoumoku.colType = ImportCommon.enmColType.dec
                    Case Else
                        Exit For
                End Select

                ' Same filter as the first loop: entries left without label text, such as JYU_NO
                ' under automatic numbering, never reach the list.
                If aryKoumoku.labelText <> "" Then g_labelList_Jyu.Add(aryKoumoku)

            Next i

            ' Header items are laid out on a grid seven rows high. isHdCol is set before the
            ' Select, so every entry this loop adds counts as a header column.
            For i = 0 To ENM_KOUMOKU_HEADER_JYU.ENM_MAX_HEADER_JYU
                aryKoumoku = New ImportCommon.KoumokuLabel
                aryKoumoku.Initialize()
                aryKoumoku.isKoumokuType = 1
                ' The column is i \ 7 and the row is i Mod 7. For example, index 9 gives Point(1,
                ' 2), which is the second column, third row. Because the position comes from the
                ' index, skipped indexes leave gaps in the grid instead of shifting later labels.
                aryKoumoku.labelPoint = New Point(CInt(Math.Floor(i / 7)), i Mod 7)
                aryKoumoku.labelVisible = True
                aryKoumoku.isHdCol = True


                Select Case i
                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_TOKSK_NM1_Jyu
                        aryKoumoku.labelTag = "TOKSK_NM1"
                        aryKoumoku.labelText = "得意先名１"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_TOKSK_NM2_Jyu
                        aryKoumoku.labelTag = "TOKSK_NM2"
                        aryKoumoku.labelText = "得意先名２"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_HAIT_YMD_Jyu
                        aryKoumoku.labelTag = "HAIT_YMD"
                        aryKoumoku.labelText = "配達日"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_HAIT_TIME_Jyu
                        aryKoumoku.labelTag = "HAIT_TIME"
                        aryKoumoku.labelText = "配達時刻"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_TAN_CD_Jyu
                        aryKoumoku.labelTag = "TAN_CD"
                        aryKoumoku.labelText = "担当者コード"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_GENBA_CD_Jyu
                        aryKoumoku.labelTag = "GENBA_CD"
                        aryKoumoku.labelText = "現場コード"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_GENBA_NM1_Jyu
                        aryKoumoku.labelTag = "GENBA_NM1"
                        aryKoumoku.labelText = "現場名１"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_GENBA_NM2_Jyu
                        aryKoumoku.labelTag = "GENBA_NM2"
                        aryKoumoku.labelText = "現場名２"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_TELNO_Jyu
                        aryKoumoku.labelTag = "TELNO"
                        aryKoumoku.labelText = "TEL"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                        '--　2016/10/26 工事パッケージ取込 追加 START --------------------------------------
                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_HOSYO_FROM_FL_Jyu
                        aryKoumoku.labelTag = "HOSYO_FROM_FL"
                        aryKoumoku.labelText = "補償開始日区分"
                        aryKoumoku.colType = ImportCommon.enmColType.int
                        '--　2016/10/26 工事パッケージ取込 追加 END   --------------------------------------

                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_GOTANTOU
                        aryKoumoku.labelTag = "GOTANTOU"
                        aryKoumoku.labelText = "先方担当者"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_TOKSK_TNO
                        aryKoumoku.labelTag = "TOKSK_TNO"
                        aryKoumoku.labelText = "先方注文No"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_KENMEI
                        aryKoumoku.labelTag = "KENMEI"
                        aryKoumoku.labelText = "件名"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_TEKI_CD
                        aryKoumoku.labelTag = "TEKI_CD"
                        aryKoumoku.labelText = "摘要コード"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_TEKI_NM
                        aryKoumoku.labelTag = "TEKI_NM"
                        aryKoumoku.labelText = "摘要名"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_MEMO
                        aryKoumoku.labelTag = "MEMO"
                        aryKoumoku.labelText = "メモ"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_TAX_PROC_FL
                        aryKoumoku.labelTag = "TAX_PROC_FL"
                        aryKoumoku.labelText = "税処理区分"
                        aryKoumoku.colType = ImportCommon.enmColType.int


                    Case ENM_KOUMOKU_HEADER_JYU.ENM_HEADER_JYU_SIME_TYPE
                        aryKoumoku.labelTag = "SIME_TYPE"
                        aryKoumoku.labelText = "締切形式"
                        aryKoumoku.colType = ImportCommon.enmColType.int

                    ' These indexes are deliberately matched with no action, so the loop keeps
                    ' going past them without adding a label. Without this Case they would hit
                    ' Case Else and end the loop, dropping every header item after them.
                    Case 5, 6, 11, 12, 13, 18, 19, 20, 24, 25, 26, 27, 30, 31, 32, 33, 34, 35

                    Case Else
                        Exit For
                End Select

                If aryKoumoku.labelText <> "" Then g_labelList_Jyu.Add(aryKoumoku)

            Next i

            ' Line (明細) items are laid out on a grid six rows high and get no isHdCol flag. For
            ' example, index 13 gives Point(2, 1).
            For i = 0 To ENM_KOUMOKU_MEISAI_JYU.ENM_MAX_MEISAI_JYU
                aryKoumoku = New ImportCommon.KoumokuLabel
                aryKoumoku.Initialize()
                aryKoumoku.isKoumokuType = 2
                ' i / 6 is floating-point division, so Math.Floor is what turns it into a whole
                ' column index before CInt. For example, index 5 gives 0.83, which floors to
                ' column 0.
                aryKoumoku.labelPoint = New Point(CInt(Math.Floor(i / 6)), i Mod 6)
                aryKoumoku.labelVisible = True

                Select Case i
                    Case ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_DENKU_CD_Jyu
                        aryKoumoku.labelTag = "DENKU_CD"
                        aryKoumoku.labelText = "伝区コード"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_HIN_NM1_Jyu
                        aryKoumoku.labelTag = "HIN_NM1"
                        aryKoumoku.labelText = "品名"
                        aryKoumoku.colType = ImportCommon.enmColType.str
                    Case ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_TANI_NM_Jyu
                        aryKoumoku.labelTag = "TANI_NM"
                        aryKoumoku.labelText = "単位"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_HENK_YMD_Jyu
                        aryKoumoku.labelTag = "HENK_YMD"
                        aryKoumoku.labelText = "返却予定日"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_TUKISU_Jyu
                        aryKoumoku.labelTag = "TUKISU"
                        aryKoumoku.labelText = "月数"
                        aryKoumoku.colType = ImportCommon.enmColType.int

                    Case ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_NISSU_Jyu
                        aryKoumoku.labelTag = "NISSU"
                        aryKoumoku.labelText = "日数"
                        aryKoumoku.colType = ImportCommon.enmColType.int

                    Case ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_HOSYO_NISSU_Jyu
                        aryKoumoku.labelTag = "HOSYO_NISSU"
                        aryKoumoku.labelText = "保証日数"
                        aryKoumoku.colType = ImportCommon.enmColType.int

                    Case ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_TANKA_HIWARI_Jyu
                        aryKoumoku.labelTag = "TANKA_HIWARI"
                        aryKoumoku.labelText = "切替日単価"
                        aryKoumoku.colType = ImportCommon.enmColType.dec
                    Case ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_KIN_Jyu
                        aryKoumoku.labelTag = "KIN"
                        aryKoumoku.labelText = "金額"
                        aryKoumoku.colType = ImportCommon.enmColType.dec
                    Case ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_GENTANKA_Jyu
                        aryKoumoku.labelTag = "GENTANKA"
                        aryKoumoku.labelText = "原単価"
                        aryKoumoku.colType = ImportCommon.enmColType.dec
                    Case ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_GENKA_Jyu
                        aryKoumoku.labelTag = "GENKA"
                        aryKoumoku.labelText = "原価"
                        aryKoumoku.colType = ImportCommon.enmColType.dec

                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_KAZEI_CD_Jyu
                        aryKoumoku.labelTag = "KAZEI_CD"
                        aryKoumoku.labelText = "課税区分コード"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_HAIT_KBN
                        aryKoumoku.labelTag = "HAIT_KBN"
                        aryKoumoku.labelText = "配達区分"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_HENK_KBN
                        aryKoumoku.labelTag = "HENK_KBN"
                        aryKoumoku.labelText = "返却区分"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_BIKOU
                        aryKoumoku.labelTag = "BIKOU"
                        aryKoumoku.labelText = "備考"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_SIRSK_CD
                        aryKoumoku.labelTag = "SIRSK_CD"
                        aryKoumoku.labelText = "仕入先コード"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_CHECK_MK
                        aryKoumoku.labelTag = "CHECK_MK"
                        aryKoumoku.labelText = "チェックマーク"
                        aryKoumoku.colType = ImportCommon.enmColType.int
                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_ODOMETER_START
                        aryKoumoku.labelTag = "ODOMETER_START"
                        aryKoumoku.labelText = "出庫時距離(km)"
                        aryKoumoku.colType = ImportCommon.enmColType.int

                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_KIHON_TANKA
                        aryKoumoku.labelTag = "[Kihon]TANKA"
                        aryKoumoku.labelText = "基本料単価"
                        aryKoumoku.colType = ImportCommon.enmColType.dec
                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_KIHON_KIN
                        aryKoumoku.labelTag = "[Kihon]KIN"
                        aryKoumoku.labelText = "基本料金額"
                        aryKoumoku.colType = ImportCommon.enmColType.dec
                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_KIHON_GENTANKA
                        aryKoumoku.labelTag = "[Kihon]GENTANKA"
                        aryKoumoku.labelText = "基本料原単価"
                        aryKoumoku.colType = ImportCommon.enmColType.dec
                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_KIHON_GENKA
                        aryKoumoku.labelTag = "[Kihon]GENKA"
                        aryKoumoku.labelText = "基本料原価"
                        aryKoumoku.colType = ImportCommon.enmColType.dec

                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_HOSYO_TANKA
                        aryKoumoku.labelTag = "[Hosyo]TANKA"
                        aryKoumoku.labelText = "補償料単価"
                        aryKoumoku.colType = ImportCommon.enmColType.dec
                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_HOSYO_KIN
                        aryKoumoku.labelTag = "[Hosyo]KIN"
                        aryKoumoku.labelText = "補償料金額"
                        aryKoumoku.colType = ImportCommon.enmColType.dec
                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_HOSYO_GENTANKA
                        aryKoumoku.labelTag = "[Hosyo]GENTANKA"
                        aryKoumoku.labelText = "補償料原単価"
                        aryKoumoku.colType = ImportCommon.enmColType.dec
                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_HOSYO_GENKA
                        aryKoumoku.labelTag = "[Hosyo]GENKA"
                        aryKoumoku.labelText = "補償料原価"
                        aryKoumoku.colType = ImportCommon.enmColType.dec

                    Case ImportCommon.ENM_KOUMOKU_MEISAI_JYU.ENM_MEISAI_JYU_HOSYO_KAZEI_CD_Jyu
                        aryKoumoku.labelTag = "[Hosyo]KAZEI_CD"
                        aryKoumoku.labelText = "補償課税コード"
                        aryKoumoku.colType = ImportCommon.enmColType.str

                    ' As in the header loop, these indexes are passed over without a label so that
                    ' the Case Else exit does not cut off the line items after them.
                    Case 3, 4, 5, 10, 11, 17, 28, 29, 35

                    Case Else
                        Exit For
                End Select

                If aryKoumoku.labelText <> "" Then g_labelList_Jyu.Add(aryKoumoku)

            Next i

            ' Reached only when all four loops finish. An exception leaves rtn at -255, with the
            ' error text in PO_ErrMsg.
            rtn = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message gets the declaring type
            ' and method name appended after the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & _
                        vbCrLf & st.GetMethod().Name
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' データの取込
    ''' </summary>
    ''' <param name="PI_OwnerForm">メッセージボックス表示時に親となるフォーム</param>
    ''' <param name="PI_FullPath">インポートファイルのフルパス</param>
    ''' <param name="PI_IsIncludeHeader">カラム名を含む場合、True</param>
    ''' <param name="PI_ErrLogFullPath">エラーログファイルのフルパス</param>
    ''' <param name="PI_ErrImportFullPath">エラー時インポートファイルのフルパス</param>
    ''' <param name="PI_JikkouLogFullPath">実行ログファイルのフルパス</param>
    ''' <param name="PI_CaractorCode">文字コードUTF8判定</param>
    ''' <param name="PO_SyoriCnt">処理件数を格納する構造体</param>
    ''' <param name="PO_ErrMsg">エラー時のメッセージ</param>
    ''' <returns>0:終了、0以外:エラーコード</returns>
    Public Function DataImportJyu( _
            ByVal PI_OwnerForm As Windows.Forms.Form, _
            ByVal PI_FullPath As String, _
            ByVal PI_IsIncludeHeader As Boolean, _
            ByVal PI_ErrLogFullPath As String, _
            ByVal PI_ErrImportFullPath As String, _
            ByVal PI_JikkouLogFullPath As String, _
            ByVal PI_CaractorCode As MDL_C22_Main.enmCharactorCode, _
            ByVal PI_Separator As Char, _
            ByRef PO_SyoriCnt As MDL_C22_Main.gtypSyoriCnt, _
            ByRef PO_ErrMsg As String, _
            ByRef PO_SaiWrnMsg As String) As Integer
        ' Default result for every early Exit Try that does not set its own code. The codes this
        ' method sets are -50 (row errors were logged), 100 (cancelled), 100, -100 or -150 passed
        ' on from InsertJyuDataFromList, 10 (committed with warnings) and 0 (committed cleanly).
        Dim rtn As Integer = -255
        Dim returnCode As Integer
        ' True only between a successful BeginTrans and a successful Commit. The Finally block
        ' uses it to decide whether to roll back.
        Dim tran As Boolean = False
        Dim frmSyori As ProgressDialog = Nothing
        Dim sw_TxtFile As System.IO.StreamWriter = Nothing
        Dim sAryLinesOfFile() As String
        '*** 2014/06/04 車両管理   ***
        Dim lst_Unyo As List(Of InputScreen.gtypUnyoInfo) = New List(Of InputScreen.gtypUnyoInfo)
        ' Each step's Exit Try jumps to the Finally block, so progress-dialog cleanup and any
        ' needed rollback happen whichever step stops the import.
        Try
            '前処理
            'ワーニングのため初期化
            PO_ErrMsg = ""
            PO_SaiWrnMsg = ""
            ' The caller's counts are reset here and get the collected m_SyoriCnt only after
            ' commit, so a failed or cancelled import returns the reset counts.
            PO_SyoriCnt.Initialize()
            m_SyoriCnt.Initialize()

            ' The previous run's dataset is dropped before a new one is made. ReadImportDataToList
            ' adds the JyuImp table to it only when it finishes successfully.
            If _importDataSet IsNot Nothing Then
                _importDataSet.Dispose()
                _importDataSet = Nothing
            End If
            _importDataSet = New DataSet()

            '▼▼▼2014/06/04 車両管理 受注ヘッダ補償開始日区分束ね表示制御（運用項目取得）
            Call InputScreen.FK01_GetUnyoInfo("D06", "9999", "KinouCom_HOSYO_FROM_FL", _
                            lst_Unyo, PO_ErrMsg)
            ' The setting is True only when the first returned value is "1". If nothing comes
            ' back, the field keeps its current value, which is True on first use and otherwise
            ' whatever an earlier import set. The call's return value is not checked, and
            ' PO_ErrMsg is cleared right after, so a failed lookup does not stop the import.
            If lst_Unyo.Count > 0 Then
                m_KinouCom_HOSYO_FROM_FL = (lst_Unyo(0).UNYO_VAL = "1")
            End If
            '▲▲▲2014/06/04

            PO_ErrMsg = ""
            ' Lists shared with the other steps are cleared so that errors, warnings and slips
            ' from an earlier import do not leak into this one. m_ImpDataErrLst is cleared
            ' separately in ReadImportDataToList.
            _orderHeaderList.Clear()
            m_ImpErrLst.Clear()
            _importWarningList.Clear()
            m_ImpDataErrLst_Den.Clear()
            g_Errmsg.Clear()

            g_sHinSyuCd_Zei = ""

            '伝区マスタ
            returnCode = SlipCategoryModule.FK07_SetDenkuLst("4", g_DenkuAll, Nothing, PO_ErrMsg, 1, "", False)
            ' Any nonzero result ends the import with -255. Code 15 is given a specific
            ' system-error message; other codes keep the message FK07_SetDenkuLst wrote.
            If returnCode <> 0 Then
                If returnCode = 15 Then
                    PO_ErrMsg = "システムエラーです。" & vbNewLine & _
                                "（受注伝区マスタのデータが不足しています。）"
                End If
                Exit Try
            End If

            'インポート用の必須チェック
            returnCode = ImportCommon.ChkImpKoumoku(PO_ErrMsg)
            ' A failed item check ends the import with -255 and PO_ErrMsg as ChkImpKoumoku left
            ' it; no error log is written.
            If Not (returnCode = 0) Then
                'エラーログは出力しない。
                Exit Try
            End If

            ' The dialog shows three steps. ReadImportDataToList reports progress on step 0, and
            ' its Cancel button is polled there.
            frmSyori = New ProgressDialog(PI_OwnerForm, True, New String() {"インポートファイルの読み込み", _
                    "登録する伝票データの内容を作成", _
                    "受注データの登録"})

            '一旦配列にインポートデータを取り込む
            ReDim sAryLinesOfFile(0)

            ' The whole file is loaded into memory at once. The UTF-8 choice reads with code page
            ' 65001; every other choice reads with code page 932, the Japanese Shift_JIS encoding.
            ' This replaces the one-element array made just above.
            If PI_CaractorCode = enmCharactorCode.utf8 Then
                sAryLinesOfFile = System.IO.File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(65001))
            Else
                sAryLinesOfFile = System.IO.File.ReadAllLines(PI_FullPath, System.Text.Encoding.GetEncoding(932))
            End If

            'インポートリストに１から取り込む
            returnCode = ReadImportDataToList(frmSyori, sAryLinesOfFile, PI_Separator, PI_FullPath, PI_IsIncludeHeader, PO_ErrMsg)
            ' Reading the file into the table comes first. When it succeeds, its result is judged
            ' by whether any rows were kept and by the error mode.
            Select Case returnCode
                Case 0
                    ' No rows survived. Any row errors are written to the error log and the import
                    ' ends: -50 if errors were logged, otherwise -255 with only the no-data
                    ' message. A file holding just a header line lands here.
                    If _importDataSet.Tables("JyuImp").Rows.Count = 0 Then
                        If m_ImpErrLst.Count > 0 Then
                            rtn = -50
                            m_OneErrMsg.Initialize()
                            If ImportCommon.MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbNewLine & _
                                                        "エラーログを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbNewLine & _
                                                        "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                            End If
                            g_Errmsg.Add(m_OneErrMsg)
                        End If
                        PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                        Exit Try
                    ElseIf m_joken.TorikomiErrType = ImportCommon.enmTorikomiErrType.AllErr AndAlso m_ImpErrLst.Count > 0 Then
                        rtn = -50
                        m_OneErrMsg.Initialize()
                        If ImportCommon.MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbNewLine & _
                                                    "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbNewLine & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        g_Errmsg.Add(m_OneErrMsg)
                        PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                        Exit Try
                    End If
                ' Cancel on the progress dialog. The JyuImp table was never added, so nothing else
                ' in this method reads it.
                Case 100
                    rtn = 100   '100:キャンセル(+100:警告)
                    Exit Try
                ' Any other failure: rows logged so far are written to the error log and the
                ' result is -50; with no logged rows it stays -255 and PO_ErrMsg explains the
                ' cause.
                Case Else
                    If m_ImpErrLst.Count > 0 Then
                        rtn = -50
                        m_OneErrMsg.Initialize()
                        If ImportCommon.MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbNewLine & _
                                                    "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbNewLine & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        g_Errmsg.Add(m_OneErrMsg)
                    End If
                    Exit Try
            End Select

            '取込データから伝票行を作成
            returnCode = MakeJyuLst(frmSyori, sAryLinesOfFile, PI_IsIncludeHeader, PO_ErrMsg)
            ' The second step groups the imported rows into slips. Errors it adds to m_ImpErrLst
            ' are handled according to the error mode below.
            Select Case returnCode
                Case 0
                    If m_ImpErrLst.Count > 0 Then
                        ' When the import goes on past this point, rtn is overwritten by 0 or 10
                        ' after commit. A partly successful import therefore returns success, and
                        ' the error messages queued in g_Errmsg are the only report of the skipped
                        ' rows.
                        rtn = -50
                        m_OneErrMsg.Initialize()
                        If ImportCommon.MakeErrLogFile(m_ImpErrLst, PI_ErrLogFullPath) <> 0 Then
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありましたが、" & vbNewLine & _
                                                    "エラーログを作成できませんでした。"
                        Else
                            m_OneErrMsg.strErrMsg = "取込データにエラーがありました。" & vbNewLine & _
                                                    "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                        End If
                        ' In AllErr mode the import stops here, before any transaction is opened.
                        ' Otherwise the failing lines are written to PI_ErrImportFullPath so they
                        ' can be fixed and imported again.
                        If m_joken.TorikomiErrType = ImportCommon.enmTorikomiErrType.AllErr Then
                            m_OneErrMsg.strErrMsg = m_OneErrMsg.strErrMsg & vbNewLine & _
                                                    "取込処理を中断します。"
                            g_Errmsg.Add(m_OneErrMsg)
                            Exit Try
                        Else
                            g_Errmsg.Add(m_OneErrMsg)

                            'エラー時インポートファイル作成
                            m_OneErrMsg.Initialize()
                            If ImportCommon.MakeErrImportFile(m_ImpDataErrLst, PI_ErrImportFullPath) <> 0 Then
                                m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを作成できませんでした。"
                            Else
                                m_OneErrMsg.strErrMsg = "未処理分のテキストファイルを" & PI_ErrImportFullPath & " に作成しました。"
                            End If
                            g_Errmsg.Add(m_OneErrMsg)

                        End If

                        ' If every slip was rejected there is nothing to register, so the import
                        ' ends with -50 and the no-data message.
                        If _orderHeaderList.Count = 0 Then
                            PO_ErrMsg = "指定されたファイルには、有効な取込データがありません。"
                            Exit Try
                        End If
                    End If
                Case 100
                    rtn = 100   '100:キャンセル(+100:警告)
                    Exit Try
                Case Else
                    Exit Try
            End Select

            'トランザクション開始
            If Not (InputScreen.gcnnMain.BeginTrans = 0) Then
                ' Failing to begin the transaction leaves tran False, so the Finally block does
                ' not try to roll back.
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            ' From here until commit, any Exit Try or exception makes the Finally block roll back
            ' everything InsertJyuDataFromList wrote.
            tran = True

            '伝票データ作成、登録
            returnCode = InsertJyuDataFromList(frmSyori, PO_ErrMsg, PO_SaiWrnMsg)
            Select Case returnCode
                Case 0
                ' These three codes are returned to the caller as they are. Every other nonzero
                ' code becomes -255. All of them leave tran True, so the work is rolled back.
                Case 100, -100, -150
                    rtn = returnCode
                    Exit Try
                Case Else
                    Exit Try
            End Select
            '正常終了
            If InputScreen.gcnnMain.Commit() <> 0 Then
                ' A failed commit leaves tran True, so the Finally block still issues a rollback.
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            ' Cleared right after commit, so nothing that happens afterwards, such as failing to
            ' write the warning log, can roll back data that is already committed.
            tran = False
            PO_SyoriCnt = m_SyoriCnt

            ' Warnings do not block registration. They only change the result to 10 and put the
            ' log location (or the failure to write the log) into PO_ErrMsg, even though the data
            ' was committed.
            If _importWarningList.Count > 0 Then
                rtn = 10
                If ImportCommon.MakeErrLogFile(_importWarningList, PI_ErrLogFullPath) <> 0 Then
                    PO_ErrMsg = "取込データに警告がありましたが、" & vbNewLine & _
                                                    "エラーログを作成できませんでした。"
                Else
                    PO_ErrMsg = "取込データに警告がありました。" & vbNewLine & _
                                            "詳細は " & PI_ErrLogFullPath & " を参照して下さい。"
                End If
            Else
                rtn = 0
            End If
        Catch ex As Exception
            ' Like the other methods, the exception text gets this method's type and name
            ' appended. rtn keeps whatever value it had when the exception was thrown.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & _
                        vbCrLf & st.GetMethod().Name
        Finally
            '後処理（オブジェクト破棄）
            If tran = True Then
                ' Runs for every exit between BeginTrans and a successful Commit, including
                ' exceptions, because tran is only cleared after commit.
                InputScreen.gcnnMain.RollBack()
                tran = False
            End If

            '処理中フォーム解放
            Try
                ' Closing the dialog is wrapped in its own Try so that a failure here cannot
                ' replace the result already in rtn.
                If frmSyori IsNot Nothing Then
                    frmSyori.Close()
                    frmSyori = Nothing
                End If
            Catch ex As Exception
                'なにもしない
            End Try

            '開いているテキストファイル解放   ログ
            Try
                If sw_TxtFile IsNot Nothing Then
                    sw_TxtFile.Close()
                    sw_TxtFile = Nothing
                End If
            Catch ex As Exception
                'なにもしない
            End Try
        End Try

        ' rtn holds the last code assigned before leaving the Try block, or -255 if none was set.
        Return rtn
    End Function

    ''' <summary>
    ''' 取り込みファイルからインポートリストを作成する
    ''' </summary>
    ''' <param name="PI_frmSyori">処理中のフォーム</param>
    ''' <param name="PO_sLineArray">(IN/OUT)読み込んだデータの配列</param>
    ''' <param name="PI_Separator">区切り文字</param>
    ''' <param name="PI_FullPath">フルパス</param>
    ''' <param name="PI_IsIncludeHeader">ヘッダの有無(True=ヘッダ有り)</param>
    ''' <param name="PO_ErrMsg">(OUT)エラーメッセージ</param>
    Private Function ReadImportDataToList(ByRef PI_frmSyori As ProgressDialog, _
                                            ByRef PO_sLineArray() As String, _
                                            ByVal PI_Separator As Char, _
                                            ByVal PI_FullPath As String, _
                                            ByVal PI_IsIncludeHeader As Boolean, _
                                            ByRef PO_ErrMsg As String) As Integer
        '******************************************************************************
        '   機能   : データの取込
        '
        '   返値   :  0 = 正常終了
        '           : -1以下 = 異常終了
        '******************************************************************************
        Dim rtn As Integer = -255

        ' Reads each text line into one row of a new JyuImp DataTable, records row errors, and
        ' adds the table to _importDataSet only on success. Returns 0 on success, 100 on cancel,
        ' and -255 for any abort. The caller reads m_ImpErrLst to decide what to log.
        Dim StartRowIdx As Integer = 0
        Dim sSplitArray() As String = Nothing
        Dim blRowErr As Boolean = False

        ' This one value is reused for every row in error; only its Imp_Key is changed before each
        ' Add.
        Dim typErrRow_Den As ImportCommon.typImpErr_Den = New ImportCommon.typImpErr_Den
        Dim sOldKey As String = ""

        Dim Koumoku As ImportCommon.KoumokuDef = New ImportCommon.KoumokuDef
        ' The slip key built for one row. It is reset for each row, passed to
        ' ReadImportDataToNewRow_Jyu for every column, and then stored in IMP_KEY.
        Dim uniqKey As String = ""

        Try

            ' m_ImpDataErrLst is cleared here rather than in DataImportJyu, so the file of
            ' unprocessed lines only reflects this run.
            m_ImpDataErrLst.Clear()
            m_ImpDataErrLst_Den.Clear()
            PO_ErrMsg = ""

            ' With a header line, index 0 is skipped. Because of this, file line numbers and array
            ' indexes differ by one in either case (see RowIdxInTxtFile below).
            If PI_IsIncludeHeader Then
                StartRowIdx = 1
            Else
                StartRowIdx = 0
            End If

            'frmプログレスバー表示
            PI_frmSyori.ShowProgress(0, 0, PO_sLineArray.Length)

            'インポートデータ取込用DataTable保持
            '* 処理
            _importTable = New DataTable("JyuImp")
            ' The table's columns come from the ImportCommon label list, so the column names used
            ' below must exist in that list. A failure here returns -255.
            If ImportCommon.SetData_DataTable(ImportCommon.g_labelList_Jyu, _importTable, PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            '空のテキストファイル（ヘッダのみに対応）
            If PO_sLineArray.Length < StartRowIdx Then
                ' Only an empty file with the header option on ends here (0 lines < 1). A
                ' header-only file gets through with an empty table, and the caller then reports
                ' that there is no valid data.
                PO_ErrMsg = "テキストファイル内に取込可能なデータがありません。"
                Exit Try
            End If

            '改行文字が含まれるレコードが無いかチェック
            If ImportCommon.KaigyoChk(PO_sLineArray, PI_Separator, StartRowIdx, PO_ErrMsg) <> 0 Then
                ' A stray line break or an unbalanced double quote rejects the whole file. This
                ' message replaces any message KaigyoChk gave.
                PO_ErrMsg = "取込データの項目の一部で改行コードが使用されている、" & vbNewLine & _
                            "または「""」が前後どちらか一方にしかついていないため、インポートできません。" & vbNewLine & _
                            "エラー原因を取り除いて再度取込して下さい。"
                Exit Try
            End If

            'データの必須チェック
            If ImportCommon.KoumokuChk(PO_sLineArray, PI_Separator, m_ImpErrLst, StartRowIdx, PO_ErrMsg) <> 0 Then
                ' A nonzero result aborts the read with -255. Whatever KoumokuChk put in
                ' m_ImpErrLst is still written to the log by the caller's Case Else.
                Exit Try
            End If

            '伝票IDでソートされた取込データをインポートデータ用のListに入れる（伝票情報と、伝票明細をインポート列単位にバラす）
            For iRow As Integer = StartRowIdx To PO_sLineArray.Length - 1

                '行データを読み込む
                If PO_sLineArray(iRow).Trim() <> "" Then

                    ' Lines that are blank or only whitespace get no row, but they still count
                    ' towards progress below.
                    Dim dr As DataRow = _importTable.NewRow()
                    ' Once a row is flagged as an error, it stays flagged for the rest of that
                    ' line's processing, and the row is still added to the table.
                    blRowErr = False

                    ''キーの初期化
                    uniqKey = ""

                    '行データを区切り文字で分割
                    sSplitArray = Nothing
                    ' Plain Split is used, so a separator inside a quoted value also splits the
                    ' value. Removing the enclosing quotes is left to DeleteKakomi.
                    sSplitArray = Split(PO_sLineArray(iRow), PI_Separator)

                    'インポートデータとして取り込める形にデータを加工
                    If ImportCommon.DeleteKakomi(sSplitArray, m_ImpErrLst, iRow, PO_ErrMsg) <> 0 Then
                        ' A failure in DeleteKakomi only marks the row as an error; processing of
                        ' the line goes on.
                        blRowErr = True
                    End If

                    ' Stores the 1-based line number in the file, counting the header. For
                    ' example, with a header the first data line is iRow 1, so it is stored as 2;
                    ' this number is what error messages can point to.
                    dr("RowIdxInTxtFile") = iRow + 1
                    'データの取込み
                    For ColIdx As Integer = 0 To ImportCommon.m_Koumoku.Koumoku_Jyu.Count - 1
                        ' Field i of the line is read with column definition i, so the order of
                        ' values in the file must match Koumoku_Jyu.
                        Koumoku.Initialize()
                        Koumoku = ImportCommon.m_Koumoku.Koumoku_Jyu(ColIdx)

                        ' A nonzero return here aborts the whole read. Problems with a single row
                        ' are meant to come back through blRowErr instead.
                        If ReadImportDataToNewRow_Jyu(Koumoku, dr, _
                            sSplitArray(ColIdx).Trim(), m_ImpErrLst, iRow, blRowErr, uniqKey, PO_ErrMsg) <> 0 Then
                            Exit Try
                        End If
                    Next

                    'データが無かった時の補填処理
                    If SetImportDataDefault(dr, m_ImpErrLst, iRow, blRowErr, PO_ErrMsg) <> 0 Then
                        ' Defaults are filled in before the error check so that
                        ' ImportDataErrChk_Jyu sees the completed row.
                        Exit Try
                    End If

                    'エラーチェック
                    If ImportDataErrChk_Jyu(dr, m_ImpErrLst, iRow, blRowErr, PO_ErrMsg) <> 0 Then
                        ' Like the earlier helpers, a nonzero return here aborts the read and is
                        ' different from flagging the row.
                        Exit Try
                    End If

                    'ダミーキー設定
                    dr("IMP_KEY") = uniqKey

                    ''伝票情報キーのチェック
                    If sOldKey <> dr("IMP_KEY").ToString() Then
                        sOldKey = dr("IMP_KEY").ToString()
                    End If

                    'エラーのある行は伝票単位のエラーリストに追加する
                    If blRowErr = True Then
                        ' A row with errors records its slip key, so the later slip step can find
                        ' slips that contain any bad line. The same key is added again for each
                        ' bad line of that slip.
                        typErrRow_Den.Imp_Key = dr("IMP_KEY").ToString()
                        m_ImpDataErrLst_Den.Add(typErrRow_Den)
                    End If

                    'ＤＢ更新用ＤＳを追加
                    _importTable.Rows.Add(dr)

                End If

                ' Updated for every line, including blank ones, so the bar reaches the total.
                ' DoEvents lets the dialog repaint and register a Cancel click while this loop
                ' runs on the UI thread.
                PI_frmSyori.ShowProgress(0, iRow + 1, PO_sLineArray.Length)
                Application.DoEvents()

                If PI_frmSyori.CancelClicked = True Then
                    ' When cancelled, the table is never added to _importDataSet. The caller's
                    ' Case 100 exits before reading it.
                    rtn = 100   '100:キャンセル
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If

            Next

            'Unionデータセットに追加
            _importDataSet.Tables.Add(_importTable)

            ' Only reached after every line is processed and the table is attached, which is what
            ' the caller relies on when it reads Tables("JyuImp").
            rtn = 0
        Catch ex As Exception
            ' Includes index errors from lines with fewer fields than Koumoku_Jyu expects; these
            ' end the read with -255 and the exception text.
            Dim st As StackFrame = New StackTrace().GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & _
                        vbCrLf & st.GetMethod().Name
        End Try

        ' 0 means the JyuImp table is in _importDataSet, even if it has no rows or some of its
        ' rows are flagged as errors.
        Return rtn
    End Function

End Module
End Namespace

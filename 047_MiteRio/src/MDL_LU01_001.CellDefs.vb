' MakeCellDef turns a column ID for the report grid into a CellDef record: the heading (JpnNm),
' the SQL select fragment (fieldSQL), the name the value is read back under (fieldNm), an output
' type (cellType), a width and a display format. Initialize runs before the Select Case, so every
' definition starts from the same defaults and each case overwrites only what it needs. The
' fragments use table aliases (H, B, TK, GE, TN, JG, SO, D08 and others), so any query built from
' them must join those tables under exactly those aliases. The CellDef type, the enmCellType and
' enmOutFormat enums and the gstr heading globals are shared across the partial module.
Option Strict Off
Option Explicit On

Imports VBReport.Engine.Common
Imports VBReport.Common

Partial Module MDL_LU01_001
#Region "セルの定義を取得"
    '********************************************************************************
    '機能:  セル定義を返す
    '引数:  PI_KoumokuID 項目ＩＤ
    '戻値:  CellDef      セルの定義内容
    '********************************************************************************
    Public Function MakeCellDef(ByVal PI_KoumokuID As String) As MDL_LU01_001.CellDef
        ' Creates a fresh definition on every call, so changes a caller makes to one returned
        ' CellDef do not carry into the next column.
        Dim CL As New MDL_LU01_001.CellDef

        ' Must run before the assignments below; any field a case leaves unset (cellType, format,
        ' cellWidth, fieldSQL) keeps the value Initialize gives it.
        CL.Initialize()
        ' ID and heading both start as the passed ID; only a few cases (型番・規格, 配区/返区, 商品分類)
        ' overwrite JpnNm, so otherwise the column heading is the ID text itself.
        CL.ID = PI_KoumokuID '項目ID 
        CL.JpnNm = PI_KoumokuID '項目名

        ' Matching is exact string comparison, so the half-width katakana IDs such as "得意先ｺｰﾄﾞ"
        ' must be passed in half-width; a full-width spelling falls through to Case Else.
        Select Case PI_KoumokuID
            Case "伝票No"
                ' For a plain column the fragment is "alias.COLUMN" and fieldNm is the bare column
                ' name, which is how the value is found in the result set; for computed fragments
                ' the AS alias must equal fieldNm for the same reason.
                CL.fieldSQL = "H.DEN_NO" '項目SQL文
                CL.fieldNm = "DEN_NO" '項目名
                ' RightTxt right-aligns the number-like text in the cell; text columns rely on the
                ' Initialize default.
                CL.cellType = MDL_LU01_001.enmCellType.RightTxt '出力タイプ
                CL.cellWidth = 70
            Case "現掛区分"
                ' CStr(2) yields "2", so the pieces concatenate to "(CASE H.GENKAKE_FL WHEN 2 THEN
                ' '現金' ELSE '掛' END) AS  GENKAKE_NM"; any other value, including NULL, shows 掛.
                CL.fieldSQL = "(CASE H.GENKAKE_FL "
                CL.fieldSQL += "WHEN " & CStr(2) & " THEN '現金' "
                CL.fieldSQL += "ELSE '掛' END) AS  GENKAKE_NM"
                CL.fieldNm = "GENKAKE_NM" '項目名
                CL.cellWidth = 80
            Case "締切形式"
                ' Each appended piece starts with a space so the tokens stay separated after
                ' concatenation; a value of 2 shows 都度 and anything else, NULL included, shows 月締.
                CL.fieldSQL = "(CASE H.SIME_TYPE "
                CL.fieldSQL += " WHEN " & CStr(2) & " THEN '都度' "
                CL.fieldSQL += " ELSE '月締' END) AS SIME_TYPE_NM"
                CL.fieldNm = "SIME_TYPE_NM" '項目名
                CL.cellWidth = 100
            Case "税処理区分"
                ' Three-way mapping: 0 gives 請求時外税, 1 gives 伝票毎外税, and every other value or NULL
                ' gives 税計算なし.
                CL.fieldSQL = "(CASE H.TAX_PROC_FL "
                CL.fieldSQL += " WHEN " & CStr(0) & " THEN '請求時外税' "
                CL.fieldSQL += " WHEN " & CStr(1) & " THEN '伝票毎外税' "
                CL.fieldSQL += " ELSE '税計算なし' END) AS TAX_PROC_FL_NM"
                CL.fieldNm = "TAX_PROC_FL_NM" '項目名
                CL.cellWidth = 100
            Case "売上日"
                CL.fieldSQL = "H.DEN_YMD" '項目SQL文
                CL.fieldNm = "DEN_YMD" '項目名
                CL.cellWidth = 84
                ' The day format is applied when the value is written, so the select returns the
                ' raw column and the formatting is not done in SQL.
                CL.format = enmOutFormat.day '出力形式
            Case "請求締日"
                CL.fieldSQL = "H.SIME_YMD" '項目SQL文
                CL.fieldNm = "SIME_YMD" '項目名
                CL.cellWidth = 84
                CL.format = enmOutFormat.day '出力形式
            Case "開始日"
                CL.fieldSQL = "H.START_YMD" '項目SQL文
                CL.fieldNm = "START_YMD" '項目名
                CL.cellWidth = 84
                CL.format = enmOutFormat.day '出力形式
            Case "返却日"
                CL.fieldSQL = "H.HENK_YMD" '項目SQL文
                CL.fieldNm = "HENK_YMD" '項目名
                CL.cellWidth = 84
                CL.format = enmOutFormat.day '出力形式
            Case "計上"
                ' Only KEIJO_FL = 1 counts as 計上; 0, any other value or NULL shows 未計上.
                CL.fieldSQL = "(CASE H.KEIJO_FL WHEN 1 THEN '計上' ELSE '未計上' END) AS  KEIJO_NM"
                CL.fieldNm = "KEIJO_NM" '項目名
                CL.cellWidth = 60
            Case "得意先ｺｰﾄﾞ"
                CL.fieldSQL = "H.TOKSK_CD"
                CL.fieldNm = "TOKSK_CD"
                CL.cellWidth = 110
            Case "得意先略名"
                ' Comes from the TK alias, not the header row, so the query must join that table
                ' for this column to resolve.
                CL.fieldSQL = "TK.TOKSK_RM"
                CL.fieldNm = "TOKSK_RM"
                CL.cellWidth = 150
            Case "得意先名１"
                CL.fieldSQL = "H.TOKSK_NM1"
                CL.fieldNm = "TOKSK_NM1"
                CL.cellWidth = 180
            Case "得意先名２"
                CL.fieldSQL = "H.TOKSK_NM2"
                CL.fieldNm = "TOKSK_NM2"
                CL.cellWidth = 100
            Case "現場ｺｰﾄﾞ"
                CL.fieldSQL = "H.GENBA_CD"
                CL.fieldNm = "GENBA_CD"
                CL.cellWidth = 110
            Case "現場略名"
                ' IsNull keeps a missing joined row from producing NULL; this and several other
                ' cases substitute a single space, while 配区, 返区, 補税区分 and the 商品分類 cases
                ' substitute an empty string.
                CL.fieldSQL = "IsNull(GE.GENBA_RM, ' ') AS GENBA_RM"
                CL.fieldNm = "GENBA_RM"
                CL.cellWidth = 150
            Case "現場名１"
                CL.fieldSQL = "H.GENBA_NM1"
                CL.fieldNm = "GENBA_NM1"
                CL.cellWidth = 180
            Case "現場名２"
                CL.fieldSQL = "H.GENBA_NM2"
                CL.fieldNm = "GENBA_NM2"
                CL.cellWidth = 100
            Case "TEL"
                CL.fieldSQL = "H.TELNO"
                CL.fieldNm = "TELNO"
                CL.cellWidth = 100
            Case "担当者ｺｰﾄﾞ"
                CL.fieldSQL = "H.TAN_CD"
                CL.fieldNm = "TAN_CD"
                CL.cellWidth = 80
            Case "担当者名"
                CL.fieldSQL = "ISNULL(TN.TAN_RM, ' ') AS TAN_RM"
                CL.fieldNm = "TAN_RM"
                CL.cellWidth = 90
            Case "事業所略名"
                CL.fieldSQL = "ISNULL(JG.JIGYOU_RM, ' ') AS JIGYOU_RM"
                CL.fieldNm = "JIGYOU_RM"
                CL.cellWidth = 180
            Case "配達日"
                CL.fieldSQL = "H.HAIT_YMD" '項目SQL文
                CL.fieldNm = "HAIT_YMD" '項目名
                CL.cellWidth = 84
                CL.format = enmOutFormat.day '出力形式
            Case "配達時刻"
                CL.fieldSQL = "H.HAIT_TIME"
                CL.fieldNm = "HAIT_TIME"
                CL.cellWidth = 90
            Case "期間FROM"
                CL.fieldSQL = "B.KIKAN_FROM" '項目SQL文
                CL.fieldNm = "KIKAN_FROM" '項目名
                CL.cellWidth = 84
                CL.format = enmOutFormat.day '出力形式
            Case "期間TO"
                CL.fieldSQL = "B.KIKAN_TO" '項目SQL文
                CL.fieldNm = "KIKAN_TO" '項目名
                CL.cellWidth = 84
                CL.format = enmOutFormat.day '出力形式
            Case "先方担当者"
                CL.fieldSQL = "H.GOTANTOU"
                CL.fieldNm = "GOTANTOU"
                CL.cellWidth = 150
            Case "先方注文No"
                CL.fieldSQL = "H.TOKSK_TNO"
                CL.fieldNm = "TOKSK_TNO"
                CL.cellWidth = 150
            Case "摘要名"
                CL.fieldSQL = "H.TEKI_NM"
                CL.fieldNm = "TEKI_NM"
                CL.cellWidth = 150
            Case "件名"
                CL.fieldSQL = "H.KENMEI"
                CL.fieldNm = "KENMEI"
                CL.cellWidth = 150
            Case "メモ"
                CL.fieldSQL = "H.MEMO"
                CL.fieldNm = "MEMO"
                CL.cellWidth = 150
            Case "ｲﾝﾎﾟｰﾄ"
                ' Shows a filled square only when IMPORT_FL is 1, otherwise an empty string.
                CL.fieldSQL = "(CASE H.IMPORT_FL WHEN 1 THEN '■' ELSE '' END) AS IMPORT_FL"
                CL.fieldNm = "IMPORT_FL" '項目名
                CL.cellWidth = 70
            Case "受注No"
                CL.fieldSQL = "H.JYU_NO"
                CL.fieldNm = "JYU_NO"
                ' Number columns such as 受注No and 行No are right-aligned as text rather than given
                ' a numeric format.
                CL.cellType = MDL_LU01_001.enmCellType.RightTxt
                CL.cellWidth = 70
            Case "行No"
                CL.fieldSQL = "B.LINE_NO"
                CL.fieldNm = "LINE_NO"
                CL.cellType = MDL_LU01_001.enmCellType.RightTxt
                CL.cellWidth = 54
            Case "伝区"
                CL.fieldSQL = "DN.DENKU_RM"
                CL.fieldNm = "DENKU_RM"
                CL.cellWidth = 54
            Case "商品ｺｰﾄﾞ"
                CL.fieldSQL = "B.HIN_CD" '項目SQL文
                CL.fieldNm = "HIN_CD" '項目名
                CL.cellWidth = 90
            Case "品名"
                CL.fieldSQL = "B.HIN_NM1"
                CL.fieldNm = "HIN_NM1"
                CL.cellWidth = 150
            Case "型番・規格"
                ' Heading is taken from the global gstrKIKAKU_TITLE at call time, so the column
                ' title follows whatever that global holds when the definition is built.
                CL.JpnNm = gstrKIKAKU_TITLE '項目名
                CL.fieldSQL = "B.KIKAKU" '項目SQL文
                CL.fieldNm = "KIKAKU" '項目名
                CL.cellWidth = 100
            Case "倉庫"
                CL.fieldSQL = "ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM"
                CL.fieldNm = "SOUKO_RM" '項目名
                CL.cellWidth = 80
            ' Both IDs produce the same SUR field and output type; only the width differs, 75 for
            ' 貸出数 and 60 for 数量.
            Case "数量", "貸出数"
                ' An empty fieldSQL means this definition contributes no select expression; the
                ' SUR value has to be produced elsewhere under that name.
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "SUR" '項目名
                CL.cellType = MDL_LU01_001.enmCellType.Sur '出力タイプ
                If PI_KoumokuID = "貸出数" Then
                    CL.cellWidth = 75
                Else
                    CL.cellWidth = 60
                End If
            Case "単位"
                CL.fieldSQL = "B.TANI_NM" '項目SQL文
                CL.fieldNm = "TANI_NM" '項目名
                CL.cellWidth = 60
            Case "継続"
                CL.fieldSQL = "(CASE H.KEIZOKU_FL WHEN 1 THEN '■' ELSE '' END) AS KEIZOKU_MARK"
                CL.fieldNm = "KEIZOKU_MARK" '項目名
                ' Center alignment is used for the single-character mark so it sits in the middle
                ' of the cell.
                CL.cellType = MDL_LU01_001.enmCellType.CenterTxt '出力タイプ
                CL.cellWidth = 60
            ' Either the long or the short ID yields an identical definition with the heading
            ' forced to 配区, so both spellings display the same narrow column.
            Case "配達区分", "配区"
                CL.JpnNm = "配区"
                CL.fieldSQL = "IsNull(HaitKB.HAIHEN_NM, '') AS HAIT_KBN_NM"
                CL.fieldNm = "HAIT_KBN_NM"
                CL.cellWidth = 54
            Case "返却区分", "返区"
                CL.JpnNm = "返区"
                CL.fieldSQL = "IsNull(HenkKB.HAIHEN_NM, '') AS HENK_KBN_NM"
                CL.fieldNm = "HENK_KBN_NM"
                CL.cellWidth = 54
            Case "終了日"
                CL.fieldSQL = "B.END_YMD" '項目SQL文
                CL.fieldNm = "END_YMD" '項目名
                CL.cellWidth = 84
                CL.format = enmOutFormat.day '出力形式
            Case "月数"
                CL.fieldSQL = "B.TUKISU" '項目SQL文
                CL.fieldNm = "TUKISU" '項目名
                CL.cellWidth = 54
                CL.cellType = enmCellType.RightTxt '出力タイプ(右詰)
            Case "日数"
                CL.fieldSQL = "B.NISSU" '項目SQL文
                CL.fieldNm = "NISSU" '項目名
                CL.cellWidth = 54
                CL.cellType = enmCellType.RightTxt '出力タイプ(右詰)
            Case "休止日数"
                ' The query returns the constant 0 for every row under OFF_NISSU; the same holds
                ' for J_NISSU below.
                CL.fieldSQL = "0 AS OFF_NISSU" '項目SQL文
                CL.fieldNm = "OFF_NISSU" '項目名
                CL.cellWidth = 90
                CL.cellType = enmCellType.RightTxt '出力タイプ(右詰)
            Case "純日数"
                CL.fieldSQL = "0 AS J_NISSU" '項目SQL文
                CL.fieldNm = "J_NISSU" '項目名
                CL.cellWidth = 74
                CL.cellType = enmCellType.RightTxt '出力タイプ(右詰)
            Case "原単価"
                CL.fieldSQL = "B.GENTANKA" '項目SQL文
                CL.fieldNm = "GENTANKA" '項目名
                ' Unit prices use Tnk and totals use Kin, so the two kinds of money column can be
                ' formatted differently.
                CL.cellType = enmCellType.Tnk '出力タイプ(単価)
                CL.cellWidth = 85
            Case "単価"
                CL.fieldSQL = "B.TANKA" '項目SQL文
                CL.fieldNm = "TANKA" '項目名
                CL.cellType = enmCellType.Tnk '出力タイプ(単価)
                CL.cellWidth = 85
            Case "原価"
                ' fieldNm is assigned before fieldSQL here, unlike the other cases; the order has
                ' no effect since both are plain assignments.
                CL.fieldNm = "GEN_ZEIOFF" '項目名
                CL.fieldSQL = "" '項目SQL文
                CL.cellType = MDL_LU01_001.enmCellType.Kin '出力タイプ(金額)
                CL.cellWidth = 85
            Case "金額"
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "KIN" '項目名
                CL.cellType = MDL_LU01_001.enmCellType.Kin '出力タイプ(金額)
                CL.cellWidth = 85
            Case "種別"
                CL.fieldSQL = "ISNULL(HNS.HIN_SYU_RM, ' ') AS HIN_SYU_RM"
                CL.fieldNm = "HIN_SYU_RM"
                CL.cellWidth = 75
            Case "基本料単価"
                CL.fieldSQL = "B.KIHON_TANKA" '項目SQL文
                CL.fieldNm = "KIHON_TANKA" '項目名
                CL.cellType = enmCellType.Tnk '出力タイプ(単価)
                CL.cellWidth = 110
            Case "基本料"
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "KIHON_KIN" '項目名
                CL.cellType = enmCellType.Kin '出力タイプ(金額)
                CL.cellWidth = 85
            Case "補償料単価"
                CL.fieldSQL = "B.HOSYO_TANKA" '項目SQL文
                CL.fieldNm = "HOSYO_TANKA" '項目名
                CL.cellType = enmCellType.Tnk '出力タイプ(単価)
                CL.cellWidth = 110
            Case "補償料"
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "HOSYO_KIN" '項目名
                CL.cellType = enmCellType.Kin '出力タイプ(金額)
                CL.cellWidth = 85
            Case "基本料原単"
                CL.fieldSQL = "B.KIHON_GENTANKA" '項目SQL文
                CL.fieldNm = "KIHON_GENTANKA" '項目名
                CL.cellType = enmCellType.Tnk '出力タイプ(単価)
                CL.cellWidth = 110
            Case "基本料原価"
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "KIHON_GEN_ZEIOFF" '項目名
                CL.cellType = enmCellType.Kin '出力タイプ(金額)
                CL.cellWidth = 110
            Case "補償料原単"
                CL.fieldSQL = "B.HOSYO_GENTANKA" '項目SQL文
                CL.fieldNm = "HOSYO_GENTANKA" '項目名
                CL.cellType = enmCellType.Tnk '出力タイプ(単価)
                CL.cellWidth = 110
            Case "補償料原価"
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "HOSYO_GEN_ZEIOFF" '項目名
                CL.cellType = enmCellType.Kin '出力タイプ(金額)
                CL.cellWidth = 110
            Case "税区分"
                CL.fieldSQL = "ISNULL(KZ.KAZEI_RM, ' ') AS KAZEI_RM"
                CL.fieldNm = "KAZEI_RM" '項目名
                CL.cellWidth = 65
            Case "補税区分"
                ' Uses its own HOSYO_KZEI alias for the tax table, separate from KZ used by 税区分,
                ' so the query can join the same table twice under different names.
                CL.fieldSQL = "ISNULL(HOSYO_KZEI.KAZEI_RM, '') AS HOSYO_KAZEI_RM"
                CL.fieldNm = "HOSYO_KAZEI_RM"
                CL.cellWidth = 85
            Case "税率"
                CL.fieldSQL = "B.ZEIRIT" '項目SQL文
                CL.fieldNm = "ZEIRIT" '項目名
                CL.cellWidth = 60
            Case "仕入先"
                CL.fieldSQL = "ISNULL(SK.SIRSK_RM, ' ') AS SIRSK_RM"
                CL.fieldNm = "SIRSK_RM"
                CL.cellWidth = 150
            Case "備考"
                CL.fieldSQL = "B.BIKOU" '項目SQL文
                CL.fieldNm = "BIKOU" '項目名
                CL.cellWidth = 150
            Case "ﾏｰｸ"
                ' Shows ○ only when CHECK_MK is 1; the 返却 case below works the same way with 済 for
                ' RENT_MEIS_TYPE = 1.
                CL.fieldSQL = "(CASE B.CHECK_MK WHEN 1 THEN '○' ELSE '' END) AS CHECK_MK"
                CL.fieldNm = "CHECK_MK" '項目名
                CL.cellWidth = 60
            Case "返却"
                CL.fieldSQL = "(CASE B.RENT_MEIS_TYPE WHEN 1 THEN '済' ELSE '' END) AS RENT_MEIS_TYPE"
                CL.fieldNm = "RENT_MEIS_TYPE" '項目名
                CL.cellWidth = 60
            Case "請求期間"
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "SEIQ_KIKAN" '項目名
                CL.cellWidth = 170
            Case "期間内貸出日数"
                CL.fieldSQL = "B.NISSU_HOSYO_NASI" '項目SQL文
                CL.fieldNm = "NISSU_HOSYO_NASI" '項目名
                CL.cellWidth = 170
            Case "一括税"
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "IKKATUZEI" '項目名
                CL.cellType = enmCellType.Kin '出力タイプ(金額)
                CL.cellWidth = 70
            Case "粗利"
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "ARARI" '項目名
                CL.cellType = enmCellType.Kin '出力タイプ(金額)
                CL.cellWidth = 100
            Case "更新日"
                ' CONVERT style 111 already turns the date into yyyy/mm/dd text in SQL, which is
                ' why no format is set for this column.
                CL.fieldSQL = "CONVERT(VARCHAR,B.CHG_YMD,111) AS CHG_YMD" '項目SQL文
                CL.fieldNm = "CHG_YMD" '項目名
                CL.cellWidth = 84
            Case "売上年月"
                ' Takes the first six characters of DEN_YMD as DEN_YM, and the ym format then
                ' renders those six characters as year and month.
                CL.fieldSQL = "LEFT(H.DEN_YMD, 6) AS DEN_YM"
                CL.fieldNm = "DEN_YM"
                CL.cellWidth = 84
                CL.format = enmOutFormat.ym '出力形式
            Case "内訳区分"
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "HIN_SYU_UTIWAKE_FL_NM" '項目名
                CL.cellWidth = 84
            Case "保証日数"
                CL.fieldSQL = "ISNULL(JB.HOSYO_NISSU, 0) AS HOSYO_NISSU"
                CL.fieldNm = "HOSYO_NISSU"
                CL.cellWidth = 84
            Case "付属品"
                ' Only SET_OYAKO_FL = 2 gets the square mark; other values leave the cell empty.
                CL.fieldSQL = "(CASE B.SET_OYAKO_FL WHEN " & CStr(2) & " THEN '■' ELSE '' END) AS SET_OYAKO_FL"
                CL.fieldNm = "SET_OYAKO_FL" '項目名
                CL.cellWidth = 70
                CL.cellType = enmCellType.CenterTxt '出力タイプ
            Case "入金ｸﾞﾙｰﾌﾟ"
                CL.fieldSQL = "ISNULL(TK.NYUKIN_GRP_KBN, ' ') AS NYUKIN_GRP_KBN"
                CL.fieldNm = "NYUKIN_GRP_KBN"
                CL.cellWidth = 150
            Case "未消込額"
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "MIKESI_KIN" '項目名
                CL.cellType = enmCellType.Kin '出力タイプ(金額)
                CL.cellWidth = 85
            Case "商品分類１名"
                ' Heading comes from the global gstrHIN_BNR1; the second and third classification
                ' cases use gstrHIN_BNR2 and gstrHIN_BNR3 in the same way.
                CL.JpnNm = gstrHIN_BNR1 '項目名
                CL.fieldSQL = "ISNULL(HNB1.HIN_BNR_NM, '') AS HIN_BNR_NM1" '項目SQL文
                CL.fieldNm = "HIN_BNR_NM1" '項目名
                CL.cellWidth = 90
            Case "商品分類２名"
                CL.JpnNm = gstrHIN_BNR2 '項目名
                CL.fieldSQL = "ISNULL(HNB2.HIN_BNR_NM, '') AS HIN_BNR_NM2" '項目SQL文
                CL.fieldNm = "HIN_BNR_NM2" '項目名
                CL.cellWidth = 90
            Case "商品分類３名"
                CL.JpnNm = gstrHIN_BNR3 '項目名
                CL.fieldSQL = "ISNULL(HNB3.HIN_BNR_NM, '') AS HIN_BNR_NM3" '項目SQL文
                CL.fieldNm = "HIN_BNR_NM3" '項目名
                CL.cellWidth = 90
            Case "出庫時距離"
                ' A missing D08 row or a NULL reading shows 0, and the Kin output type gives the
                ' distance the same numeric formatting as amounts.
                CL.fieldSQL = "ISNULL(D08.ODOMETER_START,0) AS ODOMETER_START"
                CL.fieldNm = "ODOMETER_START" '項目名
                CL.cellWidth = 90
                CL.cellType = enmCellType.Kin '出力タイプ(金額)
            Case "入庫時距離"
                ' While B.HENK_YMD is an empty string the end reading is forced to 0, whatever D08
                ' holds.
                CL.fieldSQL = "(CASE WHEN B.HENK_YMD = '' THEN 0 ELSE ISNULL(D08.ODOMETER_END,0) END) AS ODOMETER_END"
                CL.fieldNm = "ODOMETER_END" '項目名
                CL.cellWidth = 90
                CL.cellType = enmCellType.Kin '出力タイプ(金額)
            Case "走行距離"
                ' If the end reading is NULL or 0 the result is 0; otherwise end minus start, e.g.
                ' start 1200 and end 1350 give 150, while start 1200 with no end gives 0 rather
                ' than -1200. This test uses D08 directly and ignores HENK_YMD, so it can show 150
                ' while 入庫時距離 shows 0.
                CL.fieldSQL = "CASE WHEN ISNULL(D08.ODOMETER_END,0)=0 THEN 0 ELSE ISNULL(D08.ODOMETER_END,0) - ISNULL(D08.ODOMETER_START,0) END AS MILEAGE"
                CL.fieldNm = "MILEAGE" '項目名
                CL.cellWidth = 90
                CL.cellType = enmCellType.Kin '出力タイプ(金額)

            '---------------------add  2019/05/22  start
            Case "車種"
                ' As with the other empty fragments, CAR_SYU_FL_NM and CAR_KEI_FL_NM get no select
                ' expression here and must be supplied under those names elsewhere.
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "CAR_SYU_FL_NM" '項目名
                CL.cellWidth = 84
            Case "軽自動車"
                CL.fieldSQL = "" '項目SQL文
                CL.fieldNm = "CAR_KEI_FL_NM" '項目名
                CL.cellWidth = 84
                CL.cellType = enmCellType.CenterTxt '出力タイプ
                '---------------------add  2019/05/22  end

            Case ""
                ' An empty ID gives a column headed by a full-width space, with every other field
                ' left at its Initialize value.
                CL.JpnNm = "　"
            Case Else
                ' An unknown ID only shows a message box, which blocks until dismissed, and raises
                ' no error; execution continues and the definition is still returned.
                MessageBox.Show(PI_KoumokuID & "は定義されていません")
        End Select

        ' Every path, Case Else included, returns a definition, so callers never receive Nothing
        ' from this function.
        Return CL
    End Function
#End Region

End Module

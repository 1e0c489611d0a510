' Copies one DataRow from a database query into one of this class's three structures: the order
' header, the order line, or a second, smaller line record. There is one private method per
' structure. Each method first calls Initialize on the ByRef target and then reads columns by
' name. Along the way it trims strings, casts integer codes to FKDef enums, and turns timestamps
' into fixed-format text. Each column read is a direct cast with no DBNull check. So a null value
' raises InvalidCastException, and a missing column raises an exception from the DataRow indexer,
' which leaves the caller's struct partly filled.
Partial Public Class CLS_D06_Jyu

#Region "マッピング処理"
    ''' <summary>
    ''' SQL(struct)へのマッピング処理
    ''' </summary>
    ''' <param name="PI_dr">DBより取得し設定対象となるデータ</param>
    ''' <param name="PO_Struct">SQLが格納されたstruct</param>
    Private Sub SetToStructHd(ByRef PI_dr As DataRow, ByRef PO_Struct As CLS_D06_Jyu.gtypJyuHd)
        '# 変数設定処理 #
        PO_Struct.Initialize()
        ' Trim strips leading and trailing spaces from each text column, so padding stored with
        ' the value never reaches the struct or later comparisons.
        PO_Struct.KAISYA_CD = CStr(PI_dr("KAISYA_CD")).Trim
        ' CInt on a DBNull value throws, so numeric columns such as JDATA_NO must be non-null in
        ' the query result.
        PO_Struct.JDATA_NO = CInt(PI_dr("JDATA_NO"))
        PO_Struct.JYU_NO = CStr(PI_dr("JYU_NO")).Trim
        PO_Struct.MDATA_NO = CInt(PI_dr("MDATA_NO"))
        PO_Struct.MIT_NO = CStr(PI_dr("MIT_NO")).Trim
        PO_Struct.SETL_YMD = CStr(PI_dr("SETL_YMD")).Trim
        PO_Struct.DEN_YMD = CStr(PI_dr("DEN_YMD")).Trim
        PO_Struct.START_YMD = CStr(PI_dr("START_YMD")).Trim
        PO_Struct.HAIT_YMD = CStr(PI_dr("HAIT_YMD")).Trim
        PO_Struct.HAIT_TIME = CStr(PI_dr("HAIT_TIME")).Trim
        PO_Struct.TOKSK_CD = CStr(PI_dr("TOKSK_CD")).Trim
        PO_Struct.TOKSK_NM1 = CStr(PI_dr("TOKSK_NM1")).Trim
        PO_Struct.TOKSK_NM2 = CStr(PI_dr("TOKSK_NM2")).Trim
        PO_Struct.GENBA_CD = CStr(PI_dr("GENBA_CD")).Trim
        PO_Struct.GENBA_NM1 = CStr(PI_dr("GENBA_NM1")).Trim
        PO_Struct.GENBA_NM2 = CStr(PI_dr("GENBA_NM2")).Trim
        PO_Struct.TELNO = CStr(PI_dr("TELNO")).Trim
        PO_Struct.GOTANTOU = CStr(PI_dr("GOTANTOU")).Trim
        PO_Struct.TOKSK_TNO = CStr(PI_dr("TOKSK_TNO")).Trim
        ' CType from Integer to an enum does not validate the value. A code with no member in
        ' FKDef.genmGenKakeFl is kept as its raw number rather than rejected.
        PO_Struct.GENKAKE_FL = CType(CInt(PI_dr("GENKAKE_FL")), FKDef.genmGenKakeFl)
        PO_Struct.SIME_TYPE = CType(CInt(PI_dr("SIME_TYPE")), FKDef.genmSimeType)
        PO_Struct.TAX_PROC_FL = CType(CInt(PI_dr("TAX_PROC_FL")), FKDef.genmTaxProcFl)
        PO_Struct.TAN_CD = CStr(PI_dr("TAN_CD")).Trim
        PO_Struct.BUKA_CD = CStr(PI_dr("BUKA_CD")).Trim
        PO_Struct.JIGYOU_CD = CStr(PI_dr("JIGYOU_CD")).Trim
        PO_Struct.KENMEI = CStr(PI_dr("KENMEI")).Trim
        PO_Struct.TEKI_CD = CStr(PI_dr("TEKI_CD")).Trim
        PO_Struct.TEKI_NM = CStr(PI_dr("TEKI_NM")).Trim
        PO_Struct.MEMO = CStr(PI_dr("MEMO")).Trim
        PO_Struct.FILE_PATH = CStr(PI_dr("FILE_PATH")).Trim
        ' The flag columns CHECK_FL, DENHA_FL and IMPORT_FL stay plain Integers, unlike the
        ' neighbouring flags that are cast to enums.
        PO_Struct.CHECK_FL = CInt(PI_dr("CHECK_FL"))
        PO_Struct.DENHA_FL = CInt(PI_dr("DENHA_FL"))
        PO_Struct.HOSYO_FROM_FL = CType(CInt(PI_dr("HOSYO_FROM_FL")), FKDef.genmHosyoFromFl)
        PO_Struct.IMPORT_FL = CInt(PI_dr("IMPORT_FL"))
        ' The invariant format info keeps "/" and ":" as the separators whatever the thread
        ' culture is. HH is the 24-hour clock, so 9:05:03 PM becomes "21:05:03". The struct holds
        ' these timestamps as strings, not Date values.
        PO_Struct.TRK_YMD = CDate(PI_dr("TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.MNT_YMD = CDate(PI_dr("MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.CHG_YMD = CDate(PI_dr("CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_Struct.INPMAN = CStr(PI_dr("INPMAN")).Trim
        PO_Struct.CNTER = CInt(PI_dr("CNTER"))
        PO_Struct.CNTER_Mit = CInt(PI_dr("CNTER_Mit"))
        PO_Struct.M32_CNTER = CInt(PI_dr("M32_CNTER"))
        PO_Struct.M32_TAN_CD = CStr(PI_dr("M32_TAN_CD")).Trim
        PO_Struct.M32_KNG_HSU_FL = CType(CInt(PI_dr("M32_KNG_HSU_FL")), FKDef.genmKngHsuFl)
        PO_Struct.M32_TAX_HSU_FL = CType(CInt(PI_dr("M32_TAX_HSU_FL")), FKDef.genmTaxHsuFl)
        ' This line depends on MDATA_NO, which is assigned above. When MDATA_NO is 0, the column
        ' is not read, so it may be null there, and the field keeps its Initialize value. The
        ' count minus one excludes this row itself: RelayCnt_as_MDATA_NO = 3 gives 2.
        If (PO_Struct.MDATA_NO <> 0) Then PO_Struct.OtherRelayCnt_as_MDATA_NO = CInt(PI_dr("RelayCnt_as_MDATA_NO")) - 1   '見積№が付番されている取引で中継列のみの数
        ' The field TOKSK_RM is filled from the column M32_TOKSK_RM, not from a column named
        ' TOKSK_RM.
        PO_Struct.TOKSK_RM = CStr(PI_dr("M32_TOKSK_RM")).Trim
        PO_Struct.TAN_RM = CStr(PI_dr("TAN_RM")).Trim
        PO_Struct.JIGYOU_RM = CStr(PI_dr("JIGYOU_RM")).Trim
        PO_Struct.INPMAN_RM = CStr(PI_dr("INPMAN_RM")).Trim
    End Sub

    ''' <summary>
    ''' SQL(struct)へのマッピング処理
    ''' </summary>
    ''' <param name="PI_dr">DBより取得し設定対象となるデータ</param>
    ''' <param name="PO_BdStruct">SQLが格納されたstruct</param>
    Private Sub SetToStructBd(ByRef PI_dr As DataRow, ByRef PO_BdStruct As CLS_D06_Jyu.gtypJyuBd)
        '# 変数設定処理 #
        PO_BdStruct.Initialize()
        ' The line row carries header columns too. Line columns whose names match header columns
        ' are read under a Bd_ prefix, as with Bd_MDATA_NO and Bd_MIT_NO below.
        PO_BdStruct.JMEI_SEQ = CInt(PI_dr("JMEI_SEQ"))
        PO_BdStruct.LINE_NO = CInt(PI_dr("LINE_NO"))
        PO_BdStruct.MDATA_NO = CInt(PI_dr("Bd_MDATA_NO"))
        PO_BdStruct.MIT_NO = CStr(PI_dr("Bd_MIT_NO")).Trim
        PO_BdStruct.DENKU_CD = CStr(PI_dr("DENKU_CD")).Trim
        PO_BdStruct.SYUKKA_FL = CType(CInt(PI_dr("SYUKKA_FL")), FKDef.genmSyukkaFl)
        PO_BdStruct.SOUKO_CD = CStr(PI_dr("SOUKO_CD")).Trim
        PO_BdStruct.HIN_CD = CStr(PI_dr("HIN_CD")).Trim
        PO_BdStruct.HIN_NM1 = CStr(PI_dr("HIN_NM1")).Trim
        PO_BdStruct.KIKAKU = CStr(PI_dr("KIKAKU")).Trim
        PO_BdStruct.HIN_SYU_CD = CStr(PI_dr("HIN_SYU_CD")).Trim
        PO_BdStruct.KAZEI_CD = CStr(PI_dr("KAZEI_CD")).Trim
        PO_BdStruct.ZEIRIT = CInt(PI_dr("ZEIRIT"))
        PO_BdStruct.SUR = CDec(PI_dr("SUR"))
        PO_BdStruct.TANI_NM = CStr(PI_dr("TANI_NM")).Trim
        PO_BdStruct.TANKA = CDec(PI_dr("TANKA"))
        PO_BdStruct.TANKA_HIWARI = CDec(PI_dr("TANKA_HIWARI"))
        PO_BdStruct.KIRIKAE_NISSU = CDec(PI_dr("KIRIKAE_NISSU"))
        PO_BdStruct.KIN = CDec(PI_dr("KIN"))
        PO_BdStruct.ZEIOFF = CDec(PI_dr("ZEIOFF"))
        PO_BdStruct.ZEI = CDec(PI_dr("ZEI"))
        PO_BdStruct.IKKATUZEI = CDec(PI_dr("IKKATUZEI"))
        PO_BdStruct.GENTANKA = CDec(PI_dr("GENTANKA"))
        PO_BdStruct.GENKA = CDec(PI_dr("GENKA"))
        PO_BdStruct.GEN_ZEIOFF = CDec(PI_dr("GEN_ZEIOFF"))
        PO_BdStruct.GEN_ZEI = CDec(PI_dr("GEN_ZEI"))
        PO_BdStruct.HAIT_KBN = CStr(PI_dr("HAIT_KBN")).Trim
        PO_BdStruct.HENK_KBN = CStr(PI_dr("HENK_KBN")).Trim
        PO_BdStruct.HENK_YMD = CStr(PI_dr("HENK_YMD")).Trim
        PO_BdStruct.TUKISU = CDec(PI_dr("TUKISU"))
        PO_BdStruct.NISSU = CDec(PI_dr("NISSU"))
        PO_BdStruct.ODOMETER_START = CInt(PI_dr("ODOMETER_START"))
        PO_BdStruct.ODOMETER_END = CInt(PI_dr("ODOMETER_END"))
        PO_BdStruct.HOSYO_NISSU = CDec(PI_dr("HOSYO_NISSU"))
        PO_BdStruct.BIKOU = CStr(PI_dr("BIKOU")).Trim
        PO_BdStruct.SIRSK_CD = CStr(PI_dr("SIRSK_CD")).Trim
        PO_BdStruct.SET_OYAKO_FL = CType(CInt(PI_dr("SET_OYAKO_FL")), FKDef.genmSetOyakoFl)
        PO_BdStruct.CHECK_MK = CInt(PI_dr("CHECK_MK"))
        ' Unlike the other text columns, the B_ columns are taken without Trim, so any surrounding
        ' spaces are kept.
        PO_BdStruct.B_MIT_NO = CStr(PI_dr("B_MIT_NO"))
        PO_BdStruct.B_HTU_NO = CStr(PI_dr("B_HTU_NO"))
        PO_BdStruct.B_RECORD_NO = CStr(PI_dr("B_RECORD_NO"))
        PO_BdStruct.B_KIBOU_NOUKI_YMD = CStr(PI_dr("B_KIBOU_NOUKI_YMD"))
        PO_BdStruct.B_MIT_YMD = CStr(PI_dr("B_MIT_YMD"))
        PO_BdStruct.B_HTU_YMD = CStr(PI_dr("B_HTU_YMD"))
        PO_BdStruct.B_USER_NAME = CStr(PI_dr("B_USER_NAME"))
        PO_BdStruct.B_USER_MAIL = CStr(PI_dr("B_USER_MAIL"))
        ' Line timestamps come from the Bd_-prefixed columns and use the same invariant
        ' "yyyy/MM/dd HH:mm:ss" text as the header.
        PO_BdStruct.TRK_YMD = CDate(PI_dr("Bd_TRK_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_BdStruct.MNT_YMD = CDate(PI_dr("Bd_MNT_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_BdStruct.CHG_YMD = CDate(PI_dr("Bd_CHG_YMD")).ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
        PO_BdStruct.INPMAN = CStr(PI_dr("Bd_INPMAN")).Trim
        PO_BdStruct.CNTER = CInt(PI_dr("Bd_CNTER"))
        ' This field is not read from the row. It starts at 0 here and stays 0 unless other code
        ' assigns it.
        PO_BdStruct.MMEI_SEQ_for_JyuSumiFlUpd = 0       '中継列関連から入っている受渡は一旦0で初期化
        ' The nested KihonLine and HosyoLine records are only reset and get no data from this row.
        PO_BdStruct.KihonLine.Initialize()
        PO_BdStruct.HosyoLine.Initialize()

        ' The _RM columns are read as text alongside their codes, for example DENKU_RM next to
        ' DENKU_CD.
        PO_BdStruct.DENKU_RM = CStr(PI_dr("DENKU_RM")).Trim
        PO_BdStruct.SOUKO_RM = CStr(PI_dr("SOUKO_RM")).Trim
        PO_BdStruct.HIN_SYU_RM = CStr(PI_dr("HIN_SYU_RM")).Trim
        ' HIN_SYU_BNR is the only _RM/_BNR column in this group that is cast to an enum instead of
        ' trimmed text.
        PO_BdStruct.HIN_SYU_BNR = CType(CInt(PI_dr("HIN_SYU_BNR")), FKDef.genmHinSyuBnr)
        PO_BdStruct.KAZEI_RM = CStr(PI_dr("KAZEI_RM")).Trim
        PO_BdStruct.SIRSK_RM = CStr(PI_dr("SIRSK_RM")).Trim

        ' SyukkaCnt, SyukkaSur and SyukkaKin are aggregate columns of the query result and are
        ' copied as they are.
        PO_BdStruct.SyukkaCnt = CInt(PI_dr("SyukkaCnt"))
        PO_BdStruct.SyukkaSur = CDec(PI_dr("SyukkaSur"))
        PO_BdStruct.SyukkaKin = CDec(PI_dr("SyukkaKin"))
        ' The period fields come from the columns KIKAN_FROM_Min and KIKAN_TO_Max, whose names
        ' differ from the field names.
        PO_BdStruct.RENT_ZUMI_KIKAN_FROM = CStr(PI_dr("KIKAN_FROM_Min")).Trim
        PO_BdStruct.RENT_ZUMI_KIKAN_TO = CStr(PI_dr("KIKAN_TO_Max")).Trim
        ' This reads the same SyukkaSur column as the line two above, so RENT_ZUMI_SUR and
        ' SyukkaSur always hold equal values after mapping.
        PO_BdStruct.RENT_ZUMI_SUR = CDec(PI_dr("SyukkaSur"))
        PO_BdStruct.HENK_ZUMI_SUR = CDec(PI_dr("SyukkaHenSur"))
        ' Only a positive count yields "有". KokanCnt = 2 gives "有", while 0 or any negative value
        ' gives "無".
        PO_BdStruct.KOKAN_UMU = If(CInt(PI_dr("KokanCnt")) > 0, "有", "無")

        ' The Hin_ columns copy item-level values onto the line. Numeric ones go through CInt or
        ' CDec, so null values throw just as elsewhere.
        PO_BdStruct.Hin_JIGYOU_CD = CStr(PI_dr("Hin_JIGYOU_CD")).Trim
        PO_BdStruct.Hin_KAZEI_URICD = CStr(PI_dr("Hin_KAZEI_URICD")).Trim
        PO_BdStruct.Hin_KAZEI_SIRCD = CStr(PI_dr("Hin_KAZEI_SIRCD")).Trim
        PO_BdStruct.Hin_KAZEI_URICD_HOSYO = CStr(PI_dr("Hin_KAZEI_URICD_HOSYO")).Trim
        PO_BdStruct.Hin_HOSYO_TYPE_FL = CType(CInt(PI_dr("Hin_HOSYO_TYPE_FL")), FKDef.genmHosyoTypeFl)
        PO_BdStruct.Hin_HOSYO_RITU = CInt(PI_dr("Hin_HOSYO_RITU"))
        PO_BdStruct.Hin_HOSYO_NISSU = CDec(PI_dr("Hin_HOSYO_NISSU"))
        PO_BdStruct.Hin_HGEN_TNK_NUKI = CDec(PI_dr("Hin_HGEN_TNK_NUKI"))
        PO_BdStruct.Hin_HGEN_TNK_NUKI_RENT = CDec(PI_dr("Hin_HGEN_TNK_NUKI_RENT"))
        PO_BdStruct.Hin_HGEN_TNK_NUKI_HI = CDec(PI_dr("Hin_HGEN_TNK_NUKI_HI"))
        PO_BdStruct.Hin_HGEN_TNK_NUKI_TUKI = CDec(PI_dr("Hin_HGEN_TNK_NUKI_TUKI"))
        PO_BdStruct.Hin_HGEN_TNK_NUKI_KIHON = CDec(PI_dr("Hin_HGEN_TNK_NUKI_KIHON"))
        PO_BdStruct.Hin_HGEN_TNK_NUKI_HOSYO = CDec(PI_dr("Hin_HGEN_TNK_NUKI_HOSYO"))
        PO_BdStruct.Hin_HURI_TNK_NUKI_KIHON = CDec(PI_dr("Hin_HURI_TNK_NUKI_KIHON"))
        PO_BdStruct.Hin_MESSON_TNK_NUKI = CDec(PI_dr("Hin_MESSON_TNK_NUKI"))
        PO_BdStruct.Hin_LEAD_TIME = CInt(PI_dr("Hin_LEAD_TIME"))
        PO_BdStruct.Hin_TANI_JUR = CDec(PI_dr("Hin_TANI_JUR"))
        PO_BdStruct.Hin_ZAIKO_YOUHI = CType(CInt(PI_dr("Hin_ZAIKO_YOUHI")), FKDef.genmZaikoYouhi)
        PO_BdStruct.Hin_GENKA_HOU = CType(CInt(PI_dr("Hin_GENKA_HOU")), FKDef.genmGenkaHou)
        ' Only exactly 1 maps to True. A value of 0, 2 or anything else gives False.
        PO_BdStruct.Hin_TANPIN_FL = If(CInt(PI_dr("Hin_TANPIN_FL")) = 1, True, False)
        PO_BdStruct.Hin_KIZAI_FL = CType(CInt(PI_dr("Hin_KIZAI_FL")), FKDef.genmKizaiFl)

    End Sub

    ''' <summary>
    ''' SQL(struct)へのマッピング処理
    ''' </summary>
    ''' <param name="PI_dr">DBより取得し設定対象となるデータ</param>
    ''' <param name="PO_Bd2Struct">SQLが格納されたstruct</param>
    Private Sub SetToStructBd2(ByRef PI_dr As DataRow, ByRef PO_Bd2Struct As CLS_D06_Jyu.gtypJyuBd2)
        '# 変数設定処理 #
        PO_Bd2Struct.Initialize()
        ' ExistLine is set True before any column is read. If a later conversion throws, the
        ' caller's struct keeps True with the remaining fields at their Initialize values.
        PO_Bd2Struct.ExistLine = True
        ' These are the unprefixed tax and amount columns that SetToStructBd also reads, so this
        ' record takes the same values from the row it is given.
        PO_Bd2Struct.KAZEI_CD = CStr(PI_dr("KAZEI_CD")).Trim
        PO_Bd2Struct.KAZEI_RM = CStr(PI_dr("KAZEI_RM")).Trim
        PO_Bd2Struct.ZEIRIT = CInt(PI_dr("ZEIRIT"))
        PO_Bd2Struct.TANKA = CDec(PI_dr("TANKA"))
        PO_Bd2Struct.KIN = CDec(PI_dr("KIN"))
        PO_Bd2Struct.ZEIOFF = CDec(PI_dr("ZEIOFF"))
        PO_Bd2Struct.ZEI = CDec(PI_dr("ZEI"))
        PO_Bd2Struct.IKKATUZEI = CDec(PI_dr("IKKATUZEI"))
        PO_Bd2Struct.GENTANKA = CDec(PI_dr("GENTANKA"))
        PO_Bd2Struct.GENKA = CDec(PI_dr("GENKA"))
        PO_Bd2Struct.GEN_ZEIOFF = CDec(PI_dr("GEN_ZEIOFF"))
        PO_Bd2Struct.GEN_ZEI = CDec(PI_dr("GEN_ZEI"))
        ' CNTER comes from Bd_CNTER, the same prefixed column that SetToStructBd uses for the
        ' line's CNTER.
        PO_Bd2Struct.CNTER = CInt(PI_dr("Bd_CNTER"))

    End Sub

#End Region

End Class

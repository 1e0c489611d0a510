Partial Public Class FRM_D13_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Each member indexes one field. Members before Count_Dsp are the 37 spread fields (HIN_CD 0
    ''' to AddLine3_BIKOU 36), so inserting or moving a member shifts every later index.
    ''' </summary>
    Private Enum fldId
        HIN_CD = 0
        HIN_NM1
        KIKAKU
        JYU_NO
        TOKSK_RM
        GENBA_NM
        START_YMD
        HIN_SYU_RM
        SUR
        HENK_ZAN_SUR
        KON_HENK_YMD
        KON_END_YMD
        KON_HENK_TIME
        KON_HENK_SUR
        OFF_YMD_Btn
        SOUKO_RM
        HOSYO_TO_FL_NM
        ODOMETER_END
        BIKOU
        ''' <summary>
        ''' Each added line is a block of six consecutive values, so the three blocks start at 19,
        ''' 25 and 31.
        ''' </summary>
        AddLine1_HIN_CD
        AddLine1_HIN_NM1
        AddLine1_KIKAKU
        AddLine1_SUR
        AddLine1_TANKA
        AddLine1_BIKOU

        AddLine2_HIN_CD
        AddLine2_HIN_NM1
        AddLine2_KIKAKU
        AddLine2_SUR
        AddLine2_TANKA
        AddLine2_BIKOU

        AddLine3_HIN_CD
        AddLine3_HIN_NM1
        AddLine3_KIKAKU
        AddLine3_SUR
        AddLine3_TANKA
        AddLine3_BIKOU

        Count_Dsp

        ''' <summary>
        ''' SyukkaLstIdx shares 37 with Count_Dsp, which makes it the first field outside the
        ''' display. The members after it continue from 38.
        ''' </summary>
        SyukkaLstIdx = Count_Dsp

        ' スプレッドに存在しない項目
        SYUKKA_DATA_NO
        TOKSK_CD
        GENBA_CD
        SOUKO_CD
        OFF_YMD_KONKAI
        OFF_YMD_TEMP
        AddLine1_TANI_NM
        AddLine1_KAZEI_CD
        AddLine2_TANI_NM
        AddLine2_KAZEI_CD
        AddLine3_TANI_NM
        AddLine3_KAZEI_CD
        ODOMETER_START
        PRIVATE_AddLine1_RECORD_NO
        PRIVATE_AddLine2_RECORD_NO
        PRIVATE_AddLine3_RECORD_NO

        ''' <summary>
        ''' Count_All is 54: the 37 displayed fields plus 17 that are not in the spread.
        ''' </summary>
        Count_All

        ' 別名で参照される項目
        VIEW_ROW = SyukkaLstIdx
        PRIVATE_AddLine1_HIN_CD = AddLine1_HIN_CD
        PRIVATE_AddLine2_HIN_CD = AddLine2_HIN_CD
        PRIVATE_AddLine3_HIN_CD = AddLine3_HIN_CD
        PG_SURYOSEISAN_SKSY_CD = TOKSK_CD
        PG_SURYOSEISAN_UNPNS_CD = GENBA_CD
    End Enum

    Private Enum fldPos
        KIKAN_INFO_Row = 0
        KIKAN_INFO_Col = 1

        BIKOU_Row = 0
        BIKOU_Col = 3

        TOKSK_NM_Row = 1
        TOKSK_NM_Col = 1

        GENBA_NM_Row = 2
        GENBA_NM_Col = 1

        HAIT_INFO_Row = 3
        HAIT_INFO_Col = 1

        HENK_INFO_Row = 3
        HENK_INFO_Col = 3

        HOSYO_NISSU_Row = 3
        HOSYO_NISSU_Col = 5
    End Enum

    Private Structure typKengen
        Dim Use As Boolean
        Dim Excute As Boolean
    End Structure

End Class

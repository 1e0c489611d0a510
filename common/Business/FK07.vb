'------------------------------------------------------------------------------------------------------------
' FK07 : 伝区・配達返却区分・品種・課税区分・単位の一覧（マスタから）と一覧内の位置
'------------------------------------------------------------------------------------------------------------

Public Module FK07

#Region "構造体"
    ''' <summary>伝区（C06_DENKU）</summary>
    Public Structure gtypFK07Denku
        Dim DENKU_CD As String
        Dim DENKU_RM As String
        Dim SUR_FUGO As Integer         '数量の符号（1/-1）
        Dim TANKA_FUGO As Integer       '単価の符号
        Dim KNG_FUGO As Integer         '金額の符号
        Dim SIYO_KBN As FKDef.genmSiyoKbn
    End Structure

    ''' <summary>配達・返却区分（M37_HAIHEN）</summary>
    Public Structure gtypFK07HaiHen
        Dim HAIHEN_CD As String
        Dim HAIHEN_NM As String
    End Structure

    ''' <summary>品種（M62_HIN_SYU）</summary>
    Public Structure gtypFK07Hinsyu
        Dim HIN_SYU_CD As String
        Dim HIN_SYU_RM As String
        Dim HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Dim SIYO_KBN As FKDef.genmSiyoKbn
    End Structure

    ''' <summary>課税区分（M01_KAZEI_HD）</summary>
    Public Structure gtypFK07Kazei
        Dim KAZEI As String
        Dim KAZEI_RM As String
        Dim SIYO_KBN As FKDef.genmSiyoKbn
        Dim MinSEKOU As String          '最も古い施行日（税率の適用開始日）
    End Structure

    ''' <summary>単位（M38_TANI）</summary>
    Public Structure gtypFK07Tani
        Dim TANI_CD As String
        Dim TANI_NM As String
    End Structure
#End Region

#Region "一覧の取得"
    ''' <summary>
    ''' 伝区一覧（伝票分類・使用区分・追加条件 [C06.～]）
    ''' </summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function FK07_SetDenkuLst(ByVal PI_DenBnrCd As String, ByRef PO_Lst() As gtypFK07Denku, ByVal PI_Cbo As GrapeCity.Win.Editors.GcComboBox _
                                   , ByRef PO_ErrMsg As String, ByVal PI_SiyoKbn As Integer, ByVal PI_Where As String _
                                   , ByVal PI_AddBlank As Boolean) As Integer
        Dim dt As DataTable = Nothing
        ' Filters on company and voucher class (@p0, @p1). SIYO_KBN = 1 is added only when
        ' PI_SiyoKbn is SiyoOn; otherwise every usage state is listed. PI_Where is added as raw
        ' SQL inside parentheses, so an OR inside it cannot widen the company and class
        ' conditions.
        Dim strSql As String = "SELECT C06.DENKU_CD, C06.DENKU_RM, C06.SUR_FUGO, C06.TANKA_FUGO, C06.KNG_FUGO, C06.SIYO_KBN FROM C06_DENKU AS C06 " _
                             & "WHERE C06.KAISYA_CD = @p0 AND C06.DEN_BNR_CD = @p1" _
                             & If(PI_SiyoKbn = FKDef.genmSiyoKbn.SiyoOn, " AND C06.SIYO_KBN = 1", "") _
                             & If(If(PI_Where, "").Trim <> "", " AND (" & PI_Where & ")", "") & " ORDER BY C06.DENKU_CD"
        Dim intRtn As Integer = FK07_Read(strSql, "伝区マスタ", dt, PO_ErrMsg, FK01.gstrKaiCd, PI_DenBnrCd)
        ' PO_Lst is reset to an empty array before the result is checked. On 15 or -255 the caller
        ' therefore gets a zero-length array, not Nothing and not the previous list.
        PO_Lst = New gtypFK07Denku() {}
        If intRtn <> 0 Then Return intRtn
        ' Reached only after a successful read. The array is sized to the row count, so 5 rows
        ' give indices 0 to 4.
        ReDim PO_Lst(dt.Rows.Count - 1)
        ' The combo is cleared only after a successful read, so on failure it keeps its earlier
        ' items. With a Nothing combo only the array is filled.
        If PI_Cbo IsNot Nothing Then PI_Cbo.Items.Clear()
        For i As Integer = 0 To dt.Rows.Count - 1
            PO_Lst(i).DENKU_CD = FK07_Str(dt.Rows(i), "DENKU_CD")
            PO_Lst(i).DENKU_RM = FK07_Str(dt.Rows(i), "DENKU_RM")
            ' A NULL sign reads as 1. SIYO_KBN also reads as 1 when NULL.
            PO_Lst(i).SUR_FUGO = FK07_Int(dt.Rows(i), "SUR_FUGO", 1)
            PO_Lst(i).TANKA_FUGO = FK07_Int(dt.Rows(i), "TANKA_FUGO", 1)
            PO_Lst(i).KNG_FUGO = FK07_Int(dt.Rows(i), "KNG_FUGO", 1)
            PO_Lst(i).SIYO_KBN = CType(FK07_Int(dt.Rows(i), "SIYO_KBN", 1), FKDef.genmSiyoKbn)
            ' The blank item is added only together with the first row. With PI_AddBlank the combo
            ' index is therefore the list index plus one: 3 rows give 4 combo items, and PO_Lst(0)
            ' is at combo index 1.
            FK07_AddItem(PI_Cbo, PO_Lst(i).DENKU_CD, PO_Lst(i).DENKU_RM, i = 0 AndAlso PI_AddBlank)
        Next
        Return 0
    End Function

    ''' <summary>配達区分（Haik）または返却区分（Henk）の一覧</summary>
    Public Function FK07_SetHaiHenLst(ByVal PI_HaihenFl As FKDef.genmHaihenFl, ByRef PO_Lst() As gtypFK07HaiHen, ByVal PI_Cbo As GrapeCity.Win.Editors.GcComboBox _
                                    , ByRef PO_ErrMsg As String, ByVal PI_AddBlank As Boolean) As Integer
        Dim dt As DataTable = Nothing
        ' PI_HaihenFl goes in as @p1 and selects which kind of code is listed; results are ordered
        ' by code.
        Dim intRtn As Integer = FK07_Read("SELECT HAIHEN_CD, HAIHEN_NM FROM M37_HAIHEN WHERE KAISYA_CD = @p0 AND HAIHEN_FL = @p1 ORDER BY HAIHEN_CD" _
                                        , "配達返却区分マスタ", dt, PO_ErrMsg, FK01.gstrKaiCd, PI_HaihenFl)
        ' Uses the same reset-then-fill order as the voucher class list, so failure gives an empty
        ' array and leaves the combo untouched.
        PO_Lst = New gtypFK07HaiHen() {}
        If intRtn <> 0 Then Return intRtn
        ReDim PO_Lst(dt.Rows.Count - 1)
        If PI_Cbo IsNot Nothing Then PI_Cbo.Items.Clear()
        For i As Integer = 0 To dt.Rows.Count - 1
            PO_Lst(i).HAIHEN_CD = FK07_Str(dt.Rows(i), "HAIHEN_CD")
            PO_Lst(i).HAIHEN_NM = FK07_Str(dt.Rows(i), "HAIHEN_NM")
            FK07_AddItem(PI_Cbo, PO_Lst(i).HAIHEN_CD, PO_Lst(i).HAIHEN_NM, i = 0 AndAlso PI_AddBlank)
        Next
        Return 0
    End Function

    ''' <summary>品種一覧（PI_ShowCd:コンボにコードも表示、PI_SiyoOnly:使用する品種のみ）</summary>
    Public Function FK07_SetHinsyuLst(ByVal PI_ShowCd As Boolean, ByRef PO_Lst() As gtypFK07Hinsyu, ByVal PI_Cbo As GrapeCity.Win.Editors.GcComboBox _
                                    , ByRef PO_ErrMsg As String, ByVal PI_AddBlank As Boolean, ByVal PI_SiyoOnly As Boolean) As Integer
        Dim dt As DataTable = Nothing
        ' With PI_SiyoOnly only rows with SIYO_KBN = 1 are read; otherwise every product class for
        ' the company is read.
        Dim intRtn As Integer = FK07_Read("SELECT HIN_SYU_CD, HIN_SYU_RM, HIN_SYU_BNR, SIYO_KBN FROM M62_HIN_SYU WHERE KAISYA_CD = @p0" _
                                        & If(PI_SiyoOnly, " AND SIYO_KBN = 1", "") & " ORDER BY HIN_SYU_CD" _
                                        , "品種マスタ", dt, PO_ErrMsg, FK01.gstrKaiCd)
        PO_Lst = New gtypFK07Hinsyu() {}
        If intRtn <> 0 Then Return intRtn
        ReDim PO_Lst(dt.Rows.Count - 1)
        If PI_Cbo IsNot Nothing Then PI_Cbo.Items.Clear()
        For i As Integer = 0 To dt.Rows.Count - 1
            PO_Lst(i).HIN_SYU_CD = FK07_Str(dt.Rows(i), "HIN_SYU_CD")
            PO_Lst(i).HIN_SYU_RM = FK07_Str(dt.Rows(i), "HIN_SYU_RM")
            ' HIN_SYU_BNR reads as 0 when NULL, and SIYO_KBN reads as 1.
            PO_Lst(i).HIN_SYU_BNR = CType(FK07_Int(dt.Rows(i), "HIN_SYU_BNR", 0), FKDef.genmHinSyuBnr)
            PO_Lst(i).SIYO_KBN = CType(FK07_Int(dt.Rows(i), "SIYO_KBN", 1), FKDef.genmSiyoKbn)
            ' The Tag always holds the bare code; PI_ShowCd changes only the visible text. For
            ' example, code "10" with name "X" shows as "10 X".
            FK07_AddItem(PI_Cbo, PO_Lst(i).HIN_SYU_CD, If(PI_ShowCd, PO_Lst(i).HIN_SYU_CD & " ", "") & PO_Lst(i).HIN_SYU_RM, i = 0 AndAlso PI_AddBlank)
        Next
        Return 0
    End Function

    ''' <summary>課税区分一覧（税分類 1:売上 2:仕入）</summary>
    Public Function FK07_SetKazeiLst(ByVal PI_ZeiBun As Integer, ByRef PO_Lst() As gtypFK07Kazei, ByVal PI_Cbo As GrapeCity.Win.Editors.GcComboBox _
                                   , ByRef PO_ErrMsg As String, ByVal PI_AddBlank As Boolean) As Integer
        Dim dt As DataTable = Nothing
        ' Grouped per header, so each KAZEI appears once. The LEFT JOIN keeps headers that have no
        ' detail rows, and ISNULL turns their missing MIN(TEKIYO_YMD) into "", so MinSEKOU is ""
        ' for them. Only ZEIBUN is filtered; the company code is not a parameter of this query.
        Dim intRtn As Integer = FK07_Read("SELECT HD.KAZEI, HD.KAZEI_RM, HD.SIYO_KBN, ISNULL(MIN(BD.TEKIYO_YMD), '') AS MinSEKOU " _
                                        & "FROM M01_KAZEI_HD AS HD LEFT JOIN M01_KAZEI_BD AS BD ON BD.KAZEI = HD.KAZEI " _
                                        & "WHERE HD.ZEIBUN = @p0 GROUP BY HD.KAZEI, HD.KAZEI_RM, HD.SIYO_KBN ORDER BY HD.KAZEI" _
                                        , "課税区分マスタ", dt, PO_ErrMsg, PI_ZeiBun)
        PO_Lst = New gtypFK07Kazei() {}
        If intRtn <> 0 Then Return intRtn
        ReDim PO_Lst(dt.Rows.Count - 1)
        If PI_Cbo IsNot Nothing Then PI_Cbo.Items.Clear()
        For i As Integer = 0 To dt.Rows.Count - 1
            PO_Lst(i).KAZEI = FK07_Str(dt.Rows(i), "KAZEI")
            PO_Lst(i).KAZEI_RM = FK07_Str(dt.Rows(i), "KAZEI_RM")
            PO_Lst(i).SIYO_KBN = CType(FK07_Int(dt.Rows(i), "SIYO_KBN", 1), FKDef.genmSiyoKbn)
            PO_Lst(i).MinSEKOU = FK07_Str(dt.Rows(i), "MinSEKOU")
            FK07_AddItem(PI_Cbo, PO_Lst(i).KAZEI, PO_Lst(i).KAZEI_RM, i = 0 AndAlso PI_AddBlank)
        Next
        Return 0
    End Function

    ''' <summary>単位一覧（PI_Where は追加条件）</summary>
    Public Function FK07_SetTaniLst(ByRef PO_Lst() As gtypFK07Tani, ByVal PI_Cbo As GrapeCity.Win.Editors.GcComboBox, ByRef PO_ErrMsg As String _
                                  , ByVal PI_Where As String, ByVal PI_AddBlank As Boolean) As Integer
        Dim dt As DataTable = Nothing
        ' PI_Where is raw SQL and is wrapped in parentheses, as in the voucher class list.
        Dim intRtn As Integer = FK07_Read("SELECT TANI_CD, TANI_NM FROM M38_TANI WHERE KAISYA_CD = @p0" _
                                        & If(If(PI_Where, "").Trim <> "", " AND (" & PI_Where & ")", "") & " ORDER BY TANI_CD" _
                                        , "単位マスタ", dt, PO_ErrMsg, FK01.gstrKaiCd)
        PO_Lst = New gtypFK07Tani() {}
        If intRtn <> 0 Then Return intRtn
        ReDim PO_Lst(dt.Rows.Count - 1)
        If PI_Cbo IsNot Nothing Then PI_Cbo.Items.Clear()
        For i As Integer = 0 To dt.Rows.Count - 1
            PO_Lst(i).TANI_CD = FK07_Str(dt.Rows(i), "TANI_CD")
            PO_Lst(i).TANI_NM = FK07_Str(dt.Rows(i), "TANI_NM")
            ' Both the Tag and the text are TANI_NM, so a selected item's Tag gives the unit name,
            ' not TANI_CD.
            FK07_AddItem(PI_Cbo, PO_Lst(i).TANI_NM, PO_Lst(i).TANI_NM, i = 0 AndAlso PI_AddBlank)
        Next
        Return 0
    End Function
#End Region

#Region "一覧内の位置（見つからない時は PI_NotFound）"
    ''' <summary>
    ''' Searches the list in order for the trimmed code; the entries were already trimmed by
    ''' FK07_Str, so "01 " finds "01". The first match wins, and a Nothing list or no match returns
    ''' PI_NotFound. The result is an array index, so add one when the combo was filled with a blank
    ''' item.
    ''' </summary>
    Public Function FK07_GetDenkuIdx(ByRef PI_Lst() As gtypFK07Denku, ByVal PI_Cd As String, Optional ByVal PI_NotFound As Integer = -1) As Integer
        If PI_Lst IsNot Nothing Then
            For i As Integer = 0 To PI_Lst.Length - 1
                ' A Nothing code is compared as "", so it matches an entry whose code column was
                ' NULL.
                If PI_Lst(i).DENKU_CD = If(PI_Cd, "").Trim Then Return i
            Next
        End If
        Return PI_NotFound
    End Function

    ''' <summary>
    ''' Same search as FK07_GetDenkuIdx, on HAIHEN_CD.
    ''' </summary>
    Public Function FK07_GetHaiHenIdx(ByRef PI_Lst() As gtypFK07HaiHen, ByVal PI_Cd As String, Optional ByVal PI_NotFound As Integer = -1) As Integer
        If PI_Lst IsNot Nothing Then
            For i As Integer = 0 To PI_Lst.Length - 1
                If PI_Lst(i).HAIHEN_CD = If(PI_Cd, "").Trim Then Return i
            Next
        End If
        Return PI_NotFound
    End Function

    ''' <summary>
    ''' Same search, on HIN_SYU_CD.
    ''' </summary>
    Public Function FK07_GetHinsyuIdx(ByRef PI_Lst() As gtypFK07Hinsyu, ByVal PI_Cd As String, Optional ByVal PI_NotFound As Integer = -1) As Integer
        If PI_Lst IsNot Nothing Then
            For i As Integer = 0 To PI_Lst.Length - 1
                If PI_Lst(i).HIN_SYU_CD = If(PI_Cd, "").Trim Then Return i
            Next
        End If
        Return PI_NotFound
    End Function

    ''' <summary>
    ''' Same search, on KAZEI.
    ''' </summary>
    Public Function FK07_GetKazeiIdx(ByRef PI_Lst() As gtypFK07Kazei, ByVal PI_Cd As String, Optional ByVal PI_NotFound As Integer = -1) As Integer
        If PI_Lst IsNot Nothing Then
            For i As Integer = 0 To PI_Lst.Length - 1
                If PI_Lst(i).KAZEI = If(PI_Cd, "").Trim Then Return i
            Next
        End If
        Return PI_NotFound
    End Function
#End Region

#Region "共通"
    Private Function FK07_Read(ByVal PI_Sql As String, ByVal PI_MstNm As String, ByRef PO_Dt As DataTable, ByRef PO_ErrMsg As String _
                             , ByVal ParamArray PI_Prm() As Object) As Integer
        Dim ds As DataSet = Nothing
        ' Cleared first so that a successful read always ends with an empty message.
        PO_ErrMsg = ""
        Select Case BizSql_Select(FK01.gcnnMain, PI_Sql, ds, PI_Prm)
            Case Com01Def.Com01Err.Ok
                ' PO_Dt is set only on Ok. On 15 or -255 it keeps the caller's value, which the
                ' builders never read because they return first.
                PO_Dt = ds.Tables(0)
                Return 0
            Case Com01Def.Com01Err.Inv
                PO_ErrMsg = PI_MstNm & "にデータがありません。"
                Return 15
            Case Else
                PO_ErrMsg = PI_MstNm & "の読み込みに失敗しました。"
                Return -255
        End Select
    End Function

    ''' <summary>
    ''' NULL becomes "". Any other value is converted to String and trimmed.
    ''' </summary>
    Private Function FK07_Str(ByVal PI_Dr As DataRow, ByVal PI_Col As String) As String
        Return If(IsDBNull(PI_Dr(PI_Col)), "", CStr(PI_Dr(PI_Col)).Trim)
    End Function

    Private Function FK07_Int(ByVal PI_Dr As DataRow, ByVal PI_Col As String, ByVal PI_Null As Integer) As Integer
        ' PI_Null is the value used for NULL. Non-NULL values go through CInt, which rounds halves
        ' to even, so 2.5 becomes 2.
        Return If(IsDBNull(PI_Dr(PI_Col)), PI_Null, CInt(PI_Dr(PI_Col)))
    End Function

    ''' <summary>コンボに１項目追加（Tag にコード）。先頭で PI_Blank の時は空の項目を先に入れる</summary>
    Private Sub FK07_AddItem(ByVal PI_Cbo As GrapeCity.Win.Editors.GcComboBox, ByVal PI_Cd As String, ByVal PI_Text As String, ByVal PI_Blank As Boolean)
        ' A Nothing combo lets the builders fill only the array.
        If PI_Cbo Is Nothing Then Exit Sub
        ' The blank item has "" as both its text and its Tag.
        If PI_Blank Then PI_Cbo.Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem With {.Value = ""}) With {.Tag = ""})
        PI_Cbo.Items.Add(New GrapeCity.Win.Editors.ListItem(New GrapeCity.Win.Editors.SubItem With {.Value = PI_Text}) With {.Tag = PI_Cd})
    End Sub
#End Region

End Module

'------------------------------------------------------------------------------------------------------------
' FK04 : コンボボックスの設定・選択、プリンタ一覧
'
'   コンボの項目は Text (表示) と Tag (コード) を持つ (Ctl_GcColorCombo.AddList(表示, コード))。
'------------------------------------------------------------------------------------------------------------
Public Module FK04

#Region "選択"
    ''' <summary>
    ''' 値に一致する項目の位置を探し、選択する
    ''' </summary>
    ''' <param name="PI_Combo">コンボ</param>
    ''' <param name="PI_Value">探す値</param>
    ''' <param name="PI_blnSelect">True:見つけた項目 (無ければ PI_NotFoundIdx) を選択する</param>
    ''' <param name="PI_NotFoundIdx">見つからない時の位置 (-1:選択なし)</param>
    ''' <param name="PI_Kbn">0:コード(Tag)で探す、1:表示(Text)で探す</param>
    ''' <returns>見つけた位置 (無ければ PI_NotFoundIdx)</returns>
    Public Function FK04_GetComboSelectIndex(ByVal PI_Combo As Object, ByVal PI_Value As Object,
                                             Optional ByVal PI_blnSelect As Boolean = True, Optional ByVal PI_NotFoundIdx As Integer = 0,
                                             Optional ByVal PI_Kbn As Integer = 0) As Integer
        ' Start from the caller's not-found position; it is replaced only by the index of the
        ' first matching item.
        Dim intIdx As Integer = PI_NotFoundIdx
        ' Nothing is treated as an empty string, so an empty-valued blank item, such as the one
        ' SetCombo adds, matches it.
        Dim strVal As String = If(PI_Value Is Nothing, "", CStr(PI_Value).Trim)

        For i As Integer = 0 To PI_Combo.Items.Count - 1
            Dim objItem As Object = PI_Combo.Items(i)
            Dim strItem As String
            If TypeOf objItem Is GrapeCity.Win.Editors.ListItem Then
                With DirectCast(objItem, GrapeCity.Win.Editors.ListItem)
                    ' A PI_Kbn of 1 compares the display text; any other value compares the code
                    ' in Tag, with a missing Tag read as an empty string.
                    strItem = If(PI_Kbn = 1, .Text, If(.Tag Is Nothing, "", .Tag.ToString))
                End With
            Else
                ' Items that are not ListItem, including rows from a bound DataSource, are
                ' compared by ToString whatever PI_Kbn says.
                strItem = If(objItem Is Nothing, "", objItem.ToString)
            End If
            ' Both sides are trimmed, so a stored code of "01 " matches a search for "01". Only
            ' the first match is kept.
            If strItem.Trim = strVal Then
                intIdx = i
                Exit For
            End If
        Next
        ' This guards a not-found position that lies past the end of the list. For example, with
        ' an empty combo and the default of 0, Count is 0, so 0 >= 0 gives -1 (no selection).
        If intIdx >= PI_Combo.Items.Count Then intIdx = -1
        ' When selecting, -1 is also assigned, which leaves the combo with nothing selected.
        If PI_blnSelect Then PI_Combo.SelectedIndex = intIdx
        Return intIdx
    End Function
#End Region

#Region "項目の設定"
    ''' <summary>
    ''' 事業所 (M20_JIGYOUSYO) をコンボに設定する
    ''' </summary>
    ''' <param name="PI_blnBlank">True:先頭に空白の項目を入れる</param>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK04_SetCombo_Jigyou(ByVal PI_blnBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Combo() As Object) As Integer
        ' The company code comes from the shared gstrKaiCd, so only that company's rows are
        ' listed.
        Return SetCombo("SELECT JIGYOU_CD AS CD, JIGYOU_RM AS NM FROM M20_JIGYOUSYO WHERE KAISYA_CD = @KAISYA_CD ORDER BY JIGYOU_CD",
                        "事業所", PI_blnBlank, PO_ErrMsg, PI_Combo, New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd))
    End Function

    ''' <summary>
    ''' 商品種別 (M62_HIN_SYU) をコンボに設定する
    ''' </summary>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK04_SetCombo_HinSyu(ByVal PI_blnBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Combo() As Object) As Integer
        Return SetCombo("SELECT HIN_SYU_CD AS CD, HIN_SYU_RM AS NM FROM M62_HIN_SYU WHERE KAISYA_CD = @KAISYA_CD ORDER BY HIN_SYU_CD",
                        "商品種別", PI_blnBlank, PO_ErrMsg, PI_Combo, New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd))
    End Function

    ''' <summary>
    ''' 単位 (商品マスタ M52_HIN で使われている単位) をコンボに設定する
    ''' </summary>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK04_SetCombo_Tani(ByVal PI_blnBlank As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Combo() As Object) As Integer
        ' Units have no code of their own, so the distinct unit name serves as both code and text;
        ' null or blank names are left out.
        Return SetCombo("SELECT DISTINCT TANI_NM AS CD, TANI_NM AS NM FROM M52_HIN WHERE KAISYA_CD = @KAISYA_CD AND ISNULL(TANI_NM, '') <> '' ORDER BY TANI_NM",
                        "単位", PI_blnBlank, PO_ErrMsg, PI_Combo, New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd))
    End Function

    ''' <summary>
    ''' 商品の管理番号 (M57_TANPIN) をコンボに設定する (表示・コードとも管理番号)
    ''' </summary>
    ''' <param name="PI_HinCd">商品コード</param>
    ''' <param name="PI_Ymd">この日に除却済みの単品を除く (空なら全て)</param>
    ''' <param name="PI_Combo">コンボ</param>
    ''' <param name="PI_Combo2">同じ項目を入れるコンボ (無ければ Nothing)</param>
    ''' <param name="PI_SoukoCd">現在倉庫で絞る (空なら全て)</param>
    ''' <returns>0:正常、-1:エラー</returns>
    Public Function FK04_SetCombo_KanriNo(ByVal PI_HinCd As String, ByVal PI_Ymd As String, ByVal PI_Combo As Object,
                                          ByVal PI_Combo2 As Object, ByVal PI_SoukoCd As String) As Integer
        ' The error text is kept only here, so the caller sees just -1.
        Dim strErrMsg As String = ""
        Dim lstCombo As New List(Of Object) From {PI_Combo}

        If PI_Combo2 IsNot Nothing Then lstCombo.Add(PI_Combo2)
        ' The retirement-date and warehouse conditions are appended only when their inputs are
        ' non-blank, but all four parameters are always passed. Slashes are stripped from the
        ' date, so yyyy/MM/dd becomes yyyyMMdd and is compared as text; rows with no retirement
        ' date are always kept.
        Return SetCombo("SELECT KANRI_NO AS CD, KANRI_NO AS NM FROM M57_TANPIN WHERE KAISYA_CD = @KAISYA_CD AND HIN_CD = @HIN_CD" &
                        If(Trim(PI_Ymd) <> "", " AND (ISNULL(JOKYAKU_YMD, '') = '' OR JOKYAKU_YMD > @YMD)", "") &
                        If(Trim(PI_SoukoCd) <> "", " AND SOUKO_CD_NOW = @SOUKO_CD", "") & " ORDER BY KANRI_NO",
                        "管理番号", False, strErrMsg, lstCombo.ToArray,
                        New SqlClient.SqlParameter("@KAISYA_CD", gstrKaiCd), New SqlClient.SqlParameter("@HIN_CD", Trim(PI_HinCd)),
                        New SqlClient.SqlParameter("@YMD", Trim(PI_Ymd).Replace("/", "")), New SqlClient.SqlParameter("@SOUKO_CD", Trim(PI_SoukoCd)))
    End Function

    ''' <summary>SQL の CD (コード)・NM (表示) をコンボに入れる</summary>
    Private Function SetCombo(ByVal PI_Sql As String, ByVal PI_Title As String, ByVal PI_blnBlank As Boolean, ByRef PO_ErrMsg As String,
                              ByVal PI_Combo() As Object, ByVal ParamArray PI_Prm() As SqlClient.SqlParameter) As Integer
        Dim ds As New DataSet

        PO_ErrMsg = ""
        ' A negative result from ExecuteAdapter means the read failed, and the message is built
        ' from the title.
        If gcnnMain.ExecuteAdapter(PI_Sql, ds, "", PI_Prm) < 0 Then
            PO_ErrMsg = PI_Title & "の読込に失敗しました。"
            Return -1
        End If
        ' Nothing entries are skipped, so callers can pass optional combos without checking them.
        For Each objCombo As Object In PI_Combo
            If objCombo Is Nothing Then Continue For
            ' For management numbers, each combo is bound to its own copy of the table, keyed on
            ' CD, instead of being filled with items. The clearing, the blank row and the initial
            ' selection below do not apply to this path.
            If PI_Title = "管理番号" Then
                Dim dtK As DataTable = ds.Tables(0).Copy
                dtK.PrimaryKey = New DataColumn() {dtK.Columns("CD")}
                objCombo.DataSource = dtK
                Continue For
            End If
            ' Existing items are cleared, so calling this again replaces the list rather than
            ' appending to it.
            objCombo.Items.Clear()
            ' The blank item has both an empty text and an empty code.
            If PI_blnBlank Then objCombo.AddList("", "")
            For Each dr As DataRow In ds.Tables(0).Rows
                ' AddList takes the display text first and the code second; both are trimmed.
                objCombo.AddList(dr("NM").ToString.Trim, dr("CD").ToString.Trim)
            Next
            '先頭 (空白行があれば空白) を選んでおく
            If objCombo.Items.Count > 0 Then objCombo.SelectedIndex = 0
        Next
        ' Zero is returned even when the query returns no rows, which leaves each combo empty or
        ' holding only the blank item.
        Return 0
    End Function
#End Region

#Region "プリンタ"
    ''' <summary>プリンタが無い環境のプリンタ名 (印刷は出力フォルダへのファイル出力になる)</summary>
    Friend Const gcstrFilePrinterNm As String = "ファイル出力"

    ''' <summary>
    ''' インストールされているプリンタの一覧 (無い時は「ファイル出力」を既定のプリンタとして返す)
    ''' </summary>
    ''' <param name="PO_DefPrinter">既定のプリンタ</param>
    Public Function FK04_GetPrinter(ByRef PO_DefPrinter As String) As String()
        Dim lst As New List(Of String)

        ' The output is reset first, so it stays empty if the default printer cannot be read.
        PO_DefPrinter = ""
        Try
            ' If enumeration throws part-way through, the printers already added are kept.
            For Each strPrinter As String In Drawing.Printing.PrinterSettings.InstalledPrinters
                lst.Add(strPrinter)
            Next
            ' A newly created PrinterSettings reports the system's default printer.
            PO_DefPrinter = New Drawing.Printing.PrinterSettings().PrinterName
        Catch ex As Exception
            '印刷システムが無い環境では空
        End Try
        ' With no printers found, the file-output name becomes both the only entry and the
        ' default.
        If lst.Count = 0 Then
            lst.Add(gcstrFilePrinterNm)
            PO_DefPrinter = gcstrFilePrinterNm
        End If
        Return lst.ToArray
    End Function
#End Region

End Module

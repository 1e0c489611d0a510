' Builds and runs the SQL behind a repair-record listing and a totals report, reading its settings
' from the module-level m_Joken. GetData, GetGokeiData and GetExportData each assemble a query
' from a FROM body (MakeJoinTblSQL, or an inline variant for export) and MakeJokenSQL's WHERE
' fragments, which all end in AND. Each then closes the WHERE with the company condition on
' gstrKaiCd. GetGokeiData passes the grouped result to SetOtherValue, which inserts subtotal and
' grand-total rows into the same table. SetDefaultJoken, SetUserJoken and SaveUserJoken fill
' m_Joken from presets or store it as key/value rows in C15_UNYO. MakeCellDef turns a stored item
' ID back into a column definition.
Imports VBReport.Viewer.v10
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports GrapeCity.Win.Editors
Imports GrapeCity.Framework.InputMan.v34.Win.Design
Imports System.Reflection
Imports System.Text
Imports System.Data

''' <summary>
''' The public functions take no settings parameters; they read and write m_Joken directly. Callers
''' therefore have to fill m_Joken, through SetDefaultJoken, SetUserJoken or direct assignment,
''' before calling GetData, GetGokeiData or GetExportData.
''' </summary>
Module RepairReportModule

    ''' <summary>
    ''' Holds one complete report setup: sort keys, display layout and every filter value. Because
    ''' this is a Structure, assigning it copies the scalar fields, but the arrays and lists remain
    ''' shared references, so a copy and its source see the same Key, GokeiOn and DisplayLine
    ''' contents. Initialize must run before use, because the arrays and lists start as Nothing.
    ''' </summary>
    Public Structure Joken

        ''' <summary>
        ''' Date range bounds compared as text against START_YMD and END_YMD; an empty string leaves
        ''' that bound out of the WHERE clause.
        ''' </summary>
        Public StartYmdFr As String
        Public StartYmdTo As String
        Public EndYmdFr As String
        Public EndYmdTo As String

        ''' <summary>
        ''' Filled by GetData for sort levels 1 to 3 with the column that carries each level's key
        ''' code; slot 0 is not written in this module.
        ''' </summary>
        Public ColNm_Key() As String
        ''' <summary>
        ''' Name column paired with the code column for the same level; it can differ from the code
        ''' column, for example HIN_CD pairs with HIN_RM and TAN_CD with TAN_RM.
        ''' </summary>
        Public ColNm_KeyRm() As String
        ''' <summary>
        ''' Four elements, all False after Initialize; nothing in this module changes them.
        ''' </summary>
        Public ColNm_KeyIsDate() As Boolean

        Public JokenNm As String
        ''' <summary>
        ''' Sort-key labels for levels 1 to 3, with slot 0 left empty. The label text selects
        ''' columns by exact match in GetData, MakeGokeiSQL and SetOtherValue, and must be one of
        ''' the entries SetSortCombo offers.
        ''' </summary>
        Public Key() As String
        ''' <summary>
        ''' Four flags, defaulting to True, True, False, False; SaveUserJoken and SetUserJoken
        ''' persist each one as "1" or "0".
        ''' </summary>
        Public GokeiOn() As Boolean
        Public SyukeiGokei As Boolean
        ''' <summary>
        ''' Number of display lines. GetData's trailing-blank trim treats 1 as single-line and any
        ''' other value as two parallel lines indexed together.
        ''' </summary>
        Public LineCount As Integer
        ''' <summary>
        ''' Column definitions per display line, appended through AddHyoji so that each entry's pt.X
        ''' equals its position in the list.
        ''' </summary>
        Public DisplayLine1 As List(Of CellDef)
        Public DisplayLine2 As List(Of CellDef)

        ''' <summary>
        ''' Filter inputs for MakeJokenSQL; each is skipped while empty. Fields ending in _Like are
        ''' matched with LIKE N'%value%', so they hit anywhere in the column.
        ''' </summary>
        Public DataNoFr As String
        Public DataNoTo As String
        Public HinCd As String
        Public HinNm2_Like As String
        Public DenYmdFr As String
        Public DenYmdTo As String
        ''' <summary>
        ''' Status filter flags. With all four True no status condition is added; otherwise the
        ''' states still True are OR-ed together.
        ''' </summary>
        Public SyuriState_Yoyaku As Boolean
        Public SyuriState_Syuri As Boolean
        Public SyuriState_Maintenance As Boolean
        Public SyuriState_Sumi As Boolean
        Public JigyouCd As String
        Public BukaCd As String
        Public TanCd As String
        Public NounyuNm_Like As String
        Public TelNo_Like As String
        Public SyrskNm_Like As String
        Public SyrskTelNo_Like As String
        ''' <summary>
        ''' Amount bounds sent through SqlNum, so a numeric text such as "1,200" is inserted as the
        ''' bare number 1200.
        ''' </summary>
        Public KinFr As String
        Public KinTo As String
        Public Naiyou_Like As String
        Public Kekka_Like As String
        Public InpmanCd As String
        Public ChgYmdFr As String
        Public ChgYmdTo As String
        ''' <summary>
        ''' These and the HinBnrCd fields are compared with columns of the LEFT JOINed M52_HIN row.
        ''' When one is set, repairs that have no matching product row drop out, because the
        ''' compared column is NULL for them.
        ''' </summary>
        Public HinKbn1 As String
        Public HinKbn2 As String
        Public HinKbn3 As String
        Public HinKbn4 As String
        Public HinKbn5 As String
        Public HinBnrCd1 As String
        Public HinBnrCd2 As String
        Public HinBnrCd3 As String

        ''' <summary>
        ''' Persisted with the other settings; in this module it is only stored and restored.
        ''' </summary>
        Public KaiPage As Boolean
        Public DesignSheetNm As String
        ''' <summary>
        ''' Resets every field to its default. The string arrays get four empty slots, so indexes 0
        ''' to 3 are addressable. The four status flags start True, so a fresh setup applies no
        ''' status filter. SetUserJoken and SetDefaultJoken both call this first, which also
        ''' discards any earlier display lists.
        ''' </summary>
        Public Sub Initialize()
            StartYmdFr = ""
            StartYmdTo = ""
            EndYmdFr = ""
            EndYmdTo = ""

            ColNm_Key = New String() {"", "", "", ""}
            ColNm_KeyRm = New String() {"", "", "", ""}
            ColNm_KeyIsDate = New Boolean(0 To 3) {}

            JokenNm = ""
            Key = New String() {"", "", "", ""}
            ' Only the first two total-row flags start on; SetDefaultJoken's 修理明細表 preset turns
            ' the first one off.
            GokeiOn = New Boolean() {True, True, False, False}
            SyukeiGokei = False
            LineCount = 1
            DisplayLine1 = New List(Of CellDef)
            DisplayLine2 = New List(Of CellDef)

            DataNoFr = ""
            DataNoTo = ""
            HinCd = ""
            HinNm2_Like = ""
            DenYmdFr = ""
            DenYmdTo = ""
            SyuriState_Yoyaku = True
            SyuriState_Syuri = True
            SyuriState_Maintenance = True
            SyuriState_Sumi = True
            JigyouCd = ""
            BukaCd = ""
            TanCd = ""
            NounyuNm_Like = ""
            TelNo_Like = ""
            SyrskNm_Like = ""
            SyrskTelNo_Like = ""
            KinFr = ""
            KinTo = ""
            Naiyou_Like = ""
            Kekka_Like = ""
            InpmanCd = ""
            ChgYmdFr = ""
            ChgYmdTo = ""
            HinKbn1 = ""
            HinKbn2 = ""
            HinKbn3 = ""
            HinKbn4 = ""
            HinKbn5 = ""
            HinBnrCd1 = ""
            HinBnrCd2 = ""
            HinBnrCd3 = ""

            KaiPage = False
            DesignSheetNm = ""
        End Sub

        Public Sub AddHyoji(ByVal PI_hyojiNo As Integer, ByVal PI_cellDef As CellDef)
            If PI_hyojiNo = 2 Then
                PI_cellDef.pt.X = DisplayLine2.Count
                PI_cellDef.pt.Y = 1
                DisplayLine2.Add(PI_cellDef)
            Else
                PI_cellDef.pt.X = DisplayLine1.Count
                PI_cellDef.pt.Y = 0
                DisplayLine1.Add(PI_cellDef)
            End If
        End Sub

    End Structure

    ''' <summary>
    ''' Running subtotal for one group: the key codes and names that identify the group, plus summed
    ''' SUR and TARGET_KIN. SetOtherValue keeps one instance per subtotal level and re-initialises
    ''' it whenever that level's group changes.
    ''' </summary>
    Public Structure GoukeiStruct
        Public Key1Cd As String
        Public Key1Nm As String
        Public Key2Cd As String
        Public Key2Nm As String
        Public Key3Cd As String
        Public Key3Nm As String
        Public Sur As Decimal
        Public Kin As Decimal

        ''' <summary>
        ''' Stores the group identity and zeroes both sums. Omitted keys become empty strings, which
        ''' SetOtherValue relies on so that its first data row always registers as a group change.
        ''' </summary>
        Public Sub Initialize(Optional ByVal PI_Key1Cd As String = "",
                              Optional ByVal PI_Key1Nm As String = "",
                              Optional ByVal PI_Key2Cd As String = "",
                              Optional ByVal PI_Key2Nm As String = "",
                              Optional ByVal PI_Key3Cd As String = "",
                              Optional ByVal PI_Key3Nm As String = "")
            Key1Cd = PI_Key1Cd
            Key1Nm = PI_Key1Nm
            Key2Cd = PI_Key2Cd
            Key2Nm = PI_Key2Nm
            Key3Cd = PI_Key3Cd
            Key3Nm = PI_Key3Nm
            Sur = 0
            Kin = 0
        End Sub


        ''' <summary>
        ''' Adds this row's SUR and TARGET_KIN to the running sums; both columns are expected to
        ''' hold numeric values for the Decimal conversion.
        ''' </summary>
        Public Sub SetValueFromDataRow(ByRef PI_DataRow As DataRow)
            Sur += CType(PI_DataRow.Item("SUR"), Decimal)
            Kin += CType(PI_DataRow.Item("TARGET_KIN"), Decimal)
        End Sub

        ''' <summary>
        ''' Writes the group into a row as a total line. KEY_KEI_FL becomes 1, marking it apart from
        ''' the 0 that MakeGokeiSQL gives detail rows, and the name column of level PI_KeyNo is
        ''' overwritten with "計". Example: PI_KeyNo 2 keeps both KEY1 and KEY2 codes and KEY1_NM,
        ''' and puts "計" in KEY2_NM. Any PI_KeyNo other than 1 to 3 leaves every name as stored.
        ''' </summary>
        Public Sub SetDataRow(ByVal PI_KeyNo As Integer, ByRef PO_DataRow As DataRow)

            PO_DataRow.Item("KEY_KEI_FL") = 1

            PO_DataRow.Item("KEY1_CD") = Key1Cd
            PO_DataRow.Item("KEY1_NM") = Key1Nm
            PO_DataRow.Item("KEY2_CD") = Key2Cd
            PO_DataRow.Item("KEY2_NM") = Key2Nm
            PO_DataRow.Item("KEY3_CD") = Key3Cd
            PO_DataRow.Item("KEY3_NM") = Key3Nm
            Select Case PI_KeyNo
                Case 1
                    PO_DataRow.Item("KEY1_NM") = "計"
                Case 2
                    PO_DataRow.Item("KEY2_NM") = "計"
                Case 3
                    PO_DataRow.Item("KEY3_NM") = "計"
            End Select
            PO_DataRow.Item("SUR") = Sur
            PO_DataRow.Item("TARGET_KIN") = Kin
        End Sub
    End Structure

    ''' <summary>
    ''' Alignment or numeric kind of a display cell, chosen per item in MakeCellDef; Sur and Kin are
    ''' given to the quantity and repair-cost columns.
    ''' </summary>
    Public Enum enmCellType
        LeftTxt
        RightTxt
        CenterTxt
        Sur
        Tnk
        Kin
    End Enum

    ''' <summary>
    ''' day is set by MakeCellDef for the three date items 伝票日付, 修理開始日 and 修理終了日; every other item
    ''' keeps none.
    ''' </summary>
    Public Enum enmOutFormat
        none
        day
    End Enum

    ''' <summary>
    ''' One display column: grid position, stored ID, header text, source field, cell kind, width
    ''' and output format. Members declared with Dim inside a Structure are Public, which is what
    ''' lets AddHyoji and MakeCellDef assign them directly.
    ''' </summary>
    Public Structure CellDef
        ''' <summary>
        ''' X is the column index within its line and Y the line (0 or 1); AddHyoji assigns both.
        ''' </summary>
        Dim pt As Point
        ''' <summary>
        ''' Saved by SaveUserJoken and fed back to MakeCellDef when loading, so it has to stay one
        ''' of MakeCellDef's case labels to round-trip.
        ''' </summary>
        Dim ID As String
        ''' <summary>
        ''' Header text. GetData removes trailing columns whose header is the empty string.
        ''' </summary>
        Dim JpnNm As String
        Dim fieldNm As String
        Dim cellType As enmCellType
        Dim cellWidth As Integer
        Dim format As enmOutFormat

        ''' <summary>
        ''' Defaults that MakeCellDef overrides selectively: position (0,0), a single-space header,
        ''' left-aligned text, width 50 and no date format. Because the header default is a space
        ''' rather than empty, a default cell is not removed by GetData's trailing-blank trim.
        ''' </summary>
        Public Sub Initialize()

            pt = New Point(0, 0)
            ID = ""
            JpnNm = " "
            fieldNm = ""
            cellType = enmCellType.LeftTxt
            cellWidth = 50
            format = enmOutFormat.none

        End Sub

    End Structure

    'SQL文字列リテラル用のエスケープ
    Private Function SqlStr(ByVal PI_Value As String) As String
        ' Doubles every single quote so the value can sit inside a '...' SQL literal. For example
        ' ab'c becomes ab''c. Nothing is returned unchanged.
        If PI_Value Is Nothing Then
            Return PI_Value
        End If
        Return PI_Value.Replace("'", "''")
    End Function

    'SQL数値用：数値以外は文字列リテラルとして扱う
    Private Function SqlNum(ByVal PI_Value As String) As String
        ' IsNumeric accepts grouped forms such as "1,200", so commas are stripped and 1200 is
        ' written unquoted. Text that IsNumeric rejects, such as "12a", is quoted through SqlStr
        ' as '12a', and the database decides how to compare it with the numeric column.
        If IsNumeric(PI_Value) Then
            Return PI_Value.Replace(",", "")
        End If
        Return "'" & SqlStr(PI_Value) & "'"
    End Function

    'データ取得
    'Parm  :PO_ds        O   取得したデータセット
    '       PO_ErrMsg   O   エラーメッセージ
    'Return:0            正常
    '       0以外        異常
    Public Function GetData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Runs the detail query for the listing into PO_ds. It trims trailing blank columns from
        ' m_Joken's display lines, selects every D61_SYURI column plus joined display names,
        ' filters with MakeJokenSQL and the company code, and orders by up to three sort keys with
        ' DATA_NO as tie-breaker. Along the way it records each sort level's code and name columns
        ' in ColNm_Key and ColNm_KeyRm. rtn stays -255 unless every step succeeds.
        Dim strSQL As New System.Text.StringBuilder
        Dim rtn As Integer = -255
        Try

            PO_ErrMsg = ""

            '末尾の項目名が空の項目は無効とする
            Dim ListIdx As Integer
            ' Walks from the last column backwards and deletes columns whose header is empty,
            ' stopping at the first non-empty header. Only trailing blanks therefore go, and
            ' interior blanks keep their place. Example: headers A, "", B, "" become A, "", B.
            If m_Joken.DisplayLine1.Count > 0 Then
                For ListIdx = m_Joken.DisplayLine1.Count - 1 To 0 Step -1

                    ' In single-line mode DisplayLine2 is cleared on each removal, so it ends up
                    ' empty whenever at least one trailing blank was removed.
                    If m_Joken.LineCount = 1 Then
                        If m_Joken.DisplayLine1.Item(ListIdx).JpnNm = "" Then
                            m_Joken.DisplayLine1.RemoveAt(ListIdx)
                            m_Joken.DisplayLine2.Clear()
                        Else
                            Exit For
                        End If
                    Else
                        ' In two-line mode a column goes only when both lines are blank at the
                        ' same index. The And here is not short-circuiting, so DisplayLine2 needs
                        ' at least as many entries as DisplayLine1.
                        If m_Joken.DisplayLine1.Item(ListIdx).JpnNm = "" And
                           m_Joken.DisplayLine2.Item(ListIdx).JpnNm = "" Then
                            m_Joken.DisplayLine1.RemoveAt(ListIdx)
                            m_Joken.DisplayLine2.RemoveAt(ListIdx)
                        Else
                            Exit For
                        End If
                    End If

                Next
            End If

            ' H.* brings every repair column. The computed columns below add display names, each
            ' wrapped in ISNULL with a single space so that none of them reaches the report as
            ' NULL.
            strSQL.AppendLine("SELECT ")
            strSQL.AppendLine(" H.*, ")
            ' Maps three status codes from FKDef.genmSyuriState to labels; any other SYURI_STATE
            ' value falls into ELSE and is labelled 修理済.
            strSQL.AppendLine(" (CASE H.SYURI_STATE WHEN " & FKDef.genmSyuriState.Yoyaku & " THEN '予約' WHEN " & FKDef.genmSyuriState.Syuseichu & " THEN '修理中' WHEN " & FKDef.genmSyuriState.Maintenance & " THEN 'ﾒﾝﾃ中' ELSE '修理済' END) AS SYURI_STATE_NM, ")
            strSQL.AppendLine(" ISNULL(JG.JIGYOU_RM, ' ') AS JIGYOU_RM, ")
            strSQL.AppendLine(" ISNULL(TN.TAN_RM, ' ') AS TAN_RM, ")
            strSQL.AppendLine(" ISNULL(SO.SOUKO_RM, ' ') AS SOUKO_RM, ")
            strSQL.AppendLine(" ISNULL(HN.HIN_RM, ' ') AS HIN_RM, ")
            strSQL.AppendLine(" ISNULL(HN.HIN_NM, ' ') AS HIN_NM, ")
            strSQL.AppendLine(" ISNULL(HN.HIN_KM, ' ') AS HIN_KM, ")
            strSQL.AppendLine(" ISNULL(HN.HIN_BNR_CD1, ' ') AS HIN_BNR_CD1, ")
            strSQL.AppendLine(" ISNULL(HNB1.HIN_BNR_NM, ' ') AS HIN_BNR_NM1, ")
            strSQL.AppendLine(" ISNULL(HN.HIN_BNR_CD2, ' ') AS HIN_BNR_CD2, ")
            strSQL.AppendLine(" ISNULL(HNB2.HIN_BNR_NM, ' ') AS HIN_BNR_NM2, ")
            strSQL.AppendLine(" ISNULL(HN.HIN_BNR_CD3, ' ') AS HIN_BNR_CD3, ")
            strSQL.AppendLine(" ISNULL(HNB3.HIN_BNR_NM, ' ') AS HIN_BNR_NM3, ")
            ' Joins the three classification codes with single-space separators so that they can
            ' be sorted and shown as one key. Each part is wrapped in ISNULL first, since adding
            ' NULL to a string in SQL Server makes the whole result NULL by default.
            strSQL.AppendLine(" (ISNULL(HN.HIN_BNR_CD1, ' ') " _
                                & " + ' ' + ISNULL(HN.HIN_BNR_CD2, ' ') " _
                                & " + ' ' + ISNULL(HN.HIN_BNR_CD3, ' ')) AS HIN_BNR_CD_ALL, ")
            strSQL.AppendLine(" (ISNULL(HNB1.HIN_BNR_NM, ' ') " _
                                & " + ' ' + ISNULL(HNB2.HIN_BNR_NM, ' ') " _
                                & " + ' ' + ISNULL(HNB3.HIN_BNR_NM, ' ')) AS HIN_BNR_NM_ALL ")

            strSQL.AppendLine("FROM ")
            ' MakeJoinTblSQL ends every join with a line break, so plain Append keeps the next
            ' clause on its own line.
            strSQL.Append(MakeJoinTblSQL)

            ' MakeJokenSQL returns zero or more conditions, each ending in AND. The company-code
            ' condition appended next is what completes the WHERE clause, so it has to stay last.
            strSQL.Append("WHERE " & MakeJokenSQL)
            strSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Records whether DATA_NO already appears among the sort keys, so that it is not added
            ' a second time as the final tie-breaker.
            Dim blnSortedDataNo As Boolean = False

            strSQL.Append("ORDER BY ")
            ' Sort levels run 1 to 3. An empty Key clears that level's column names, so later
            ' readers of ColNm_Key see no stale value. A comma is written before every level
            ' except level 1.
            For intSortNo As Integer = 1 To 3
                With m_Joken
                    If .Key(intSortNo) = "" Then
                        .ColNm_Key(intSortNo) = ""
                        .ColNm_KeyRm(intSortNo) = ""
                    Else
                        If intSortNo <> 1 Then
                            strSQL.Append(", ")
                        End If

                        ' Each label picks the ORDER BY column and the code/name column pair for
                        ' the level. The labels held in gstrKIKAKU_TITLE and gstrHIN_BNR1 to 3 are
                        ' runtime values, matched by equality like the literals. A label that
                        ' matches no case adds no sort column and leaves that level's ColNm
                        ' entries unchanged.
                        Select Case .Key(intSortNo)
                            Case "伝票No"
                                strSQL.Append("H.DATA_NO ASC ")
                                .ColNm_Key(intSortNo) = "DATA_NO"
                                .ColNm_KeyRm(intSortNo) = "DATA_NO"
                                blnSortedDataNo = True
                            Case "商品"
                                strSQL.Append("H.HIN_CD ASC ")
                                .ColNm_Key(intSortNo) = "HIN_CD"
                                .ColNm_KeyRm(intSortNo) = "HIN_RM"
                            Case gstrKIKAKU_TITLE
                                strSQL.Append("H.KIKAKU ASC ")
                                .ColNm_Key(intSortNo) = "KIKAKU"
                                .ColNm_KeyRm(intSortNo) = "KIKAKU"
                            Case "状況"
                                strSQL.Append("H.SYURI_STATE ASC ")
                                .ColNm_Key(intSortNo) = "SYURI_STATE"
                                .ColNm_KeyRm(intSortNo) = "SYURI_STATE_NM"
                            Case "修理開始日"
                                strSQL.Append("H.START_YMD ASC ")
                                .ColNm_Key(intSortNo) = "START_YMD"
                                .ColNm_KeyRm(intSortNo) = "START_YMD"
                            Case "伝票担当者"
                                strSQL.Append("H.TAN_CD ASC ")
                                .ColNm_Key(intSortNo) = "TAN_CD"
                                .ColNm_KeyRm(intSortNo) = "TAN_RM"
                            Case "伝票事業所"
                                strSQL.Append("H.JIGYOU_CD ASC ")
                                .ColNm_Key(intSortNo) = "JIGYOU_CD"
                                .ColNm_KeyRm(intSortNo) = "JIGYOU_RM"
                            Case "修理先名"
                                strSQL.Append("H.SYRSK_NM1 ASC ")
                                .ColNm_Key(intSortNo) = "SYRSK_NM1"
                                .ColNm_KeyRm(intSortNo) = "SYRSK_NM1"
                            Case "商品カナ名"
                                strSQL.Append("HN.HIN_KM ASC ")
                                .ColNm_Key(intSortNo) = "HIN_KM"
                                .ColNm_KeyRm(intSortNo) = "HIN_KM"
                            Case gstrHIN_BNR1
                                strSQL.Append("HN.HIN_BNR_CD1 ASC ")
                                .ColNm_Key(intSortNo) = "HIN_BNR_CD1"
                                .ColNm_KeyRm(intSortNo) = "HIN_BNR_NM1"
                            Case gstrHIN_BNR2
                                strSQL.Append("HN.HIN_BNR_CD2 ASC ")
                                .ColNm_Key(intSortNo) = "HIN_BNR_CD2"
                                .ColNm_KeyRm(intSortNo) = "HIN_BNR_NM2"
                            Case gstrHIN_BNR3
                                strSQL.Append("HN.HIN_BNR_CD3 ASC ")
                                .ColNm_Key(intSortNo) = "HIN_BNR_CD3"
                                .ColNm_KeyRm(intSortNo) = "HIN_BNR_NM3"
                            Case "商品分類全て"
                                ' HIN_BNR_CD_ALL is the alias defined in the SELECT list; ORDER BY
                                ' can reference it directly, without the H or HN prefix.
                                strSQL.Append("HIN_BNR_CD_ALL ASC  ")
                                .ColNm_Key(intSortNo) = "HIN_BNR_CD_ALL"
                                .ColNm_KeyRm(intSortNo) = "HIN_BNR_NM_ALL"
                        End Select

                    End If
                End With
            Next

            ' DATA_NO is appended last, so rows with equal sort keys still come out in a fixed
            ' order.
            If blnSortedDataNo = False Then
                strSQL.AppendLine(", H.DATA_NO ASC ")
            End If

            ''データセット取得
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                ' A negative result from ExecuteAdapter counts as failure; the message is set and
                ' rtn is still -255.
                PO_ErrMsg = "修理データの読み込みに失敗しました"
                Return rtn
            End If

            rtn = 0

        Catch ex As Exception
            ' A StackTrace created at the catch site has this method as frame 0. Its declaring
            ' type and name are appended to the exception message for the caller to display.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                            sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return rtn

    End Function

    ''' <summary>
    ''' Turns every non-empty filter in m_Joken into one SQL condition line ending in "AND" and
    ''' returns their concatenation, which is empty when no filter is set. Callers put "WHERE " in
    ''' front and one final condition after it. Codes and dates are quoted through SqlStr, and
    ''' numeric bounds go through SqlNum.
    ''' </summary>
    Public Function MakeJokenSQL() As String
        Dim strSQL As New System.Text.StringBuilder

        With m_Joken

            ' These comparisons are textual, so the entered value and the column must use the same
            ' fixed-width format for >= and <= to follow date order.
            If .StartYmdFr <> "" Then
                strSQL.AppendLine(" H.START_YMD >= '" & SqlStr(.StartYmdFr) & "' AND ")
            End If
            If .StartYmdTo <> "" Then
                strSQL.AppendLine(" H.START_YMD <= '" & SqlStr(.StartYmdTo) & "' AND ")
            End If
            If .EndYmdFr <> "" Then
                strSQL.AppendLine(" H.END_YMD >= '" & SqlStr(.EndYmdFr) & "' AND ")
            End If
            If .EndYmdTo <> "" Then
                strSQL.AppendLine(" H.END_YMD <= '" & SqlStr(.EndYmdTo) & "' AND ")
            End If
            ' Only the two DATA_NO bounds are tested after Trim, so a value made only of spaces
            ' counts as empty here. The other fields are tested without trimming.
            If Trim(.DataNoFr) <> "" Then
                strSQL.AppendLine(" H.DATA_NO >= " & SqlNum(.DataNoFr) & " AND ")
            End If
            If Trim(.DataNoTo) <> "" Then
                strSQL.AppendLine(" H.DATA_NO <= " & SqlNum(.DataNoTo) & " AND ")
            End If
            If .HinCd <> "" Then
                strSQL.AppendLine(" H.HIN_CD = '" & SqlStr(.HinCd) & "' AND ")
            End If
            If .HinNm2_Like <> "" Then
                ' HinNm2_Like is matched against KIKAKU; the N prefix makes the pattern a Unicode
                ' literal.
                strSQL.AppendLine("(H.KIKAKU LIKE N'%" & SqlStr(.HinNm2_Like) & "%') AND ")
            End If
            If .DenYmdFr <> "" Then
                strSQL.AppendLine(" H.DEN_YMD >= '" & SqlStr(.DenYmdFr) & "' AND ")
            End If
            If .DenYmdTo <> "" Then
                strSQL.AppendLine(" H.DEN_YMD <= '" & SqlStr(.DenYmdTo) & "' AND ")
            End If

            ''状況　⇒　修理状況

            If .SyuriState_Yoyaku = False OrElse
               .SyuriState_Syuri = False OrElse
               .SyuriState_Maintenance = False OrElse
               .SyuriState_Sumi = False Then
                ' The status clause is built only when at least one state is unchecked. Each
                ' checked state adds one "H.SYURI_STATE = n" term, and OR is inserted whenever the
                ' builder already holds a term. Example: with only Yoyaku and Sumi checked, the
                ' result is ( H.SYURI_STATE = Yoyaku OR  H.SYURI_STATE = Sumi) AND, with the enum
                ' values inserted.
                Dim strSql_Syuri As New StringBuilder
                strSql_Syuri.Length = 0
                If .SyuriState_Yoyaku = True Then
                    strSql_Syuri.Append(" H.SYURI_STATE = " & FKDef.genmSyuriState.Yoyaku & "")
                End If
                If .SyuriState_Syuri = True Then
                    If strSql_Syuri.Length <> 0 Then
                        strSql_Syuri.Append(" OR ")
                    End If
                    strSql_Syuri.Append(" H.SYURI_STATE = " & FKDef.genmSyuriState.Syuseichu & "")
                End If
                If .SyuriState_Maintenance = True Then
                    If strSql_Syuri.Length <> 0 Then
                        strSql_Syuri.Append(" OR ")
                    End If
                    strSql_Syuri.Append(" H.SYURI_STATE = " & FKDef.genmSyuriState.Maintenance & "")
                End If
                If .SyuriState_Sumi = True Then
                    If strSql_Syuri.Length <> 0 Then
                        strSql_Syuri.Append(" OR ")
                    End If
                    strSql_Syuri.Append(" H.SYURI_STATE = " & FKDef.genmSyuriState.Sumi & "")
                End If

                ' The parentheses keep the ORs from binding with the surrounding ANDs.
                strSQL.AppendLine("( " & strSql_Syuri.ToString & ") AND ")

            End If

            ''事業所
            If .JigyouCd <> "" Then
                strSQL.AppendLine(" H.JIGYOU_CD = '" & SqlStr(.JigyouCd) & "' AND ")
            End If
            ''部課
            If .BukaCd <> "" Then
                strSQL.AppendLine(" H.BUKA_CD = '" & SqlStr(.BukaCd) & "' AND ")
            End If
            ''担当者
            If .TanCd <> "" Then
                strSQL.AppendLine(" H.TAN_CD = '" & SqlStr(.TanCd) & "' AND ")
            End If

            ''納入先　⇒　納入先名

            If .NounyuNm_Like <> "" Then
                ' The same text is searched in both name columns; the outer parentheses make the
                ' OR a single AND term.
                strSQL.AppendLine(" ((H.NOUNYU_NM1 LIKE N'%" & SqlStr(.NounyuNm_Like) & "%') OR ")
                strSQL.AppendLine("  (H.NOUNYU_NM2 LIKE N'%" & SqlStr(.NounyuNm_Like) & "%')) AND ")
            End If

            ''納入先TEL
            If .TelNo_Like <> "" Then
                strSQL.AppendLine(" H.TELNO LIKE N'%" & SqlStr(.TelNo_Like) & "%' AND ")
            End If

            ''修理先　⇒　修理先名

            If .SyrskNm_Like <> "" Then
                strSQL.AppendLine(" ((H.SYRSK_NM1 LIKE N'%" & SqlStr(.SyrskNm_Like) & "%') OR ")
                strSQL.AppendLine("  (H.SYRSK_NM2 LIKE N'%" & SqlStr(.SyrskNm_Like) & "%')) AND ")
            End If

            ''修理先TEL
            If .SyrskTelNo_Like <> "" Then
                strSQL.AppendLine(" H.SYRSK_TELNO LIKE N'%" & SqlStr(.SyrskTelNo_Like) & "%' AND ")
            End If

            ''修理費用　⇒　修理費用

            If .KinFr <> "" Then
                ' KIN is compared numerically when the text is numeric; see SqlNum for the
                ' non-numeric case.
                strSQL.AppendLine(" H.KIN >= " & SqlNum(.KinFr) & " AND ")
            End If
            If .KinTo <> "" Then
                strSQL.AppendLine(" H.KIN <= " & SqlNum(.KinTo) & " AND ")
            End If
            ''修理内容
            If .Naiyou_Like <> "" Then
                strSQL.AppendLine(" H.NAIYOU LIKE N'%" & SqlStr(.Naiyou_Like) & "%' AND ")
            End If
            ''修理結果
            If .Kekka_Like <> "" Then
                strSQL.AppendLine(" H.KEKKA LIKE N'%" & SqlStr(.Kekka_Like) & "%' AND ")
            End If
            ''入力者
            If .InpmanCd <> "" Then
                strSQL.AppendLine(" H.INPMAN = '" & SqlStr(.InpmanCd) & "' AND ")
            End If

            ''更新日
            If .ChgYmdFr <> "" Then
                ' CHG_YMD is compared together with a time of day. The From value, after
                ' Com06_DayFmt, is followed by 00:00:00 and the To value by 23:59:59, so changes
                ' made at any time on the To day are still included.
                strSQL.AppendLine(" H.CHG_YMD >= '" & SqlStr(Com06_DayFmt(.ChgYmdFr)) & " 00:00:00' AND ")
            End If
            If .ChgYmdTo <> "" Then
                strSQL.AppendLine(" H.CHG_YMD <= '" & SqlStr(Com06_DayFmt(.ChgYmdTo)) & " 23:59:59' AND ")
            End If

            ''商品マスタ

            ''商品区分１
            If .HinKbn1 <> "" Then
                ' Each HN condition filters on the joined product row; see the note on the HinKbn
                ' fields about repairs without a product row.
                strSQL.AppendLine(" HN.HIN_KBN1 = '" & SqlStr(.HinKbn1) & "' AND ")
            End If
            ''商品区分２
            If .HinKbn2 <> "" Then
                strSQL.AppendLine(" HN.HIN_KBN2 = '" & SqlStr(.HinKbn2) & "' AND ")
            End If
            ''商品区分３
            If .HinKbn3 <> "" Then
                strSQL.AppendLine(" HN.HIN_KBN3 = '" & SqlStr(.HinKbn3) & "' AND ")
            End If
            ''商品区分４
            If .HinKbn4 <> "" Then
                strSQL.AppendLine(" HN.HIN_KBN4 = '" & SqlStr(.HinKbn4) & "' AND ")
            End If
            ''商品区分５
            If .HinKbn5 <> "" Then
                strSQL.AppendLine(" HN.HIN_KBN5 = '" & SqlStr(.HinKbn5) & "' AND ")
            End If
            ''商品分類１
            If .HinBnrCd1 <> "" Then
                strSQL.AppendLine(" HN.HIN_BNR_CD1 = '" & SqlStr(.HinBnrCd1) & "' AND ")
            End If
            ''商品分類２
            If .HinBnrCd2 <> "" Then
                strSQL.AppendLine("HN.HIN_BNR_CD2 = '" & SqlStr(.HinBnrCd2) & "' AND ")
            End If
            ''商品分類３
            If .HinBnrCd3 <> "" Then
                strSQL.AppendLine("HN.HIN_BNR_CD3 = '" & SqlStr(.HinBnrCd3) & "' AND ")
            End If

        End With

        Return strSQL.ToString
    End Function


    ''' <summary>
    ''' 結合テーブル部分のＳＱＬ作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MakeJoinTblSQL() As String
        ' Returns the FROM body shared by GetData and MakeGokeiSQL: D61_SYURI as H, LEFT JOINed to
        ' the product, warehouse, staff and office masters and three classification lookups, each
        ' limited to company gstrKaiCd. LEFT JOIN keeps repairs whose codes have no master row;
        ' their joined columns are NULL, and the SELECT lists replace them with a space.
        Dim strSQL As New System.Text.StringBuilder

        strSQL.AppendLine("D61_SYURI AS H ")
        strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON " _
                            & " HN.HIN_CD = H.HIN_CD AND " _
                            & "HN.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON " _
                            & " SO.SOUKO_CD = H.SOUKO_CD AND " _
                            & "SO.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON " _
                            & " TN.TAN_CD = H.TAN_CD AND " _
                            & "TN.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON " _
                            & "JG.JIGYOU_CD = H.JIGYOU_CD AND " _
                            & "JG.KAISYA_CD = '" & gstrKaiCd & "' ")
        ' The three M51_HIN_BNR joins are hierarchical. HIN_BNR_KBN picks the level, level 2 must
        ' also match the product's level-1 code, and level 3 must match both parent codes. A
        ' level-2 code reused under two level-1 codes therefore resolves to the name under this
        ' product's own level-1 code.
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " _
                            & " HNB1.HIN_BNR_KBN = '1' AND " _
                            & " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND " _
                            & "HNB1.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " _
                            & " HNB2.HIN_BNR_KBN = '2' AND " _
                            & " HNB2.HIN_BNR_CD1 = HN.HIN_BNR_CD1 AND " _
                            & " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND " _
                            & "HNB2.KAISYA_CD = '" & gstrKaiCd & "' ")
        strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " _
                            & " HNB3.HIN_BNR_KBN = '3' AND " _
                            & " HNB3.HIN_BNR_CD1 = HN.HIN_BNR_CD1 AND " _
                            & " HNB3.HIN_BNR_CD2 = HN.HIN_BNR_CD2 AND " _
                            & " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND " _
                            & "HNB3.KAISYA_CD = '" & gstrKaiCd & "' ")

        Return strSQL.ToString
    End Function


    '合計データ取得
    'Parm  :PO_ds        O   取得したデータセット
    '       PO_ErrMsg   O   エラーメッセージ
    'Return:0            正常
    '       0以外        異常
    Public Function GetGokeiData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer
        ' Runs the grouped totals query from MakeGokeiSQL into PO_ds. When rows come back,
        ' SetOtherValue adds subtotal and grand-total rows to the first table. With no rows
        ' SetOtherValue is skipped, so no total row is added. Returns 0 on success and -255 on
        ' failure or when the user cancels during subtotalling.
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""

            ''データセット取得
            If gcnnMain.ExecuteAdapter(MakeGokeiSQL, PO_ds, "") < 0 Then
                PO_ErrMsg = "修理データの読み込みに失敗しました"
                Return rtn
            End If

            If PO_ds.Tables(0).Rows.Count > 0 Then
                ' SetOtherValue also shows its own message box for any message it sets, so the
                ' caller gets the same text in PO_ErrMsg.
                If SetOtherValue(PO_ds.Tables(0), PO_ErrMsg) < 0 Then
                    Return rtn
                End If
            End If

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                            sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return rtn
    End Function


    Public Function MakeGokeiSQL() As String
        ' Builds a two-level query. The inner SELECT projects, per repair, a code and a name for
        ' each of the three sort levels as KEY1_CD to KEY3_NM, plus SUR and KIN. The outer query
        ' groups on those six columns and sums quantity and amount. The output column order
        ' (KEY_KEI_FL, KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM, SUR, TARGET_KIN) is
        ' relied on by the positional Rows.Add calls in SetOtherValue.
        Dim strSQL As New System.Text.StringBuilder

        ' KEY_KEI_FL is the constant 0 for grouped detail rows; SetDataRow writes 1 into the
        ' subtotal rows added later.
        strSQL.AppendLine("SELECT 0 AS KEY_KEI_FL, ")
        strSQL.AppendLine(" A.KEY1_CD, A.KEY1_NM, A.KEY2_CD, A.KEY2_NM, A.KEY3_CD, A.KEY3_NM, ")
        strSQL.AppendLine(" SUM(A.TARGET_SUR) AS SUR, ")
        strSQL.AppendLine(" SUM(A.TARGET_KIN) AS TARGET_KIN ")
        strSQL.AppendLine("FROM ")
        strSQL.AppendLine("(SELECT ")

        ' Each level's label picks a code expression and a name expression. Levels without a
        ' separate name, such as 伝票No or 修理開始日, leave strName empty and get a space instead.
        For intSortNo As Integer = 1 To 3
            Dim strCode As String = ""
            Dim strName As String = ""
            With m_Joken
                Select Case .Key(intSortNo)
                    Case "伝票No"
                        ' DATA_NO is left-padded with spaces to nine characters, so that as text
                        ' it sorts in numeric order in the outer ORDER BY. Example: 42 becomes
                        ' seven spaces plus "42" and 105 becomes six spaces plus "105"; a space
                        ' sorts before "1", so 42 comes first.
                        strCode = "RIGHT('         ' + CAST(H.DATA_NO AS varchar), 9)"
                        strName = ""
                    Case "商品"
                        strCode = "H.HIN_CD"
                        strName = "IsNull(HN.HIN_RM, '')"
                    Case gstrKIKAKU_TITLE
                        strCode = "H.KIKAKU"
                        strName = ""
                    Case "状況"
                        ' The status code is cast to text, like the other levels' codes. The name
                        ' uses the same CASE mapping as GetData.
                        strCode = "CAST(H.SYURI_STATE AS varchar)"
                        strName = " (CASE H.SYURI_STATE WHEN " & FKDef.genmSyuriState.Yoyaku & " " _
                            & "THEN '予約' WHEN " & FKDef.genmSyuriState.Syuseichu & " " _
                            & "THEN '修理中' WHEN " & FKDef.genmSyuriState.Maintenance & " " _
                            & "THEN 'ﾒﾝﾃ中' ELSE '修理済' END)  "
                    Case "修理開始日"
                        strCode = "H.START_YMD"
                        strName = ""
                    Case "伝票担当者"
                        strCode = "H.TAN_CD"
                        strName = "IsNull(TN.TAN_RM, ' ')"
                    Case "伝票事業所"
                        strCode = "H.JIGYOU_CD"
                        strName = "IsNull(JG.JIGYOU_RM, ' ')"
                    Case "修理先名"
                        strCode = "H.SYRSK_NM1"
                        strName = ""
                    Case "商品カナ名"
                        strCode = "IsNull(HN.HIN_KM, ' ')"
                        strName = ""
                    Case gstrHIN_BNR1
                        strCode = "IsNull(HN.HIN_BNR_CD1, ' ')"
                        strName = "IsNull(HNB1.HIN_BNR_NM, ' ')"
                    Case gstrHIN_BNR2
                        strCode = "IsNull(HN.HIN_BNR_CD2, ' ')"
                        strName = "IsNull(HNB2.HIN_BNR_NM, ' ')"
                    Case gstrHIN_BNR3
                        strCode = "IsNull(HN.HIN_BNR_CD3, ' ')"
                        strName = "IsNull(HNB3.HIN_BNR_NM, ' ')"
                    Case "商品分類全て"
                        strCode = "(IsNull(HN.HIN_BNR_CD1, ' ') " _
                                    & "+ ' ' + IsNull(HN.HIN_BNR_CD2, ' ') " _
                                    & "+ ' ' + IsNull(HN.HIN_BNR_CD3, ' '))"
                        strName = "IsNull(HNB1.HIN_BNR_NM, ' ') " _
                                    & "+ ' ' + IsNull(HNB2.HIN_BNR_NM, ' ') " _
                                    & "+ ' ' + IsNull(HNB3.HIN_BNR_NM, ' ')"
                    ' An empty or unknown label leaves both expressions empty, and they are
                    ' written below as a space.
                    Case Else
                        strCode = ""
                        strName = ""
                End Select
            End With
            ' Unused levels become the constant ' ', which is equal in every row and so does not
            ' split groups.
            If strCode = "" Then
                strSQL.AppendLine(" ' ' AS KEY" & intSortNo & "_CD, ")
            Else
                strSQL.AppendLine(" " & strCode & " AS KEY" & intSortNo & "_CD, ")
            End If
            If strName = "" Then
                strSQL.AppendLine(" ' ' AS KEY" & intSortNo & "_NM, ")
            Else
                strSQL.AppendLine(" " & strName & " AS KEY" & intSortNo & "_NM, ")
            End If
        Next

        ' TARGET_SUR and TARGET_KIN are summed by the outer query into SUR and TARGET_KIN, the
        ' names that GoukeiStruct reads.
        strSQL.AppendLine(" H.SUR AS TARGET_SUR, ")
        strSQL.AppendLine(" H.KIN AS TARGET_KIN ")

        strSQL.AppendLine("FROM ")
        strSQL.Append(MakeJoinTblSQL)

        ' Same joins, filter and company condition as GetData, so the totals cover the rows that
        ' the listing would show.
        strSQL.Append("WHERE " & MakeJokenSQL)
        strSQL.AppendLine(" H.KAISYA_CD = '" & gstrKaiCd & "' ")

        strSQL.AppendLine(") AS A ")


        ' ORDER BY on the three codes keeps rows sharing KEY1_CD, and then KEY2_CD, next to each
        ' other. SetOtherValue's break detection depends on this.
        strSQL.AppendLine("GROUP BY KEY1_CD, KEY1_NM, KEY2_CD, KEY2_NM, KEY3_CD, KEY3_NM ")
        strSQL.AppendLine("ORDER BY KEY1_CD ASC, KEY2_CD ASC, KEY3_CD ASC ")

        Return strSQL.ToString
    End Function

    ''' <summary>
    ''' Walks the grouped rows in order and inserts a subtotal row wherever KEY1_CD, or the
    ''' KEY1_CD/KEY2_CD pair, changes. After the loop it appends the final subtotals and one
    ''' grand-total row. soukeiKey1 tracks KEY1+KEY2 groups and is used only when a third sort key
    ''' is set; soukeiKey2 tracks KEY1 groups and is used only when a second key is set. Returns 0
    ''' or -255.
    ''' </summary>
    Private Function SetOtherValue(ByRef PO_dt As DataTable,
                                   ByRef PO_ErrMsg As String) As Integer
        Dim dr As DataRow

        Dim rtn As Integer = -255

        Try
            '' 並び順の項目が変わる位置に小計行を挿入する

            Dim soukeiKey2 As New GoukeiStruct
            Dim soukeiKey1 As New GoukeiStruct
            Dim goukei As New GoukeiStruct

            ' Starting all codes as empty strings makes the first row count as a change. The
            ' intIdx <> 0 checks below stop a subtotal from being inserted before that first row.
            goukei.Initialize()
            soukeiKey2.Initialize()
            soukeiKey1.Initialize()

            Dim intIdx As Integer = 0
            ' The loop uses While with a manual index because Rows.Count grows with each inserted
            ' subtotal.
            While intIdx < PO_dt.Rows.Count

                dr = PO_dt.Rows(intIdx)
                '----------------------------------------------------------------------
                'Key(1,2,3)

                For intKeyIdx As Integer = 1 To 3
                    With m_Joken
                        ' For a level sorted on 修理開始日, the code is reformatted through
                        ' Com06_99toDD and Com06_DayFmt, and a blank value becomes a single space.
                        ' This runs before the break checks, so comparisons use the reformatted
                        ' text.
                        If .Key(intKeyIdx) = "修理開始日" Then
                            If dr("KEY" & intKeyIdx & "_CD").ToString.Trim = "" Then
                                dr("KEY" & intKeyIdx & "_CD") = " "
                            Else
                                dr("KEY" & intKeyIdx & "_CD") = Com06_DayFmt(Com06_99toDD(dr("KEY" & intKeyIdx & "_CD").ToString))
                            End If
                        End If
                    End With

                Next

                '''    Key１in  ---------------------------------------------------------

                If m_Joken.Key(3) <> "" Then
                    ' Inner break: a change in KEY1_CD or KEY2_CD closes the previous pair's
                    ' group. The subtotal is inserted at intIdx, just before the current row, and
                    ' intIdx is stepped so that it again points at dr.
                    If CStr(dr.Item("KEY1_CD")) <> soukeiKey1.Key1Cd _
                    Or CStr(dr.Item("KEY2_CD")) <> soukeiKey1.Key2Cd Then

                        If intIdx <> 0 Then
                            Dim drn As DataRow
                            drn = PO_dt.NewRow
                            ' Level 2 keeps the finished group's KEY1 and KEY2 codes and puts "計"
                            ' in KEY2_NM.
                            soukeiKey1.SetDataRow(2, drn)
                            PO_dt.Rows.InsertAt(drn, intIdx)
                            intIdx = intIdx + 1
                        End If
                        soukeiKey1.Initialize(dr.Item("KEY1_CD"), dr.Item("KEY1_NM"), _
                                             dr.Item("KEY2_CD"), dr.Item("KEY2_NM"))
                    End If
                    ' The current row is added after any reset, so a new group starts with this
                    ' row's values.
                    soukeiKey1.SetValueFromDataRow(dr)

                End If


                ''    Key１out  -------------------------------------------------------- 
                '''    Key2in  ---------------------------------------------------------
                If m_Joken.Key(2) <> "" Then
                    ' Outer break on KEY1_CD alone, checked after the inner block for the same
                    ' row. With keys A/x, A/y, B/x the table becomes A/x, A/x 計, A/y, A/y 計, A 計,
                    ' B/x, and then B/x 計, B 計 and the grand total are appended after the loop.
                    If CStr(dr("KEY1_CD")) <> soukeiKey2.Key1Cd Then

                        If intIdx <> 0 Then
                            Dim drn As DataRow
                            drn = PO_dt.NewRow
                            soukeiKey2.SetDataRow(1, drn)
                            PO_dt.Rows.InsertAt(drn, intIdx)
                            intIdx = intIdx + 1
                        End If
                        soukeiKey2.Initialize(dr.Item("KEY1_CD"), dr.Item("KEY1_NM"))
                    End If
                    soukeiKey2.SetValueFromDataRow(dr)
                End If


                ''    Key2out  -------------------------------------------------------- 
                goukei.SetValueFromDataRow(dr)

                ' intIdx now points past the current row and past any subtotals inserted before
                ' it.
                intIdx = intIdx + 1

                ' The progress maximum is the current row count, which grows as subtotals are
                ' inserted. DoEvents lets the progress form register a cancel click. On cancel the
                ' method returns -255 and leaves the table partly subtotalled.
                m_frmSyori.SetBarValue(PO_dt.Rows.Count, 0, intIdx)
                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Return rtn
                End If

            End While

            ' The last group is never followed by a change, so its subtotals are appended here,
            ' inner level before outer. The values are positional and follow MakeGokeiSQL's column
            ' order.
            If m_Joken.Key(3) <> "" Then
                PO_dt.Rows.Add(1, soukeiKey1.Key1Cd, soukeiKey1.Key1Nm, soukeiKey1.Key2Cd, "計", "", "", soukeiKey1.Sur, soukeiKey1.Kin)
            End If

            If m_Joken.Key(2) <> "" Then
                PO_dt.Rows.Add(1, soukeiKey2.Key1Cd, "計", "", "", "", "", soukeiKey2.Sur, soukeiKey2.Kin)
            End If

            ' The grand total carries 0 in KEY_KEI_FL, like detail rows. It puts its label in
            ' KEY1_CD, formed from gstrKaiRyk between full-width asterisks, and leaves all name
            ' columns empty.
            PO_dt.Rows.Add(0, "＊" & gstrKaiRyk & "計＊", "", "", "", "", "", goukei.Sur, goukei.Kin)

            rtn = 0
            Return rtn

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                            sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
            Return rtn

        Finally
            ' The message box sits in Finally, so it appears after the cancel Return and after the
            ' Catch whenever PO_ErrMsg is not empty.
            If PO_ErrMsg <> "" Then
                System.Windows.Forms.MessageBox.Show(PO_ErrMsg, "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Function

    '条件保存
    '
    Public Function SaveUserJoken(ByRef PI_JokenNm As String,
                                  ByRef PI_Joken As Joken,
                                  ByRef PO_ErrMsg As String) As Integer
        ' Stores PI_Joken under the name PI_JokenNm as one C15_UNYO row per setting, with PG_ID
        ' 'LZ03', empty TAN_CD and the company code. The setting number comes from
        ' FK12_Joken.GetJokenNo, or from GetNewJokenNo when GetJokenNo returns 15. Every key is
        ' prefixed "Joken<n>_". Returns 0 on success and -255 otherwise.
        Dim rtn As Integer = -255
        Dim intFncRtn As Integer
        Dim intJokenSeqNo As Integer

        Dim sqlComm As New System.Text.StringBuilder
        Dim errKbn As DbDefinitions.Com01Err
        Dim ds As DataSet = Nothing
        Dim lstKey As New List(Of String)
        Dim lstTitle As New List(Of String)
        Dim lstVal As New List(Of String)

        Try

            '条件見出しをもとに条件Noを取得
            intFncRtn = FK12_Joken.GetJokenNo(PI_JokenNm, intJokenSeqNo, PO_ErrMsg)

            If intFncRtn < 0 Then
                Return rtn
            End If
            If intFncRtn = 15 Then
                ''新規の場合
                intFncRtn = FK12_Joken.GetNewJokenNo(intJokenSeqNo, PO_ErrMsg)

                If intFncRtn < 0 Then
                    Return rtn
                End If
            End If
            ''取得、または生成された条件Noを末尾に付与してKeyに使用する
            Dim strJokenNo As String = "Joken" & intJokenSeqNo & "_"

            ''運用設定マスタをロック
            sqlComm.AppendLine("SELECT * FROM C15_UNYO WITH (UPDLOCK) WHERE ")
            sqlComm.AppendLine(" TAN_CD = '' AND ")
            sqlComm.AppendLine(" PG_ID = 'LZ03' AND ")
            sqlComm.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

            ' The UPDLOCK select asks SQL Server for update locks on this company's LZ03 rows.
            ' Only its success is checked; the rows read are discarded right after.
            ds = New DataSet
            errKbn = gcnnMain.ExecuteAdapter(sqlComm.ToString, ds, "")

            If errKbn < DbDefinitions.Com01Err.Ok Then
                PO_ErrMsg = "運用設定マスタのロックに失敗しました。"
                Return rtn
            End If

            ds.Dispose()
            ds = Nothing

            ''ここから各項目のKeyとValueを設定
            lstKey.Add(strJokenNo & "JokenNm")
            lstTitle.Add("条件名")
            lstVal.Add(PI_Joken.JokenNm)

            ''並べ替えの設定
            For intIdx As Integer = 1 To PI_Joken.Key.Length - 1
                lstKey.Add(strJokenNo & "Key" & intIdx)
                lstTitle.Add("並べ替え順" & intIdx)
                lstVal.Add(PI_Joken.Key(intIdx))
            Next
            For intIdx As Integer = 0 To PI_Joken.GokeiOn.Length - 1
                lstKey.Add(strJokenNo & "GokeiOn" & intIdx)
                lstTitle.Add("合計行表示" & intIdx)
                If PI_Joken.GokeiOn(intIdx) = True Then
                    lstVal.Add("1")
                Else
                    lstVal.Add("0")
                End If
            Next
            lstKey.Add(strJokenNo & "SyukeiGokei")
            lstTitle.Add("集計タイプ")
            If PI_Joken.SyukeiGokei = True Then
                lstVal.Add("1")
            Else
                lstVal.Add("0")
            End If

            ' LineCount is stored as text and converted back to Integer when loaded.
            lstKey.Add(strJokenNo & "LineCount")
            lstTitle.Add("出力形式")
            lstVal.Add(PI_Joken.LineCount.ToString)

            Dim strValue As String
            ' Each display line is saved as its cell IDs, each followed by a comma, for example
            ' "伝票No,商品コード,". An empty line saves an empty string. SetUserJoken drops the final
            ' empty piece that the trailing comma produces.
            lstKey.Add(strJokenNo & "Hyoji_1")
            lstTitle.Add("表示項目１行目")
            strValue = ""
            For intIdx As Integer = 0 To PI_Joken.DisplayLine1.Count - 1
                strValue = strValue & PI_Joken.DisplayLine1(intIdx).ID & ","
            Next
            lstVal.Add(strValue)

            lstKey.Add(strJokenNo & "Hyoji_2")
            lstTitle.Add("表示項目２行目")
            strValue = ""
            For intIdx As Integer = 0 To PI_Joken.DisplayLine2.Count - 1
                strValue = strValue & PI_Joken.DisplayLine2(intIdx).ID & ","
            Next
            lstVal.Add(strValue)

            ''抽出条件部分
            lstKey.Add(strJokenNo & "DataNoFr")
            lstTitle.Add("伝票NoFrom")
            lstVal.Add(PI_Joken.DataNoFr)
            lstKey.Add(strJokenNo & "DataNoTo")
            lstTitle.Add("伝票NoTo")
            lstVal.Add(PI_Joken.DataNoTo)
            lstKey.Add(strJokenNo & "HinCd")
            lstTitle.Add("商品")
            lstVal.Add(PI_Joken.HinCd)
            lstKey.Add(strJokenNo & "HinNm2_Like")
            lstTitle.Add("規格・型番")
            lstVal.Add(PI_Joken.HinNm2_Like)
            lstKey.Add(strJokenNo & "DenYmdFr")
            lstTitle.Add("伝票日付From")
            lstVal.Add(PI_Joken.DenYmdFr)
            lstKey.Add(strJokenNo & "DenYmdTo")
            lstTitle.Add("伝票日付To")
            lstVal.Add(PI_Joken.DenYmdTo)
            lstKey.Add(strJokenNo & "SyuriState_Yoyaku")
            lstTitle.Add("修理状況_予約")
            If PI_Joken.SyuriState_Yoyaku = True Then
                lstVal.Add("1")
            Else
                lstVal.Add("0")
            End If
            lstKey.Add(strJokenNo & "SyuriState_Syuri")
            lstTitle.Add("修理状況_修理中")
            If PI_Joken.SyuriState_Syuri = True Then
                lstVal.Add("1")
            Else
                lstVal.Add("0")
            End If
            lstKey.Add(strJokenNo & "SyuriState_Maintenance")
            lstTitle.Add("修理状況_メンテ中")
            If PI_Joken.SyuriState_Maintenance = True Then
                lstVal.Add("1")
            Else
                lstVal.Add("0")
            End If
            lstKey.Add(strJokenNo & "SyuriState_Sumi")
            lstTitle.Add("修理状況_済")
            If PI_Joken.SyuriState_Sumi = True Then
                lstVal.Add("1")
            Else
                lstVal.Add("0")
            End If
            lstKey.Add(strJokenNo & "JigyouCd")
            lstTitle.Add("事業所")
            lstVal.Add(PI_Joken.JigyouCd)
            lstKey.Add(strJokenNo & "BukaCd")
            lstTitle.Add("部課")
            lstVal.Add(PI_Joken.BukaCd)
            lstKey.Add(strJokenNo & "TanCd")
            lstTitle.Add("担当者")
            lstVal.Add(PI_Joken.TanCd)
            lstKey.Add(strJokenNo & "NounyuNm_Like")
            lstTitle.Add("納入先名")
            lstVal.Add(PI_Joken.NounyuNm_Like)
            lstKey.Add(strJokenNo & "TelNo_Like")
            lstTitle.Add("納入先TEL")
            lstVal.Add(PI_Joken.TelNo_Like)
            lstKey.Add(strJokenNo & "SyrskNm_Like")
            lstTitle.Add("修理先名")
            lstVal.Add(PI_Joken.SyrskNm_Like)
            lstKey.Add(strJokenNo & "SyrskTelNo_Like")
            lstTitle.Add("修理先TEL")
            lstVal.Add(PI_Joken.SyrskTelNo_Like)
            lstKey.Add(strJokenNo & "KinFr")
            lstTitle.Add("修理費用From")
            lstVal.Add(PI_Joken.KinFr)
            lstKey.Add(strJokenNo & "KinTo")
            lstTitle.Add("修理費用To")
            lstVal.Add(PI_Joken.KinTo)
            lstKey.Add(strJokenNo & "Naiyou_Like")
            lstTitle.Add("修理内容")
            lstVal.Add(PI_Joken.Naiyou_Like)
            lstKey.Add(strJokenNo & "Kekka_Like")
            lstTitle.Add("修理結果")
            lstVal.Add(PI_Joken.Kekka_Like)
            lstKey.Add(strJokenNo & "InpmanCd")
            lstTitle.Add("入力者")
            lstVal.Add(PI_Joken.InpmanCd)
            lstKey.Add(strJokenNo & "ChgYmdFr")
            lstTitle.Add("更新日From")
            lstVal.Add(PI_Joken.ChgYmdFr)
            lstKey.Add(strJokenNo & "ChgYmdTo")
            lstTitle.Add("更新日To")
            lstVal.Add(PI_Joken.ChgYmdTo)
            lstKey.Add(strJokenNo & "HinKbn1")
            lstTitle.Add("商品区分１")
            lstVal.Add(PI_Joken.HinKbn1)
            lstKey.Add(strJokenNo & "HinKbn2")
            lstTitle.Add("商品区分２")
            lstVal.Add(PI_Joken.HinKbn2)
            lstKey.Add(strJokenNo & "HinKbn3")
            lstTitle.Add("商品区分３")
            lstVal.Add(PI_Joken.HinKbn3)
            lstKey.Add(strJokenNo & "HinKbn4")
            lstTitle.Add("商品区分４")
            lstVal.Add(PI_Joken.HinKbn4)
            lstKey.Add(strJokenNo & "HinKbn5")
            lstTitle.Add("商品区分５")
            lstVal.Add(PI_Joken.HinKbn5)
            lstKey.Add(strJokenNo & "HinBnrCd1")
            lstTitle.Add("商品分類１")
            lstVal.Add(PI_Joken.HinBnrCd1)
            lstKey.Add(strJokenNo & "HinBnrCd2")
            lstTitle.Add("商品分類２")
            lstVal.Add(PI_Joken.HinBnrCd2)
            lstKey.Add(strJokenNo & "HinBnrCd3")
            lstTitle.Add("商品分類３")
            lstVal.Add(PI_Joken.HinBnrCd3)

            lstKey.Add(strJokenNo & "KaiPage")
            lstTitle.Add("並べ替え1改ﾍﾟｰｼﾞ")
            If PI_Joken.KaiPage = True Then
                lstVal.Add("1")
            Else
                lstVal.Add("0")
            End If

            lstKey.Add(strJokenNo & "DesignSheetNm")
            lstTitle.Add("デザインシート名")
            lstVal.Add(PI_Joken.DesignSheetNm)

            ''設定スタート
            For intIdx As Integer = 0 To lstKey.Count - 1

                ''まず更新し、0件の場合は追加する
                sqlComm.Length = 0
                ' For each setting the row is updated first, and CNTER is increased by one on each
                ' update. The key and KEY_NM label are inserted without SqlStr, as built above.
                sqlComm.AppendLine("UPDATE C15_UNYO SET ")
                sqlComm.AppendLine(" KEY_NM = '" & lstTitle(intIdx) & "', ")
                ' The value is written as an N'' literal with quotes doubled, so free text keeps
                ' non-ASCII characters and embedded apostrophes.
                sqlComm.AppendLine(" UNYO_VAL = N'" & SqlStr(lstVal(intIdx)) & "', ")
                sqlComm.AppendLine(" MNT_YMD = '" & gcnnMain.GetSvrTime(False) & "', ")
                sqlComm.AppendLine(" INPMAN = '" & gstrInpMan & "', ")
                sqlComm.AppendLine(" CNTER = CNTER+1 ")
                sqlComm.AppendLine("WHERE ")
                sqlComm.AppendLine(" UNYO_KEY = '" & lstKey(intIdx) & "' AND ")
                sqlComm.AppendLine(" TAN_CD = '' AND ")
                sqlComm.AppendLine(" PG_ID = 'LZ03' AND ")
                sqlComm.AppendLine(" KAISYA_CD = '" & gstrKaiCd & "' ")

                Dim intRtnCnt As Integer
                errKbn = gcnnMain.RunSql(sqlComm.ToString, intRtnCnt)

                ' When the UPDATE succeeds but reports any count other than 1, including 0 for a
                ' new key, an INSERT follows with TRK_YMD and MNT_YMD both taken from the server
                ' time. A failed UPDATE or INSERT ends the loop with -255, and settings written
                ' before it stay written.
                If errKbn = DbDefinitions.Com01Err.Ok And
                   intRtnCnt <> 1 Then
                    ''インサート
                    sqlComm.Length = 0
                    sqlComm.AppendLine("INSERT INTO C15_UNYO ")
                    sqlComm.AppendLine("(")
                    sqlComm.AppendLine(" KAISYA_CD, PG_ID, ")
                    sqlComm.AppendLine(" UNYO_KEY, ")
                    sqlComm.AppendLine(" KEY_NM, ")
                    sqlComm.AppendLine(" UNYO_VAL, ")
                    sqlComm.AppendLine(" TRK_YMD, ")
                    sqlComm.AppendLine(" MNT_YMD, ")
                    sqlComm.AppendLine(" INPMAN ")
                    sqlComm.AppendLine(") VALUES ( ")
                    sqlComm.AppendLine("'" & gstrKaiCd & "', 'LZ03', ")
                    sqlComm.AppendLine("'" & lstKey(intIdx) & "', ")
                    sqlComm.AppendLine("'" & lstTitle(intIdx) & "', ")
                    sqlComm.AppendLine("N'" & SqlStr(lstVal(intIdx)) & "', ")
                    sqlComm.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    sqlComm.AppendLine("'" & gcnnMain.GetSvrTime(False) & "', ")
                    sqlComm.AppendLine("'" & gstrInpMan & "' ")
                    sqlComm.AppendLine(")")

                    errKbn = gcnnMain.RunSql(sqlComm.ToString)
                    If errKbn <> DbDefinitions.Com01Err.Ok Then
                        PO_ErrMsg = "運用設定マスタの追加に失敗しました。"
                        Return rtn
                    End If

                ElseIf errKbn <> DbDefinitions.Com01Err.Ok Then
                    PO_ErrMsg = "運用設定マスタの更新に失敗しました。"
                    Return rtn
                End If

            Next

            rtn = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                            sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return rtn
    End Function


    ''' <summary>
    ''' Loads the saved setting named PI_JokenNm into m_Joken. It resolves the name to a number,
    ''' reads the rows prefixed "Joken&lt;n&gt;_" through FK12_Joken.ReadUserJoken, resets m_Joken,
    ''' and copies each key that is found. Keys that are not found keep their Initialize defaults.
    ''' Returns 0 when loaded, 15 when no rows were read (m_Joken then holds defaults), and -255 on
    ''' failure.
    ''' </summary>
    Public Function SetUserJoken(ByVal PI_JokenNm As String,
                                 ByRef PO_ErrMsg As String) As Integer
        Dim rtn As Integer = -255
        Dim intFncRtn As Integer

        Dim intJokenSeqNo As Integer
        Dim ds As DataSet = Nothing

        Try
            PO_ErrMsg = ""


            '条件見出しをもとに条件Noを取得
            intFncRtn = FK12_Joken.GetJokenNo(PI_JokenNm, intJokenSeqNo, PO_ErrMsg)

            If intFncRtn < 0 Then
                Return rtn
            End If
            ' Unlike SaveUserJoken, this method treats a 15 from GetJokenNo as an error, and
            ' m_Joken is left as it was.
            If intFncRtn = 15 Then
                ''削除されていた場合
                PO_ErrMsg = "指定した条件は削除されています"
                Return rtn
            End If
            Dim strJokenNo As String = "Joken" & intJokenSeqNo & "_"

            ''条件データ読み込み
            ds = New DataSet
            intFncRtn = FK12_Joken.ReadUserJoken(strJokenNo, ds, PO_ErrMsg)

            If intFncRtn < 0 Then
                Return rtn
            End If

            ' A 15 from ReadUserJoken is passed back as the return value, so callers can tell "no
            ' stored data" apart from -255.
            If intFncRtn = 15 Then
                ''条件データが読み込まれなかった場合は初期値をセットする
                m_Joken.Initialize()
                rtn = 15
                Return rtn
            End If

            Dim dt As DataTable = ds.Tables(0)

            ' Making UNYO_KEY the primary key is what lets Rows.Find look up each setting by key.
            ' Repeated UNYO_KEY values in the result would make this assignment throw, and the
            ' Catch would report the error.
            dt.PrimaryKey = New DataColumn() {dt.Columns("UNYO_KEY")}

            Dim dr As DataRow
            With m_Joken
                ' Initialize runs first, so the display lists start empty before AddHyoji appends
                ' and any setting missing from storage falls back to its default.
                .Initialize()
                dr = dt.Rows.Find(strJokenNo & "JokenNm")
                If dr IsNot Nothing Then
                    .JokenNm = dr.Item("UNYO_VAL")
                End If

                For intIdx As Integer = 1 To .Key.Length - 1
                    dr = dt.Rows.Find(strJokenNo & "Key" & intIdx)
                    If dr IsNot Nothing Then
                        .Key(intIdx) = dr.Item("UNYO_VAL")
                    End If
                Next

                For intIdx As Integer = 0 To .GokeiOn.Length - 1
                    dr = dt.Rows.Find(strJokenNo & "GokeiOn" & intIdx)
                    If dr IsNot Nothing Then
                        ' Only the exact text "1" gives True; any other stored value, including an
                        ' empty one, gives False. The same rule applies to every flag below.
                        If CStr(dr.Item("UNYO_VAL")) = "1" Then
                            .GokeiOn(intIdx) = True
                        Else
                            .GokeiOn(intIdx) = False
                        End If
                    End If
                Next
                dr = dt.Rows.Find(strJokenNo & "SyukeiGokei")
                If dr IsNot Nothing Then
                    If CStr(dr.Item("UNYO_VAL")) = "1" Then
                        .SyukeiGokei = True
                    Else
                        .SyukeiGokei = False
                    End If
                End If

                ''出力形式読み込み()：紐付けないためKeyから取得
                dr = dt.Rows.Find(strJokenNo & "LineCount")
                If dr IsNot Nothing Then
                    ' LineCount is converted implicitly from the stored text, so the stored value
                    ' has to be an integer string.
                    .LineCount = dr("UNYO_VAL")
                End If

                ''表示項目読み込み

                dr = dt.Rows.Find(strJokenNo & "Hyoji_1")
                If dr IsNot Nothing Then

                    Dim strKoumokuIds() As String
                    ' Splitting the saved "A,B," gives A, B and a final empty piece. The loop
                    ' stops only at an empty last piece, so interior empty IDs still produce a
                    ' cell through MakeCellDef(""). Each ID is rebuilt by MakeCellDef, and
                    ' AddHyoji renumbers positions from zero.
                    strKoumokuIds = CStr(dr.Item("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                    For intIdx As Integer = 0 To strKoumokuIds.Length - 1
                        If intIdx = strKoumokuIds.Length - 1 _
                        And strKoumokuIds(intIdx) = "" Then
                            Exit For
                        End If
                        .AddHyoji(1, MakeCellDef(strKoumokuIds(intIdx)))
                    Next
                End If

                dr = dt.Rows.Find(strJokenNo & "Hyoji_2")
                If dr IsNot Nothing Then
                    Dim strKoumokuIds() As String
                    strKoumokuIds = CStr(dr.Item("UNYO_VAL")).Split(New String() {","}, StringSplitOptions.None)
                    For intIdx As Integer = 0 To strKoumokuIds.Length - 1
                        If intIdx = strKoumokuIds.Length - 1 _
                        And strKoumokuIds(intIdx) = "" Then
                            Exit For
                        End If

                        .AddHyoji(2, MakeCellDef(strKoumokuIds(intIdx)))
                    Next
                End If

                ''抽出条件部分
                dr = dt.Rows.Find(strJokenNo & "DataNoFr")
                If dr IsNot Nothing Then
                    .DataNoFr = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "DataNoTo")
                If dr IsNot Nothing Then
                    .DataNoTo = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "HinCd")
                If dr IsNot Nothing Then
                    .HinCd = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "HinNm2_Like")
                If dr IsNot Nothing Then
                    .HinNm2_Like = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "DenYmdFr")
                If dr IsNot Nothing Then
                    .DenYmdFr = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "DenYmdTo")
                If dr IsNot Nothing Then
                    .DenYmdTo = dr.Item("UNYO_VAL")
                End If

                dr = dt.Rows.Find(strJokenNo & "SyuriState_Yoyaku")
                If dr IsNot Nothing Then
                    If CStr(dr.Item("UNYO_VAL")) = "1" Then
                        .SyuriState_Yoyaku = True
                    Else
                        .SyuriState_Yoyaku = False
                    End If
                End If
                dr = dt.Rows.Find(strJokenNo & "SyuriState_Syuri")
                If dr IsNot Nothing Then
                    If CStr(dr.Item("UNYO_VAL")) = "1" Then
                        .SyuriState_Syuri = True
                    Else
                        .SyuriState_Syuri = False
                    End If
                End If
                dr = dt.Rows.Find(strJokenNo & "SyuriState_Maintenance")
                If dr IsNot Nothing Then
                    If CStr(dr.Item("UNYO_VAL")) = "1" Then
                        .SyuriState_Maintenance = True
                    Else
                        .SyuriState_Maintenance = False
                    End If
                End If
                dr = dt.Rows.Find(strJokenNo & "SyuriState_Sumi")
                If dr IsNot Nothing Then
                    If CStr(dr.Item("UNYO_VAL")) = "1" Then
                        .SyuriState_Sumi = True
                    Else
                        .SyuriState_Sumi = False
                    End If
                End If
                dr = dt.Rows.Find(strJokenNo & "JigyouCd")
                If dr IsNot Nothing Then
                    .JigyouCd = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "BukaCd")
                If dr IsNot Nothing Then
                    .BukaCd = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "TanCd")
                If dr IsNot Nothing Then
                    .TanCd = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "NounyuNm_Like")
                If dr IsNot Nothing Then
                    .NounyuNm_Like = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "TelNo_Like")
                If dr IsNot Nothing Then
                    .TelNo_Like = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "SyrskNm_Like")
                If dr IsNot Nothing Then
                    .SyrskNm_Like = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "SyrskTelNo_Like")
                If dr IsNot Nothing Then
                    .SyrskTelNo_Like = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "KinFr")
                If dr IsNot Nothing Then
                    .KinFr = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "KinTo")
                If dr IsNot Nothing Then
                    .KinTo = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "Naiyou_Like")
                If dr IsNot Nothing Then
                    .Naiyou_Like = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "Kekka_Like")
                If dr IsNot Nothing Then
                    .Kekka_Like = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "InpmanCd")
                If dr IsNot Nothing Then
                    .InpmanCd = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "ChgYmdFr")
                If dr IsNot Nothing Then
                    .ChgYmdFr = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "ChgYmdTo")
                If dr IsNot Nothing Then
                    .ChgYmdTo = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "HinKbn1")
                If dr IsNot Nothing Then
                    .HinKbn1 = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "HinKbn2")
                If dr IsNot Nothing Then
                    .HinKbn2 = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "HinKbn3")
                If dr IsNot Nothing Then
                    .HinKbn3 = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "HinKbn4")
                If dr IsNot Nothing Then
                    .HinKbn4 = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "HinKbn5")
                If dr IsNot Nothing Then
                    .HinKbn5 = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "HinBnrCd1")
                If dr IsNot Nothing Then
                    .HinBnrCd1 = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "HinBnrCd2")
                If dr IsNot Nothing Then
                    .HinBnrCd2 = dr.Item("UNYO_VAL")
                End If
                dr = dt.Rows.Find(strJokenNo & "HinBnrCd3")
                If dr IsNot Nothing Then
                    .HinBnrCd3 = dr.Item("UNYO_VAL")
                End If

                dr = dt.Rows.Find(strJokenNo & "KaiPage")
                If dr IsNot Nothing Then
                    If CStr(dr.Item("UNYO_VAL")) = "1" Then
                        .KaiPage = True
                    Else
                        .KaiPage = False
                    End If
                End If

                dr = dt.Rows.Find(strJokenNo & "DesignSheetNm")
                If dr IsNot Nothing Then
                    .DesignSheetNm = dr.Item("UNYO_VAL")
                End If
            End With

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                            sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Disposal sits in Finally, so the DataSet is released on every exit path, including
            ' the early Returns. An error while disposing is ignored so that it cannot replace the
            ' result.
            Try
                If ds IsNot Nothing Then
                    ds.Dispose()
                End If
            Catch ex As Exception

            End Try
        End Try

        Return rtn
    End Function

    ''' <summary>
    ''' Builds the display definition for a stored item ID: header text, source column from
    ''' GetData's result, cell kind, width and date format. The header defaults to the ID itself,
    ''' but 型番・規格 and the three classification names take their header from runtime globals. An
    ''' unlisted ID shows a message box and returns the defaults, with ID and header set to that
    ''' text and an empty field name.
    ''' </summary>
    Public Function MakeCellDef(ByVal PI_KoumokuID As String) As CellDef
        Dim rtn As New CellDef

        ' Initialize supplies left-aligned text, width 50 and no date format, which the cases
        ' below override selectively.
        rtn.Initialize()

        rtn.ID = PI_KoumokuID
        rtn.JpnNm = PI_KoumokuID
        Select Case PI_KoumokuID
            Case "伝票No"
                rtn.fieldNm = "DATA_NO"
                rtn.cellType = enmCellType.RightTxt
                rtn.cellWidth = 70
            Case "納入先ｺｰﾄﾞ"
                rtn.fieldNm = "NOUNYU_CD"
                rtn.cellWidth = 110
            Case "納入先名１"
                rtn.fieldNm = "NOUNYU_NM1"
                rtn.cellWidth = 150
            Case "納入先名２"
                rtn.fieldNm = "NOUNYU_NM2"
                rtn.cellWidth = 110
            Case "納入先〒"
                rtn.fieldNm = "POST_NO"
                rtn.cellWidth = 100
            Case "納入先住所１"
                rtn.fieldNm = "ADR1"
                rtn.cellWidth = 110
            Case "納入先住所２"
                rtn.fieldNm = "ADR2"
                rtn.cellWidth = 110
            Case "状況"
                rtn.fieldNm = "SYURI_STATE_NM"
                rtn.cellWidth = 80
            Case "商品コード"
                rtn.fieldNm = "HIN_CD"
                rtn.cellWidth = 110
            Case "型番・規格"
                rtn.JpnNm = gstrKIKAKU_TITLE
                rtn.fieldNm = "KIKAKU"
                rtn.cellWidth = 100
            Case "商品略名"
                rtn.fieldNm = "HIN_RM"
                rtn.cellWidth = 150
            Case "伝票日付"
                rtn.fieldNm = "DEN_YMD"
                rtn.cellWidth = 110
                rtn.format = enmOutFormat.day
            Case "担当者略名"
                rtn.fieldNm = "TAN_RM"
                rtn.cellWidth = 110
            Case "事業所略名"
                rtn.fieldNm = "JIGYOU_RM"
                rtn.cellWidth = 110
            Case "数量"
                rtn.fieldNm = "SUR"
                rtn.cellWidth = 90
                rtn.cellType = enmCellType.Sur
            Case "倉庫略名"
                rtn.fieldNm = "SOUKO_RM"
                rtn.cellWidth = 110
            Case "修理開始日"
                rtn.fieldNm = "START_YMD"
                rtn.cellWidth = 100
                rtn.format = enmOutFormat.day
            Case "修理終了日"
                rtn.fieldNm = "END_YMD"
                rtn.cellWidth = 100
                rtn.format = enmOutFormat.day
            Case "修理先名１"
                rtn.fieldNm = "SYRSK_NM1"
                rtn.cellWidth = 110
            Case "修理先名２"
                rtn.fieldNm = "SYRSK_NM2"
                rtn.cellWidth = 110
            Case "修理先〒"
                rtn.fieldNm = "SYRSK_POST_NO"
                rtn.cellWidth = 110
            Case "修理先住所１"
                rtn.fieldNm = "SYRSK_ADR1"
                rtn.cellWidth = 110
            Case "修理先住所２"
                rtn.fieldNm = "SYRSK_ADR2"
                rtn.cellWidth = 110
            Case "修理先TEL"
                rtn.fieldNm = "SYRSK_TELNO"
                rtn.cellWidth = 110
            Case "修理先FAX"
                rtn.fieldNm = "SYRSK_FAXNO"
                rtn.cellWidth = 110
            Case "修理先担当者"
                rtn.fieldNm = "SYRSK_GOTANTOU"
                rtn.cellWidth = 110
            Case "修理費用"
                rtn.fieldNm = "KIN"
                rtn.cellWidth = 90
                rtn.cellType = enmCellType.Kin
            Case "修理内容"
                rtn.fieldNm = "NAIYOU"
                rtn.cellWidth = 250
            Case "修理結果"
                rtn.fieldNm = "KEKKA"
                rtn.cellWidth = 250
            ' A spacer column that has a header but no source field.
            Case "（表示なし）"
                rtn.fieldNm = ""
                rtn.cellWidth = 110
            Case "更新日"
                rtn.fieldNm = "CHG_YMD"
                rtn.cellWidth = 84
            Case "商品分類１名"
                rtn.JpnNm = gstrHIN_BNR1
                rtn.fieldNm = "HIN_BNR_NM1"
                rtn.cellWidth = 90
            Case "商品分類２名"
                rtn.JpnNm = gstrHIN_BNR2
                rtn.fieldNm = "HIN_BNR_NM2"
                rtn.cellWidth = 90
            Case "商品分類３名"
                rtn.JpnNm = gstrHIN_BNR3
                rtn.fieldNm = "HIN_BNR_NM3"
                rtn.cellWidth = 90
            ' An empty ID, as produced by an interior empty piece when loading, gives a full-width
            ' space header with no field. That header is not the empty string, so GetData's trim
            ' keeps such a column.
            Case ""
                rtn.JpnNm = "　"
            ' The message box appears once for each unknown ID, including IDs read back from
            ' stored settings.
            Case Else
                MessageBox.Show(PI_KoumokuID & "は定義されていません")
        End Select

        Return rtn
    End Function

    '条件設定
    '
    Public Function SetDefaultJoken(ByVal PI_No As String,
                                    ByRef PO_ErrMsg As String) As Integer
        ' Replaces m_Joken with one of two built-in presets chosen by PI_No. 修理明細表 sorts by 伝票No
        ' and shows ten columns on one line; 修理合計表 sorts by 商品, sets SyukeiGokei and adds no
        ' columns. Either may preset the office code to the login office, depending on
        ' gunyKNSK_INIT_JIGYOU. Any other PI_No returns -255 with a message, after m_Joken has
        ' already been reset.
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""

            ' The reset comes first, so any field a preset does not set keeps its default.
            m_Joken.Initialize()

            Select Case PI_No
                Case "修理明細表"
                    With m_Joken
                        .JokenNm = "修理明細表"
                        .DesignSheetNm = "修理明細表"
                        .Key(1) = "伝票No"
                        .Key(2) = ""
                        .Key(3) = ""

                        .LineCount = 1

                        ' Turns off the first total-row flag, which Initialize had set to True.
                        .GokeiOn(0) = False

                        If gunyKNSK_INIT_JIGYOU = AppDefs.genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If

                        ' The call order is the column order, because AddHyoji takes pt.X from the
                        ' list count: 伝票No lands at X=0 and 修理結果 at X=9.
                        .AddHyoji(1, MakeCellDef("伝票No"))
                        .AddHyoji(1, MakeCellDef("商品コード"))
                        .AddHyoji(1, MakeCellDef("商品略名"))
                        .AddHyoji(1, MakeCellDef("型番・規格"))
                        .AddHyoji(1, MakeCellDef("状況"))
                        .AddHyoji(1, MakeCellDef("修理開始日"))
                        .AddHyoji(1, MakeCellDef("修理終了日"))
                        .AddHyoji(1, MakeCellDef("修理費用"))
                        .AddHyoji(1, MakeCellDef("修理内容"))
                        .AddHyoji(1, MakeCellDef("修理結果"))

                    End With
                Case "修理合計表"
                    With m_Joken
                        .Initialize()

                        .JokenNm = "修理合計表"
                        .DesignSheetNm = "修理合計表"
                        .Key(1) = "商品"
                        .Key(2) = ""
                        .Key(3) = ""
                        If gunyKNSK_INIT_JIGYOU = AppDefs.genmKnskInitJigyou.LoginJigyou Then
                            .JigyouCd = gstrInpJigyou
                        End If

                        .SyukeiGokei = True
                    End With

                Case Else
                    PO_ErrMsg = "指定されたデフォルト条件はありません"
                    Return rtn

            End Select

            rtn = 0
        Catch ex As Exception
            ' Here the trace is built from the exception, so frame 0 is the method where it was
            ' thrown rather than this one, unlike the other Catch blocks in this module.
            Dim st As New StackTrace(ex, True)
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                            sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return rtn
    End Function
    ''' <summary>
    ''' Fills the three sort combo boxes with the labels that GetData and MakeGokeiSQL recognise.
    ''' Combos 2 and 3 get a leading empty entry, so levels 2 and 3 can be left blank and level 1
    ''' cannot. Errors are shown in a message box from Finally rather than returned.
    ''' </summary>
    Public Sub SetSortCombo(ByRef PO_Combo1 As Ctl_GcColorCombo,
                            ByRef PO_Combo2 As Ctl_GcColorCombo,
                            ByRef PO_Combo3 As Ctl_GcColorCombo)
        Dim msg As String = ""
        Dim cmb As Ctl_GcColorCombo
        Try

            For intIdx As Integer = 1 To 3
                Select Case intIdx
                    Case 1
                        cmb = PO_Combo1
                    Case 2
                        cmb = PO_Combo2
                    Case Else
                        cmb = PO_Combo3
                End Select

                With cmb
                    .Items.Clear()

                    ' The blank entry is added first, so index 0 selects "no key" on combos 2 and
                    ' 3 but selects 伝票No on combo 1.
                    If intIdx <> 1 Then
                        .AddList("", "")
                    End If
                    .AddList("伝票No", "伝票No")
                    .AddList("商品", "商品")

                    ' These entries use the same globals as the Case labels in GetData and
                    ' MakeGokeiSQL, so a chosen key matches there as long as the globals do not
                    ' change between filling and querying.
                    .AddList(gstrKIKAKU_TITLE, gstrKIKAKU_TITLE)
                    .AddList("状況", "状況")
                    .AddList("修理開始日", "修理開始日")
                    .AddList("伝票担当者", "伝票担当者")
                    .AddList("伝票事業所", "伝票事業所")
                    .AddList("修理先名", "修理先名")
                    .AddList("商品カナ名", "商品カナ名")
                    .AddList(gstrHIN_BNR1, gstrHIN_BNR1)
                    .AddList(gstrHIN_BNR2, gstrHIN_BNR2)
                    .AddList(gstrHIN_BNR3, gstrHIN_BNR3)
                    .AddList("商品分類全て", "商品分類全て")
                End With
            Next

            ' Index 0 gives the defaults: 伝票No for level 1 and blank for levels 2 and 3.
            PO_Combo1.SelectedIndex = 0
            PO_Combo2.SelectedIndex = 0
            PO_Combo3.SelectedIndex = 0
        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            msg = ex.Message & vbCrLf & vbCrLf & _
                                sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If msg <> "" Then
                System.Windows.Forms.MessageBox.Show(msg, "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub


    'データ取得
    'Parm  :PO_ds        O   取得したデータセット
    '       PO_ErrMsg   O   エラーメッセージ
    'Return:0            正常
    '       0以外        異常
    Public Function GetExportData(ByRef PO_ds As DataSet, ByRef PO_ErrMsg As String) As Integer

        ' Runs the export query: DATA_NO plus every column listed in gusrFK12_ColSelect, with the
        ' listing's filter, ordered by up to three chosen columns and finally DATA_NO. The joins
        ' add the department (BK) and the product's own office (HN_JG) beyond MakeJoinTblSQL, so
        ' SqlColNm expressions can reference those aliases. SELECT DISTINCT collapses rows that
        ' are identical in every selected column.
        Dim strSQL As New System.Text.StringBuilder
        Dim rtn As Integer = -255
        Try

            PO_ErrMsg = ""

            '' 選択した出力項目をSELECT句に編集する
            Dim strSELECTCOLS As String = ""
            ' Every entry from index 0 to UBound is included, joined with ", ". The list follows
            ' "H.DATA_NO, ", so it needs at least one entry for the SELECT to be complete.
            For intColNo As Integer = 0 To UBound(gusrFK12_ColSelect)
                If strSELECTCOLS <> "" Then
                    strSELECTCOLS = strSELECTCOLS & ", "
                End If
                strSELECTCOLS = strSELECTCOLS & gusrFK12_ColSelect(intColNo).SqlColNm
            Next

            strSQL.AppendLine("SELECT DISTINCT ")
            strSQL.AppendLine(" H.DATA_NO, ")
            strSQL.AppendLine(strSELECTCOLS)
            strSQL.AppendLine("FROM ")
            strSQL.AppendLine(" D61_SYURI AS H ")
            strSQL.AppendLine("LEFT JOIN M29_TANTO AS TN ON " _
                                & "TN.TAN_CD = H.TAN_CD AND " _
                                & "TN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M28_BUKA AS BK ON " _
                                & "BK.BUKA_CD = H.BUKA_CD AND " _
                                & "BK.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS JG ON " _
                                & "JG.JIGYOU_CD = H.JIGYOU_CD AND " _
                                & "JG.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M52_HIN AS HN ON " _
                                & "HN.HIN_CD = H.HIN_CD AND " _
                                & "HN.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M50_SOUKO AS SO ON " _
                                & "SO.SOUKO_CD = H.SOUKO_CD AND " _
                                & "SO.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M20_JIGYOUSYO AS HN_JG ON " _
                                & "HN_JG.JIGYOU_CD = HN.JIGYOU_CD AND " _
                                & "HN_JG.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB1 ON " _
                                & " HNB1.HIN_BNR_KBN = '1' AND " _
                                & " HNB1.HIN_BNR_CD = HN.HIN_BNR_CD1 AND " _
                                & "HNB1.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB2 ON " _
                                & " HNB2.HIN_BNR_KBN = '2' AND " _
                                & " HNB2.HIN_BNR_CD1 = HN.HIN_BNR_CD1 AND " _
                                & " HNB2.HIN_BNR_CD = HN.HIN_BNR_CD2 AND " _
                                & "HNB2.KAISYA_CD = '" & gstrKaiCd & "' ")
            strSQL.AppendLine("LEFT JOIN M51_HIN_BNR AS HNB3 ON " _
                                & " HNB3.HIN_BNR_KBN = '3' AND " _
                                & " HNB3.HIN_BNR_CD1 = HN.HIN_BNR_CD1 AND " _
                                & " HNB3.HIN_BNR_CD2 = HN.HIN_BNR_CD2 AND " _
                                & " HNB3.HIN_BNR_CD = HN.HIN_BNR_CD3 AND " _
                                & "HNB3.KAISYA_CD = '" & gstrKaiCd & "' ")

            ' Each MakeJokenSQL fragment already ends in AND, so the company condition on the next
            ' line completes the WHERE clause.
            strSQL.AppendLine("WHERE " & MakeJokenSQL)
            strSQL.AppendLine("H.KAISYA_CD = '" & gstrKaiCd & "' ")

            strSQL.AppendLine("ORDER BY ")
            ' Each non-empty gintFK12_SortCol entry is written with the direction in
            ' gstrFK12_SortType at the same index, plus a trailing comma. The fixed H.DATA_NO ASC
            ' that follows takes up the last comma and breaks ties.
            For intSortNo As Integer = 0 To 2
                If gintFK12_SortCol(intSortNo) <> "" Then
                    strSQL.AppendLine(gintFK12_SortCol(intSortNo) & " " _
                                      & gstrFK12_SortType(intSortNo) & ", ")
                End If
            Next

            strSQL.AppendLine(" H.DATA_NO ASC ")

            ''データセット取得
            If gcnnMain.ExecuteAdapter(strSQL.ToString, PO_ds, "") < 0 Then
                PO_ErrMsg = "修理データの読み込みに失敗しました"
                Return rtn
            End If

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)

            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                                            sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return rtn


    End Function
End Module

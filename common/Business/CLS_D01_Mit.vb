'------------------------------------------------------------------------------------------------------------
' CLS_D01_Mit : 見積伝票（D01_MIT_HD / D02_MIT_BD）
'------------------------------------------------------------------------------------------------------------
Public Class CLS_D01_Mit
    Private Const C_CLASS_NAME As String = "CLS_D01_Mit"

    Private m_Com01 As Com01

#Region "生成"
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub
#End Region

#Region "構造体"
    ''' <summary>見積明細の付随行（基本料・保証料）</summary>
    Public Structure gtypMitBd2
        ''' <summary>
        ''' Set when the sub-line exists.
        ''' </summary>
        Dim ExistLine As Boolean
        Dim KAZEI_CD As String
        Dim KAZEI_RM As String
        Dim TANKA As Decimal
        Dim GENTANKA As Decimal
        Dim KIN As Decimal
        Dim ZEIRIT As Integer
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal
        Dim GENKA As Decimal
        Dim GEN_ZEIOFF As Decimal
        Dim GEN_ZEI As Decimal
    End Structure

    ''' <summary>見積明細</summary>
    Public Structure gtypMitBd
        Dim MMEI_SEQ As Integer
        Dim LINE_NO As Integer
        Dim DENKU_CD As String
        Dim SOUKO_CD As String
        Dim HIN_CD As String
        Dim HIN_NM As String
        Dim KIKAKU As String
        Dim HIN_SYU_CD As String
        Dim HIN_SYU_BNR As FKDef.genmHinSyuBnr
        Dim TANI_NM As String
        Dim KAZEI_CD As String
        Dim KAZEI_RM As String
        Dim ZEIRIT As Integer
        Dim SUR As Decimal
        Dim TANKA As Decimal
        Dim TANKA_HIWARI As Decimal
        Dim KIN As Decimal
        Dim ZEIOFF As Decimal
        Dim ZEI As Decimal
        Dim IKKATUZEI As Decimal
        Dim GENTANKA As Decimal
        Dim GENKA As Decimal
        Dim GEN_ZEIOFF As Decimal
        Dim GEN_ZEI As Decimal
        Dim HENK_YMD As String
        Dim TUKISU As Decimal
        Dim NISSU As Decimal
        Dim HOSYO_NISSU As Decimal
        Dim LOSS_FL As FKDef.genmLossMeiFl
        Dim TRK_YMD As String
        Dim CHG_YMD As String
        Dim MNT_YMD As String
        Dim INPMAN As String
        Dim CNTER As Integer
        Dim KihonLine As gtypMitBd2
        Dim HosyoLine As gtypMitBd2
        '品目マスターから（保存しない）
        Dim Hin_HOSYO_TYPE_FL As FKDef.genmHosyoTypeFl
        Dim Hin_HOSYO_RITU As Decimal
        Dim Hin_HGEN_TNK_NUKI As Decimal
        Dim Hin_GENKA_HOU As FKDef.genmGenkaHou
        Dim GenTnk_Standard As Decimal
        Dim GenTnk_LastSir As Decimal
        Dim GenTnk_SoukoAvg As Decimal
    End Structure

    ''' <summary>見積ヘッダー</summary>
    Public Structure gtypMitHd
        Dim KAISYA_CD As String
        Dim MDATA_NO As Integer
        Dim MIT_NO As String
        Dim DEN_YMD As String
        Dim MIT_STATE As FKDef.genmMitState
        Dim TOKSK_CD As String
        Dim TOKSK_NM1 As String
        Dim TOKSK_NM2 As String
        Dim TOKSK_RM As String
        Dim TOKSK_TNO As String
        Dim TELNO As String
        Dim GOTANTOU As String
        Dim GENBA_CD As String
        Dim GENBA_NM1 As String
        Dim KENMEI As String
        Dim TAN_CD As String
        Dim TAN_RM As String
        Dim BUKA_CD As String
        Dim JIGYOU_CD As String
        Dim JIGYOU_RM As String
        Dim START_YMD As String
        Dim HENK_YMD As String
        Dim TAX_PROC_FL As FKDef.genmTaxProcFl
        Dim BIKOU As String
        Dim KIN_TOTAL As Decimal
        Dim ZEI_TOTAL As Decimal
        Dim CNTER As Integer
        Dim M32_CNTER As Integer
        Dim M32_TAN_CD As String
        Dim M32_KNG_HSU_FL As FKDef.genmKngHsuFl
        Dim M32_TAX_HSU_FL As FKDef.genmTaxHsuFl
        ''' <summary>
        ''' This list is not a column; ToStruct replaces it with an empty list, and Read_Mit then
        ''' fills it from D02_MIT_BD.
        ''' </summary>
        Dim Bd As List(Of gtypMitBd)
        ''' <summary>
        ''' Resets every field and gives Bd a fresh list, so a reused header never keeps old detail
        ''' rows.
        ''' </summary>
        Public Sub Initialize()
            KAISYA_CD = "" : MDATA_NO = 0 : MIT_NO = "" : DEN_YMD = "" : MIT_STATE = 0 : TOKSK_CD = "" : TOKSK_NM1 = "" : TOKSK_NM2 = "" : TOKSK_RM = ""
            TOKSK_TNO = "" : TELNO = "" : GOTANTOU = "" : GENBA_CD = "" : GENBA_NM1 = "" : KENMEI = "" : TAN_CD = "" : TAN_RM = "" : BUKA_CD = ""
            JIGYOU_CD = "" : JIGYOU_RM = "" : START_YMD = "" : HENK_YMD = "" : TAX_PROC_FL = 0 : BIKOU = "" : KIN_TOTAL = 0 : ZEI_TOTAL = 0
            CNTER = 0 : M32_CNTER = 0 : M32_TAN_CD = "" : M32_KNG_HSU_FL = 0 : M32_TAX_HSU_FL = 0
            Bd = New List(Of gtypMitBd)
        End Sub
    End Structure
#End Region

#Region "読込"
    ''' <summary>
    ''' These names serve both as SQL column lists and as reflection field names, so each entry must
    ''' match a member of gtypMitHd exactly; KAISYA_CD and MDATA_NO come first because the UPDATE
    ''' skips the first two as keys.
    ''' </summary>
    Private Const C_HD_COLS As String = "KAISYA_CD, MDATA_NO, MIT_NO, DEN_YMD, MIT_STATE, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, TOKSK_RM, TOKSK_TNO, TELNO, GOTANTOU, GENBA_CD, GENBA_NM1, KENMEI, TAN_CD, BUKA_CD, JIGYOU_CD, START_YMD, HENK_YMD, TAX_PROC_FL, BIKOU, KIN_TOTAL, ZEI_TOTAL, CNTER"
    ''' <summary>
    ''' The leading KAISYA_CD and MDATA_NO are not fields of gtypMitBd: ToStruct skips them, and
    ''' Write_Mit cuts them off before calling ToParams.
    ''' </summary>
    Private Const C_BD_COLS As String = "KAISYA_CD, MDATA_NO, MMEI_SEQ, LINE_NO, DENKU_CD, SOUKO_CD, HIN_CD, HIN_NM, KIKAKU, HIN_SYU_CD, HIN_SYU_BNR, TANI_NM, KAZEI_CD, KAZEI_RM, ZEIRIT, SUR, TANKA, TANKA_HIWARI, KIN, ZEIOFF, ZEI, GENTANKA, GENKA, HENK_YMD, TUKISU, NISSU, HOSYO_NISSU, LOSS_FL"
    ''' <summary>
    ''' These are stored as flat columns and mapped by hand to KihonLine and HosyoLine, because the
    ''' sub-structures cannot be reached by field name.
    ''' </summary>
    Private Const C_BD_SUB_COLS As String = "KIHON_KIN, KIHON_ZEIOFF, KIHON_ZEI, HOSYO_KIN, HOSYO_ZEIOFF, HOSYO_ZEI"

    ''' <summary>
    ''' 見積番号で見積ヘッダーを一覧する（同じ番号が複数ある場合がある）
    ''' </summary>
    ''' <returns>0:正常、100:該当なし、-255:エラー</returns>
    Public Function GetList_ByMitNo(ByVal PI_KaisyaCd As String, ByVal PI_MitNo As String, ByRef PO_List As List(Of gtypMitHd), ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        ' A fresh list is returned even on "none found" or error.
        PO_List = New List(Of gtypMitHd)
        Try
            Select Case m_Com01.ExecuteAdapter("SELECT " & C_HD_COLS & " FROM D01_MIT_HD WHERE KAISYA_CD = @KAISYA_CD AND MIT_NO = @MIT_NO ORDER BY MDATA_NO", ds, "HD",
                                               P("@KAISYA_CD", PI_KaisyaCd), P("@MIT_NO", PI_MitNo))
                ' Com01Err.Inv is treated as "no rows" and reported as 100.
                Case Com01Err.Inv : Return 100
                Case Is < 0 : PO_ErrMsg = "見積ヘッダーの読込に失敗しました" : Return -255
            End Select
            For Each dr As DataRow In ds.Tables("HD").Rows
                ' ToStruct gives each header an empty Bd; detail rows are not read here.
                PO_List.Add(ToStruct(Of gtypMitHd)(dr, C_HD_COLS))
            Next
            Return 0
        Catch ex As Exception
            PO_ErrMsg = C_CLASS_NAME & ".GetList_ByMitNo" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 見積伝票を明細とともに読み込む
    ''' </summary>
    ''' <returns>0:正常、100:該当なし、-255:エラー</returns>
    Public Function Read_Mit(ByVal PI_KaisyaCd As String, ByVal PI_MdataNo As Integer, ByRef PO_Hd As gtypMitHd, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        Try
            Select Case m_Com01.ExecuteAdapter("SELECT " & C_HD_COLS & " FROM D01_MIT_HD WHERE KAISYA_CD = @KAISYA_CD AND MDATA_NO = @MDATA_NO", ds, "HD",
                                               P("@KAISYA_CD", PI_KaisyaCd), P("@MDATA_NO", PI_MdataNo))
                Case Com01Err.Inv : Return 100
                Case Is < 0 : PO_ErrMsg = "見積ヘッダーの読込に失敗しました" : Return -255
            End Select
            ' Rows(0) is safe here because the "no rows" case has already returned 100.
            PO_Hd = ToStruct(Of gtypMitHd)(ds.Tables("HD").Rows(0), C_HD_COLS)
            ' The body goes into the same DataSet under its own table name "BD".
            If m_Com01.ExecuteAdapter("SELECT " & C_BD_COLS & ", " & C_BD_SUB_COLS & " FROM D02_MIT_BD WHERE KAISYA_CD = @KAISYA_CD AND MDATA_NO = @MDATA_NO ORDER BY LINE_NO", ds, "BD",
                                      P("@KAISYA_CD", PI_KaisyaCd), P("@MDATA_NO", PI_MdataNo)) < 0 Then
                PO_ErrMsg = "見積明細の読込に失敗しました" : Return -255
            End If
            ' If there are no detail rows, the header comes back with an empty Bd list.
            If ds.Tables.Contains("BD") Then
                For Each dr As DataRow In ds.Tables("BD").Rows
                    Dim bd As gtypMitBd = ToStruct(Of gtypMitBd)(dr, C_BD_COLS)
                    ' CDec on a NULL column throws, which the Catch turns into -255.
                    bd.KihonLine.KIN = CDec(dr("KIHON_KIN")) : bd.KihonLine.ZEIOFF = CDec(dr("KIHON_ZEIOFF")) : bd.KihonLine.ZEI = CDec(dr("KIHON_ZEI"))
                    bd.HosyoLine.KIN = CDec(dr("HOSYO_KIN")) : bd.HosyoLine.ZEIOFF = CDec(dr("HOSYO_ZEIOFF")) : bd.HosyoLine.ZEI = CDec(dr("HOSYO_ZEI"))
                    ' The sub-lines have no stored rate, so they take the main line's ZEIRIT.
                    bd.KihonLine.ZEIRIT = bd.ZEIRIT : bd.HosyoLine.ZEIRIT = bd.ZEIRIT
                    ' PO_Hd.Bd is the list created by ToStruct, so it is never Nothing here.
                    PO_Hd.Bd.Add(bd)
                Next
            End If
            Return 0
        Catch ex As Exception
            PO_ErrMsg = C_CLASS_NAME & ".Read_Mit" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 列名と同じ名前のメンバーに値を移す（NULLは既定値）
    ''' </summary>
    Private Shared Function ToStruct(Of T As Structure)(ByVal dr As DataRow, ByVal PI_Cols As String) As T
        ' Column names with no matching field, and NULL values, are skipped, so those members keep
        ' their default (Nothing for strings, 0 for numbers).
        Dim objRec As ValueType = New T     'Object に入れると渡す度に複製されるため ValueType で持つ
        For Each strCol As String In PI_Cols.Split(","c)
            Dim fi As Reflection.FieldInfo = GetType(T).GetField(strCol.Trim)
            If fi Is Nothing OrElse IsDBNull(dr(strCol.Trim)) Then Continue For
            If fi.FieldType.IsEnum Then
                ' Enum columns are read as Integer and converted with Enum.ToObject, because
                ' Convert.ChangeType cannot produce an enum.
                fi.SetValue(objRec, [Enum].ToObject(fi.FieldType, CInt(dr(strCol.Trim))))
            Else
                fi.SetValue(objRec, Convert.ChangeType(dr(strCol.Trim), fi.FieldType))
            End If
        Next
        Dim fiBd As Reflection.FieldInfo = GetType(T).GetField("Bd")
        ' Only types with a Bd field (gtypMitHd) get one, so the caller can Add to it at once.
        If fiBd IsNot Nothing Then fiBd.SetValue(objRec, New List(Of gtypMitBd))
        Return DirectCast(objRec, T)
    End Function

    Private Shared Function P(ByVal PI_Name As String, ByVal PI_Val As Object) As SqlClient.SqlParameter
        ' Nothing becomes an empty string, so no parameter is left without a value.
        If PI_Val Is Nothing Then PI_Val = ""
        ' Enums are sent as their Integer values.
        If TypeOf PI_Val Is [Enum] Then PI_Val = CInt(PI_Val)
        Return New SqlClient.SqlParameter(PI_Name, PI_Val)
    End Function

    ''' <summary>列名と同じ名前のメンバーの値をパラメータにする</summary>
    Private Shared Function ToParams(ByVal PI_Rec As Object, ByVal PI_Cols As String) As List(Of SqlClient.SqlParameter)
        Dim lst As New List(Of SqlClient.SqlParameter)
        For Each strCol As String In PI_Cols.Split(","c)
            ' Every name must be a field of the record's type; otherwise GetField returns Nothing
            ' and the call throws.
            lst.Add(P("@" & strCol.Trim, PI_Rec.GetType.GetField(strCol.Trim).GetValue(PI_Rec)))
        Next
        Return lst
    End Function
#End Region

#Region "更新"
    ''' <summary>
    ''' 見積伝票を書き込む（新規はINSERT、修正はカウンタを確かめてUPDATEし明細を入れ替える）
    ''' トランザクションは呼出し側で開始すること
    ''' </summary>
    ''' <returns>0:正常、-100:他で更新済、-255:エラー</returns>
    Public Function Write_Mit(ByRef PIO_Hd As gtypMitHd, ByVal PI_New As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim intCnt As Integer
        ' One server timestamp is used for the header and all detail rows, so they carry the same
        ' CHG_YMD and MNT_YMD.
        Dim strNow As String = m_Com01.GetSvrTime()
        Try
            Dim lstHd As List(Of SqlClient.SqlParameter) = ToParams(PIO_Hd, C_HD_COLS)
            lstHd.Add(P("@NOW", strNow))
            lstHd.Add(P("@INPMAN", FK01.gstrInpMan))
            If PI_New Then
                ' Replace(", ", ", @") prefixes every name after the first, and the literal "@"
                ' before it covers the first, so "KAISYA_CD, MDATA_NO" becomes "@KAISYA_CD,
                ' @MDATA_NO".
                m_Com01.RunSql("INSERT INTO D01_MIT_HD (" & C_HD_COLS & ", CHG_YMD, MNT_YMD, INPMAN) VALUES (@" &
                               C_HD_COLS.Replace(", ", ", @") & ", @NOW, @NOW, @INPMAN)", intCnt, lstHd.ToArray)
            Else
                ' Skip(2) leaves the key columns KAISYA_CD and MDATA_NO out of SET, and the CNTER
                ' assignment becomes an increment; @CNTER is still bound and is used only in the
                ' WHERE clause.
                Dim strSet As String = String.Join(", ", C_HD_COLS.Split(","c).Skip(2).Select(Function(c) c.Trim & " = @" & c.Trim)).Replace("CNTER = @CNTER", "CNTER = CNTER + 1")
                ' CNTER = @CNTER in the WHERE clause matches the row only if nobody has written it
                ' since the caller read it; otherwise zero rows change.
                m_Com01.RunSql("UPDATE D01_MIT_HD SET " & strSet & ", CHG_YMD = @NOW, MNT_YMD = @NOW, INPMAN = @INPMAN WHERE KAISYA_CD = @KAISYA_CD AND MDATA_NO = @MDATA_NO AND CNTER = @CNTER", intCnt, lstHd.ToArray)
            End If
            ' A zero row count means another terminal changed or deleted the header since it was
            ' read; nothing else is written, and the caller's transaction should be rolled back.
            If intCnt = 0 Then PO_ErrMsg = "他の端末で更新されています" : Return -100
            ' Mirrors the database increment, so the same structure can be written again without a
            ' false conflict.
            If Not PI_New Then PIO_Hd.CNTER += 1
            ' All existing detail rows are deleted and the list is inserted again, so detail rows
            ' removed from Bd disappear from the table.
            If DeleteBd(PIO_Hd, PO_ErrMsg) <> 0 Then Return -255
            For i01 As Integer = 0 To PIO_Hd.Bd.Count - 1
                Dim bd As gtypMitBd = PIO_Hd.Bd(i01)
                ' Rows are renumbered 1..n in list order on every save; three rows become sequence
                ' and line numbers 1, 2 and 3.
                bd.MMEI_SEQ = i01 + 1 : bd.LINE_NO = i01 + 1
                ' Substring starts at MMEI_SEQ, so the two key names that are not fields of
                ' gtypMitBd never reach ToParams.
                Dim lstBd As List(Of SqlClient.SqlParameter) = ToParams(bd, C_BD_COLS.Substring(C_BD_COLS.IndexOf("MMEI_SEQ")))
                lstBd.AddRange({P("@KAISYA_CD", PIO_Hd.KAISYA_CD), P("@MDATA_NO", PIO_Hd.MDATA_NO), P("@NOW", strNow), P("@INPMAN", FK01.gstrInpMan),
                                P("@KIHON_KIN", bd.KihonLine.KIN), P("@KIHON_ZEIOFF", bd.KihonLine.ZEIOFF), P("@KIHON_ZEI", bd.KihonLine.ZEI),
                                P("@HOSYO_KIN", bd.HosyoLine.KIN), P("@HOSYO_ZEIOFF", bd.HosyoLine.ZEIOFF), P("@HOSYO_ZEI", bd.HosyoLine.ZEI)})
                Dim strCols As String = C_BD_COLS & ", " & C_BD_SUB_COLS
                If m_Com01.RunSql("INSERT INTO D02_MIT_BD (" & strCols & ", CHG_YMD, MNT_YMD, INPMAN) VALUES (@" & strCols.Replace(", ", ", @") & ", @NOW, @NOW, @INPMAN)", intCnt, lstBd.ToArray) < 0 Then
                    PO_ErrMsg = "見積明細の登録に失敗しました" : Return -255
                End If
                ' The structure is a copy, so it is stored back to keep the new numbering in the
                ' caller's list.
                PIO_Hd.Bd(i01) = bd
            Next
            Return 0
        Catch ex As Exception
            PO_ErrMsg = C_CLASS_NAME & ".Write_Mit" & vbCrLf & ex.Message
            Return -255
        End Try
    End Function

    ''' <summary>
    ''' 見積伝票を削除する（カウンタを確かめる）。トランザクションは呼出し側で開始すること
    ''' </summary>
    ''' <returns>0:正常、-100:他で更新済、-255:エラー</returns>
    Public Function Delete_Mit(ByVal PI_Hd As gtypMitHd, ByRef PO_ErrMsg As String) As Integer
        Dim intCnt As Integer
        ' The header is deleted first with the counter check; the detail rows are removed only
        ' when that succeeds.
        If m_Com01.RunSql("DELETE FROM D01_MIT_HD WHERE KAISYA_CD = @KAISYA_CD AND MDATA_NO = @MDATA_NO AND CNTER = @CNTER", intCnt,
                          P("@KAISYA_CD", PI_Hd.KAISYA_CD), P("@MDATA_NO", PI_Hd.MDATA_NO), P("@CNTER", PI_Hd.CNTER)) < 0 Then
            PO_ErrMsg = "見積ヘッダーの削除に失敗しました" : Return -255
        End If
        If intCnt = 0 Then PO_ErrMsg = "他の端末で更新されています" : Return -100
        Return DeleteBd(PI_Hd, PO_ErrMsg)
    End Function

    Private Function DeleteBd(ByVal PI_Hd As gtypMitHd, ByRef PO_ErrMsg As String) As Integer
        ' Deletes every detail row of the slip regardless of line number.
        If m_Com01.RunSql("DELETE FROM D02_MIT_BD WHERE KAISYA_CD = @KAISYA_CD AND MDATA_NO = @MDATA_NO", 0,
                          P("@KAISYA_CD", PI_Hd.KAISYA_CD), P("@MDATA_NO", PI_Hd.MDATA_NO)) < 0 Then
            PO_ErrMsg = "見積明細の削除に失敗しました" : Return -255
        End If
        Return 0
    End Function
#End Region

End Class

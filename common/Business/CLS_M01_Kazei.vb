'------------------------------------------------------------------------------------------------------------
' CLS_M01_Kazei : 課税区分マスタ（M01_KAZEI_HD）の読込
'------------------------------------------------------------------------------------------------------------
Public Class CLS_M01_Kazei
    Private Const C_CLASS_NAME As String = "CLS_M01_Kazei"
    ''' <summary>
    ''' Stored by the constructor and used by every read and write below.
    ''' </summary>
    Private m_Com01 As Com01

#Region "構造体"
    ''' <summary>課税区分１件（税分類 1:売上 2:仕入）</summary>
    Public Structure gtypKazeiHd
        Dim KAZEI As String         '課税区分コード
        Dim KAZEI_RM As String      '課税区分略名
        Dim ZEIBUN As Integer       '税分類
        Dim SIYO_KBN As Integer     '使用区分
        Dim KAZEI_NM As String      '課税区分名
        Dim HUKBN As Integer        '仮払仮受区分
        Dim ZEIRIT_KBN As String    '税率区分
        Dim BIKOU As String         '備考
        Dim DAIJIN_ZEIKBN As String '大臣用税区分
        Dim BUGYOI_ZEIKBN As String '奉行i用税区分
    End Structure

    ''' <summary>施行日別税率１件</summary>
    Public Structure gtypKazeiBd
        Dim TEKIYO_YMD As String    '施行日(yyyyMMdd)
        Dim ZEIRIT As Integer       '消費税等率(%)
        Dim CHIHO_ZEIRIT As Decimal '内地方消費税率(%)
    End Structure
#End Region

    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>課税区分マスタを読む</summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetMstLst(ByRef PO_DataList As List(Of gtypKazeiHd), ByVal PI_SiyoOnly As Boolean, ByRef PO_ErrMsg As String, ByVal PI_ZeibunJun As Boolean) As Integer
        ' PI_SiyoOnly passes 1 so only SIYO_KBN 1 rows match, or 0 so the condition is true for
        ' all rows; PI_ZeibunJun gives ORDER BY ZEIBUN, KAZEI instead of KAZEI alone.
        Return BizSql_SelectList(m_Com01, "SELECT * FROM M01_KAZEI_HD WHERE (@p0 = 0 OR SIYO_KBN = 1) ORDER BY " & If(PI_ZeibunJun, "ZEIBUN, ", "") & "KAZEI", "課税区分マスタの読み込みに失敗しました。",
                                 Function(dr As DataRow)
                                     ' S turns DBNull into an empty string and trims other text; N
                                     ' turns DBNull into 0.
                                     Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
                                     Dim N = Function(c As String) If(IsDBNull(dr(c)), 0, CInt(dr(c)))
                                     Dim typ As gtypKazeiHd = Nothing
                                     With typ
                                         .KAZEI = S("KAZEI") : .KAZEI_RM = S("KAZEI_RM") : .ZEIBUN = N("ZEIBUN") : .SIYO_KBN = N("SIYO_KBN")
                                         .KAZEI_NM = S("KAZEI_NM") : .HUKBN = N("HUKBN") : .ZEIRIT_KBN = S("ZEIRIT_KBN") : .BIKOU = S("BIKOU")
                                         .DAIJIN_ZEIKBN = S("DAIJIN_ZEIKBN") : .BUGYOI_ZEIKBN = S("BUGYOI_ZEIKBN")
                                     End With
                                     Return typ
                                 End Function, PO_DataList, PO_ErrMsg, If(PI_SiyoOnly, 1, 0))
    End Function

    ''' <summary>課税区分の施行日別税率を読む（施行日順）</summary>
    ''' <returns>0:正常 -255:エラー</returns>
    Public Function GetBdLst(ByVal PI_Kazei As String, ByRef PO_DataList As List(Of gtypKazeiBd), ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        ' The ByRef list is replaced by a new one before the Try, so the caller's previous list
        ' object is untouched and the result is never Nothing.
        PO_DataList = New List(Of gtypKazeiBd)
        Try
            Select Case BizSql_Select(m_Com01, "SELECT TEKIYO_YMD, ZEIRIT, CHIHO_ZEIRIT FROM M01_KAZEI_BD WHERE KAZEI = @p0 ORDER BY TEKIYO_YMD", ds, PI_Kazei)
                Case Com01Def.Com01Err.Ok
                ' No rates for the code is not an error here: it returns 0 with an empty list,
                ' unlike the 15 that GetDenpyoLst returns.
                Case Com01Def.Com01Err.Inv
                    Return 0
                Case Else
                    PO_ErrMsg = "施行日別税率の読み込みに失敗しました。"
                    Return -255
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim typ As gtypKazeiBd = Nothing
                ' TEKIYO_YMD has no DBNull check, so a null date throws and the Catch returns -255
                ' with the rows read so far.
                typ.TEKIYO_YMD = CStr(dr("TEKIYO_YMD")).Trim
                typ.ZEIRIT = If(IsDBNull(dr("ZEIRIT")), 0, CInt(dr("ZEIRIT")))
                typ.CHIHO_ZEIRIT = If(IsDBNull(dr("CHIHO_ZEIRIT")), 0D, CDec(dr("CHIHO_ZEIRIT")))
                PO_DataList.Add(typ)
            Next
            Return 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message
            Return -255
        Finally
            ' Runs on every path, including the early Returns inside the Select.
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>課税区分と施行日別税率を１トランザクションで書く（税率は渡した行で置き換える）</summary>
    ''' <returns>0:正常 -255:エラー（ロールバック済み）</returns>
    Public Function Update(ByVal PI_Hd As gtypKazeiHd, ByVal PI_Bd As List(Of gtypKazeiBd), ByRef PO_ErrMsg As String) As Integer
        ' The key comes from PI_Hd.KAZEI, so the header's code decides which existing rows are
        ' replaced.
        Return RunTrans(PI_Hd.KAZEI, PI_Hd, PI_Bd, PO_ErrMsg)
    End Function

    ''' <summary>課税区分と税率を削除する</summary>
    Public Function Delete(ByVal PI_Kazei As String, ByRef PO_ErrMsg As String) As Integer
        ' Passing Nothing for the rates makes RunTrans stop after the deletes.
        Return RunTrans(PI_Kazei, Nothing, Nothing, PO_ErrMsg)
    End Function

    Private Function RunTrans(ByVal PI_Kazei As String, ByVal PI_Hd As gtypKazeiHd, ByVal PI_Bd As List(Of gtypKazeiBd), ByRef PO_ErrMsg As String) As Integer
        Dim intCnt As Integer
        PO_ErrMsg = ""
        ' Begun outside the Try, so a failed start returns without calling RollBack.
        If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
            PO_ErrMsg = "トランザクションを開始できませんでした。"
            Return -255
        End If
        Try
            ' Rates are deleted before the header; OrElse skips the header delete once the rate
            ' delete fails, and zero deleted rows are not an error, so Update also adds new codes.
            If BizSql_Run(m_Com01, "DELETE FROM M01_KAZEI_BD WHERE KAZEI = @p0", intCnt, PI_Kazei) <> 0 _
            OrElse BizSql_Run(m_Com01, "DELETE FROM M01_KAZEI_HD WHERE KAZEI = @p0", intCnt, PI_Kazei) <> 0 Then Throw New Exception("課税区分の削除に失敗しました。")
            ' Only Delete passes Nothing here; an empty list from Update writes the header with no
            ' rates.
            If PI_Bd IsNot Nothing Then
                With PI_Hd
                    If BizSql_Run(m_Com01, "INSERT INTO M01_KAZEI_HD (KAZEI, KAZEI_RM, KAZEI_NM, ZEIBUN, HUKBN, ZEIRIT_KBN, SIYO_KBN, BIKOU, DAIJIN_ZEIKBN, BUGYOI_ZEIKBN) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9)", intCnt,
                                  .KAZEI, .KAZEI_RM, .KAZEI_NM, .ZEIBUN, .HUKBN, .ZEIRIT_KBN, .SIYO_KBN, .BIKOU, .DAIJIN_ZEIKBN, .BUGYOI_ZEIKBN) <> 0 Then Throw New Exception("課税区分の登録に失敗しました。")
                End With
                For Each typ As gtypKazeiBd In PI_Bd
                    ' Each rate row is keyed by PI_Kazei, which equals PI_Hd.KAZEI on the Update
                    ' path.
                    If BizSql_Run(m_Com01, "INSERT INTO M01_KAZEI_BD (KAZEI, TEKIYO_YMD, ZEIRIT, CHIHO_ZEIRIT) VALUES (@p0, @p1, @p2, @p3)", intCnt,
                                  PI_Kazei, typ.TEKIYO_YMD, typ.ZEIRIT, typ.CHIHO_ZEIRIT) <> 0 Then Throw New Exception("施行日 " & typ.TEKIYO_YMD & " の税率の登録に失敗しました。")
                Next
            End If
            ' A failed commit is thrown into the Catch so it is rolled back like any other
            ' failure.
            If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then Throw New Exception("確定に失敗しました。")
            Return 0
        Catch ex As Exception
            ' Rolling back undoes the deletes too, so a failed Update or Delete leaves the old
            ' header and rates in place.
            Call m_Com01.RollBack()
            PO_ErrMsg = ex.Message
            Return -255
        End Try
    End Function

End Class

'------------------------------------------------------------------------------------------------------------
' MDL_FK14 : 課税区分・税率（課税区分マスタ M01_KAZEI_HD / 税率適用 M01_KAZEI_BD）
'------------------------------------------------------------------------------------------------------------
Public Module MDL_FK14

#Region "構造体"
    ''' <summary>課税区分の税率（適用開始日ごとに１件）</summary>
    Public Structure gtypFK14Kazei
        Dim KAZEI_CD As String      '課税区分
        Dim KAZEI_RM As String      '課税区分略称
        Dim ZEIBUN As Integer       '税分類
        Dim TEKIYO_YMD As String    '適用開始年月日(yyyyMMdd)
        Dim ZEIRIT As Integer       '税率(%)
    End Structure
#End Region

#Region "課税情報取得"
    ''' <summary>
    ''' 課税区分マスタの全税率を読み込む（課税区分・適用開始日順）
    ''' </summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function FK14_SetKazeiInfo(ByRef PO_Kazei() As gtypFK14Kazei, ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless a branch below changes it; Exit Try jumps through Finally straight to
        ' the Return at the end.
        Dim intRtn As Integer = -255
        Dim ds As DataSet = Nothing
        Dim strSQL As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""
            ' Reset before the query, so a failure before loading leaves callers with an empty
            ' array rather than earlier rates.
            PO_Kazei = New gtypFK14Kazei() {}

            strSQL.AppendLine("SELECT HD.KAZEI, HD.KAZEI_RM, HD.ZEIBUN, BD.TEKIYO_YMD, BD.ZEIRIT ")
            strSQL.AppendLine("FROM M01_KAZEI_HD AS HD ")
            strSQL.AppendLine(" INNER JOIN M01_KAZEI_BD AS BD ON BD.KAZEI = HD.KAZEI ")
            strSQL.AppendLine("ORDER BY HD.KAZEI, BD.TEKIYO_YMD ")

            ds = New DataSet
            ' Uses the shared FK01.gcnnMain connection with no parameters; Inv means the join
            ' produced no row, reported as 15.
            Select Case FK01.gcnnMain.ExecuteAdapter(strSQL.ToString, ds, "")
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "課税区分マスタにデータがありません。"
                    intRtn = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "課税区分マスタの読み込みに失敗しました。"
                    Exit Try
            End Select

            With ds.Tables(0)
                ' Reached only on Ok, so there is at least one row; a NULL in any column other
                ' than KAZEI_RM makes CStr or CInt throw, which ends in -255 with the message and
                ' this method's name.
                ReDim PO_Kazei(.Rows.Count - 1)
                For i As Integer = 0 To .Rows.Count - 1
                    PO_Kazei(i).KAZEI_CD = CStr(.Rows(i)("KAZEI")).Trim
                    PO_Kazei(i).KAZEI_RM = If(IsDBNull(.Rows(i)("KAZEI_RM")), "", CStr(.Rows(i)("KAZEI_RM")).Trim)
                    PO_Kazei(i).ZEIBUN = CInt(.Rows(i)("ZEIBUN"))
                    PO_Kazei(i).TEKIYO_YMD = CStr(.Rows(i)("TEKIYO_YMD")).Trim
                    PO_Kazei(i).ZEIRIT = CInt(.Rows(i)("ZEIRIT"))
                Next
            End With

            intRtn = 0

        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try

        Return intRtn
    End Function

    ''' <summary>
    ''' 課税区分と基準日から税率を求める（基準日以前で最も新しい適用開始日の税率。該当なしは0）
    ''' </summary>
    Public Function FK14_GetZeirit(ByRef PI_Kazei() As gtypFK14Kazei, ByVal PI_KazeiCd As String, ByVal PI_KjnYmd As String) As Integer
        Dim intZeirit As Integer = 0
        Dim strTekiyo As String = ""
        If PI_Kazei Is Nothing OrElse PI_KazeiCd Is Nothing Then Return 0
        ' The two If calls turn a Nothing date into an empty string, and slashes are removed so
        ' 2019/10/01 compares as 20191001 against TEKIYO_YMD; an empty date matches no row and
        ' gives 0.
        Dim strYmd As String = If(Replace(If(PI_KjnYmd, ""), "/", ""), "").Trim

        For i As Integer = 0 To PI_Kazei.Length - 1
            With PI_Kazei(i)
                ' Dates compare as yyyyMMdd strings: with code 1 at 20140401 rate 8 and 20191001
                ' rate 10, base 20190930 keeps 8 and base 20191001 gives 10; array order does not
                ' matter, but >= lets a later row with the same date win.
                If .KAZEI_CD = PI_KazeiCd.Trim AndAlso .TEKIYO_YMD <= strYmd AndAlso .TEKIYO_YMD >= strTekiyo Then
                    strTekiyo = .TEKIYO_YMD
                    intZeirit = .ZEIRIT
                End If
            End With
        Next
        Return intZeirit
    End Function
#End Region

End Module

'------------------------------------------------------------------------------------------------------------
' CLS_D71_Nyk : 入金伝票（D71_NYUKN_HD / D72_NYUKN_BD）の一覧読込・１伝票削除
'------------------------------------------------------------------------------------------------------------
Public Class CLS_D71_Nyk
    Private Const C_CLASS_NAME As String = "CLS_D71_Nyk"

    Private m_Com01 As Com01

    ''' <summary>検索条件：アクセス時セット</summary>
    Public m_Joken As gtypSearch

#Region "構造体"
    ''' <summary>入金伝票ヘッダ</summary>
    Public Structure gtypNykHd
        Dim KAISYA_CD As String             '会社コード
        Dim DATA_NO As Integer              '入金次数
        Dim DEN_NO As String                '伝票番号
        Dim DEN_YMD As String               '伝票日付
        Dim SEQSK_CD As String              '請求先コード
        Dim SIME_YMD As String              '締年月日
        Dim FURI_OYA_DATA_NO As Integer     '振替親次数
    End Structure

    ''' <summary>検索条件</summary>
    Public Structure gtypSearch
        ''' <summary>
        ''' Zero means no filter; any other value limits GetDenpyoLst to that slip and the slips
        ''' whose FURI_OYA_DATA_NO points to it.
        ''' </summary>
        Dim FuriOyaDataNo As Integer        '振替親次数（0:指定なし）

        Sub Initialize()
            FuriOyaDataNo = 0
        End Sub
    End Structure
#End Region

#Region "生成"
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
        ' Starts with no filter, so GetDenpyoLst reads every slip of the company until a caller
        ' sets m_Joken.FuriOyaDataNo.
        m_Joken.Initialize()
    End Sub
#End Region

#Region "読込"
    ''' <summary>
    ''' 検索条件に合う入金伝票の一覧を読む（振替親次数の指定は、その伝票と振替で作られた伝票）
    ''' </summary>
    ''' <returns>0:正常、15:該当なし、-255:異常</returns>
    Public Function GetDenpyoLst(ByRef PO_DataList As List(Of gtypNykHd), ByRef PO_ErrMsg As String, Optional ByVal PI_GetHdOnly As Boolean = False) As Integer
        Dim intRet As Integer = -255
        Dim ds As DataSet = Nothing
        Dim sql As New System.Text.StringBuilder

        Try
            PO_ErrMsg = ""
            ' The caller's list is emptied first, so on 15 it stays empty, and on -255 it holds no
            ' rows or only the rows read before the failure.
            PO_DataList.Clear()

            sql.AppendLine("SELECT KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SEQSK_CD, SIME_YMD, FURI_OYA_DATA_NO ")
            sql.AppendLine("FROM D71_NYUKN_HD WHERE KAISYA_CD = @p0 ")
            ' Example: FuriOyaDataNo = 12 returns slip 12 and every slip with FURI_OYA_DATA_NO 12,
            ' ordered by DATA_NO.
            If m_Joken.FuriOyaDataNo <> 0 Then sql.AppendLine(" AND (DATA_NO = @p1 OR FURI_OYA_DATA_NO = @p1) ")
            sql.AppendLine("ORDER BY DATA_NO")

            ' gstrKaiCd and m_Joken.FuriOyaDataNo are passed in the order of @p0 and @p1; the
            ' second is passed even when the filter line is absent.
            Select Case BizSql_Select(m_Com01, sql.ToString, ds, gstrKaiCd, m_Joken.FuriOyaDataNo)
                Case Com01Def.Com01Err.Ok
                ' No matching rows gives 15 with an empty message; any other failure keeps -255
                ' and sets the message.
                Case Com01Def.Com01Err.Inv
                    intRet = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "入金データの読み込みに失敗しました。"
                    Exit Try
            End Select

            For Each dr As DataRow In ds.Tables(0).Rows
                Dim typHd As New gtypNykHd
                ' CInt on a DBNull DATA_NO or FURI_OYA_DATA_NO throws, which the Catch turns into
                ' -255, while DBNull text columns become empty strings.
                typHd.KAISYA_CD = dr("KAISYA_CD").ToString : typHd.DATA_NO = CInt(dr("DATA_NO"))
                typHd.DEN_NO = dr("DEN_NO").ToString : typHd.DEN_YMD = dr("DEN_YMD").ToString
                typHd.SEQSK_CD = dr("SEQSK_CD").ToString : typHd.SIME_YMD = dr("SIME_YMD").ToString
                typHd.FURI_OYA_DATA_NO = CInt(dr("FURI_OYA_DATA_NO"))
                PO_DataList.Add(typHd)
            Next
            intRet = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & "/GetDenpyoLst"
        End Try
        Return intRet
    End Function
#End Region

#Region "削除"
    ''' <summary>
    ''' 入金伝票１件を削除する（明細・売上消込・売上入金累計・請求累計の入金分も消す）
    ''' </summary>
    ''' <param name="PI_HdStruct">削除する伝票</param>
    ''' <param name="PI_MntYmd">保守年月日（未使用時は空）</param>
    ''' <param name="PI_blnTrans">True:このメソッドでトランザクションを張る</param>
    ''' <returns>0:正常、-255:異常</returns>
    Public Function DeleteOneDenpyo(ByRef PI_HdStruct As gtypNykHd, ByVal PI_MntYmd As String, ByVal PI_blnTrans As Boolean, ByRef PO_ErrMsg As String) As Integer
        Dim intRet As Integer = -255
        Dim blnTran As Boolean = False
        Dim intCnt As Integer

        Try
            PO_ErrMsg = ""
            ' When False, nothing is begun, committed or rolled back here; the deletes run under
            ' whatever the caller set up on the shared Com01.
            If PI_blnTrans Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            ' Detail rows, sales reconciliation rows keyed by NYUKN_DATA_NO, and the DEN_BNR_CD
            ' '6' rows of both cumulative tables go first; the header is deleted last.
            For Each strSql As String In {"DELETE FROM D72_NYUKN_BD WHERE KAISYA_CD = @p0 AND DATA_NO = @p1",
                                          "DELETE FROM D16_URI_KESI WHERE KAISYA_CD = @p0 AND NYUKN_DATA_NO = @p1",
                                          "DELETE FROM R11_URINYUKN WHERE KAISYA_CD = @p0 AND DATA_NO = @p1 AND DEN_BNR_CD = '6'",
                                          "DELETE FROM R12_SEIQ WHERE KAISYA_CD = @p0 AND DATA_NO = @p1 AND DEN_BNR_CD = '6'",
                                          "DELETE FROM D71_NYUKN_HD WHERE KAISYA_CD = @p0 AND DATA_NO = @p1"}
                ' The row count is not checked, so deleting zero rows counts as success; the first
                ' failing statement stops the rest.
                If BizSql_Run(m_Com01, strSql, intCnt, PI_HdStruct.KAISYA_CD, PI_HdStruct.DATA_NO) <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "入金データの削除に失敗しました。"
                    Exit Try
                End If
            Next

            If blnTran Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                ' Clearing the flag after a good commit keeps the Finally block from rolling back
                ' committed work.
                blnTran = False
            End If
            intRet = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & C_CLASS_NAME & "/DeleteOneDenpyo"
        Finally
            ' Any exit with the method's own transaction still open, whether a failed delete, a
            ' failed commit or an exception, rolls back every delete.
            If blnTran Then m_Com01.RollBack()
        End Try
        Return intRet
    End Function
#End Region

End Class

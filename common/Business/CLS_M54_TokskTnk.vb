'------------------------------------------------------------------------------------------------------------
' CLS_M54_TokskTnk : 得意先別商品単価マスタ（M54_TOKSK_TNK）の読込・追加・更新
'------------------------------------------------------------------------------------------------------------
Public Class CLS_M54_TokskTnk
    Private Const C_CLASS_NAME As String = "CLS_M54_TokskTnk"
    Private Shared ReadOnly C_TNK_COLS() As String = {"URI_TNK_NUKI", "URI_TNK_NUKI_RENT", "URI_TNK_NUKI_HI", "URI_TNK_NUKI_TUKI", "URI_TNK_NUKI_KIHON", "URI_TNK_NUKI_HOSYO"}

    Private m_Com01 As Com01

#Region "構造体"
    ''' <summary>
    ''' Holds one M54_TOKSK_TNK row as GetOneTokskTnk fills it. CNTER is the row's update counter
    ''' that FncLockMyRec compares against.
    ''' </summary>
    Public Structure gtypTokskTnk
        Dim TOKSK_CD As String
        Dim HIN_CD As String
        Dim URI_TNK_NUKI As Decimal         '販売単価
        Dim URI_TNK_NUKI_RENT As Decimal    '一括
        Dim URI_TNK_NUKI_HI As Decimal      '日極
        Dim URI_TNK_NUKI_TUKI As Decimal    '月極
        Dim URI_TNK_NUKI_KIHON As Decimal   '基本料
        Dim URI_TNK_NUKI_HOSYO As Decimal   '補償
        Dim TRK_YMD As String
        Dim MNT_YMD As String
        Dim INPMAN As String
        Dim CNTER As Integer

        Sub Initialize()
            TOKSK_CD = "" : HIN_CD = "" : URI_TNK_NUKI = 0 : URI_TNK_NUKI_RENT = 0 : URI_TNK_NUKI_HI = 0 : URI_TNK_NUKI_TUKI = 0
            ' CNTER is reset to -1, the same value FncLockMyRec treats as "skip the counter
            ' check", so a freshly initialized structure never fails that check.
            URI_TNK_NUKI_KIHON = 0 : URI_TNK_NUKI_HOSYO = 0 : TRK_YMD = "" : MNT_YMD = "" : INPMAN = "" : CNTER = -1
        End Sub
    End Structure
#End Region

    ''' <summary>
    ''' A missing Com01 fails here rather than on the first database call, since every method goes
    ''' through m_Com01.
    ''' </summary>
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub

    ''' <summary>得意先・品目の単価１件を読む</summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetOneTokskTnk(ByVal PI_TokskCd As String, ByVal PI_HinCd As String, ByRef PO_Struct As gtypTokskTnk, ByRef PO_ErrMsg As String) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Try
            ' The key is the company code from FK01 plus the trimmed customer and item codes. Ok
            ' falls through to the row mapping, and Inv (no row) returns 15 with an empty message.
            Select Case BizSql_Select(m_Com01, "SELECT * FROM M54_TOKSK_TNK WHERE KAISYA_CD = @p0 AND TOKSK_CD = @p1 AND HIN_CD = @p2", ds _
                                    , FK01.gstrKaiCd, PI_TokskCd.Trim, PI_HinCd.Trim)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    Return 15
                Case Else
                    PO_ErrMsg = "得意先別商品単価マスタの読み込みに失敗しました。"
                    Return -255
            End Select
            ' Only the first returned row is mapped.
            Dim dr As DataRow = ds.Tables(0).Rows(0)
            ' N turns a DBNull numeric column into 0, and S turns a DBNull text column into ""
            ' (other text is trimmed), so null columns never raise a cast error.
            Dim N = Function(c As String) If(IsDBNull(dr(c)), 0D, CDec(dr(c)))
            Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
            PO_Struct.Initialize()
            PO_Struct.TOKSK_CD = S("TOKSK_CD") : PO_Struct.HIN_CD = S("HIN_CD")
            PO_Struct.URI_TNK_NUKI = N("URI_TNK_NUKI") : PO_Struct.URI_TNK_NUKI_RENT = N("URI_TNK_NUKI_RENT")
            PO_Struct.URI_TNK_NUKI_HI = N("URI_TNK_NUKI_HI") : PO_Struct.URI_TNK_NUKI_TUKI = N("URI_TNK_NUKI_TUKI")
            PO_Struct.URI_TNK_NUKI_KIHON = N("URI_TNK_NUKI_KIHON") : PO_Struct.URI_TNK_NUKI_HOSYO = N("URI_TNK_NUKI_HOSYO")
            ' CNTER is read through the decimal helper and then narrowed with CInt. A null counter
            ' becomes 0, not the -1 sentinel.
            PO_Struct.TRK_YMD = S("TRK_YMD") : PO_Struct.MNT_YMD = S("MNT_YMD") : PO_Struct.INPMAN = S("INPMAN") : PO_Struct.CNTER = CInt(N("CNTER"))
            Return 0
        Finally
            ' Runs on every exit, including the early Return 15 and Return -255.
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>単価の行ロック（PI_OldCnter が -1 以外なら読込時のレコード№と比べる）</summary>
    ''' <returns>0:正常 -150:削除済 -100:他で更新済 -255:エラー</returns>
    Public Function FncLockMyRec(ByVal PI_Tnk As gtypTokskTnk, ByRef PO_ErrMsg As String, Optional ByVal PI_OldCnter As Integer = -1) As Integer
        Dim ds As DataSet = Nothing
        PO_ErrMsg = ""
        Dim strKey As String = "(得意先別商品単価マスタ　得意先コード[" & PI_Tnk.TOKSK_CD & "]、商品コード[" & PI_Tnk.HIN_CD & "])"
        Try
            ' UPDLOCK keeps the row locked until the surrounding transaction ends, so call this
            ' inside a transaction and then call FncUpdate with PI_CanCommit False, letting the
            ' caller commit or roll back.
            Select Case BizSql_Select(m_Com01, "SELECT CNTER FROM M54_TOKSK_TNK WITH (UPDLOCK) WHERE KAISYA_CD = @p0 AND TOKSK_CD = @p1 AND HIN_CD = @p2", ds _
                                    , FK01.gstrKaiCd, PI_Tnk.TOKSK_CD.Trim, PI_Tnk.HIN_CD.Trim)
                Case Com01Def.Com01Err.Ok
                    ' Example: a row is read with CNTER 3, and another process updates it so it
                    ' becomes 4. Passing 3 here then returns -100.
                    If PI_OldCnter <> -1 AndAlso PI_OldCnter <> CInt(ds.Tables(0).Rows(0)("CNTER")) Then
                        PO_ErrMsg = "他の端末または他の処理から更新処理が行われています。" & strKey
                        Return -100
                    End If
                    Return 0
                Case Com01Def.Com01Err.Inv
                    PO_ErrMsg = "他の端末または他の処理により削除されています。" & strKey
                    Return -150
                Case Else
                    PO_ErrMsg = "ロックに失敗しました。" & strKey
                    Return -255
            End Select
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function

    ''' <summary>単価を追加する</summary>
    ''' <returns>0:正常 -100:同じキーが登録済 -255:エラー</returns>
    Public Function FncInsert(ByRef PI_AddStruct As gtypTokskTnk, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        With PI_AddStruct
            ' @p9, the server time, is bound twice so TRK_YMD and MNT_YMD start equal, and CNTER
            ' starts at 1. When INPMAN is empty, FK01.gstrInpMan is recorded instead.
            Return Write("INSERT INTO M54_TOKSK_TNK (KAISYA_CD, TOKSK_CD, HIN_CD, " & String.Join(", ", C_TNK_COLS) & ", TRK_YMD, MNT_YMD, INPMAN, CNTER) " _
                       & "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p9, @p10, 1)", PI_CanCommit, PO_ErrMsg _
                       , FK01.gstrKaiCd, .TOKSK_CD.Trim, .HIN_CD.Trim, .URI_TNK_NUKI, .URI_TNK_NUKI_RENT, .URI_TNK_NUKI_HI, .URI_TNK_NUKI_TUKI _
                       , .URI_TNK_NUKI_KIHON, .URI_TNK_NUKI_HOSYO, m_Com01.GetSvrTime(False), If(.INPMAN = "", FK01.gstrInpMan, .INPMAN))
        End With
    End Function

    ''' <summary>単価を更新する</summary>
    ''' <returns>0:正常 -150:削除済 -255:エラー</returns>
    Public Function FncUpdate(ByRef PI_UpdStruct As gtypTokskTnk, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        With PI_UpdStruct
            ' CNTER is incremented in SQL rather than taken from the structure, so any holder of
            ' the old counter fails the check in FncLockMyRec afterwards. TRK_YMD is not changed.
            Return Write("UPDATE M54_TOKSK_TNK SET URI_TNK_NUKI = @p3, URI_TNK_NUKI_RENT = @p4, URI_TNK_NUKI_HI = @p5, URI_TNK_NUKI_TUKI = @p6, " _
                       & "URI_TNK_NUKI_KIHON = @p7, URI_TNK_NUKI_HOSYO = @p8, MNT_YMD = @p9, INPMAN = @p10, CNTER = CNTER + 1 " _
                       & "WHERE KAISYA_CD = @p0 AND TOKSK_CD = @p1 AND HIN_CD = @p2", PI_CanCommit, PO_ErrMsg _
                       , FK01.gstrKaiCd, .TOKSK_CD.Trim, .HIN_CD.Trim, .URI_TNK_NUKI, .URI_TNK_NUKI_RENT, .URI_TNK_NUKI_HI, .URI_TNK_NUKI_TUKI _
                       , .URI_TNK_NUKI_KIHON, .URI_TNK_NUKI_HOSYO, m_Com01.GetSvrTime(False), If(.INPMAN = "", FK01.gstrInpMan, .INPMAN))
        End With
    End Function

    ''' <summary>
    ''' Write starts and commits its own transaction only when PI_CanCommit is True; otherwise it
    ''' runs inside the caller's transaction. intRtn stays -255 unless execution reaches the end of
    ''' the Try block.
    ''' </summary>
    Private Function Write(ByVal PI_Sql As String, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String, ByVal ParamArray PI_Prm() As Object) As Integer
        Dim blnTran As Boolean = False
        Dim intRtn As Integer = -255
        Dim intCnt As Integer
        PO_ErrMsg = ""
        Try
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If
            ' intCnt receives the number of affected rows. An Ok result that touched 0 rows, such
            ' as an UPDATE whose key is gone, returns -150.
            Select Case BizSql_Run(m_Com01, PI_Sql, intCnt, PI_Prm)
                Case Com01Def.Com01Err.Ok
                    If intCnt = 0 Then
                        PO_ErrMsg = "他の端末または他の処理により削除されています。(得意先別商品単価マスタ)"
                        intRtn = -150
                        Exit Try
                    End If
                ' A primary-key violation, such as a concurrent INSERT of the same key, returns
                ' -100.
                Case Com01Def.Com01Err.PrKeyErr
                    PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。(得意先別商品単価マスタ)"
                    intRtn = -100
                    Exit Try
                Case Else
                    PO_ErrMsg = "得意先別商品単価マスタの更新に失敗しました。" & vbCrLf & m_Com01.ErrMsg
                    Exit Try
            End Select
            If PI_CanCommit Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                blnTran = False
            End If
            intRtn = 0
        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' Write, not the caller.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' blnTran is still True only when this call opened a transaction and did not commit
            ' it. Every Exit Try, a failed Commit and any exception therefore roll back here.
            If blnTran Then m_Com01.RollBack()
        End Try
        Return intRtn
    End Function

End Class

'------------------------------------------------------------------------------------------------------------
' CLS_M23_Kaisyu : 回収条件マスタ（M23_KAISYU）の読込
'------------------------------------------------------------------------------------------------------------
Public Class CLS_M23_Kaisyu
    Private Const C_CLASS_NAME As String = "CLS_M23_Kaisyu"

    Private m_Com01 As Com01

#Region "構造体"
    Public Structure gtypKaisyu
        Dim KAISYU_CD As String     '回収条件コード
        Dim KAISYU_NM As String     '回収条件名
        Dim KAISYU_KBN As Integer   '回収方法（現金・振込・手形など）
        Dim KAISYU_MM As Integer    '回収月（締日の何か月後）
        Dim KAISYU_DD As Integer    '回収日（99:月末）

        Sub Initialize()
            KAISYU_CD = "" : KAISYU_NM = "" : KAISYU_KBN = 0 : KAISYU_MM = 0 : KAISYU_DD = 0
        End Sub
    End Structure
#End Region

#Region "生成"
    Public Sub New(ByRef PI_Com01 As Com01)
        If PI_Com01 Is Nothing Then
            Throw New Exception(C_CLASS_NAME & "初期化エラー  PI_Com01がNothingです")
        End If
        m_Com01 = PI_Com01
    End Sub
#End Region

#Region "読込"
    ''' <summary>
    ''' 回収条件１件を読む
    ''' </summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetOneKaisyu(ByVal PI_KaisyuCd As String, ByRef PO_Struct As gtypKaisyu, ByRef PO_ErrMsg As String) As Integer
        ' Starts at -255, so any Exit Try that sets no code, and any exception, returns the error
        ' value. 15 means no row was found, and 0 means PO_Struct was filled.
        Dim intRtn As Integer = -255
        Dim ds As DataSet = Nothing
        Try
            PO_ErrMsg = ""
            ' The output is cleared first, so the caller sees empty fields whenever the result is
            ' not 0.
            PO_Struct.Initialize()
            ' The search is limited to the current company code (@p0) and the trimmed condition
            ' code (@p1), so PI_KaisyuCd must not be Nothing. The Inv result is treated as no
            ' matching row.
            Select Case BizSql_Select(m_Com01, "SELECT KAISYU_CD, KAISYU_NM, KAISYU_KBN, KAISYU_MM, KAISYU_DD FROM M23_KAISYU " _
                                             & "WHERE KAISYA_CD = @p0 AND KAISYU_CD = @p1", ds, FK01.gstrKaiCd, PI_KaisyuCd.Trim)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    intRtn = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "回収条件マスタの読み込みに失敗しました。"
                    Exit Try
            End Select
            With ds.Tables(0).Rows(0)
                PO_Struct.KAISYU_CD = CStr(.Item("KAISYU_CD")).Trim
                ' Only the name accepts NULL. The three numeric columns go through CInt, and a
                ' NULL there raises an exception that ends in the Catch with -255.
                PO_Struct.KAISYU_NM = If(IsDBNull(.Item("KAISYU_NM")), "", CStr(.Item("KAISYU_NM")).Trim)
                PO_Struct.KAISYU_KBN = CInt(.Item("KAISYU_KBN"))
                PO_Struct.KAISYU_MM = CInt(.Item("KAISYU_MM"))
                PO_Struct.KAISYU_DD = CInt(.Item("KAISYU_DD"))
            End With
            intRtn = 0
        Catch ex As Exception
            ' Frame 0 is this method, so the message ends with this class and this method name.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
        Return intRtn
    End Function
#End Region

End Class

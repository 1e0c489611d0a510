'------------------------------------------------------------------------------------------------------------
' CLS_M33_Genba : 現場マスタ（M33_GENBA）の読込・追加
'------------------------------------------------------------------------------------------------------------
Public Class CLS_M33_Genba
    Private Const C_CLASS_NAME As String = "CLS_M33_Genba"
    ''' <summary>
    ''' Width of a generated site code. GetNewGenbaNo pads to it and refuses a number that needs
    ''' more digits.
    ''' </summary>
    Private Const C_GENBA_CD_LEN As Integer = 6     '現場コード桁数

    Private m_Com01 As Com01

#Region "構造体"
    Public Structure gtypGenba
        Dim TOKSK_CD As String      '得意先コード
        Dim CD As String            '現場コード
        Dim NM1 As String           '現場名１
        Dim NM2 As String           '現場名２
        Dim RM As String            '略称
        Dim TEL1 As String          '電話番号
        Dim GOTANTOU As String      '御担当
        Dim SIYO_KBN As FKDef.genmSiyoKbn   '使用区分
        Dim CNTER As Integer

        Sub Initialize()
            TOKSK_CD = "" : CD = "" : NM1 = "" : NM2 = "" : RM = "" : TEL1 = "" : GOTANTOU = ""
            ' A CNTER of -1 marks a site that was not loaded from a row.
            SIYO_KBN = FKDef.genmSiyoKbn.SiyoOn : CNTER = -1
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
    ''' 現場マスタ全件を読む（得意先・現場コード順）
    ''' </summary>
    ''' <returns>0:正常 15:データなし -255:エラー</returns>
    Public Function GetGenba(ByRef PO_DataList As List(Of gtypGenba), ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer = -255
        Dim ds As DataSet = Nothing
        Try
            PO_ErrMsg = ""
            If PO_DataList Is Nothing Then PO_DataList = New List(Of gtypGenba)
            PO_DataList.Clear()
            ' Reads every site of the current company, grouped by customer and then by site code.
            ' There is no usage-flag filter.
            Select Case BizSql_Select(m_Com01, "SELECT * FROM M33_GENBA WHERE KAISYA_CD = @p0 ORDER BY TOKSK_CD, GENBA_CD", ds, FK01.gstrKaiCd)
                Case Com01Def.Com01Err.Ok
                Case Com01Def.Com01Err.Inv
                    intRtn = 15
                    Exit Try
                Case Else
                    PO_ErrMsg = "現場マスタの読み込みに失敗しました。"
                    Exit Try
            End Select
            For Each dr As DataRow In ds.Tables(0).Rows
                ' S trims and maps NULL to "". SIYO_KBN and CNTER below use CInt directly, so a
                ' NULL there raises an exception and the call returns -255 with the message built
                ' in the Catch.
                Dim S = Function(c As String) If(IsDBNull(dr(c)), "", CStr(dr(c)).Trim)
                Dim typ As gtypGenba = Nothing
                typ.Initialize()
                typ.TOKSK_CD = S("TOKSK_CD") : typ.CD = S("GENBA_CD") : typ.NM1 = S("GENBA_NM1") : typ.NM2 = S("GENBA_NM2")
                typ.RM = S("GENBA_RM") : typ.TEL1 = S("TEL1") : typ.GOTANTOU = S("GOTANTOU")
                typ.SIYO_KBN = CType(CInt(dr("SIYO_KBN")), FKDef.genmSiyoKbn) : typ.CNTER = CInt(dr("CNTER"))
                PO_DataList.Add(typ)
            Next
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
    ''' 得意先の次の現場コード（数字コードの最大＋１、6桁ゼロ埋め）。採番できない時は空文字
    ''' </summary>
    Public Function GetNewGenbaNo(ByVal PI_TokskCd As String) As String
        Dim ds As DataSet = Nothing
        Try
            ' Any negative result from the select gives "". Every site code of the customer is
            ' read, including non-numeric ones.
            If BizSql_Select(m_Com01, "SELECT GENBA_CD FROM M33_GENBA WHERE KAISYA_CD = @p0 AND TOKSK_CD = @p1", ds _
                           , FK01.gstrKaiCd, PI_TokskCd.Trim) < 0 Then Return ""
            Dim lngMax As Long = 0
            If ds.Tables.Count > 0 Then
                For Each dr As DataRow In ds.Tables(0).Rows
                    Dim lngCd As Long
                    ' Codes that do not parse as a whole number are ignored. Example: "000003",
                    ' "000010" and "A01" give a maximum of 10.
                    If Long.TryParse(CStr(dr("GENBA_CD")).Trim, lngCd) AndAlso lngCd > lngMax Then lngMax = lngCd
                Next
            End If
            ' Continuing the example, 10 + 1 is padded to "000011". With no numeric codes at all
            ' the result is "000001".
            Dim strNew As String = (lngMax + 1).ToString.PadLeft(C_GENBA_CD_LEN, "0"c)
            ' A maximum of 999999 gives "1000000", which has seven digits, so no code is issued
            ' and "" is returned.
            If strNew.Length > C_GENBA_CD_LEN Then Return ""
            Return strNew
        Catch ex As Exception
            ' Any exception is folded into the same "" result, with no message for the caller.
            Return ""
        Finally
            If ds IsNot Nothing Then ds.Dispose()
        End Try
    End Function
#End Region

#Region "追加"
    ''' <summary>
    ''' 現場を追加する
    ''' </summary>
    ''' <returns>0:正常 -100:同じコードが登録済 -255:エラー</returns>
    Public Function FncInsert(ByRef PI_AddStruct As gtypGenba, ByVal PI_CanCommit As Boolean, ByRef PO_ErrMsg As String) As Integer
        ' blnTran is True only between a successful BeginTrans and a successful Commit, so Finally
        ' rolls back on every other exit.
        Dim blnTran As Boolean = False
        Dim intRtn As Integer = -255
        Try
            PO_ErrMsg = ""
            ' With PI_CanCommit False, no transaction is opened or closed here. The insert runs
            ' inside whatever transaction the caller holds, and the caller commits or rolls back.
            If PI_CanCommit Then
                If m_Com01.BeginTrans() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "トランザクションの開始に失敗しました。"
                    Exit Try
                End If
                blnTran = True
            End If

            ' One server time feeds both TRK_YMD and MNT_YMD (@p9 is used twice in the VALUES
            ' list). CNTER starts at the literal 1.
            Dim strNow As String = m_Com01.GetSvrTime(False)
            With PI_AddStruct
                Select Case BizSql_Run(m_Com01, "INSERT INTO M33_GENBA (KAISYA_CD, TOKSK_CD, GENBA_CD, GENBA_NM1, GENBA_NM2, GENBA_RM, TEL1, " _
                                              & "GOTANTOU, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) " _
                                              & "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p9, @p10, 1)", 0 _
                                    , FK01.gstrKaiCd, .TOKSK_CD, .CD, .NM1, .NM2, .RM, .TEL1, .GOTANTOU, .SIYO_KBN, strNow, FK01.gstrInpMan)
                    Case Com01Def.Com01Err.Ok
                    ' A duplicate key is reported as -100, separate from other failures (-255),
                    ' with the customer and site codes in the message.
                    Case Com01Def.Com01Err.PrKeyErr
                        PO_ErrMsg = "他の端末または他の処理で同じ主キーをもつデータが登録されたため登録できませんでした。" _
                                  & "(現場マスタ　得意先コード[" & .TOKSK_CD & "]、現場コード[" & .CD & "])"
                        intRtn = -100
                        Exit Try
                    Case Else
                        PO_ErrMsg = "現場マスタの追加に失敗しました。(現場マスタ　得意先コード[" & .TOKSK_CD & "]、現場コード[" & .CD & "])"
                        Exit Try
                End Select
            End With

            If PI_CanCommit Then
                If m_Com01.Commit() <> Com01Def.Com01Err.Ok Then
                    PO_ErrMsg = "コミットに失敗しました。"
                    Exit Try
                End If
                blnTran = False
            End If
            intRtn = 0
        Catch ex As Exception
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        Finally
            ' Reached when the insert or the commit failed, or an exception was thrown after
            ' BeginTrans. Only a transaction opened by this method is rolled back.
            If blnTran Then m_Com01.RollBack()
        End Try
        Return intRtn
    End Function
#End Region

End Class

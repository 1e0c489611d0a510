Option Strict On
Option Explicit On

''' <summary>
''' 販売返却（FK28）：受注明細の付随行（基本料行・補償料行）の読込
''' </summary>
Module MDL_FK28_Sub

    ''' <summary>
    ''' 受注明細の付随行を読み込む
    ''' </summary>
    ''' <param name="PI_JDataNo">受注データNo</param>
    ''' <param name="PI_JMeiSeq">受注明細SEQ</param>
    ''' <param name="PI_GyoSyuFl">行種別（基本料行・補償料行）</param>
    ''' <param name="PO_SubLine">付随行（なしの場合 ExistLine = False）</param>
    ''' <param name="PO_ErrMsg">エラーメッセージ</param>
    ''' <returns>0:あり 15:なし -255:エラー</returns>
    Public Function Read_D07_JYU_BD_SubLine(ByVal PI_JDataNo As Integer, ByVal PI_JMeiSeq As Integer, ByVal PI_GyoSyuFl As FKDef.genmGyoSyuFl,
                                            ByRef PO_SubLine As CLS_D11_Uri.gtypUriBd2, ByRef PO_ErrMsg As String) As Integer

        Dim dsD07 As DataSet = Nothing

        ' Stays -255 for every Exit Try and exception path, so only the two explicit returns
        ' report success or absence.
        Read_D07_JYU_BD_SubLine = -255

        Try
            ' Cleared first, so on a 15 or -255 result the caller gets initialized values, not its
            ' own old ones.
            PO_SubLine.Initialize()
            PO_ErrMsg = ""

            ' ISNULL replaces NULL columns with '' or 0, so the CStr, CInt and CDec calls below
            ' never get DBNull.
            Dim strSql As String = "SELECT ISNULL(KAZEI_CD, '') AS KAZEI_CD, ISNULL(ZEIRIT, 0) AS ZEIRIT, " &
                                   "ISNULL(TANKA, 0) AS TANKA, ISNULL(GENTANKA, 0) AS GENTANKA " &
                                   "FROM D07_JYU_BD " &
                                   "WHERE KAISYA_CD = @KAISYA_CD AND JDATA_NO = @JDATA_NO AND JMEI_SEQ = @JMEI_SEQ AND GYO_SYU_FL = @GYO_SYU_FL"

            ' The values go in as SQL parameters, so they need no quote escaping.
            Select Case FK01.gcnnMain.ExecuteAdapter(strSql, dsD07, "",
                                                     New SqlClient.SqlParameter("@KAISYA_CD", FK01.gstrKaiCd),
                                                     New SqlClient.SqlParameter("@JDATA_NO", PI_JDataNo),
                                                     New SqlClient.SqlParameter("@JMEI_SEQ", PI_JMeiSeq),
                                                     New SqlClient.SqlParameter("@GYO_SYU_FL", CInt(PI_GyoSyuFl)))
                Case Com01Def.Com01Err.Ok
                ' Return 15 still runs Finally, so the DataSet is disposed on this path too.
                Case Com01Def.Com01Err.Inv
                    '付随行なし
                    Return 15
                Case Else
                    PO_ErrMsg = "受注データボディの読み込みに失敗しました。"
                    Exit Try
            End Select

            ' Only the first row is read; any further rows with the same key are ignored.
            With dsD07.Tables(0).Rows(0)
                PO_SubLine.ExistLine = True
                PO_SubLine.KAZEI_CD = CStr(.Item("KAZEI_CD")).Trim
                ' CInt rounds a fractional rate to the nearest integer, with halves going to the
                ' even one, so 8.5 becomes 8.
                PO_SubLine.ZEIRIT = CInt(.Item("ZEIRIT"))
                PO_SubLine.TANKA = CDec(.Item("TANKA"))
                PO_SubLine.GENTANKA = CDec(.Item("GENTANKA"))
            End With

            ' 0 is set only after all four fields are copied. A conversion error before this point
            ' leaves -255, with ExistLine possibly already True.
            Read_D07_JYU_BD_SubLine = 0

        Catch ex As Exception
            Dim SF As StackFrame = (New StackTrace).GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & SF.GetMethod.ReflectedType.ToString & vbCrLf & SF.GetMethod.Name
        Finally
            If dsD07 IsNot Nothing Then
                dsD07.Dispose()
            End If
        End Try

    End Function

End Module

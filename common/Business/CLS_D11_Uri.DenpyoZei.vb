'------------------------------------------------------------------------------------------------------------
' CLS_D11_Uri : 伝票消費税行・回収金
'------------------------------------------------------------------------------------------------------------
Partial Public Class CLS_D11_Uri

#Region "伝票消費税"
    ''' <summary>
    ''' 売上明細に伝票単位の消費税を反映する（保存直前）
    '''   内税・伝票毎外税・伝票明細毎外税：税率別の端数を最初の該当行へ加算
    '''   伝票毎外税・伝票明細毎外税：課税区分・税率ごとの消費税行（行番号 gunyTAX_LAST_LINE_NO 以降）を作成
    ''' </summary>
    ''' <param name="PI_ZeiCyoseiAri">Trueの時は PI_TotalByZeirit（調整済の税率別合計）をそのまま使う</param>
    ''' <param name="PO_Hd_old">更新前の伝票（新規は DATA_NO=0）。前の消費税行は引き継ぐか削除する</param>
    Public Function SetBdList_DenpyoZei(ByVal PI_TaxProcFl As FKDef.genmTaxProcFl _
                                      , ByVal PI_TaxHsuFl As FKDef.genmTaxHsuFl _
                                      , ByVal PI_GenKakeFl As FKDef.genmGenKakeFl _
                                      , ByVal PI_ZeiCyoseiAri As Boolean _
                                      , ByRef PI_TotalByZeirit As List(Of FKDef.gtypTotalByZeirit) _
                                      , ByRef PO_Hd As gtypUriHd _
                                      , ByRef PO_Hd_old As gtypUriHd _
                                      , ByRef PO_ErrMsg As String) As Integer
        ' Stays -255 unless the end of the Try is reached.
        Dim intRtn As Integer = -255
        Dim intMaxSeq As Integer = 0
        ' Tax lines are numbered from gunyTAX_LAST_LINE_NO upward; line numbers at or above it
        ' mark a row as a tax line throughout this method.
        Dim intLineNo As Integer = FK01.gunyTAX_LAST_LINE_NO
        Dim typBd As gtypUriBd
        Dim lstOldZei As New List(Of gtypUriBd)

        Try
            PO_ErrMsg = ""

            '前の伝票の最終SEQと消費税行
            If PO_Hd_old.DATA_NO <> 0 AndAlso PO_Hd_old.Bd IsNot Nothing Then
                For Each typOld As gtypUriBd In PO_Hd_old.Bd
                    ' The maximum also covers the old rows, so a new sequence number never reuses
                    ' one already saved, even for rows the user has removed.
                    If intMaxSeq < typOld.MEI_SEQ Then intMaxSeq = typOld.MEI_SEQ
                    If typOld.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO Then lstOldZei.Add(typOld)
                Next
            End If

            '今回の消費税行は作り直すので外す
            PO_Hd.Bd.RemoveAll(Function(b) b.LINE_NO >= FK01.gunyTAX_LAST_LINE_NO)
            For Each typNew As gtypUriBd In PO_Hd.Bd
                If intMaxSeq < typNew.MEI_SEQ Then intMaxSeq = typNew.MEI_SEQ
            Next

            '未採番の明細にSEQを振る
            For i As Integer = 0 To PO_Hd.Bd.Count - 1
                typBd = PO_Hd.Bd(i)
                ' Rows marked DelChk receive no number.
                If Not typBd.DelChk AndAlso typBd.MEI_SEQ = 0 Then
                    intMaxSeq += 1
                    typBd.MEI_SEQ = intMaxSeq
                    PO_Hd.Bd(i) = typBd
                End If
            Next

            '税率別合計表（明細行・基本料行・補償料行）
            If Not PI_ZeiCyoseiAri OrElse PI_TotalByZeirit Is Nothing Then
                PI_TotalByZeirit = New List(Of FKDef.gtypTotalByZeirit)
                For Each typAdd As gtypUriBd In PO_Hd.Bd
                    If typAdd.DelChk OrElse typAdd.KousinSiji = enmKouSiji.Del Then Continue For
                    With typAdd
                        FK22.FK22_AddToTotalByZeirit(PI_TotalByZeirit, .KAZEI_CD, .KAZEI_RM, .ZEIRIT, .KIN, .ZEIOFF, .ZEI)
                    End With
                    With typAdd.KihonLine
                        FK22.FK22_AddToTotalByZeirit(PI_TotalByZeirit, .KAZEI_CD, .KAZEI_RM, .ZEIRIT, .KIN, .ZEIOFF, .ZEI)
                    End With
                    With typAdd.HosyoLine
                        FK22.FK22_AddToTotalByZeirit(PI_TotalByZeirit, .KAZEI_CD, .KAZEI_RM, .ZEIRIT, .KIN, .ZEIOFF, .ZEI)
                    End With
                Next
                FK22.FK22_CalcDenpyoZei(PI_TaxProcFl, PI_TaxHsuFl, PI_TotalByZeirit, False)
            End If
            ' Called with True in both cases; on a fresh table it follows the False call above.
            FK22.FK22_CalcDenpyoZei(PI_TaxProcFl, PI_TaxHsuFl, PI_TotalByZeirit, True)

            '端数を最初の該当行へ
            If PI_TaxProcFl = FKDef.genmTaxProcFl.DenSoto OrElse PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti OrElse PI_TaxProcFl = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                For Each typTotal As FKDef.gtypTotalByZeirit In PI_TotalByZeirit
                    For j As Integer = 0 To PO_Hd.Bd.Count - 1
                        typBd = PO_Hd.Bd(j)
                        If typBd.DelChk OrElse typBd.KousinSiji = enmKouSiji.Del Then Continue For
                        If typTotal.KAZEI_CD = typBd.KAZEI_CD AndAlso typTotal.ZEIRIT = typBd.ZEIRIT Then
                            If PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                                ' For tax-inclusive slips the adjustment also moves out of ZEIOFF,
                                ' so the inclusive amount is unchanged: ZEIOFF 1000, ZEI 100 and
                                ' HasuuZei 1 become 999 and 101.
                                typBd.ZEIOFF -= typTotal.HasuuZei
                                typBd.IKKATUZEI = typTotal.IKKATUZEI
                            End If
                            typBd.ZEI += typTotal.HasuuZei
                        ElseIf typTotal.KAZEI_CD = typBd.HosyoLine.KAZEI_CD AndAlso typTotal.ZEIRIT = typBd.HosyoLine.ZEIRIT Then
                            If PI_TaxProcFl = FKDef.genmTaxProcFl.DenUti Then
                                typBd.HosyoLine.ZEIOFF -= typTotal.HasuuZei
                                typBd.HosyoLine.IKKATUZEI = typTotal.IKKATUZEI
                            End If
                            typBd.HosyoLine.ZEI += typTotal.HasuuZei
                        Else
                            Continue For
                        End If
                        ' Rows left at Skip are switched to Upd, so WriteBdList stores the changed
                        ' tax.
                        If typBd.KousinSiji = enmKouSiji.Skip Then typBd.KousinSiji = enmKouSiji.Upd
                        ' A guarantee line that does not exist is left alone.
                        If typBd.HosyoLine.KousinSiji = enmKouSiji.Skip AndAlso typBd.HosyoLine.ExistLine Then typBd.HosyoLine.KousinSiji = enmKouSiji.Upd
                        PO_Hd.Bd(j) = typBd
                        ' Only one row per rate group takes the adjustment.
                        Exit For
                    Next
                Next
            End If

            '消費税行
            Dim lstKeep As New List(Of Integer)
            If PI_TaxProcFl = FKDef.genmTaxProcFl.DenSoto OrElse PI_TaxProcFl = FKDef.genmTaxProcFl.DenMeisaiSoto Then
                ' Cash slips get one slip-type code and all other slips get the other.
                Dim strDenku As String = If(PI_GenKakeFl = FKDef.genmGenKakeFl.Cash, "971", "961")
                ' Sorting by tax class and rate keeps the tax lines in a stable order between
                ' saves.
                Dim arySort() As FKDef.gtypTotalByZeirit = PI_TotalByZeirit.OrderBy(Function(n) n.KAZEI_CD).ThenBy(Function(n) n.ZEIRIT).ToArray
                For j As Integer = 0 To arySort.Length - 1
                    ' The line number advances for every group after the first, including
                    ' zero-rate groups that are skipped, so (A,0),(A,10) puts the only tax line at
                    ' base+1.
                    If j <> 0 Then intLineNo += 1
                    If arySort(j).ZEIRIT = 0 Then Continue For      '非課税・不課税

                    typBd = New gtypUriBd
                    typBd.Initialize()
                    typBd.KousinSiji = enmKouSiji.Add
                    For Each typOld As gtypUriBd In lstOldZei
                        ' An old tax line with the same class and rate is reused with its MEI_SEQ
                        ' and stored fields, and is updated instead of inserted.
                        If typOld.KAZEI_CD = arySort(j).KAZEI_CD AndAlso typOld.ZEIRIT = arySort(j).ZEIRIT Then
                            '同じ課税区分・税率の消費税行は明細SEQを引き継ぐ
                            typBd = typOld
                            typBd.KousinSiji = enmKouSiji.Upd
                            Exit For
                        End If
                    Next
                    If typBd.KousinSiji = enmKouSiji.Add Then
                        intMaxSeq += 1
                        typBd.MEI_SEQ = intMaxSeq
                    End If
                    ' Sequence numbers still in use; old tax lines missing from this list are
                    ' deleted below.
                    lstKeep.Add(typBd.MEI_SEQ)
                    With typBd
                        .LINE_NO = intLineNo
                        .DENKU_CD = strDenku
                        .HIN_CD = FK01.gunyZEI_CD
                        .HIN_NM1 = "消費税"
                        .HIN_SYU_CD = ""
                        .KAZEI_CD = arySort(j).KAZEI_CD
                        .KAZEI_RM = arySort(j).KAZEI_RM
                        .ZEIRIT = CInt(arySort(j).ZEIRIT)
                        .IKKATUZEI = arySort(j).IKKATUZEI
                        .INPMAN = FK01.gstrInpMan
                    End With
                    PO_Hd.Bd.Add(typBd)
                Next
            End If

            '使わなくなった前の消費税行は削除
            For Each typOld As gtypUriBd In lstOldZei
                ' Unused old tax lines are appended with Del, so WriteBdList deletes their rows.
                If Not lstKeep.Contains(typOld.MEI_SEQ) Then
                    typBd = typOld
                    typBd.KousinSiji = enmKouSiji.Del
                    PO_Hd.Bd.Add(typBd)
                End If
            Next

            intRtn = 0

        Catch ex As Exception
            ' Frame 0 is this method, so the message names the class and method.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & st.GetMethod().ReflectedType.ToString() & vbCrLf & st.GetMethod().Name
        End Try

        Return intRtn
    End Function
#End Region

#Region "回収金"
    ''' <summary>
    ''' 都度締め伝票の回収条件と回収予定金額（税込合計）をヘッダにセットする
    ''' </summary>
    ''' <returns>0:正常 -255:エラー（回収条件が無い時もエラー）</returns>
    Public Function SetHd_KaisyuKin(ByVal PI_KaisyuCd As String, ByRef PO_Hd As gtypUriHd, ByRef PO_ErrMsg As String) As Integer
        PO_ErrMsg = ""
        ' Everything is reset first, so a blank code leaves no collection data from an earlier
        ' call.
        PO_Hd.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.None
        PO_Hd.GokeiKin_for_KaisyuYoteiData = 0
        PO_Hd.KaisyuMstRec.Initialize()
        If If(PI_KaisyuCd, "").Trim = "" Then Return 0

        Dim clsKaisyu As New CLS_M23_Kaisyu(m_Com01)
        Select Case clsKaisyu.GetOneKaisyu(PI_KaisyuCd, PO_Hd.KaisyuMstRec, PO_ErrMsg)
            Case 0
            ' Code 15 from GetOneKaisyu is shown as a missing master record; for other failures
            ' the message set by GetOneKaisyu is kept.
            Case 15
                PO_ErrMsg = "回収条件マスタに回収条件コード[" & PI_KaisyuCd & "]がありません。"
                Return -255
            Case Else
                Return -255
        End Select

        ' The total includes the IKKATUZEI values, so it reflects the slip-level tax only if
        ' SetBdList_DenpyoZei has already run.
        PO_Hd.GokeiKin_for_KaisyuYoteiData = CalcTotalKin(PO_Hd)
        PO_Hd.AutoMake_KaisyuYoteiData = enmAutoMakeKaisyuYotei.Make
        Return 0
    End Function
#End Region

End Class

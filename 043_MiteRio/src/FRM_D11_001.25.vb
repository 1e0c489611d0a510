Option Strict Off
Option Explicit On

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "スプレッドセルロックセット処理"
    ''' <summary>スプレッドセルロックセット処理　納入終了行毎処理</summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <param name="PI_tSpdHideFld"></param>
    ''' <returns></returns>
    Private Function SpdSetCellState_OneLine_UriStart(ByVal PI_FirstRow As Integer, ByVal PI_tSpdHideFld As typSpdHideFld, ByRef PO_sErrMsg As String) As Integer

        ' Sets which cells of one detail line can be edited. Returns cFRS_NORMAL on success. If
        ' anything throws, it returns ct_Err_System and puts the message in PO_sErrMsg.
        Dim r As Integer = ct_Err_System

        Try
            PO_sErrMsg = ""

            Dim wWEng As String
            With m_SpdInfo

                ' A cell's sheet row is the line's first row plus the field's Dan offset. For
                ' example, a first row of 6 and a Dan of 1 give row 7.
                wWEng = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_WENg).Dan _
                                                            , .Fld(IDX_FLD_WENg).Retu)

                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_HIN).Dan, .Fld(IDX_FLD_HIN).Retu, Not m_bGenkaOnlyEdit)
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_WENg).Dan, .Fld(IDX_FLD_WENg).Retu, Not m_bGenkaOnlyEdit)

                ' With a blank weight, only code 590 changes anything. Other codes keep just the
                ' product and weight states set above, and the unit price cell keeps whatever
                ' state it already had.
                If Trim(wWEng) = "" Then
                    Select Case PI_tSpdHideFld.DENKU_CD
                        Case "590"
                            ' Overrides the weight-cell state set above, so a blank weight on slip
                            ' code 590 always locks that cell. The earlier setting must stay ahead
                            ' of this branch for the override to hold.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_WENg).Dan, .Fld(IDX_FLD_WEng).Retu, False)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_TANKA).Dan, .Fld(IDX_FLD_TANKA).Retu, Not m_bGenkaOnlyEdit)
                    End Select
                Else
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_WENg).Dan, .Fld(IDX_FLD_WEng).Retu, Not m_bGenkaOnlyEdit)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_TANKA).Dan, .Fld(IDX_FLD_TANKA).Retu, Not m_bGenkaOnlyEdit)

                    '10/18 メッセンは、外重量、内重量の入力欄が出る、それ以外は金額欄が表示される 全ての伝区に適用
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(7).Dan, .Fld(7).Retu, Not m_bGenkaOnlyEdit)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(8).Dan, .Fld(8).Retu, Not m_bGenkaOnlyEdit)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(19).Dan, .Fld(19).Retu, Not m_bGenkaOnlyEdit)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(20).Dan, .Fld(20).Retu, Not m_bGenkaOnlyEdit)
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(33).Dan, .Fld(33).Retu, Not m_bGenkaOnlyEdit)

                    ' Slip codes not listed here keep only the states set above this Select.
                    Select Case PI_tSpdHideFld.DENKU_CD
                        Case "510", "520"
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_HIN).Dan, .Fld(IDX_FLD_HIN).Retu, Not m_bGenkaOnlyEdit)
                            ' Pieces-per-pack is editable only when Hin_TANPIN_FL is set and
                            ' cost-only mode is off.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_IRISUU).Dan, .Fld(IDX_FLD_IRISUU).Retu, PI_tSpdHideFld.Hin_TANPIN_FL AndAlso Not m_bGenkaOnlyEdit)
                            ' Without warehouse use, the stock unit cell is not touched and keeps
                            ' its previous state.
                            If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_ZAI_TANI).Dan, .Fld(IDX_FLD_ZAI_TANI).Retu, (PI_tSpdHideFld.Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need AndAlso Not m_bGenkaOnlyEdit))
                            End If
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, Not m_bGenkaOnlyEdit)
                            ' Locked for Messon products.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_KIROKU_TANI).Dan, .Fld(IDX_FLD_KIROKU_TANI).Retu, (PI_tSpdHideFld.HIN_SYU_BNR <> FKDef.genmHinSyuBnr.Messon AndAlso Not m_bGenkaOnlyEdit))
                            ' These three cells follow the display settings alone, so they stay
                            ' editable in cost-only mode when the setting is on.
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_SYA_SUU_INFO).Dan, .Fld(IDX_FLD_SYA_SUU_INFO).Retu, MDL_Main.g_Settei.Hyoji_ItemValue(eSettei_Sya_Su))
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_TOTAL_SYA_SUU_INFO).Dan, .Fld(IDX_FLD_TOTAL_SYA_SUU_INFO).Retu, MDL_Main.g_Settei.Hyoji_ItemValue(eSettei_Sya_Su))
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_TSUMARU_SYA_KAKUNIN).Dan, .Fld(IDX_FLD_TSUMARU_SYA_KAKUNIN).Retu, MDL_Main.g_Settei.Hyoji_ItemValue(eSettei_Tsumaru_Syaban))

                        Case "511", "521"
                            If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_ZAI_TANI).Dan, .Fld(IDX_FLD_ZAI_TANI).Retu, (PI_tSpdHideFld.Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need AndAlso Not m_bGenkaOnlyEdit))
                            End If
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_IRISUU).Dan, .Fld(IDX_FLD_IRISUU).Retu, PI_tSpdHideFld.Hin_TANPIN_FL AndAlso Not m_bGenkaOnlyEdit)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, Not m_bGenkaOnlyEdit)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_SYA_SUU_INFO).Dan, .Fld(IDX_FLD_SYA_SUU_INFO).Retu, MDL_Main.g_Settei.Hyoji_ItemValue(eSettei_Sya_Su))
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_TOTAL_SYA_SUU_INFO).Dan, .Fld(IDX_FLD_TOTAL_SYA_SUU_INFO).Retu, MDL_Main.g_Settei.Hyoji_ItemValue(eSettei_Sya_Su))
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_TSUMARU_SYA_KAKUNIN).Dan, .Fld(IDX_FLD_TSUMARU_SYA_KAKUNIN).Retu, MDL_Main.g_Settei.Hyoji_ItemValue(eSettei_Tsumaru_Syaban))

                        Case "512", "522"
                            If FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari Then
                                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_ZAI_TANI).Dan, .Fld(IDX_FLD_ZAI_TANI).Retu, (PI_tSpdHideFld.Hin_ZAIKO_YOUHI = FKDef.genmZaikoYouhi.Need AndAlso Not m_bGenkaOnlyEdit))
                            End If
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, (Not m_bGenkaOnlyEdit))
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(16).Dan, .Fld(16).Retu, (Not m_bGenkaOnlyEdit))

                        Case "513", "523"
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_IRISUU).Dan, .Fld(IDX_FLD_IRISUU).Retu, PI_tSpdHideFld.Hin_TANPIN_FL AndAlso Not m_bGenkaOnlyEdit)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, Not m_bGenkaOnlyEdit)
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_TSUMARU_SYA_KAKUNIN).Dan, .Fld(IDX_FLD_TSUMARU_SYA_KAKUNIN).Retu, MDL_Main.g_Settei.Hyoji_ItemValue(eSettei_Tsumaru_Syaban))

                        Case "590"
                            SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(9).Dan, .Fld(9).Retu, Not m_bGenkaOnlyEdit)
                    End Select
                End If

            End With

            r = cFRS_NORMAL

        Catch ex As Exception
            ' Frame 0 is this method, so the message names this class and this function.
            Dim objStack As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStack.GetFrame(0)
            PO_sErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        End Try

        Return r

    End Function

    ''' <summary>スプレッドセルロックセット処理　一括入力？</summary>
    ''' <param name="PI_FirstRow"></param>
    ''' <param name="PI_tSpdHideFld"></param>
    ''' <returns></returns>
    Private Function SpdSetCellState_OneLine_Ikkatu(ByVal PI_FirstRow As Integer, ByVal PI_tSpdHideFld As typSpdHideFld, ByRef PO_sErrMsg As String) As Integer

        ' Uses the same return and error-message convention as the per-line method.
        Dim r As Integer = ct_Err_System

        Try
            PO_sErrMsg = ""

            With m_SpdInfo
                ' Unit price is always made editable here, regardless of cost-only mode.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(IDX_FLD_TANKA).Dan, .Fld(IDX_FLD_TANKA).Retu, True)
            End With

            r = cFRS_NORMAL

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStack.GetFrame(0)
            PO_sErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        End Try

        Return r

    End Function
#End Region
End Class

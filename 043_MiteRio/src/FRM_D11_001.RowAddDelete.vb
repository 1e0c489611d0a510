' Inserts detail record blocks into the form's spread and handles marking them for deletion. Each
' record spans m_SpdInfo.DanSuu sheet rows, and each field sits at row offset Dan and column Retu
' from the block's first row. SpdAddNewRow inserts a block, links it to a new entry in
' m_SpdHideFldLst through a hidden index cell, and sets its lock states. SpdInput_On_DelChk reacts
' to the delete checkbox by freezing and coloring a block or restoring it, then renumbers rows and
' refreshes totals. Both methods show failures in a warning box instead of rethrowing.
Option Strict On
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports GrapeCity.Win.Editors
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Imports GrapeCity.Win.Editors.Fields
Imports MiteRio.CtlDef.spdRetuDefault.enum_spdPlus
Imports MiteRio.FRM_COM01_001
Imports GrapeCity.Win.Editors.Editor
Imports GrapeCity.Win.Editors.Internal

Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' 行複写処理
    ''' </summary>
    ''' <param name="PI_RowPos">開始行</param>
    Private Sub SpdAddNewRow(PI_RowPos As Integer)

        ' Stays empty unless the Catch fills it, so the Finally shows a message only on failure.
        Dim strMsg As String = ""
        Dim HideFld As New typSpdHideFld

        Try

            '新しい行を挿入
            AddNewRow(m_SpdInfo, spd1_Main, PI_RowPos, SpdComm2.cellBorderType.Meisai_Top, "*")

            ' The new block's hidden record starts with the entry at m_nInitDenkuIdx, the same
            ' entry whose DENKU_RM is displayed below.
            HideFld.Initialize()
            HideFld.DENKU_CD = m_Denku(m_nInitDenkuIdx).DENKU_CD

            m_SpdHideFldLst.Add(HideFld)
            ' Right after Add, the new record's index is Count - 1 (the fifth record added gets
            ' 4), and storing it in the hidden cell ties this block to its list entry.
            SpdComm.SetCellValue_Integer(spd1_Main, PI_RowPos + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, _
                                             m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu, m_SpdHideFldLst.Count - 1, False)

            SpdComm.SetCellValue_String(spd1_Main, PI_RowPos + m_SpdInfo.Fld(fldId.DENKU_RM).Dan, _
                                        m_SpdInfo.Fld(fldId.DENKU_RM).Retu, m_Denku(m_nInitDenkuIdx).DENKU_RM, False)

            'スプレッドが新行挿入可なら、
            '新しく挿入された行が最終行の場合、行削除チェックボックスのロックをかける
            If m_GamenKyoka.RowDel AndAlso PI_RowPos < spd1_Main.RowCount - m_SpdInfo.DanSuu Then

                ' Reached only when row deletion is allowed and the block is not the last one:
                ' with RowCount 12 and DanSuu 2, a block at row 8 passes (8 < 10) but one at row
                ' 10 does not.
                With m_SpdInfo.Fld(fldId.DelChk)
                    '解除
                    spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = False
                    ' Locked and the editable state are changed together here, and the CHECK_MK
                    ' step below likewise keeps Locked in step with the editable state.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + .Dan, .Retu, True)
                End With

            Else
                '= 行削除操作を行えない
                With m_SpdInfo.Fld(fldId.DelChk)
                    '行削除チェックボックスのロック
                    spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = True
                    SpdComm.SetCellState_Editable(spd1_Main, PI_RowPos + .Dan, .Retu, False)
                End With

            End If

            '== 数量
            With m_SpdInfo.Fld(fldId.CHECK_MK)

                ' Reads the state the cell already has after insertion, and Locked is set to its
                ' opposite.
                Dim bIsEnable As Boolean = SpdComm.GetCellState_Editable(spd1_Main, PI_RowPos + .Dan, .Retu)

                If bIsEnable = True Then
                    '編集可なら、セルをアンロック
                    spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = False
                Else
                    spd1_Main.Cells(PI_RowPos + .Dan, .Retu).Locked = True
                End If

            End With

            ' Final per-field state pass for the new block; SpdInput_On_DelChk reuses it when a
            ' block is restored.
            SpdSetCellState_OneLine(PI_RowPos)

        Catch ex As Exception
            ' Frame 0 of a fresh stack trace is this method, so the message names its class and
            ' method.
            Dim method As Diagnostics.StackFrame = New Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message + vbCrLf + vbCrLf + method.GetMethod().ReflectedType.ToString + vbCrLf + method.GetMethod.Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    Private Sub SpdInput_On_DelChk(ByVal PI_FirstRow As Integer)

        Dim strMSG As String = ""

        Try

            With m_SpdInfo.Fld(fldId.DelChk)

                '伝見が削除対象なら
                If SpdComm.GetCellValue_Boolean(spd1_Main, PI_FirstRow + .Dan, .Retu) = True Then

                    'データ行の入力項目をすべてロックする
                    For nRow As Integer = PI_FirstRow To PI_FirstRow + m_SpdInfo.DanSuu - 1
                        ' Only columns to the right of the delete checkbox, up to ColCnt_Dsp - 1,
                        ' are frozen; the checkbox column itself is left as it was.
                        For nCol As Integer = m_SpdInfo.Fld(fldId.DelChk).Retu + 1 To _
                            m_SpdInfo.ColCnt_Dsp - 1
                            SpdComm.SetCellState_Editable(spd1_Main, nRow, nCol, False)
                        Next
                    Next

                    ' CHECK_MK gets its Locked flag set as well, matching how SpdAddNewRow keeps
                    ' Locked in step with the editable state.
                    With m_SpdInfo.Fld(fldId.CHECK_MK)
                        spd1_Main.Cells(PI_FirstRow + .Dan, .Retu).Locked = True
                    End With

                    '削除対象行の色を変える
                    spd1_Main.Cells(PI_FirstRow, m_SpdInfo.Fld(fldId.DelChk).Retu + 1, PI_FirstRow + m_SpdInfo.DanSuu - 1, m_SpdInfo.ColCnt_Dsp - 1).BackColor = SpdComm.spdDeathRowBackColor

                Else

                    '削除対象外なら、すべての列の状態を設定
                    spd1_Main.Cells(PI_FirstRow, m_SpdInfo.Fld(fldId.DelChk).Retu + 1, PI_FirstRow + m_SpdInfo.DanSuu - 1, m_SpdInfo.ColCnt_Dsp - 1).BackColor = CtlDef.lockedBackColor

                    ' Re-derives each field's state for the block, because the freeze branch made
                    ' every cell non-editable regardless of field.
                    SpdSetCellState_OneLine(PI_FirstRow)

                End If

                '行削除・復元を行った場合にTOTALを更新する
                SpdReNumber()
                ' Renumbering and the total refresh run after both checking and unchecking, so
                ' both reflect the current deletion marks.
                RefreshTotal(PI_FirstRow)


            End With

        Catch ex As Exception
            Dim method As Diagnostics.StackFrame = New Diagnostics.StackTrace().GetFrame(0)
            strMSG = ex.Message + vbCrLf + vbCrLf + method.GetMethod().ReflectedType.ToString + vbCrLf + method.GetMethod.Name
        Finally
            If strMSG <> "" Then
                MessageBox.Show(strMSG, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

End Class

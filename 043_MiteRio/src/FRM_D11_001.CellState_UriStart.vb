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

        ' Sets which cells of one detail line entered on this screen can be edited. Returns 0 on
        ' success, or -255 with the message in PO_sErrMsg.
        Dim r As Integer = -255

        Try
            PO_sErrMsg = ""

            ' Each cell's row is PI_FirstRow plus that field's Dan offset, and its column is the
            ' field's Retu. For example, PI_FirstRow 4 and Dan 1 give row 5.
            With m_SpdInfo
                '商品コード未入力の行は伝区・商品コードのみ入力可（摘要行は品名も可）
                Dim blnHin As Boolean = SpdComm.GetCellValue_String(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu).Trim <> ""
                ' A line with a blank product code gets blnHin False, so every cell gated on
                ' blnEdit below is locked whatever the mode.
                Dim blnEdit As Boolean = blnHin AndAlso Not m_bGenkaOnlyEdit

                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.DENKU_RM).Dan, .Fld(fldId.DENKU_RM).Retu, Not m_bGenkaOnlyEdit)
                ' In cost-only mode the product code is locked, and it is also locked on lines
                ' whose DENKU_CD is "590".
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_CD).Dan, .Fld(fldId.HIN_CD).Retu, Not m_bGenkaOnlyEdit AndAlso PI_tSpdHideFld.DENKU_CD <> "590")
                ' A "590" line may take a name without a product code; other lines need a product
                ' code first.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.HIN_NM1).Dan, .Fld(fldId.HIN_NM1).Retu, (blnHin OrElse PI_tSpdHideFld.DENKU_CD = "590") AndAlso Not m_bGenkaOnlyEdit)
                ' The warehouse cell also requires warehouse use to be enabled in FK01.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SOUKO_RM).Dan, .Fld(fldId.SOUKO_RM).Retu, blnEdit AndAlso FK01.gunyUSE_SOUKO = FKDef.genmKyokaKbn.Ari)
                For Each intFld As Integer In New Integer() {fldId.SUR, fldId.TANI_NM, fldId.HIN_SYU_RM, fldId.TANKA, fldId.KIN, fldId.BIKOU, fldId.KAZEI_RM}
                    ' ErrCheck_2 reads these editable states back, so a cell locked here is
                    ' skipped by that line's sign and zero checks.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(intFld).Dan, .Fld(intFld).Retu, blnEdit)
                Next
                '原価は表示設定(6)、仕入先は表示設定(11)に従う（原価のみ変更時も入力可）
                For Each intFld As Integer In New Integer() {fldId.GENTANKA, fldId.GENKA}
                    ' These cells ignore m_bGenkaOnlyEdit, so in cost-only mode they are the ones
                    ' left open, provided the line has a product code and display setting 6 is on.
                    SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(intFld).Dan, .Fld(intFld).Retu, blnHin AndAlso MDL_Main.g_Settei.Hyoji_ItemValue(6))
                Next
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.SIRSK_RM).Dan, .Fld(fldId.SIRSK_RM).Retu, blnEdit AndAlso MDL_Main.g_Settei.Hyoji_ItemValue(11))
                ' The check mark stays editable on every line, even with no product code.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.CHECK_MK).Dan, .Fld(fldId.CHECK_MK).Retu, True)
            End With

            ' An exception in any call above skips this, so -255 is returned and cells not yet
            ' reached keep their previous state.
            r = 0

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
        Dim r As Integer = -255

        Try
            PO_sErrMsg = ""

            ' Only the unit price cell is changed here; every other cell keeps the state set by
            ' earlier calls.
            With m_SpdInfo
                ' Unit price is always made editable here, regardless of cost-only mode.
                SpdComm.SetCellState_Editable(spd1_Main, PI_FirstRow + .Fld(fldId.TANKA).Dan, .Fld(fldId.TANKA).Retu, True)
            End With

            r = 0

        Catch ex As Exception
            Dim objStack As New System.Diagnostics.StackTrace()
            Dim objStackFrame As System.Diagnostics.StackFrame = objStack.GetFrame(0)
            PO_sErrMsg = ex.Message & vbCrLf & vbCrLf & objStackFrame.GetMethod().ReflectedType.ToString() & vbCrLf & objStackFrame.GetMethod().Name
        End Try

        Return r

    End Function
#End Region
End Class

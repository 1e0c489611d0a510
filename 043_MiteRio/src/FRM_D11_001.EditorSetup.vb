' Chooses and prepares the in-place input control for the spread cell that currently has focus.
' SetEditor maps the current row and column to a field index, then either points m_curEditor at
' one of the form's combo boxes, date box or button, or configures a text or numeric editor (via
' SetEditorNum) before selecting it. m_curEditor is reset first, so it stays Nothing when no cell
' is selected, the cell cannot be edited, or the field has no case. The chosen control is tagged
' with its field index.
Option Strict On

Imports FarPoint.Win.Spread


Partial Public Class FRM_D11_001
    Inherits FRM_COM01_001

#Region "定数定義"
#End Region

#Region "コントロール"
#End Region

#Region "変数"

    '共通スプレッドの情報

    '現在行列番号

    'フォーカスを持ってるコントロール

    '品種情報

    '------------------
    '非表示フィールド
    '------------------


#End Region


#Region "メソッド"

    ''' <summary>
    ''' 数値入力コントロールの範囲・桁数設定
    ''' </summary>
    Private Sub SetEditorNum(ByVal PI_MaxValue As Decimal, ByVal PI_Syosu As Integer)
        With Me.txtEditorNum
            ' The range is symmetric about zero, so negative values are accepted down to the
            ' negated maximum.
            .MinValue = -PI_MaxValue
            .MaxValue = PI_MaxValue
            ' The integer digit count is the length of the truncated maximum: 9999999D gives
            ' "9999999", which is 7 digits, and 99999999999D gives 11.
            .SetInputFields(Len(CStr(Decimal.Truncate(PI_MaxValue))), PI_Syosu, "")
            .SetDisplayFields(PI_Syosu, ",")
            .ReadOnly = False
        End With
    End Sub


    ''' <summary>
    ''' 画面項目の入力制限設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetEditor()

        Dim strErr As String = ""   'エラーメッセージ
        Dim intFldIdx As Integer    '項目位置(開始)
        Dim intGyoIdx As Integer    '行位置

        Dim strDenku As String
        Dim strHideDenku As String

        Dim intHideFldIdx As Integer
        Dim typHideFld As New typSpdHideFld
        Dim blnEditable As Boolean = False

        Try



            '初期化
            m_curEditor = Nothing

            ' Exit Sub still runs Finally, but strErr is empty there, so no message appears and
            ' m_curEditor stays Nothing.
            If Me.m_curRow < 0 OrElse Me.m_curCol < 0 Then Exit Sub

            ' Converts the physical row and column into a logical field index and a record row
            ' index, using the layout in m_SpdInfo.
            Call SpdComm2.GetSpdFldIdx(Me.m_SpdInfo, m_curRow, m_curCol, intFldIdx, intGyoIdx)

            '非表示情報の配列位置
            intHideFldIdx = SpdComm.GetCellValue_Integer(Me.spd1_Main, intGyoIdx + Me.m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, Me.m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            typHideFld = Me.m_SpdHideFldLst(intHideFldIdx)

            '行の編集可否取得（編集不可のセルには入力コントロールを出さない）
            blnEditable = SpdComm.GetCellState_Editable(Me.spd1_Main, Me.m_curRow, Me.m_curCol)
            ' Leaving here keeps m_curEditor as Nothing, so a locked cell gets no editor.
            If Not blnEditable Then Exit Try

            '項目位置で処理を分岐
            Select Case intFldIdx
                Case fldId.DENKU_RM         '伝区
                    Me.m_curEditor = Me.cboEditor_Denku

                Case fldId.SYUKKA_RM        '出荷区分
                    Me.m_curEditor = Me.cboEditor_Syukka

                Case fldId.HIN_CD, fldId.SIRSK_RM   '商品コード・仕入先コード
                    With Me.txtEditorStr_Cd
                        ' Product codes allow 14 characters and supplier codes allow 6. Both use
                        ' the shared master-code format and IME mode.
                        .MaxLength = If(intFldIdx = fldId.HIN_CD, 14, 6)
                        .Format = FK01.gusrEditerCharSet_MstCd.Format
                        .ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode
                        .ReadOnly = False
                    End With
                    Me.m_curEditor = Me.txtEditorStr_Cd

                Case fldId.HIN_NM1, fldId.SOUKO_RM, fldId.BIKOU    '品名・倉庫・備考
                    With Me.txtEditorStr_Nm
                        ' The warehouse field is limited to 10 characters with the IME disabled.
                        ' Product name and remarks allow 40 characters with hiragana input.
                        .MaxLength = If(intFldIdx = fldId.SOUKO_RM, 10, 40)
                        .Format = ""
                        .ImeMode = If(intFldIdx = fldId.SOUKO_RM, ImeMode.Disable, ImeMode.Hiragana)
                        .ReadOnly = False
                    End With
                    Me.m_curEditor = Me.txtEditorStr_Nm

                Case fldId.TANI_NM          '単位
                    Me.m_curEditor = Me.cboEditor_Tani

                Case fldId.HIN_SYU_RM       '品種
                    Me.m_curEditor = Me.cboEditor_Hinsyu

                Case fldId.HAIT_KBN_NM      '配送区分
                    Me.m_curEditor = Me.cboEditor_HaitKbn

                Case fldId.KAZEI_RM, fldId.HOSYO_KAZEI_RM   '課税区分
                    Me.m_curEditor = Me.cboEditor_Kazei

                Case fldId.KIKAN_FROM, fldId.KIKAN_TO, fldId.HOSYO_KIKAN_FROM, fldId.HOSYO_KIKAN_TO '期間
                    Me.m_curEditor = Me.txtEditorYmd

                Case fldId.OFF_YMD_Btn      '休止日ボタン
                    Me.m_curEditor = Me.btnEditor

                Case fldId.SUR              '数量
                    ' Quantity accepts up to 7 integer digits, with decimal places taken from the
                    ' shared quantity display setting.
                    SetEditorNum(9999999D, FK01.gKetaSUR_SYOSU_DISP)
                    Me.m_curEditor = Me.txtEditorNum

                Case fldId.TUKISU, fldId.NISSU, fldId.HOSYO_NISSU  '月数・日数
                    SetEditorNum(999D, 0)
                    Me.m_curEditor = Me.txtEditorNum

                Case fldId.GENTANKA, fldId.TANKA, fldId.KIHON_GENTANKA, fldId.KIHON_TANKA, fldId.HOSYO_GENTANKA, fldId.HOSYO_TANKA  '単価
                    SetEditorNum(999999999D, FK01.gKetaTANKA_SYOSU_DISP)
                    Me.m_curEditor = Me.txtEditorNum

                Case fldId.GENKA, fldId.KIN, fldId.KIHON_GENKA, fldId.KIHON_KIN, fldId.HOSYO_GENKA, fldId.HOSYO_KIN,
                     fldId.GYO_ZEI, fldId.KIHON_GYO_ZEI, fldId.HOSYO_GYO_ZEI   '金額・消費税
                    SetEditorNum(99999999999D, 0)
                    Me.m_curEditor = Me.txtEditorNum

            End Select


            ' ポップアップボタンが押せるコントロールのコンボキーを有効にする。
            If Me.m_curEditor Is Me.txtEditorStr_Cd OrElse Me.m_curEditor Is Me.txtEditorStr_Nm Then
                ' The drop-down is enabled only when the first side button exists and is not set
                ' to NotShown, so the combo key can open the popup.
                If CType(Me.m_curEditor, Ctl_GcColorText).SideButtons.Count > 0 Then
                    If CType(Me.m_curEditor, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                        CType(Me.m_curEditor, Ctl_GcColorText).DropDown.AllowDrop = True
                    End If
                End If
            End If

            If Not Me.m_curEditor Is Nothing Then
                ' Field indexes with no matching case leave m_curEditor as Nothing, so no Tag is
                ' written for them.
                Me.m_curEditor.Tag = intFldIdx
            End If

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st_f As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            ' Frame 0 of a new StackTrace is this method, so the message names this class and
            ' SetEditor.
            Dim st_f0 As System.Diagnostics.StackFrame = st_f.GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st_f0.GetMethod.ReflectedType.ToString & vbCrLf & _
            st_f0.GetMethod.Name
        Finally
            ' The message box appears only when the Catch block filled strErr.
            If strErr <> "" Then Call MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#End Region


End Class

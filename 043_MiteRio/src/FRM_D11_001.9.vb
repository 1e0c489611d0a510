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

            ' A negative row or column leaves m_curEditor as Nothing and returns before any grid
            ' read.
            If Me.m_curRow < 0 OrElse Me.m_curCol < 0 Then Exit Sub

            ' A record can span several sheet rows. intGyoIdx is the first sheet row of the record
            ' holding the current cell, and each field is read at intGyoIdx + Dan, column Retu.
            Call SpdComm2.GetSpdFldIdx(Me.m_SpdInfo, m_curRow, m_curCol, intFldIdx, intGyoIdx)

            '非表示情報の配列位置
            intHideFldIdx = SpdComm.GetCellValue_Integer(Me.spd1_Main, intGyoIdx + Me.m_SpdInfo.Fld(FKSpdDef.enumSpd3_1.FKHE_SEQ_NO).Dan, Me.m_SpdInfo.Fld(FKSpdDef.enumSpd3_1.FKHE_SEQ_NO).Retu)


            ' The sequence number stored in the row's hidden FKHE_SEQ_NO cell is used directly as
            ' an index into m_SpdHideFldLst, so that list must stay in the same order as the
            ' numbers written to the grid. An index out of range throws, and the Catch below turns
            ' that into a message box.
            typHideFld = Me.m_SpdHideFldLst(intHideFldIdx)


            '行の編集可否取得
            blnEditable = SpdComm.GetCellState_Editable(Me.spd1_Main, Me.m_curRow, Me.m_curCol)


            '着地コード取得
            strDenku = SpdComm.GetCellValue_String(Me.spd1_Main, intGyoIdx + Me.m_SpdInfo.Fld(FKSpdDef.enumSpd3_1.STR_ED_CD).Dan, Me.m_SpdInfo.Fld(FKSpdDef.enumSpd3_1.STR_ED_CD).Retu)

            '非表示情報の電区
            strHideDenku = typHideFld.DENKU_CD

            '項目位置で処理を分岐
            Select Case intFldIdx

                Case FKSpdDef.enumSpd3_1.DENKU_CD    '電区（Item1,Item2に表示）

                    If blnEditable Then


                        '発地子名称seq無しの場合の対応
                        '名称SEQ有り 510,520,511,521
                        '名称SEQ無し510,520
                        With typHideFld
                            ' Item visibility is set again on every entry because the one combo
                            ' serves all rows. A zero JMEI_SEQ shows every item; otherwise only
                            ' the four listed codes are shown.
                            If typHideFld.JMEI_SEQ = 0 Then
                                For Each item As GrapeCity.Win.Editors.ListItem In Me.cboEditor_Denku.Items
                                    item.Visible = True
                                Next
                            Else
                                For Each item As GrapeCity.Win.Editors.ListItem In Me.cboEditor_Denku.Items
                                    Select Case CType(item.Tag, String)
                                        Case "510", "520", "511", "521"
                                            item.Visible = True
                                        Case Else
                                            item.Visible = False
                                    End Select
                                Next

                            End If

                        End With

                        ' The combo is assigned only after its items have been filtered for this
                        ' row.
                        Me.m_curEditor = Me.cboEditor_Denku


                    End If


                Case FKSpdDef.enumSpd3_1.SYK_CD  '出庫場所(ボタンのみ)

                    If blnEditable Then

                        Me.m_curEditor = Me.cboEditor_Syukka


                    End If


                Case FKSpdDef.enumSpd3_1.STR_ED_CD  '着地コード

                    ' This field is gated on IsYuko and IsDisp, not on row editability. A locked
                    ' row still gets the editor, only read-only and without the side button.
                    If Me.m_SpdInfo.Fld(FKSpdDef.enumSpd3_1.STR_ED_CD).IsYuko = True AndAlso Me.m_SpdInfo.Fld(FKSpdDef.enumSpd3_1.STR_ED_CD).IsDisp = True Then

                        'コード入力
                        With Me.txtEditorStr_Cd

                            .MaxLength = 14
                            .ContentAlignment = Drawing.ContentAlignment.MiddleLeft
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
                            .Format = FK01.gusrEditerCharSet_MstCd.Format
                            .ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode

                            ' Row editability decides between an input box with a search button
                            ' and a read-only box without one.
                            Select Case blnEditable
                                Case True
                                    Me.txtEditorStr_Cd.SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                                    Me.txtEditorStr_Cd.ReadOnly = False
                                Case False
                                    Me.txtEditorStr_Cd.SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                                    Me.txtEditorStr_Cd.ReadOnly = True
                            End Select

                        End With

                        Me.m_curEditor = Me.txtEditorStr_Cd

                    End If


                Case FKSpdDef.enumSpd3_1.STR_ED_NM   '着地名称

                    If blnEditable Then


                        With Me.txtEditorStr_Nm

                            .MaxLength = 40
                            .ContentAlignment = Drawing.ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = (GrapeCity.Win.Editors.AllowSpace.Narrow Or GrapeCity.Win.Editors.AllowSpace.Wide)
                            .ImeMode = ImeMode.Hiragana


                            'サイドボタン表示は電区が590の時に出す
                            Select Case strHideDenku
                                ' The side button is shown only when the row's hidden entry type
                                ' is 590; every other value hides it.
                                Case "590"
                                    .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways

                                Case Else
                                    .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            End Select

                            .ReadOnly = False

                        End With

                        Me.m_curEditor = Me.txtEditorStr_Nm

                    End If

                Case FKSpdDef.enumSpd3_1.KANRI_NO     '管理番号

                    If blnEditable Then

                        ''管理番号
                        With Me.cboEditor_KanriNo

                            .MaxLength = 20
                            .ContentAlignment = Drawing.ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = (GrapeCity.Win.Editors.AllowSpace.Narrow Or GrapeCity.Win.Editors.AllowSpace.Wide)
                            .ImeMode = ImeMode.Off
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways

                            .ReadOnly = False


                            '対象の管理情報を取得
                            FK04.FK04_SetCombo_KanriNo(strDenku, Me.txtHaitYmd.Text, Me.cboEditor_KanriNo, Nothing, "")

                        End With

                        Me.m_curEditor = Me.cboEditor_KanriNo

                    End If


                Case FKSpdDef.enumSpd3_1.OYA_DATA_NO     '運賃名称

                    ' This field is also gated on the column definition. The box is read-only, but
                    ' its side button stays enabled, so the value can only be chosen through the
                    ' button.
                    If Me.m_SpdInfo.Fld(FKSpdDef.enumSpd3_1.OYA_DATA_NO).IsYuko = True AndAlso Me.m_SpdInfo.Fld(FKSpdDef.enumSpd3_1.OYA_DATA_NO).IsDisp = True Then

                        ''運賃名称
                        With Me.txtEditorStr_Nm

                            .MaxLength = 10
                            .ContentAlignment = Drawing.ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = (GrapeCity.Win.Editors.AllowSpace.Narrow Or GrapeCity.Win.Editors.AllowSpace.Wide)
                            .ImeMode = ImeMode.Disable
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                            ' txtEditorStr_Nm is shared with the name columns, which set ReadOnly
                            ' back to False when they take it.
                            .ReadOnly = True
                            .SideButtons(0).Enabled = True

                        End With

                        Me.m_curEditor = Me.txtEditorStr_Nm

                    End If

                Case FKSpdDef.enumSpd3_1.SURYO     '数量

                    If blnEditable Then

                        ''数量()
                        With Me.txtEditorNum

                            ' txtEditorNum is shared by every numeric column, so each branch sets
                            ' the range, digits and side button again instead of relying on the
                            ' previous column. Here 7 integer digits match ±9,999,999, and the
                            ' decimal places come from FK01.gKetaSUR_SYOSU_DISP.
                            .MinValue = -9999999
                            .MaxValue = 9999999
                            .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")
                            .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown

                            .ReadOnly = False

                        End With

                        Me.m_curEditor = Me.txtEditorNum


                    End If


                Case FKSpdDef.enumSpd3_1.TANI      '単位

                    If blnEditable Then

                        Me.m_curEditor = Me.cboEditor_Tani

                    End If


                Case FKSpdDef.enumSpd3_1.HIN_SYU_CD  '品種

                    If blnEditable Then

                        '荷属区分の情報を取得という考え方がなかったので品種からもってくる
                        '区分（電区区分)             ,'' 1=突返    2=返品
                        '区分（品種種別)(自社につかう)' 1=自社の品種     2=得意先の品種

                        '①取りやめ品種以外の品種を表示する（現在の品種は残す）
                        For Each item As GrapeCity.Win.Editors.ListItem In Me.cboEditor_Hinsyu.Items

                            ' Each list item's Tag holds a kind code, and the looked-up index
                            ' points into m_Hinsyu.
                            Dim Hin_ID As Integer = FK07.FK07_GetHinsyuIdx(m_Hinsyu, CType(item.Tag, String), 0)

                            ' Step one sets Visible on every item. A withdrawn kind is hidden
                            ' unless it is the row's own kind, so an existing row still shows its
                            ' value.
                            If Me.m_Hinsyu(Hin_ID).SIYO_KBN = FKDef.genmHinSyuSiyo.SiyoOn Then
                                '取り下げでない品種はそのまま採用
                                item.Visible = True
                            Else
                                If Me.m_Hinsyu(Hin_ID).HIN_SYU_CD = typHideFld.HIN_SYU_CD Then
                                    item.Visible = True
                                Else
                                    item.Visible = False
                                End If

                            End If

                        Next


                        '②電区に応じて品種の可能性を絞る。
                        Select Case typHideFld.DENKU_CD

                            ' Step two only ever hides items and never shows them again, so it
                            ' must run after step one, which resets every item on each entry.
                            Case "510", "520"

                                '突返

                                If typHideFld.JMEI_SEQ = 0 Then
                                    '運賃名称が発着地マスタに登録されていない場合=100番系だけにする
                                    For Each item As GrapeCity.Win.Editors.ListItem In Me.cboEditor_Hinsyu.Items
                                        '品種特定
                                        Dim Hin_ID As Integer = FK07.FK07_GetHinsyuIdx(m_Hinsyu, CType(item.Tag, String), 0)
                                        ' With no name sequence, only kinds classified below 101
                                        ' are left in the list.
                                        If Me.m_Hinsyu(Hin_ID).HIN_SYU_BNR >= 101 Then
                                            item.Visible = False
                                        End If
                                    Next
                                Else
                                    '運賃名称が発着地マスタに登録されている場合
                                    If typHideFld.HIN_SYU_BNR >= 101 Then
                                        ' The row's own kind decides the group: if it is 101 or
                                        ' above, only kinds 101 and above stay visible.
                                        For Each item As GrapeCity.Win.Editors.ListItem In Me.cboEditor_Hinsyu.Items
                                            '品種特定
                                            Dim Hin_ID As Integer = FK07.FK07_GetHinsyuIdx(m_Hinsyu, CType(item.Tag, String), 0)
                                            If Me.m_Hinsyu(Hin_ID).HIN_SYU_BNR < 101 Then
                                                item.Visible = False
                                            End If

                                        Next
                                    Else
                                        ' If the row's kind is below 101, kinds 101 and above are
                                        ' hidden, and so is Rent_Uri.
                                        For Each item As GrapeCity.Win.Editors.ListItem In Me.cboEditor_Hinsyu.Items
                                            '品種特定
                                            Dim Hin_ID As Integer = FK07.FK07_GetHinsyuIdx(m_Hinsyu, CType(item.Tag, String), 0)
                                            If Me.m_Hinsyu(Hin_ID).HIN_SYU_BNR >= 101 Then
                                                item.Visible = False
                                            Else
                                                If Me.m_Hinsyu(Hin_ID).HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Uri Then
                                                    item.Visible = False
                                                End If
                                            End If

                                        Next
                                    End If

                                End If

                            ' Other entry types use the same filter as the branch above: kinds 101
                            ' and above are hidden, and so is Rent_Uri.
                            Case Else

                                '突返、返品以外はレンタルはいってこないから、取れ
                                For Each item As GrapeCity.Win.Editors.ListItem In Me.cboEditor_Hinsyu.Items

                                    Dim Hin_ID As Integer = FK07.FK07_GetHinsyuIdx(m_Hinsyu, CType(item.Tag, String), 0)
                                    If Me.m_Hinsyu(Hin_ID).HIN_SYU_BNR >= 101 Then
                                        item.Visible = False
                                    Else
                                        If Me.m_Hinsyu(Hin_ID).HIN_SYU_BNR = FKDef.genmHinSyuBnr.Rent_Uri Then
                                            item.Visible = False
                                        End If
                                    End If
                                Next
                        End Select


                        Me.m_curEditor = Me.cboEditor_Hinsyu

                    End If

                Case FKSpdDef.enumSpd3_1.HAITO_KB  '配当区分
                    If blnEditable Then
                        Me.m_curEditor = Me.cboEditor_HaitKbn
                    End If

                Case FKSpdDef.enumSpd3_1.BANKO_YMD, FKSpdDef.enumSpd3_1.SYUKKA_YMD  '日付
                    If blnEditable Then
                        Me.m_curEditor = Me.txtEditorYmd

                    End If

                Case FKSpdDef.enumSpd3_1.SYOSAI_BTN  'ボタン

                    If blnEditable Then

                        Me.m_curEditor = Me.btnEditor

                    End If

                Case FKSpdDef.enumSpd3_1.SYUKA_JIKOKU_NENGAPI

                    If blnEditable Then

                        '時刻0～9999 のみ
                        With Me.txtEditorNum

                            ' Times are four digits with no decimals, for example 1830, and 0 to
                            ' 9999 is the whole range.
                            .MinValue = 0
                            .MaxValue = 9999
                            .SetInputFields(4, 0, "")
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown

                            .ReadOnly = False

                        End With

                        Me.m_curEditor = Me.txtEditorNum


                    End If


                Case FKSpdDef.enumSpd3_1.CHAKA_JIKOKU_NENGAPI

                    If blnEditable Then

                        '時刻0～9999 のみ
                        With Me.txtEditorNum

                            .MinValue = 0
                            .MaxValue = 9999
                            .SetInputFields(4, 0, "")
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown

                            .ReadOnly = False

                        End With

                        Me.m_curEditor = Me.txtEditorNum


                    End If

                Case FKSpdDef.enumSpd3_1.KEIRYOU_BUKKA, FKSpdDef.enumSpd3_1.KEIRYOU_ZAIKO, FKSpdDef.enumSpd3_1.KEIRYOU_KANRI

                    If blnEditable Then

                        '単価()
                        With Me.txtEditorNum

                            ' Nine integer digits match ±999,999,999, with the decimal places
                            ' taken from FK01.gKetaTANKA_SYOSU_DISP.
                            .MinValue = -999999999
                            .MaxValue = 999999999
                            .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown

                            .ReadOnly = False

                        End With

                        Me.m_curEditor = Me.txtEditorNum

                    End If

                Case FKSpdDef.enumSpd3_1.KEIRYOU_KIN_BUKKA, FKSpdDef.enumSpd3_1.KEIRYOU_KIN_ZAIKO, FKSpdDef.enumSpd3_1.KEIRYOU_KIN_KANRI

                    If blnEditable Then

                        '金額()
                        With Me.txtEditorNum

                            ' 99,999,999,999 is beyond the Integer range, so the D suffix makes it
                            ' Decimal. There are eleven integer digits and no decimals.
                            .MinValue = -99999999999D
                            .MaxValue = 99999999999D
                            .SetInputFields(11, 0, "")
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown

                            .ReadOnly = False

                        End With

                        Me.m_curEditor = Me.txtEditorNum

                    End If

                Case FKSpdDef.enumSpd3_1.JISSEKI_BUKKA

                    If blnEditable Then

                        '単価()
                        With Me.txtEditorNum

                            .MinValue = -999999999
                            .MaxValue = 999999999
                            .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                            ' Unlike the KEIRYOU unit prices, the JISSEKI unit prices show the
                            ' side button.
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways

                            .ReadOnly = False

                        End With

                        Me.m_curEditor = Me.txtEditorNum


                    End If

                Case FKSpdDef.enumSpd3_1.JISSEKI_ZAIKO

                    If blnEditable Then

                        '単価()
                        With Me.txtEditorNum

                            .MinValue = -999999999
                            .MaxValue = 999999999
                            .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways

                            .ReadOnly = False

                        End With

                        Me.m_curEditor = Me.txtEditorNum

                    End If

                Case FKSpdDef.enumSpd3_1.JISSEKI_KANRI

                    If blnEditable Then

                        '単価()
                        With Me.txtEditorNum

                            .MinValue = -999999999
                            .MaxValue = 999999999
                            .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
                            .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways

                            .ReadOnly = False

                        End With

                        Me.m_curEditor = Me.txtEditorNum

                    End If

                Case FKSpdDef.enumSpd3_1.JISSEKI_KIN_BUKKA, FKSpdDef.enumSpd3_1.JISSEKI_KIN_ZAIKO, FKSpdDef.enumSpd3_1.JISSEKI_KIN_KANRI

                    If blnEditable Then

                        '金額()
                        With Me.txtEditorNum

                            .MinValue = -99999999999D
                            .MaxValue = 99999999999D
                            .SetInputFields(11, 0, "")
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown

                            .ReadOnly = False

                        End With

                        Me.m_curEditor = Me.txtEditorNum

                    End If

                Case FKSpdDef.enumSpd3_1.SHORI_KBN

                    If blnEditable Then

                        '変換された伝票区分（登録処理で使用）
                        With Me.txtEditorStr_Cd

                            .MaxLength = 14
                            .ContentAlignment = Drawing.ContentAlignment.MiddleLeft
                            .AllowSpace = GrapeCity.Win.Editors.AllowSpace.None
                            .Format = FK01.gusrEditerCharSet_MstCd.Format
                            .ImeMode = FK01.gusrEditerCharSet_MstCd.ImeMode

                            Select Case blnEditable
                                Case True
                                    Me.txtEditorStr_Cd.SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.ShowAlways
                                    Me.txtEditorStr_Cd.ReadOnly = False
                                Case False
                                    Me.txtEditorStr_Cd.SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                                    Me.txtEditorStr_Cd.ReadOnly = True
                            End Select

                        End With

                        Me.m_curEditor = Me.txtEditorStr_Cd

                    End If

                Case FKSpdDef.enumSpd3_1.DENKU_MEI

                    If blnEditable Then


                        With Me.txtEditorStr_Nm

                            .MaxLength = 40
                            .ContentAlignment = Drawing.ContentAlignment.MiddleLeft
                            .Format = ""
                            .AllowSpace = (GrapeCity.Win.Editors.AllowSpace.Narrow Or GrapeCity.Win.Editors.AllowSpace.Wide)
                            .ImeMode = ImeMode.Hiragana
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown
                            .ReadOnly = False

                        End With

                        Me.m_curEditor = Me.txtEditorStr_Nm

                    End If

                Case FKSpdDef.enumSpd3_1.ZEI_KBN_KAK, FKSpdDef.enumSpd3_1.ZEI_KBN_HKAK   '税区分

                    If blnEditable Then

                        Me.m_curEditor = Me.cboEditor_Kazei

                    End If

                Case FKSpdDef.enumSpd3_1.UKETOR_NIN_NENGAPI, FKSpdDef.enumSpd3_1.RYOS_NIN_NENGAPI   '年月日

                    If blnEditable Then

                        Me.m_curEditor = Me.txtEditorYmd

                    End If

                Case FKSpdDef.enumSpd3_1.TAKN_UCHI_KIN_BUKA, FKSpdDef.enumSpd3_1.TAKN_UCHI_KIN_ZEIKOMI, FKSpdDef.enumSpd3_1.SYUNO_KIN_BUKA

                    If blnEditable Then

                        '金額()
                        With Me.txtEditorNum

                            .MinValue = -99999999999D
                            .MaxValue = 99999999999D
                            .SetInputFields(11, 0, "")
                            .SetDisplayFields(0, ",")
                            .SideButtons(0).Visible = GrapeCity.Win.Editors.ButtonVisibility.NotShown

                            .ReadOnly = False

                        End With

                        Me.m_curEditor = Me.txtEditorNum

                    End If

            End Select


            ' ポップアップボタンが押せるコントロールのコンボキーを有効にする。
            If Me.m_curEditor Is Me.txtEditorStr_Cd OrElse Me.m_curEditor Is Me.txtEditorStr_Nm Then
                ' The dropdown is allowed only when the first side button is visible, so the combo
                ' key opens a popup only where a button is offered.
                If CType(Me.m_curEditor, Ctl_GcColorText).SideButtons.Count > 0 Then
                    If CType(Me.m_curEditor, Ctl_GcColorText).SideButtons(0).Visible <> GrapeCity.Win.Editors.ButtonVisibility.NotShown Then
                        CType(Me.m_curEditor, Ctl_GcColorText).DropDown.AllowDrop = True
                    End If
                End If
            End If

            ' m_curEditor stays Nothing when the row is locked or the field has no editor here,
            ' and callers must allow for that.
            If Not Me.m_curEditor Is Nothing Then
                ' The field index is kept in Tag so that handlers working on the shared editor can
                ' tell which column it is serving.
                Me.m_curEditor.Tag = intFldIdx
            End If

        Catch ex As Exception
            '例外が発生した時の処理
            Dim st_f As System.Diagnostics.StackTrace = New System.Diagnostics.StackTrace()
            ' Frame 0 of a new StackTrace is this method, so the message names SetEditor and its
            ' class, not the place the exception was thrown.
            Dim st_f0 As System.Diagnostics.StackFrame = st_f.GetFrame(0)
            strErr = ex.Message & vbCrLf & vbCrLf & st_f0.GetMethod.ReflectedType.ToString & vbCrLf & _
            st_f0.GetMethod.Name
        Finally
            ' Errors never leave this method; they are only shown, with the screen name as the
            ' caption. m_curEditor keeps whatever was set before the failure, or Nothing.
            If strErr <> "" Then Call MessageBox.Show(strErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

#End Region


End Class

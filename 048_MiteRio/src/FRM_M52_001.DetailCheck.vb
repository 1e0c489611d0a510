' Checks the individual product entry screen before it is saved, running each rule in a fixed
' order and stopping at the first failure. A failing check puts text in sMsg, usually switches
' TabControl1 to the tab that holds the bad field and focuses that control, then leaves the Try
' block. The Finally block is the single place where the message is shown, so every failure path,
' exceptions included, ends in one dialog. The checks read the current mode, the originally loaded
' record in m_hinData(0) and global settings in FK01, and reuse the shared search conditions on
' m_clsHin.
Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

    Private Function FncErrCheckKobetu() As Integer

        Dim sMsg As String = ""

        Dim lstHinTest As New List(Of CLS_M52_Hin.gtypHin)
        Dim iRet As Integer

        ' Defaults to failure so that every Exit Try and every exception returns -255; only
        ' reaching the end of the checks sets 0.
        FncErrCheckKobetu = -255

        Try
            If txtCd.ReadOnly = False Then

                '重複チェック
                '(モードが「個別新規登録」の時のみ。
                'そうでない場合、コードは変更できないので重複することはない)
                With m_clsHin.m_Joken
                    ' Setting both Cd1 and Cd2 to the entered code bounds the search to that
                    ' single code, e.g. "A100" to "A100".
                    .Initialize()
                    .Cd1 = txtCd.Text
                    .Cd2 = txtCd.Text
                End With

                iRet = m_clsHin.GetHin(lstHinTest, sMsg)
                ' A negative result is a lookup failure; any message GetHin put in sMsg is shown
                ' by the Finally block.
                If iRet < 0 Then Exit Try

                ' Only a result of 0 is treated as a found record; positive results let validation
                ' continue.
                If iRet = 0 Then
                    '既存のものがあった場合
                    sMsg = "指定されたｺｰﾄﾞは既に登録されています。" & vbCrLf &
                        "同じｺｰﾄﾞで登録する事は出来ません。" & vbCrLf &
                        vbCrLf &
                        "画面に同じｺｰﾄﾞの商品が表示されていない場合は他の端末で登録された可能性があります。" & vbCrLf &
                        "一度、画面を閉じてから再度開いてください。"
                    ActiveControl = txtCd
                    Exit Try
                End If

            End If
            ' Runs in every mode, not only new registration, so an existing code is also compared
            ' case-insensitively against others.
            iRet = m_clsHin.CheckCd_Lower(txtCd.Text, sMsg)
            If iRet < 0 Then
                ' Only -100 gets this specific message and focus; other negative results keep
                ' whatever sMsg CheckCd_Lower returned.
                If iRet = -100 Then
                    '大文字・小文字の違いも含めて既存の商品コードとは重複しないようにする
                    sMsg = "大文字・小文字違いの同じコードが登録済みのため、このコードは登録できません"
                    ActiveControl = txtCd
                End If
                Exit Try
            End If

            ' Trim makes an all-space name count as empty.
            If Trim(txtNm1.Text) = "" Then
                sMsg = "品名を入力して下さい。"
                TabControl1.SelectedIndex = 0
                ActiveControl = txtNm1
                Exit Try
            End If

            If Trim(txtRm.Text) = "" Then
                sMsg = "商品略名を入力して下さい。"
                TabControl1.SelectedIndex = 0
                ActiveControl = txtRm
                Exit Try
            End If

            If txtHinBnrCd1.Text = "" Then
                ' The field label comes from the FK01 setting, so the message matches the
                ' configured category name.
                sMsg = FK01.gstrHIN_BNR1 & "を入力して下さい。"
                TabControl1.SelectedIndex = 0
                ActiveControl = txtHinBnrCd1
                Exit Try
            End If

            ' A single-item flag Tag of "1" is accepted only with valuation method Tag 3; e.g.
            ' flag "1" with method 1 is rejected here.
            If CStr(cboTanpinFl.SelectedItem.Tag) = "1" AndAlso CInt(cboTanaHou.SelectedItem.Tag) <> 3 Then
                ' 単品管理ありの場合、在庫単価のみの指定が可能
                sMsg = "単品管理する商品は在庫単価のみ指定可能です"
                TabControl1.SelectedIndex = 0
                ActiveControl = cboTanaHou
                Exit Try
            End If

            '2015/06/22 Mod Start 在庫管理要否をチェック
            If m_mode <> MyMode.KobetuAdd Then
                ' Compares the stored value of the loaded record with the current choice, so the
                ' rental check runs only when the setting has actually changed.
                If Not m_hinData(0).ZAIKO_YOUHI = CInt(cboZaikoYouhi.SelectedItem.Tag) Then
                    '貸し出し中チェック
                    iRet = FncKasiCheck(txtCd.Text, sMsg)
                    If iRet <> 0 Then
                        'エラー
                        If Not iRet = -255 Then
                            sMsg = "貸出中のデータが存在する商品は在庫管理要否を変更できません"
                        End If
                        'フォーカス・操作
                        TabControl1.SelectedIndex = 0
                        ActiveControl = cboZaikoYouhi
                        Exit Try
                    End If
                End If
            End If
            ' Inventory-management Tag 0 combined with single-item flag "1" is rejected,
            ' regardless of mode.
            If CInt(cboZaikoYouhi.SelectedItem.Tag) = 0 AndAlso CStr(cboTanpinFl.SelectedItem.Tag) = "1" Then
                '2015/08/11 Add Start
                sMsg = "在庫管理しない商品は単品管理できません"
                TabControl1.SelectedIndex = 0
                ActiveControl = cboTanpinFl
                Exit Try
                '2015/08/11 Add End
            End If
            '2015/06/22 Mod End

            '******************** 事業所
            If Not CStr(cboJigyou.SelectedItem.Tag).Trim = "" And _
                    Not FK01.gstrInpJigyou.Trim = CStr(cboJigyou.SelectedItem.Tag).Trim And _
                    Not FK01.gstrInpYaku = FKDef.genmYaku.OtherJigyoOK Then   '2015/11/13 Add

                ' Reached when an office is selected, it differs from the input office in FK01,
                ' and the role is not OtherJigyoOK; e.g. selected "02", input "01", ordinary role
                ' is rejected. The plain And evaluates all three parts.
                sMsg = "他事業所データの変更権限がないので登録できません"
                TabControl1.SelectedIndex = 0
                ActiveControl = cboJigyou
                Exit Try
            End If

            '経理連携ありの時は科目必須チェック
            If chkSyokeihiFl.Checked = True Then
                ' Only the text box for the configured accounting software is checked; any other
                ' software value skips this check.
                Select Case FK01.gunyKAIKEI_SOFT
                    Case FKDef.genmKaikeiSoft.Bugyo_i
                        If txtBugyoKariKmk.Text.Trim = "" Then
                            sMsg = "借方科目を指定してください"
                            TabControl1.SelectedIndex = 0
                            ActiveControl = txtBugyoKariKmk
                            Exit Try
                        End If
                    Case FKDef.genmKaikeiSoft.Daijin
                        If txtDaijinKariKmk.Text.Trim = "" Then
                            sMsg = "借方科目を指定してください"
                            TabControl1.SelectedIndex = 0
                            ActiveControl = txtDaijinKariKmk
                            Exit Try
                        End If
                    Case FKDef.genmKaikeiSoft.Yayoi
                        If txtYayoiKariKmk.Text.Trim = "" Then
                            sMsg = "借方科目を指定してください"
                            TabControl1.SelectedIndex = 0
                            ActiveControl = txtYayoiKariKmk
                            Exit Try
                        End If
                End Select
            End If

            '経理連携ありの時は補助科目必須チェック
            If chkKariHjoFl.Checked = True Then
                ' Same selection as the debit account check, applied to the sub-account fields
                ' when chkKariHjoFl is checked.
                Select Case FK01.gunyKAIKEI_SOFT
                    Case FKDef.genmKaikeiSoft.Bugyo_i
                        If txtBugyoKariHjo.Text.Trim = "" Then
                            sMsg = "補助科目を指定してください"
                            TabControl1.SelectedIndex = 0
                            ActiveControl = txtBugyoKariHjo
                            Exit Try
                        End If
                    Case FKDef.genmKaikeiSoft.Daijin
                        If txtDaijinKariHjo.Text.Trim = "" Then
                            sMsg = "補助科目を指定してください"
                            TabControl1.SelectedIndex = 0
                            ActiveControl = txtDaijinKariHjo
                            Exit Try
                        End If
                    Case FKDef.genmKaikeiSoft.Yayoi
                        If txtYayoiKariHjo.Text.Trim = "" Then
                            sMsg = "補助科目を指定してください"
                            TabControl1.SelectedIndex = 0
                            ActiveControl = txtYayoiKariHjo
                            Exit Try
                        End If
                End Select
            End If

            '付属品に自商品コードが指定されている場合、
            '以降の処理で商品マスタ登録トランザクションでデッドロックになるため事前にチェック
            For iCnt As Integer = 0 To m_lstHinCdAccessory.Length - 1
                ' Codes are compared after trimming both sides, so " A100" matches "A100"; tab 2
                ' holds the accessory fields.
                If m_lstHinCdAccessory(iCnt).Text.Trim = txtCd.Text.Trim Then
                    sMsg = "付属品の商品コードには自商品コードを指定できません"
                    TabControl1.SelectedIndex = 2
                    ActiveControl = m_lstHinCdAccessory(iCnt)
                    Exit Try
                End If
            Next

            For iCnt As Integer = 0 To m_lstHinCdAccessory.Length - 1
                If m_lstHinCdAccessory(iCnt).Text.Trim = txtCd.Text.Trim Then
                    sMsg = "付属品の商品コードには自商品コードを指定できません"
                    TabControl1.SelectedIndex = 2
                    ActiveControl = m_lstHinCdAccessory(iCnt)
                    Exit Try
                End If
            Next

            ' Reached only when no check above left the Try block.
            FncErrCheckKobetu = 0

        Catch ex As Exception
            ' Frame 0 of a new StackTrace is this method, so the message names its class and
            ' method after the exception text.
            Dim method As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            sMsg = ex.Message & vbCrLf & vbCrLf & method.GetMethod().ReflectedType.ToString & vbCrLf & method.GetMethod().Name
        Finally
            If sMsg <> "" Then
                ' The form is re-enabled before the dialog only on a failure or exception; on
                ' success sMsg is empty and the enabled state is left to the caller.
                Me.Enabled = True
                MessageBox.Show(sMsg, "商品登録",
                               MessageBoxButtons.OK, MessageBoxIcon.Exclamation) '2015/06/22 Add
            End If
        End Try

    End Function


End Class

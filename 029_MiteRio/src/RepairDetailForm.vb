' Dialog for the repair detail report's conditions: it gathers the output settings and the report
' printer, then closes with OK once they pass checking. The constructor fills the combos, number
' fields and printer list, takes the condition name passed in and calls GetSyosaiJoken. If
' anything is left in strErrMsg, it shows the message and sets DialogResult to Abort. Enter moves
' focus from the last field of one tab to the first field of the next, Escape cancels and F5
' confirms. On OK, the chosen printer is written to the INI file so the next run can select it
' again.
Partial Public Class RepairDetailForm
    Inherits System.Windows.Forms.Form          '//@CD67


    Public Sub New(ByVal PI_JokenNm As String)

        InitializeComponent()

        Dim strErrMsg As String = ""
        Dim strZenkaiPrinterName As String = ""

        Try
            ' The names given here are the controls that the Enter branches of the KeyDown handler
            ' below move focus away from.
            ControlDefs.SetShortcuts(Me, GcShortcut1, New String() {"cboJoken", "chkSouGokeiOn", "spdOutputItem", "txtChgYmdTo", "txtHinBnrCd3", "txtDesignSheetNm", "cboPrinter"}, True)

            InitChildCtrlAllowDrop(Me.pnlTab1)

            ' Always shows the sheet tab strip, even when the sheet has only one sheet.
            Me.spdOutputItem.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always

            SpdComm.SetFocusIndicator(spdOutputItem)

            PrinterHelper.FK04_SetCombo_Jigyou(True, strErrMsg, Me.cboJigyou, Me.cboTokJigyou)

            lblHinNm2Title.Text = AppGlobals.gstrKIKAKU_TITLE
            txtKikaku.MaxLength = 20

            '機能区分1名称
            lblHinKbnNm1.Text = AppGlobals.gstrHIN_KBN1
            '機能区分2名称
            lblHinKbnNm2.Text = AppGlobals.gstrHIN_KBN2
            '機能区分3名称
            lblHinKbnNm3.Text = AppGlobals.gstrHIN_KBN3
            '機能区分4名称
            lblHinKbnNm4.Text = AppGlobals.gstrHIN_KBN4
            '機能区分5名称
            lblHinKbnNm5.Text = AppGlobals.gstrHIN_KBN5
            '品名分類3
            Label42.Text = AppGlobals.gstrHIN_BNR1

            RepairReportModule.SetSortCombo(Me.cboKey1, Me.cboKey2, Me.cboKey3)

            ' 委託金額(F)
            With Me.txtKinFr
                ' The range of plus or minus 99,999,999,999 matches the 11 integer digits and 0
                ' decimals set for input. AllowDeleteToNull lets the user clear the field instead
                ' of leaving a zero.
                .orgMaxValue = 99999999999D
                .orgMinValue = -99999999999D
                .SetDisplayFields(0, ",")
                .AllowDeleteToNull = True
                .SetInputFields(11, 0, "")
            End With

            ' 委託金額(T)
            With Me.txtKinTo
                .orgMaxValue = 99999999999D
                .orgMinValue = -99999999999D
                .SetDisplayFields(0, ",")
                .AllowDeleteToNull = True
                .SetInputFields(11, 0, "")
            End With

            ' 第3者物損(事業所)
            PrinterHelper.FK04_SetCombo_Jigyou(True, "", Me.cboTokJigyou)

            ' プリンター
            Dim strFileNM_AliasNo9 As String = ""
            Dim strMatchPrinter As String = ""
            ' The section name is the form name with "002" replaced by "001". A form named
            ' FRM_LZ03_002 would read section FRM_LZ03_001, and btnOk_Click writes the same key. A
            ' stored name is used only when the call returns 0 and the value is not empty.
            If IniFile.Com05_IniGet(AppGlobals.gstrMyPgIniFullPath _
                                  , Replace(Me.Name, "002", "001") _
                                  , "ZenkaiPrinterName" _
                                  , strZenkaiPrinterName) = 0 Then
                If strZenkaiPrinterName <> "" Then
                    strMatchPrinter = Trim(strZenkaiPrinterName)
                End If
            End If

            ' A non-empty result from this check chooses the combo entry below. Otherwise
            ' strFileNM_AliasNo9 is used, and if that matches nothing the first printer is
            ' selected.
            Dim strPrinterErr As String = PrinterCheck.Com02_CheckWanPrinter(strMatchPrinter, "", False)

            Dim strPrinterNames() As String = PrinterHelper.FK04_GetPrinter(strFileNM_AliasNo9)

            '②帳票プリンター
            For i As Integer = 0 To strPrinterNames.Length - 1
                Me.cboPrinter.AddList(strPrinterNames(i), strPrinterNames(i))
            Next

            If strPrinterErr <> "" Then
                PrinterHelper.FK04_GetComboSelectIndex(Me.cboPrinter, strPrinterErr, True, 0, 1)
            Else
                PrinterHelper.FK04_GetComboSelectIndex(Me.cboPrinter, strFileNM_AliasNo9, True, 0, 1)
                If Me.cboPrinter.SelectedIndex = -1 And Me.cboPrinter.Items.Count > 0 Then
                    Me.cboPrinter.SelectedIndex = 0
                End If
            End If

            SetHyojiCtrl()

            ' ----------- 条件項目設定
            '前画面検索条件をセット
            Me.cboJoken.Items.Clear()
            ' The combo holds just the one condition name received from the calling screen, so
            ' index 0 is always that name.
            Me.cboJoken.AddList(PI_JokenNm, "")

            Me.cboJoken.SelectedIndex = 0

            ' For the default condition, Save-overwrite and Delete are disabled and only
            ' Save-as-name stays available. Any other name enables all three.
            If FK12_Joken.CheckIsDefaultJoken(Me.cboJoken.SelectedItem.Text, MDL_LZ03_Main.m_defaultJoken) Then
                Me.btnHozonUwagaki.Enabled = False    '//@CD67
                Me.btnHozonNamae.Enabled = True       '//@CD67
                Me.btnHozonSakujo.Enabled = False     '//@CD67
            Else
                Me.btnHozonUwagaki.Enabled = True     '//@CD67
                Me.btnHozonNamae.Enabled = True       '//@CD67
                Me.btnHozonSakujo.Enabled = True      '//@CD67
            End If

            ' Runs last, after the combos, number fields and printer list are ready.
            GetSyosaiJoken(strErrMsg)

            Me.ActiveControl = Me.cboJoken

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            ' Frame 0 of a new StackTrace is the method that is running. Here the message would
            ' end with this form's type name and ".ctor".
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells the caller that the dialog could not be set up.
                DialogResult = Windows.Forms.DialogResult.Abort
            End If

        End Try

    End Sub

    ''' <summary>
    ''' フォームキーダウンイベント
    ''' </summary>
    Private Sub FRM_LZ03_002_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' While a custom dropdown is open, or while the form is disabled, keys are left alone so
        ' the open list can use them.
        If ControlDefs.GetCustomControlIsDroppedDown(Me.ActiveControl) = True OrElse Me.Enabled = False Then
            Return
        End If

        Select Case e.KeyCode
            Case Keys.Escape
                e.Handled = True
                ' Both Escape and F5 call the click handlers directly with Nothing arguments, so
                ' those handlers must not read sender or e.
                btnCancel_Click(Nothing, Nothing)
                Return
            Case Keys.Enter
                Select Case True
                    Case Me.ActiveControl Is Me.cboJoken
                        e.Handled = True
                        '抽出(Tab1)に移動
                        Me.tab1.SelectTab(0)
                        ' ソートキーへ
                        Me.ActiveControl = Me.cboKey1

                    Case Me.ActiveControl Is Me.chkSouGokeiOn
                        ' When SyukeiGokei is on, the output-item tab (index 1) is skipped and
                        ' focus jumps to the data number on tab 2.
                        If MDL_LZ03_Main.m_Joken.SyukeiGokei Then
                            e.Handled = True
                            Me.tab1.SelectTab(2)
                            ' データNo.へ
                            Me.ActiveControl = Me.txtDataNoFr
                        Else
                            e.Handled = True
                            Me.tab1.SelectTab(1)
                            ' 出力項目へ
                            Me.ActiveControl = Me.spdOutputItem
                        End If
                    Case Me.ActiveControl Is Me.spdOutputItem
                        e.Handled = True
                        Me.tab1.SelectTab(2)
                        ' データNo.へ
                        Me.ActiveControl = Me.txtDataNoFr

                    Case Me.ActiveControl Is Me.txtChgYmdTo
                        e.Handled = True
                        Me.tab1.SelectTab(3)
                        ' 品名・品番分類１へ
                        Me.ActiveControl = Me.txtHinKbn1

                    Case Me.ActiveControl Is Me.txtHinBnrCd3
                        e.Handled = True
                        Me.tab1.SelectTab(4)
                        ' 改ページへ
                        Me.ActiveControl = Me.chkKaiPage

                    Case Me.ActiveControl Is Me.txtDesignSheetNm
                        e.Handled = True
                        ' プリンターへ
                        Me.ActiveControl = Me.cboPrinter

                    ' The printer combo is the last field, so Enter there moves to the OK button
                    ' instead of pressing it.
                    Case Me.ActiveControl Is Me.cboPrinter
                        e.Handled = True
                        Me.ActiveControl = Me.btnOk
                End Select
            Case Keys.F5
                e.Handled = True
                btnOk_Click(Nothing, Nothing)
                Return
        End Select

    End Sub

    Private Sub SetHyojiCtrl()

    End Sub


    ''' <summary>
    ''' OKボタン押下
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        Dim strErrMsg As String = ""

        Try

            '入力チェック
            If ErrCheck(strErrMsg) < 0 Then
                Exit Sub
            End If

            ' ErrCheck and SetSyosaiJoken both report failure with a negative return. The printer
            ' is saved and OK returned only when both pass, so rejected input leaves the form open
            ' and the INI file unchanged.
            If SetSyosaiJoken(strErrMsg) < 0 Then
                Exit Sub
            End If

            ' This writes the same section and key that the constructor reads, so the next opening
            ' selects this printer first.
            IniFile.Com05_IniSet(AppGlobals.gstrMyPgIniFullPath, Replace(Me.Name, "002", "001"), "ZenkaiPrinterName", Me.cboPrinter.SelectedItem.Text)

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame
            sf = st.GetFrame(0)
            ' Any exception, including one thrown while reading the selected printer, is turned
            ' into the message shown below. In that case the dialog stays open.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "修理明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    ''' <summary>キャンセルボタン押下</summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' No DialogResult is set here. Closing a modal form this way gives the caller Cancel.
        Me.Close()
    End Sub

End Class

' Key handling for the detail editor controls laid over the spread grid spd1_Main. Each handler
' reads the editor's Tag as a fldId value to find which field is being edited. It finds the first
' grid row of the current record block, and reads that block's hidden index cell to reach the
' row's entry in m_SpdHideFldLst. Lookups go through FK02 search screens whose conditions and
' results pass through FK02's shared fields (gusrFK02_SearchCondHin, gusrFK02_Hin and the like).
' Every accepted value is written into the editor, flagged Modified, pushed to the grid with
' CellUpdateFromEditor(Nothing) and unflagged again. Any key a branch leaves with e.Handled False
' is forwarded to FncItiranKeyDown for list-level function-key handling.
Option Strict Off
Option Explicit On

Imports FarPoint.Win

Partial Public Class FRM_D11_001
    Inherits MiteRio.FRM_COM01_001

    '-----------------------------------------------------------------------------------------------
    '定数宣言
    '-----------------------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------------------
    '内部変数宣言
    '-----------------------------------------------------------------------------------------------

#Region "エディタキー動作制御"
    ''' <summary>
    ''' Shared KeyDown handler for the combo boxes, the editor button and the date editor. None of
    ''' these need field-specific lookups, so they only forward keys to the list-level handler.
    ''' </summary>
    Private Sub txtEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles cboEditor_Kazei.KeyDown, cboEditor_Syukka.KeyDown, cboEditor_Tani.KeyDown, cboEditor_HenkKbn.KeyDown, cboEditor_HaitKbn.KeyDown _
            , cboEditor_Hinsyu.KeyDown, cboEditor_KanriNo.KeyDown, cboEditor_Denku.KeyDown, btnEditor.KeyDown, txtEditorYmd.KeyDown

        'ドロップダウンリスト表示中は以下の処理を行わない
        If CtlDef.GetCustomControlIsDroppedDown(sender) Then
            ' While a dropdown list is open, no key pressed here reaches FncItiranKeyDown.
            Exit Sub
        End If

        'キーイベントをキャンセルされてなければ、一覧のファンクションキー処理
        If Not e.Handled Then
            ' A key already marked handled by an earlier handler is not processed a second time at
            ' list level.
            FncItiranKeyDown(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking the code editor only acts when its Tag is HIN_CD. With permission it starts
    ''' the product registration program with the trimmed code and does not wait for it to finish.
    ''' Any other tag, or a missing permission, does nothing.
    ''' </summary>
    Private Sub txtEditorStr_Cd_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEditorStr_Cd.DoubleClick
        Dim nKeyType As Integer = CType(txtEditorStr_Cd.Tag, Integer)

        Select Case nKeyType
            Case fldId.HIN_CD '商品コード
                '商品詳細の権限により、ボタン操作か制御する。
                If FK01.FK01_Kengen_CanUse(m_nKyokaKbn_HinMst) Then
                    'EXE起動
                    KickMstExe_NoWait("商品登録", C_HINMST_PGID, C_HINMST_EXENAME, txtEditorStr_Cd.Text.Trim)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' エディタキー押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txtEditorStr_Cd_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                            Handles txtEditorStr_Cd.KeyDown
        ' Collects an exception message in Catch so that Finally can show it once after cleanup.
        Dim sExecMsg As String = ""
        ' Captured before any branch changes the text. It is later passed as
        ' FK02.gusrFK02_HinCdTop, so a search screen starts from the code as it was when the key
        ' was pressed.
        Dim sHinCdTop As String = txtEditorStr_Cd.Text
        Try
            Dim iRetCd As Integer       '関数戻り値
            ' A record spans DanSuu grid rows, so subtracting the remainder gives the block's
            ' first row. Example: DanSuu 2 and m_curRow 5 give 5 - 1 = 4, so rows 4 and 5 form the
            ' record.
            Dim iHidRow As Integer = m_curRow - (m_curRow Mod m_SpdInfo.DanSuu) '選択中セルの段先頭の行数
            ' The hidden index cell sits at the field's Dan offset inside the block and its Retu
            ' column. Its value indexes m_SpdHideFldLst.
            Dim nRowNo As Integer = SpdComm.GetCellValue_Integer(spd1_Main, iHidRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)

            Select Case e.KeyCode
                ' F3 on a product code is only marked handled when the product master may be used.
                ' Otherwise the key falls through to FncItiranKeyDown.
                Case Keys.F3
                    Dim nKeyType As Integer = CType(txtEditorStr_Cd.Tag, Integer)
                    Select Case nKeyType
                        Case fldId.HIN_CD '商品コード
                            '商品詳細の権限により、ボタン操作か制御する。
                            If FK01.FK01_Kengen_CanUse(m_nKyokaKbn_HinMst) Then
                                'キーイベント却下
                                e.Handled = True
                                'EXE起動 起動後スプレッド参照
                                KickMstExe_NoWait("商品登録", C_HINMST_PGID, C_HINMST_EXENAME, txtEditorStr_Cd.Text.Trim)
                            End If
                    End Select

                ' Space opens the single-product search and F4 the multi-select search. Both build
                ' the same search condition first.
                Case Keys.Space, Keys.F4

                    '★検索汎用を呼ばないタイプの検索キー処理
                    With txtEditorStr_Cd
                        Dim nKeyType As Integer = CType(txtEditorStr_Cd.Tag, Integer)
                        Select Case nKeyType
                            Case fldId.HIN_CD '商品コード
                                ' Read-only editors leave the key unhandled, so it is forwarded to
                                ' the list-level handler instead.
                                If Not .ReadOnly Then
                                    'キーイベント却下
                                    e.Handled = True

                                    '検索条件取得
                                    With FK02.gusrFK02_SearchCondHin
                                        ' The shared condition is reset on every search. It is
                                        ' then narrowed by the staff member's office code or by
                                        ' the header customer code, depending on
                                        ' FK01.gunyKNSK_INIT_URI_HIN. Any other setting adds
                                        ' neither.
                                        .Initialize()
                                        If FK01.gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.TanJigyou Then
                                            .JigyouCd = m_Tanto.JIGYOU_CD
                                        ElseIf FK01.gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.Toksk Then
                                            .TokskCd = txtTokskCd.Text
                                        End If
                                        .SyokeihiCheckOn = 1    '消費税区分 (1:インボイス対象)
                                        .SyokeihiLockOn = 3     '消費税区分 (3:インボイス対象10%)
                                        .Hyoji_SiteiSirsk = True
                                    End With

                                    '次の検索用にコード値を保持(新規検索用に現在のコード値から変更する)
                                    If e.KeyCode = Keys.Space Then
                                        '商品検索画面用
                                        FK02.gusrFK02_HinCdTop = sHinCdTop

                                        ' Here True is passed as the second argument together with
                                        ' the prepared condition. The Enter branch's first lookup
                                        ' passes False and an empty condition instead.
                                        iRetCd = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text _
                                                                      , True _
                                                                      , FK02.gusrFK02_SearchCondHin _
                                                                      , FK02.FK02Siyokbn.SiyoOn)

                                        ' A return code of 0 means a product was chosen. Any other
                                        ' value leaves the editor and the held record unchanged.
                                        If iRetCd = 0 Then
                                            '取得した商品を保持
                                            m_MeisaiInput_Hin = FK02.gusrFK02_Hin

                                            ' Modified is set only around CellUpdateFromEditor and
                                            ' cleared after it. Because the Enter branch looks up
                                            ' a code only while Modified is True, a code already
                                            ' applied here is not searched again on Enter.
                                            txtEditorStr_Cd.Text = FK02.gusrFK02_Hin.HIN_CD
                                            .Modified = True
                                            CellUpdateFromEditor(Nothing)
                                            txtEditorStr_Cd.Modified = False
                                        End If
                                    ElseIf e.KeyCode = Keys.F4 Then

                                        'マスタ検索画面用
                                        FK02.gusrFK02_HinCdTop = sHinCdTop

                                        ' Multi-select search; the chosen records come back in
                                        ' FK02.gusrFK02Multi_Hin.
                                        iRetCd = FK02.FK02_SearchMulti_Hin(FK02.gusrFK02_SearchCondHin _
                                                                           , FK02.FK02Siyokbn.SiyoOn)

                                        If iRetCd = 0 Then
                                            ' Layout is suspended while several records may be
                                            ' written and rows added. The Finally block also calls
                                            ' ResumeLayout, so an exception inside the loop does
                                            ' not leave the grid suspended.
                                            spd1.SuspendLayout()
                                            '取得したマスタを反映
                                            For i As Integer = FK02.gusrFK02Multi_Hin.Count - 1 To 0 Step -1
                                                '取得した商品マスタレコードを保持
                                                m_MeisaiInput_Hin = FK02.gusrFK02Multi_Hin(i)

                                                'スプレッドに商品マスタレコードを反映
                                                txtEditorStr_Cd.Text = m_MeisaiInput_Hin.HIN_CD
                                                .Modified = True
                                                CellUpdateFromEditor(Nothing)

                                                ' Working backwards, each selection except index 0
                                                ' is written and then followed by
                                                ' SpdAddNewRow(iHidRow). Example: with 3 selections,
                                                ' items 2 and 1 are each followed by a new row and
                                                ' item 0 is written last, so 2 rows are added.
                                                ' Exiting at index 0 keeps an empty row from being
                                                ' added after the final write.
                                                If i = 0 Then
                                                    Exit For
                                                Else
                                                    SpdAddNewRow(iHidRow)
                                                End If
                                            Next
                                            spd1.ResumeLayout()

                                            ' Row numbers are renumbered once, after all inserts,
                                            ' rather than once per added row.
                                            SpdReNumber()
                                            txtEditorStr_Cd.Modified = False
                                        End If
                                    End If

                                End If

                            ' Supplier search. It starts from the current editor text and uses
                            ' m_sKnskInitJigyouCd as its initial office code.
                            Case fldId.SIRSK_RM '仕入先
                                If Not .ReadOnly Then
                                    'キーイベント却下
                                    e.Handled = True

                                    iRetCd = FK02.FK02_Search_Sirsk(txtEditorStr_Cd.Text _
                                                                     , True _
                                                                     , FK02.FK02Siyokbn.SiyoOn _
                                                                     , m_sKnskInitJigyouCd)

                                    ' On success the supplier record is held in
                                    ' m_MeisaiInput_Sirsk and its code goes through the same
                                    ' Modified / CellUpdateFromEditor sequence.
                                    If iRetCd = 0 Then
                                        '取得したマスタを保持
                                        m_MeisaiInput_Sirsk = FK02.gusrFK02_Sirsk
                                        'スプレッドにマスタを反映
                                        txtEditorStr_Cd.Text = m_MeisaiInput_Sirsk.SIRSK_CD
                                        .Modified = True
                                        CellUpdateFromEditor(Nothing)
                                        txtEditorStr_Cd.Modified = False
                                    End If
                                End If
                        End Select
                    End With

                Case Keys.Enter
                    With txtEditorStr_Cd
                        Dim nKeyType As Integer = CType(txtEditorStr_Cd.Tag, Integer)
                        Dim sCondiCd As String
                        Dim blnCodeCheck As Boolean

                        'キー項目は素早くエンターでマスタ検索されると他のマスタと不都合が発生するため
                        'エディタ内にキー項目のみマスタ検索を優先するコードを設けている。
                        '検索汎用は、検索キー押してエンターのみ検索する仕様なので
                        '検索キー押しての検索と同じ処理をするなら、検索汎用使わなくてはだめ。
                        Select Case nKeyType
                            ' Enter runs two stages. First, an edited, non-empty code is checked
                            ' directly. Then, if the text is empty (never typed or just cleared),
                            ' the search screen opens.
                            Case fldId.HIN_CD '商品コード
                                If Not .ReadOnly Then
                                    If .Modified AndAlso txtEditorStr_Cd.Text <> "" Then
                                        '変数セット
                                        sCondiCd = txtEditorStr_Cd.Text
                                        blnCodeCheck = False
                                        ' An empty condition structure, so the direct check
                                        ' applies none of the office or customer narrowing used by
                                        ' the search screen.
                                        Dim udtSearchCondHin As FK02.gtypFK02_SearchCondHin = Nothing

                                        '検索
                                        iRetCd = FK02.FK02_Search_Hin(sCondiCd, _
                                                                        blnCodeCheck, _
                                                                        udtSearchCondHin, _
                                                                        FK02.FK02Siyokbn.SiyoOn)

                                        If iRetCd = 0 Then
                                            '取得した商品を保持
                                            m_MeisaiInput_Hin = FK02.gusrFK02_Hin

                                            'スプレッドに商品を反映
                                            txtEditorStr_Cd.Text = FK02.gusrFK02_Hin.HIN_CD
                                            .Modified = True
                                            CellUpdateFromEditor(Nothing)
                                            txtEditorStr_Cd.Modified = False
                                        Else
                                            ' An unknown code clears the text and resets the held
                                            ' product. This makes the empty check below true, so
                                            ' an unmatched code leads straight into the search
                                            ' screen.
                                            txtEditorStr_Cd.Text = ""
                                            '参照保持中の商品マスタレコードを初期化
                                            m_MeisaiInput_Hin.Initialize()
                                        End If
                                    End If

                                    '上のエンターの判定でコードがセットされた後、再度コードが空の判定
                                    If txtEditorStr_Cd.Text = "" Then
                                        'キーイベント却下
                                        e.Handled = True

                                        '検索条件取得
                                        With FK02.gusrFK02_SearchCondHin
                                            ' Same condition setup as the Space/F4 branch, so both
                                            ' routes into the product search filter alike.
                                            .Initialize()
                                            If FK01.gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.TanJigyou Then
                                                .JigyouCd = m_Tanto.JIGYOU_CD
                                            ElseIf FK01.gunyKNSK_INIT_URI_HIN = FKDef.genmKnskInitUriHin.Toksk Then
                                                .TokskCd = txtTokskCd.Text
                                            End If
                                            .SyokeihiCheckOn = 1    '消費税区分 (1:インボイス対象)
                                            .SyokeihiLockOn = 3     '消費税区分 (3:インボイス対象10%)
                                            .Hyoji_SiteiSirsk = True

                                        End With

                                        ' sHinCdTop still holds the text from before it was
                                        ' cleared above. Example: typing an unknown code and
                                        ' pressing Enter opens the search screen starting from
                                        ' that typed code.
                                        FK02.gusrFK02_HinCdTop = sHinCdTop

                                        '商品検索
                                        iRetCd = FK02.FK02_Search_Hin(txtEditorStr_Cd.Text _
                                                                      , True _
                                                                      , FK02.gusrFK02_SearchCondHin _
                                                                      , FK02.FK02Siyokbn.SiyoOn)

                                        ' Only a chosen product is applied. If the screen is
                                        ' cancelled the editor stays empty, and e.Handled stays
                                        ' True so Enter is not forwarded.
                                        If iRetCd = 0 Then
                                            '取得した商品を保持
                                            m_MeisaiInput_Hin = FK02.gusrFK02_Hin

                                            'スプレッドに商品を反映
                                            txtEditorStr_Cd.Text = FK02.gusrFK02_Hin.HIN_CD
                                            .Modified = True
                                            CellUpdateFromEditor(Nothing)
                                            txtEditorStr_Cd.Modified = False
                                        End If
                                    End If
                                End If
                        End Select
                    End With

                ' Ctrl+F copies from the previous record. It acts only when Ctrl is the sole
                ' modifier, so Ctrl+Shift+F and Ctrl+Alt+F pass through.
                Case Keys.F        '[CTRL]+[F]:前行複製
                    'コントロール(Ctrlが押されているか)
                    'オルト(Altが押されているか)
                    'シフト(Shiftが押されているか)
                    If e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        With txtEditorStr_Cd
                            ' Blocks with a first row below DanSuu belong to the first record,
                            ' which has no predecessor. Example: with DanSuu 2, rows 0 and 1 fall
                            ' here.
                            If iHidRow < m_SpdInfo.DanSuu Then
                                '1行目なら何もしない

                            Else
                                '1行目以外
                                Dim nKeyType As Integer = CType(txtEditorStr_Cd.Tag, Integer)

                                Select Case nKeyType
                                    ' Only the supplier field copies here. Any other tag leaves
                                    ' the key unhandled and forwards it.
                                    Case fldId.SIRSK_RM '(エディタタグ)仕入先コード
                                        'キーイベント却下
                                        e.Handled = True

                                        m_MeisaiInput_Sirsk.Initialize()
                                        ' The supplier code comes from the previous record's
                                        ' m_SpdHideFldLst entry, located through that block's own
                                        ' hidden index cell. The supplier name is read from the
                                        ' previous block's visible SIRSK_RM cell.
                                        m_MeisaiInput_Sirsk.SIRSK_CD = m_SpdHideFldLst(SpdComm.GetCellValue_Integer(spd1_Main, iHidRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)).SIRSK_CD
                                        m_MeisaiInput_Sirsk.SIRSK_RM = SpdComm.GetCellValue_String(spd1_Main, iHidRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.SIRSK_RM).Dan, m_SpdInfo.Fld(fldId.SIRSK_RM).Retu)

                                        txtEditorStr_Cd.Text = m_MeisaiInput_Sirsk.SIRSK_CD
                                        .Modified = True
                                        CellUpdateFromEditor(Nothing)
                                        txtEditorStr_Cd.Modified = False

                                End Select
                            End If
                        End With
                    End If
            End Select

            '親フォームのキー処理でキャンセルされていなければ
            If Not e.Handled Then
                'キー押下時の処理 (一覧部)
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            ' Frame 0 of a new stack trace is this method, so the message names the class and the
            ' handler where the exception was caught.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sExecMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name

        Finally
            Try
                ' Runs after every key, not only after the F4 multi-select. Its own Try keeps a
                ' failure here from replacing the message collected in Catch.
                spd1.ResumeLayout()
            Catch ex As Exception
            End Try
            If sExecMsg <> "" Then
                MessageBox.Show(sExecMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A full-width space typed into the code editor is treated like the Space key. Handled stops
    ''' the character from being inserted, and a Space KeyDown with no modifiers is replayed through
    ''' the code-editor handler.
    ''' </summary>
    Private Sub txtEditorStr_Cd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtEditorStr_Cd.KeyPress
        If e.KeyChar = "　" Then
            e.Handled = True
            Dim key As New KeyEventArgs(Keys.Space)
            txtEditorStr_Cd_KeyDown(sender, key)
        End If
    End Sub

    ''' <summary>
    ''' エディタキー押下処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub txtEditorStr_Nm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                    Handles txtEditorStr_Nm.KeyDown
        ' Handler for the name-type editor, whose Tag selects between name, warehouse and remarks
        ' fields.
        Dim sExecMsg As String = ""
        Dim nRet As Integer
        Dim nHidRow As Integer              '選択中セルの段先頭の行数
        Dim nCurRow As Integer
        Dim nRowNo As Integer
        Dim bEnableFlg As Boolean = False   '編集モード判定
        Dim sHinCd As String = ""
        Dim sSoukoCd As String = ""
        Dim sTekiyouCd As String = ""
        Dim sBikou As String = ""

        Try
            nCurRow = m_curRow
            nHidRow = nCurRow - (nCurRow Mod m_SpdInfo.DanSuu) '選択中セルの段先頭の行数
            nRowNo = SpdComm.GetCellValue_Integer(spd1_Main, nHidRow + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
            ' Checks whether the grid cell behind this editor is editable in the current record.
            ' The warehouse search and clear branches only write values when it is.
            bEnableFlg = SpdComm.GetCellState_Editable(spd1_Main, nHidRow + m_SpdInfo.Fld(txtEditorStr_Nm.Tag).Dan, m_SpdInfo.Fld(txtEditorStr_Nm.Tag).Retu)

            Select Case e.KeyCode
                ' F3 is marked handled for the warehouse field even when no list opens, so it is
                ' never forwarded from that field.
                Case Keys.F3

                    With txtEditorStr_Nm

                        'F3とボタンクリックのタイプの検索キー処理

                        Dim nKeyType As Integer = CType(txtEditorStr_Nm.Tag, Integer)

                        Select Case nKeyType
                            Case fldId.SOUKO_RM '倉庫
                                'キーイベント却下
                                e.Handled = True

                                ' The product code is read from the visible HIN_CD cell of the
                                ' same record block.
                                sHinCd = SpdComm.GetCellValue_String(spd1_Main, nHidRow + m_SpdInfo.Fld(fldId.HIN_CD).Dan, m_SpdInfo.Fld(fldId.HIN_CD).Retu)
                                ' Lists open only for items whose Hin_ZAIKO_YOUHI equals
                                ' Hin_Youhi. Items with Hin_TANPIN_FL set get the KickKizaiLst
                                ' list and all others the product schedule list, both for the
                                ' header date.
                                If m_SpdHideFldLst(nRowNo).Hin_ZAIKO_YOUHI = FKDef.genmZaikoHin.Hin_Youhi Then
                                    'アクティブシートのデータを保持
                                    sSoukoCd = m_SpdHideFldLst(nRowNo).SOUKO_CD
                                    If m_SpdHideFldLst(nRowNo).Hin_TANPIN_FL Then
                                        KickKizaiLst(sHinCd, txtDenYmd.Text)
                                    Else
                                        KickHinYoteiLst(sHinCd, sSoukoCd, txtDenYmd.Text)
                                    End If
                                End If
                        End Select
                    End With

                Case Keys.Space, Keys.F4

                    '検索汎用を呼ばないタイプの検索キー処理
                    Dim nKeyType As Integer = CType(txtEditorStr_Nm.Tag, Integer)
                    Select Case nKeyType
                        ' For the name field only F4 reacts, and only when the row's DENKU_CD is
                        ' "590". Space, or any other DENKU_CD, leaves the key unhandled and
                        ' forwards it.
                        Case fldId.HIN_NM1  '名称
                            'テーブル入力（汎用）
                            Dim sCondiDenkuCd As String = ""
                            With m_SpdInfo
                                sCondiDenkuCd = m_SpdHideFldLst(nRowNo).DENKU_CD
                            End With

                            If e.KeyCode = Keys.F4 AndAlso sCondiDenkuCd = "590" Then
                                e.Handled = True

                                ' Starts the Tekiyou search from an empty code. On success the
                                ' chosen TEKI_NM becomes the name text.
                                nRet = FK02.FK02_Search_Tekiyou("", True)

                                If nRet = 0 Then
                                    '検索した摘要マスタ名称を表示
                                    txtEditorStr_Nm.Text = FK02.gusrFK02_Tekiyou.TEKI_NM

                                    txtEditorStr_Nm.Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Nm.Modified = False
                                End If
                            End If

                        ' The warehouse search opens even in non-editable rows and the key is
                        ' always handled there. The result is applied only when the cell is
                        ' editable and a warehouse was chosen.
                        Case fldId.SOUKO_RM  '倉庫
                            'キーイベント却下
                            e.Handled = True
                            sSoukoCd = m_SpdHideFldLst(nRowNo).SOUKO_CD
                            ' The search starts from the row's current warehouse code held in
                            ' m_SpdHideFldLst.
                            nRet = FK02.FK02_Search_Souko(sSoukoCd, True, FK02.FK02Siyokbn.SiyoOn)

                            If bEnableFlg AndAlso nRet = 0 Then
                                '取得した倉庫マスタレコードを保持
                                m_MeisaiInput_Souko = FK02.gusrFK02_Souko
                                'スプレッドに倉庫マスタレコードを反映
                                txtEditorStr_Nm.Text = m_MeisaiInput_Souko.SOUKO_RM

                                txtEditorStr_Nm.Modified = True
                                CellUpdateFromEditor(Nothing)
                                txtEditorStr_Nm.Modified = False
                            End If
                    End Select

                ' Back or Delete clears the warehouse in one step rather than deleting characters.
                ' This only happens when the cell is editable and not already empty; otherwise the
                ' key goes on to normal processing.
                Case Keys.Back, Keys.Delete
                    With txtEditorStr_Nm
                        Dim nKeyType As Integer = CType(txtEditorStr_Nm.Tag, Integer)
                        Select Case nKeyType
                            Case fldId.SOUKO_RM '倉庫
                                If bEnableFlg AndAlso txtEditorStr_Nm.Text <> "" Then
                                    'キーイベント却下
                                    e.Handled = True

                                    ' Resets the held warehouse record so the cleared name is
                                    ' pushed without a leftover warehouse.
                                    m_MeisaiInput_Souko.Initialize()

                                    txtEditorStr_Nm.Text = ""
                                    .Modified = True
                                    CellUpdateFromEditor(Nothing)
                                    txtEditorStr_Nm.Modified = False
                                End If
                        End Select


                    End With

                ' Ctrl+F in the name editor copies the previous record's text for the name or
                ' remarks field, under the same first-record and sole-Ctrl rules as the code
                ' editor.
                Case Keys.F        '[CTRL]+[F]:前行複製
                    'コントロール(Ctrlが押されているか)
                    'オルト(Altが押されているか)
                    'シフト(Shiftが押されているか)
                    If e.Control AndAlso Not e.Alt AndAlso Not e.Shift Then
                        With txtEditorStr_Nm
                            If nHidRow < m_SpdInfo.DanSuu Then
                                '1行目なら何もしない

                            Else
                                Dim rowNoFf As Integer = SpdComm.GetCellValue_Integer(spd1_Main, nHidRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Dan, m_SpdInfo.Fld(fldId.SpdHideFldLstIdx).Retu)
                                '1行目以外
                                Dim nKeyType As Integer = CType(txtEditorStr_Nm.Tag, Integer)
                                Select Case nKeyType
                                    ' The text is read from the previous block's visible HIN_NM1
                                    ' cell and applied like any other editor value.
                                    Case fldId.HIN_NM1 '(エディタタグ)名称
                                        'キーイベント却下
                                        e.Handled = True
                                        '詳細
                                        sTekiyouCd = SpdComm.GetCellValue_String(spd1_Main, nHidRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.HIN_NM1).Dan, m_SpdInfo.Fld(fldId.HIN_NM1).Retu)

                                        txtEditorStr_Nm.Text = sTekiyouCd
                                        .Modified = True
                                        CellUpdateFromEditor(Nothing)
                                        txtEditorStr_Nm.Modified = False
                                    ' The text comes from the previous block's visible BIKOU cell.
                                    ' Other tags are not handled and go on to FncItiranKeyDown.
                                    Case fldId.BIKOU '(エディタタグ)倉庫
                                        'キーイベント却下
                                        e.Handled = True
                                        '詳細
                                        sBikou = SpdComm.GetCellValue_String(spd1_Main, nHidRow - m_SpdInfo.DanSuu + m_SpdInfo.Fld(fldId.BIKOU).Dan, m_SpdInfo.Fld(fldId.BIKOU).Retu)

                                        txtEditorStr_Nm.Text = sBikou
                                        .Modified = True
                                        CellUpdateFromEditor(Nothing)
                                        txtEditorStr_Nm.Modified = False
                                End Select
                            End If
                        End With
                    End If
            End Select

            '親フォームのキー処理でキャンセルされていなければ
            If Not e.Handled Then
                'キー押下時の処理 (一覧部)
                FncItiranKeyDown(sender, e)
            End If

        Catch ex As Exception
            ' Same error reporting as the code editor. There is no ResumeLayout here because this
            ' handler never suspends layout.
            Dim st As StackFrame = New StackTrace().GetFrame(0)
            sExecMsg = ex.Message & vbNewLine & vbNewLine _
                & st.GetMethod.ReflectedType.ToString & vbNewLine & st.GetMethod.Name

        Finally
            If sExecMsg <> "" Then
                MessageBox.Show(sExecMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#End Region

End Class

' Validates the last entry of a product-exchange list before saving, reads one grid row into an
' exchange record, checks projected stock for the replacement product, and sets up the title menu
' with a font-size option. FncErrCheck2 runs its checks in a fixed order: customer master load,
' exchange-date checks, stock check through ZaikoCheck, then closing-date check through
' FK01_CalcSimeYmd. It collects any problem into one message, shown once in its Finally block.
' SetToStruct must run before the check, because the check reads the stock-need flag it fills in.
' The font size chosen from the menu is saved under the key "FormFontSize", and ReadUnyo_Settei
' reads that key back into g_Settei.
Option Strict Off
Option Explicit On

Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.ElTabControl
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.SheetView
Imports System.Data.SqlClient


Partial Public Class ProductExchangeForm
    Inherits CommonBaseForm

#Region "列挙体定義"

    ''' <summary>
    ''' MyMode is not referenced by any of the methods below.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
        Hyoji = 2
    End Enum

    ''' <summary>
    ''' Column indexes of spd1_Sheet1. SetToStruct uses them to read cells, and FncErrCheck2 returns
    ''' them in PO_col so the caller knows which cell to point at; ListEnd follows the last data
    ''' column.
    ''' </summary>
    Private Enum enmCol
        HenkoFlg = 0
        SoukoCd_MaeSyukko = 1
        DelChk = 2
        KokanYmd_Mae = 3
        HinCd_Mae = 4
        KanriNo_Mae = 5
        SoukoRm_MaeSyukko = 6
        KokanYmd = 7
        SoukoCd_MaeNyuko = 8
        SoukoRm_MaeNyuko = 9
        HinCd_Ato = 10
        KanriNo_Ato = 11
        SoukoCd_AtoSyukko = 12
        SoukoRm_AtoSyukko = 13
        Memo = 14
        ListEnd = 15
    End Enum

#End Region

    ''' <summary>
    ''' 交換リストのエラーチェック
    ''' </summary>
    ''' <param name="PI_KokanList"></param>
    ''' <param name="PO_col"></param>
    ''' <param name="PO_row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FncErrCheck2(ByRef PI_KokanList As List(Of ProductExchangeModule.typHinKokan),
                                         ByRef PO_col As Integer,
                                         ByRef PO_row As Integer) As Integer
        ' strMsg is the only message shown, in Finally. Paths where the user declines a prompt
        ' leave it empty, so no second dialog appears.
        Dim strMsg As String = ""
        ' Stays -255 unless every check passes and the code reaches the assignment of 0 near the
        ' end.
        Dim iRet As Integer = -255
        Dim strKoukanYmd As String = ""
        Dim strSimeYmd As String = ""

        Try

            ' Loads the customer master into gusrFK02_Toksk, whose billing-confirmation date,
            ' closing day and closing month-days are used by the checks below. On failure PO_row
            ' and PO_col keep the caller's values.
            If FK02_Search_Toksk(_orderHeader.TOKSK_CD, False, FK02.FK02Siyokbn.SiyoAll, "") <> 0 Then
                strMsg = "得意先マスタの取得に失敗しました"
                Exit Try
            End If

            ' Only the final list element is validated. An empty list makes Count - 1 equal -1,
            ' which throws; the Catch turns that into a shown message and -255 is returned.
            If PI_KokanList(PI_KokanList.Count - 1).DeleteFl = False Then
                '追加する行

                strKoukanYmd = PI_KokanList(PI_KokanList.Count - 1).KOKAN_YMD_ATO '交換日で比較
                ' Until the date checks pass, a failure points the caller at the exchange-date
                ' cell of the last row.
                PO_row = PI_KokanList.Count - 1
                PO_col = enmCol.KokanYmd

                ' Dates are compared as plain strings, which orders correctly only because
                ' SetToStruct strips the slashes so both sides are fixed-width yyyyMMdd digits.
                If strKoukanYmd < PI_KokanList(PI_KokanList.Count - 1).KOKAN_YMD_MAE Then '使用開始日で比較
                    '交換日には使用開始日以降の日付を指定してください。
                    strMsg = "交換日には使用開始日以降の日付を指定してください。"
                    Exit Try
                End If


                If strKoukanYmd < PI_KokanList(PI_KokanList.Count - 1).KOKAN_YMD_MAE Then '使用開始日で比較
                    strMsg = "交換日には使用開始日以降の日付を指定してください。"
                    Exit Try
                End If

                ' The billing-confirmation check applies only when the order's SIME_TYPE is 0. An
                ' exchange date earlier than the customer's confirmed date blocks saving.
                If strKoukanYmd < gusrFK02_Toksk.SEIQ_KAKUTEI_YMD AndAlso _orderHeader.SIME_TYPE = 0 Then '請求確定日で比較
                    'この場合は、請求確定日を交換日以前の日付に戻してください
                    strMsg = "交換日が請求確定日以前のため登録できません。この交換日で登録する場合は、請求確定日を交換日以前の日付に戻してください"
                    Exit Try
                End If

                ' A blank lower input limit means there is no lower bound.
                If Trim(MainGlobals.gunyINP_MIN_YMD) <> "" Then
                    If MainGlobals.gunyINP_MIN_YMD > strKoukanYmd Then
                        '交換日には入力可能年月日自以降の日付を指定してください。
                        strMsg = "交換日には、入力可能年月日自(" & Com06.ToYMDFormat(MainGlobals.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以降の日付のみ入力可能です。"
                        Exit Try
                    End If
                End If
                If Trim(MainGlobals.gunyINP_MAX_YMD) <> "" Then
                    If strKoukanYmd > MainGlobals.gunyINP_MAX_YMD Then
                        '交換日には入力可能年月日至以前の日付のみ入力可能です。
                        strMsg = "交換日には、入力可能年月日至(" & Com06.ToYMDFormat(MainGlobals.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")以前の日付のみ入力可能です。"
                        Exit Try
                    End If
                End If

                Dim wstrMsg As String = ""
                Dim wymd As Date = Now

                ' Builds the date three years before today in the same yyyyMMdd form. An exchange
                ' date even one day earlier than that triggers the warning; the else branch checks
                ' three years ahead in the same way.
                wymd = wymd.AddYears(-3)
                If wymd.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) > strKoukanYmd Then
                    wstrMsg = "交換日が本日より３年以上前です"
                Else
                    wymd = Now
                    wymd = wymd.AddYears(3)
                    If wymd.ToString("yyyyMMdd", System.Globalization.DateTimeFormatInfo.InvariantInfo) < strKoukanYmd Then
                        '未来チェック
                        wstrMsg = "交換日が本日より３年以上先です"
                    End If
                End If

                ' The three-year case only warns. Yes continues, while No leaves strMsg empty and
                ' exits with -255, so nothing more is shown.
                If wstrMsg <> "" Then
                    If MessageBox.Show(wstrMsg & vbCrLf & "登録を続行しますか？", "商品交換入力", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                        strMsg = ""
                        Exit Try
                    End If
                End If

            Else
                '削除データ

                strKoukanYmd = PI_KokanList(PI_KokanList.Count - 1).KOKAN_YMD_ATO '交換日で比較
                ' Rows marked for deletion skip the usage-start and three-year checks, but the
                ' input-range and billing-confirmation checks still apply to their exchange date.
                PO_row = PI_KokanList.Count - 1
                PO_col = enmCol.KokanYmd

                If Trim(MainGlobals.gunyINP_MIN_YMD) <> "" Then
                    If MainGlobals.gunyINP_MIN_YMD > strKoukanYmd Then
                        '交換日が入力可能年月日自以前の場合
                        '交換日が入力可能年月日自以降の日付のみ入力可能
                        '登録できません
                        strMsg = "削除するデータの交換日が入力可能年月日自(" & Com06.ToYMDFormat(MainGlobals.gunyINP_MIN_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")より前の日付のため、削除できません"
                        Exit Try
                    End If
                End If
                If Trim(MainGlobals.gunyINP_MAX_YMD) <> "" Then
                    If strKoukanYmd > MainGlobals.gunyINP_MAX_YMD Then
                        '交換日が入力可能年月日至以後の場合
                        '交換日が入力可能年月日至以前の日付のみ入力可能
                        '登録できません
                        strMsg = "削除するデータの交換日が入力可能年月日至(" & Com06.ToYMDFormat(MainGlobals.gunyINP_MAX_YMD, Com06.FORMAT_DATE_TYPE.SLASH_YMD) & ")より後の日付のため、削除できません"
                        Exit Try
                    End If
                End If

                ' Deleting a row still counts as a registration, so the billing-confirmation date
                ' blocks it just as it blocks an addition.
                If strKoukanYmd < gusrFK02_Toksk.SEIQ_KAKUTEI_YMD AndAlso _orderHeader.SIME_TYPE = 0 Then '請求確定日で比較
                    '変更の場合は登録とはならないため締切チェックをしない
                    '削除にチェックが入った場合は、登録となる
                    '請求確定日処理をしていた場合、出荷日付けデータが作成される
                    strMsg = "削除するデータの交換日が請求確定日以前のため登録できません。" & vbCrLf & "このデータを削除する場合は、請求確定日を交換日以前の日付に戻してください"
                    Exit Try
                End If
            End If

            ' The date checks passed, so -1 tells the caller there is no cell to point at unless
            ' the stock check below sets one.
            PO_row = -1
            PO_col = -1

            '在庫チェック
            If PI_KokanList(PI_KokanList.Count - 1).StockRequirementAfter = SalesDefinitions.genmZaikoYouhi.Need AndAlso
                Not PI_KokanList(PI_KokanList.Count - 1).DeleteFl Then
                ' Stock is checked only for a non-deleted row whose replacement product needs
                ' stock. gunyCHECK_ZAIKO then decides the outcome: Err blocks saving, Warning asks
                ' the user, and any other value ignores the shortfall.
                If ZaikoCheck(PI_KokanList(PI_KokanList.Count - 1), strMsg) < 0 Then
                    If gunyCHECK_ZAIKO = SalesDefinitions.genmCheck3Type.Err Then
                        strMsg &= vbCrLf & "登録できません"
                        PO_row = PI_KokanList.Count - 1
                        PO_col = enmCol.KanriNo_Ato
                        Exit Try
                    ElseIf gunyCHECK_ZAIKO = SalesDefinitions.genmCheck3Type.Warning Then
                        If MessageBox.Show(strMsg & vbCrLf & vbCrLf & _
                            "このまま続行してもよろしいですか？", "商品交換入力", _
                             MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) _
                             <> Windows.Forms.DialogResult.Yes Then
                            PO_row = PI_KokanList.Count - 1
                            PO_col = enmCol.KanriNo_Ato
                            strMsg = ""
                            Exit Try
                        End If
                        ' Clearing the message after the user agrees stops Finally from showing
                        ' the stock warning again.
                        strMsg = ""
                    Else
                        strMsg = ""
                    End If
                End If
            End If

            '締切チェック
            If _orderHeader.SIME_TYPE = 0 Then
                ' Only index 1 is filled, holding the customer's closing day padded to two digits,
                ' so a closing day of 5 becomes "05"; the other slots are empty strings.
                Dim strArraySimebi() As String = {"", CStr(gusrFK02_Toksk.SIME_YMD1).PadLeft(2, "0"c), "", ""}
                ' Holds the trimmed HONKET_MD and CHUKET_MD values of the customer, passed through
                ' to the closing-date calculation.
                Dim strArrayHonketuren() As String = {gusrFK02_Toksk.HONKET_MD.Trim, gusrFK02_Toksk.CHUKET_MD.Trim}

                ' Both branches read KOKAN_YMD_ATO, so deleted and added rows use the same date
                ' here.
                If PI_KokanList(PI_KokanList.Count - 1).DeleteFl = False Then

                    strKoukanYmd = PI_KokanList(PI_KokanList.Count - 1).KOKAN_YMD_ATO '交換日で比較
                Else
                    strKoukanYmd = PI_KokanList(PI_KokanList.Count - 1).KOKAN_YMD_ATO '交換日'削除前データを日付で比較
                End If

                ' strSimeYmd receives the computed closing date, and a negative result means the
                ' calculation failed.
                Dim iCheckYmd As Integer = FK01_CalcSimeYmd(strKoukanYmd, _orderHeader.SIME_TYPE, strArraySimebi, strArrayHonketuren, strSimeYmd)
                If iCheckYmd < 0 Then
                    strMsg = "請求締日の算出に失敗しました"
                    Exit Try
                End If


                ' A closing date on or before the customer's SEIQ_SIM_YMD means that billing close
                ' was already run. The user may still save but is told to run it again; answering
                ' No exits with -255 and no further message.
                If strSimeYmd <= gusrFK02_Toksk.SEIQ_SIM_YMD Then
                    If MessageBox.Show(Com06_DayFmt(Com06_99toDD(strSimeYmd)) & "の請求締切処理済みです。" & vbCrLf & _
                        "更新後、再度" & Com06_DayFmt(Com06_99toDD(strSimeYmd)) & "の請求締切処理を行って下さい。" & vbCrLf & vbCrLf & _
                        "この内容で登録しますか？", "商品交換入力", _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then
                        Exit Try
                    End If
                End If
            End If


            iRet = 0


        Catch ex As Exception
            ' Frame 0 of a trace created here is this method, so the message names this class and
            ' method rather than the throwing call.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbCrLf & vbCrLf & _
                    sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            ' Shows blocking errors, including the stock error when gunyCHECK_ZAIKO is Err, and
            ' exception text.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

        Return iRet

    End Function

    ''' <summary>
    ''' スプレッドのシートからログパラメータを作成する
    ''' </summary>
    ''' <param name="PI_spdIdx"></param>
    ''' <param name="PO_struct"></param>
    ''' <remarks></remarks>
    Private Sub SetToStruct(ByVal PI_spdIdx As Integer, ByRef PO_struct As ProductExchangeModule.typHinKokan)

        ' CBool of an empty cell value gives False, so an unchecked or blank delete box means the
        ' row is kept.
        PO_struct.DeleteFl = CBool(spd1_Sheet1.Cells(PI_spdIdx, enmCol.DelChk).Value)

        PO_struct.SYUKKA_DATA_NO = m_SyukkaDataNo   'データNO
        PO_struct.JDATA_NO = _orderHeader.JDATA_NO    '受注データNo
        PO_struct.JMEI_SEQ = _orderDetail.JMEI_SEQ    '受注明細SEQ

        ' ProductCode is set only for the first grid row; for any other row it keeps whatever the
        ' passed record already held.
        If PI_spdIdx = 0 Then
            PO_struct.ProductCode = spd1_Sheet1.Cells(PI_spdIdx, enmCol.HinCd_Mae).Text  '品名Cd
        End If

        ' Line numbers are 1-based, while the grid row index is 0-based.
        PO_struct.LINE_NO = PI_spdIdx + 1

        ' Removing the slashes turns the displayed date into the digits-only form that
        ' FncErrCheck2 and ZaikoCheck compare and pass on.
        PO_struct.KOKAN_YMD_MAE = spd1_Sheet1.Cells(PI_spdIdx, enmCol.KokanYmd_Mae).Text.Replace("/", "")  '交換日（使用開始日）
        PO_struct.ProductCodeBefore = spd1_Sheet1.Cells(PI_spdIdx, enmCol.HinCd_Mae).Text  '品名Cd
        PO_struct.SpecBefore = spd1_Sheet1.Cells(PI_spdIdx, enmCol.KanriNo_Mae).Text '管理番号
        PO_struct.SOUKO_CD_MAE_NYUKO = spd1_Sheet1.Cells(PI_spdIdx, enmCol.SoukoCd_MaeNyuko).Text    '倉庫Cd
        PO_struct.SOUKO_CD_MAE_SYUKKO = spd1_Sheet1.Cells(PI_spdIdx, enmCol.SoukoCd_MaeSyukko).Text    '倉庫Cd

        PO_struct.KOKAN_YMD_ATO = spd1_Sheet1.Cells(PI_spdIdx, enmCol.KokanYmd).Text.Replace("/", "")  '交換日（使用開始日）
        PO_struct.ProductCodeAfter = spd1_Sheet1.Cells(PI_spdIdx, enmCol.HinCd_Ato).Text  '品名Cd
        PO_struct.SpecAfter = spd1_Sheet1.Cells(PI_spdIdx, enmCol.KanriNo_Ato).Text '管理番号
        PO_struct.SOUKO_CD_ATO_SYUKKO = spd1_Sheet1.Cells(PI_spdIdx, enmCol.SoukoCd_AtoSyukko).Text    '倉庫Cd

        PO_struct.MEMO = spd1_Sheet1.Cells(PI_spdIdx, enmCol.Memo).Text '備考

        ' The product lookup returns its result in gusrFK02_Hin. The second search overwrites that
        ' global, so the before-product values must be copied out before the after-product search
        ' runs.
        FK02_Search_Hin(PO_struct.ProductCodeBefore, False, New FK02.gtypFK02_SearchCondHin, FK02.FK02Siyokbn.SiyoAll)
        PO_struct.StockRequirementBefore = gusrFK02_Hin.ZAIKO_YOUHI
        PO_struct.TANPIN_FL_MAE = gusrFK02_Hin.TANPIN_FL

        FK02_Search_Hin(PO_struct.ProductCodeAfter, False, New FK02.gtypFK02_SearchCondHin, FK02.FK02Siyokbn.SiyoAll)
        PO_struct.StockRequirementAfter = gusrFK02_Hin.ZAIKO_YOUHI
        PO_struct.TANPIN_FL_ATO = gusrFK02_Hin.TANPIN_FL
    End Sub

    ''' <summary>
    ''' 在庫チェック
    ''' </summary>
    ''' <param name="PI_struct"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ZaikoCheck(ByRef PI_struct As ProductExchangeModule.typHinKokan, ByRef PO_ErrMsg As String) As Integer

        ' Returns 0 when stock stays at zero or above, and -255 on a shortfall, a lookup failure
        ' or an exception, with the reason in PO_ErrMsg.
        Dim rtn As Integer = -255

        Try
            PO_ErrMsg = ""

            Dim ruikei As New FK11.gtypFK11RuikeiSum
            ruikei.Initialize()

            ' Gets cumulative stock for the replacement product and spec in its outbound warehouse
            ' as of the exchange date. When the lookup fails, its message is left in PO_ErrMsg for
            ' the caller.
            If FK11.GetRuikeiSum(PI_struct.SOUKO_CD_ATO_SYUKKO, PI_struct.ProductCodeAfter, PI_struct.SpecAfter, PI_struct.KOKAN_YMD_ATO, ruikei, PO_ErrMsg, "", 0, True, False) < 0 Then
                Exit Try
            End If


            ' 受注popでの数量を引く
            ruikei.SUR -= _orderDetail.SUR

            If ruikei.SUR < 0 Then
                '在庫がマイナスになります
                If PI_struct.SpecAfter.Trim = "" Then
                    PO_ErrMsg = "倉庫＝ " & PI_struct.SOUKO_CD_ATO_SYUKKO & "の 商品ｺｰﾄﾞ＝" & PI_struct.ProductCodeAfter & " の在庫がマイナスになります"
                Else
                    PO_ErrMsg = "倉庫＝ " & PI_struct.SOUKO_CD_ATO_SYUKKO & "の 商品ｺｰﾄﾞ＝" & PI_struct.ProductCodeAfter & "、" & MainGlobals.gstrKIKAKU_TITLE & "＝ " & PI_struct.SpecAfter & " の在庫がマイナスになります"
                End If

                Exit Try
            End If

            rtn = 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & _
                        sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        End Try

        Return rtn

    End Function

#Region "タイトルメニュー"

    ''' <summary>
    ''' タイトルメニューの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetMyTitleMenu()
        Dim strErrMsg As String = ""

        Try

            ' FK01_SetTitleMenu fills titleMenu first. The extra menu is appended after its items,
            ' so the loop below wires both the standard items and the new ones.
            FK01_SetTitleMenu(titleMenu)
            Dim mnuSonota As New ToolStripMenuItem
            mnuSonota.Text = "その他(&O)"
            titleMenu.Items.Add(mnuSonota)

            'タイトルメニュー配下にメニュー構成を追加
            Dim mnuSonota1 As New ToolStripMenuItem
            mnuSonota1.Text = "フォントサイズ大(&B)"
            ' The font items get no Tag, which sends their clicks to the text match in
            ' TitleMenuItem_Click rather than to the program-opening path.
            mnuSonota.DropDownItems.Add(mnuSonota1)

            Dim mnuSonota2 As New ToolStripMenuItem
            mnuSonota2.Text = "フォントサイズ小(&S)"
            mnuSonota.DropDownItems.Add(mnuSonota2)

            ' タイトルメニュークリックイベント追加
            For itm As Integer = 0 To titleMenu.Items.Count - 1
                If TypeOf (titleMenu.Items(itm)) Is ToolStripMenuItem Then
                    AddHandler CType(titleMenu.Items(itm), ToolStripMenuItem).Click, New EventHandler(AddressOf TitleMenuItem_Click)

                    ' サブメニュークリックイベント追加
                    Dim openMenu As ToolStripMenuItem = CType(titleMenu.Items(itm), ToolStripMenuItem)
                    For kitm As Integer = 0 To openMenu.DropDownItems.Count - 1
                        AddHandler openMenu.DropDownItems(kitm).Click, New EventHandler(AddressOf TitleMenuItem_Click)
                    Next
                End If
            Next

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

#Region "タイトルメニュークリック"
    ''' <summary>
    ''' タイトルメニュークリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TitleMenuItem_Click(sender As Object, e As EventArgs)

        Dim strErrMsg As String = ""

        Try
            Dim openMenu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            ' An item with a Tag opens the program named by it. The wait cursor is held for one
            ' second by Sleep, which blocks the UI thread during that time.
            If Not (openMenu.Tag Is Nothing) Then
                Me.Cursor = Cursors.WaitCursor
                FK01_OpenPg(CStr(openMenu.Tag))
                Threading.Thread.Sleep(1000)
                Me.Cursor = Cursors.Default
            Else
                ' Matches on the exact menu text, so these strings must stay identical to those
                ' set in SetMyTitleMenu. The untagged top-level menu matches neither case and does
                ' nothing.
                Select Case openMenu.Text
                    Case "フォントサイズ大(&B)"
                        Call ChangeFromSettei_FontSize(Me.Font.Size + 1)

                    Case "フォントサイズ小(&S)"
                        Call ChangeFromSettei_FontSize(Me.Font.Size - 1)
                End Select
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If (strErrMsg <> "") Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' オプション設定画面表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeFromSettei_Hyoji()

        Dim strErrMsg As String = ""

        Try

        Catch ex As Exception
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' フォントサイズを変更する
    ''' </summary>
    ''' <param name="PI_fontSize">フォントサイズ</param>
    ''' <remarks></remarks>
    Private Sub ChangeFromSettei_FontSize(ByVal PI_fontSize As Single)
        Dim strErrMsg As String = ""

        Try
            ' Editing in the grid is ended and the active cell is moved to column 0 of m_curRow
            ' before the form font changes.
            Call HideEditor(True)

            ItemSpread.ActiveSheet.SetActiveCell(m_curRow, 0)

            Dim fontOld As Font = Me.Font
            ' Keeps the font family and changes only the size. A size of zero or less, reachable
            ' by repeated clicks on the smaller-font item, makes the Font constructor throw, and
            ' the message is shown below.
            Me.Font = New Font(fontOld.Name, PI_fontSize)

            ' Saves the new size under category "D09" for gstrInpMan with key "FormFontSize", the
            ' same key ReadUnyo_Settei looks for.
            FK01_WriteUnyoInfo("D09", gstrInpMan, "FormFontSize", Me.Font.Size, "", True, True, "", "", "", "")

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' 運用情報（オプション設定）を読み込んで反映する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReadUnyo_Settei()
        Dim strErrMsg As String = ""
        Dim wlistUnyoInfo As New List(Of MainGlobals.gtypUnyoInfo)

        Try
            With g_Settei
                '運用情報からオプション設定を読む込む

                FK01_GetUnyoInfo("D09", gstrInpMan, "", wlistUnyoInfo, strErrMsg)

                'フォントサイズ
                For itm As Integer = 0 To wlistUnyoInfo.Count - 1
                    ' If several entries share the key, the last one read wins.
                    Select Case wlistUnyoInfo(itm).UNYO_KEY
                        Case "FormFontSize"
                            ' Only stores the saved size in g_Settei.FromFontSize; this method
                            ' does not apply it to the form.
                            .FromFontSize = wlistUnyoInfo(itm).UNYO_VAL
                    End Select
                Next

            End With

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, "商品交換入力", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try

    End Sub

#End Region

End Class

' Builds the value/label lists behind the product master form's dropdowns and copies them into
' GrapeCity combo boxes, then handles the combo, image, panel and expense-flag events that lock,
' unlock or clear inputs on the individual-entry tabs and in the spdMaster grid. MakeSentakuList
' fills the m_list* fields and loads m_dtHinSyu. SetComboItem and SetCombo_HinSyuAll copy that
' data into combos, and SetItemHyoji_HinSyu then hides product types using m_dtHinSyu, so
' MakeSentakuList must run before any of them. Several handlers call
' SubChangeMode(MyMode.KobetuEditChanged) only while lblMode reads "修正". Grid routines address
' cells by fixed column numbers.
#Region "Imports"
Imports System.Data
Imports System.IO
Imports MiteRio.FK01
Imports GrapeCity.Win.Editors
#End Region

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

#Region "プロシージャー定義(コンボ関連)"
    '------------------------------------------------------------------------------------------------------------
    ' Private Sub MakeSentakuList()
    '
    ' 機能      : 選択リストを作成してプロパティに設定する
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      :
    '------------------------------------------------------------------------------------------------------------
    Private Sub MakeSentakuList()

        ' One scratch entry reused for every list: its fields are overwritten before each Add, so
        ' each entry depends on both fields being set right before the call.
        Dim typTmpVal As MstDef.gtypValList
        Dim iCnt2 As Integer
        Dim listVal As List(Of MstDef.gtypValList)
        Dim listKazeiHd As New List(Of CLS_M01_Kazei.gtypKazeiHd)
        Dim wkstr As String = ""
        ' Only passed as the target of FK04_SetCombo_HinSyu below; the product type list itself is
        ' built from m_dtHinSyu, not read back from this combo.
        Dim myCusCombo As New Ctl_GcColorCombo     'コンボのひな形 動的宣言に対応する為

        '計算方法 「m_listKngHsuFl」
        listVal = m_listKngHsuFl
        ' listVal only aliases the form's list field, so Clear and Add change m_listKngHsuFl
        ' itself; clearing first keeps repeated calls from piling up duplicate entries. The same
        ' alias-then-clear pattern repeats for each list below.
        listVal.Clear()

        With typTmpVal
            ' List order is display order: if SetComboItem later fills a combo from this list,
            ' index 0 is 切り捨て (value 0), index 2 is 四捨五入 (value 2).
            .value = 0 : .nm = "切り捨て" : listVal.Add(typTmpVal)
            .value = 1 : .nm = "切り上げ" : listVal.Add(typTmpVal)
            .value = 2 : .nm = "四捨五入" : listVal.Add(typTmpVal)
        End With

        '掛率 (要否)
        listVal = m_listKakerituYouhi
        listVal.Clear()
        With typTmpVal
            .value = 0 : .nm = "不要" : listVal.Add(typTmpVal)
            .value = 1 : .nm = "必要" : listVal.Add(typTmpVal)
        End With

        '在庫 (管理要否)
        listVal = m_listZaikoYouhi
        listVal.Clear()
        With typTmpVal
            .value = 0 : .nm = "不要" : listVal.Add(typTmpVal)
            .value = 1 : .nm = "必要" : listVal.Add(typTmpVal)
        End With

        '原価方法
        listVal = m_listGenkaHou
        listVal.Clear()
        With typTmpVal
            .value = 0 : .nm = "標準原価" : listVal.Add(typTmpVal)
            .value = 1 : .nm = "最終仕入" : listVal.Add(typTmpVal)
        End With

        '棚卸方法
        listVal = m_listTanaHou
        listVal.Clear()
        With typTmpVal
            ' Values here are 1 and 3, so a combo index (0 or 1) is not the stored value; look
            ' entries up by value, not by position.
            .value = 1 : .nm = "最終仕入" : listVal.Add(typTmpVal)
            .value = 3 : .nm = "在庫単価" : listVal.Add(typTmpVal)
        End With

        '課税売上　M_Kazei  'プロパティ初期化
        m_listKazeiUri.Clear()
        m_listKazeiSir.Clear()

        ' Fills listKazeiHd with tax header rows; the loop then splits them by ZEIBUN.
        m_clsKazei.GetMstLst(listKazeiHd, True, wkstr, True)
        Dim i1 As Integer = 0
        For iCnt2 = 0 To listKazeiHd.Count - 1
            ' ZEIBUN 1 rows go to the sales tax list and ZEIBUN 2 rows to the purchase tax list;
            ' KAZEI becomes the stored value and KAZEI_RM the shown text.
            If listKazeiHd(iCnt2).ZEIBUN = 1 Then
                listVal = m_listKazeiUri
            ElseIf listKazeiHd(iCnt2).ZEIBUN = 2 Then
                listVal = m_listKazeiSir
            End If
            typTmpVal.value = listKazeiHd(iCnt2).KAZEI
            typTmpVal.nm = listKazeiHd(iCnt2).KAZEI_RM
            listVal.Add(typTmpVal)
        Next
        '保証種類 'listHosyoTypeFl ＊＊仕訳区分 True=定額 False=定率 に合わせておく 030707
        listVal = m_listHosyoTypeFl
        listVal.Clear()
        With typTmpVal
            ' 定率 is 0 and 定額 is 1; cboHosyoTypeFl_SelectedIndexChanged and SetLockCell_HosyoRitu
            ' both treat 1 as the fixed-amount case, so these values must stay in step with them.
            .value = 0 : .nm = "定率" : listVal.Add(typTmpVal)
            .value = 1 : .nm = "定額" : listVal.Add(typTmpVal)
        End With

        '商品種別
        listVal = m_listHinSyu

        'GrapeCity.Win.Editors.GcComboBoxへSELECTリスト作成
        FK04.FK04_SetCombo_HinSyu(False, wkstr, New Object() {myCusCombo})
        '全商品種別マスタ読込
        m_dtHinSyu = FK02.FK02_Read_HinSyu("", FK02.FK02Siyokbn.SiyoAll)

        ' If FK02_Read_HinSyu returned Nothing, the product type list stays empty rather than
        ' failing here.
        listVal.Clear()
        If Not m_dtHinSyu Is Nothing Then
            'DataTableからデータ取得
            For i1 = 0 To m_dtHinSyu.Rows.Count - 1
                ' Codes and names are trimmed, so padded database values such as "01  " are stored
                ' as "01".
                typTmpVal.value = CStr(m_dtHinSyu.Rows(i1).Item("HIN_SYU_CD")).Trim
                typTmpVal.nm = CStr(m_dtHinSyu.Rows(i1).Item("HIN_SYU_RM")).Trim
                listVal.Add(typTmpVal)
            Next
        End If

        '単品管理
        listVal = m_listTanpinFl
        listVal.Clear()
        With typTmpVal
            ' Unlike most lists here, the values are the strings "1" and "0", and する ("1") comes
            ' first, so index 1 holds "0".
            .value = "1" : .nm = "する" : listVal.Add(typTmpVal)
            .value = "0" : .nm = "しない" : listVal.Add(typTmpVal)
        End With

        '貸機品の登録区分
        listVal = m_listKizaiFl
        listVal.Clear()
        With typTmpVal
            .value = 0 : .nm = "建機、その他" : listVal.Add(typTmpVal)
            .value = 1 : .nm = "車両" : listVal.Add(typTmpVal)
        End With

        '納品書印刷区分
        listVal = m_listNouhinPrinFl
        listVal.Clear()
        With typTmpVal
            ' 印刷する (value 1) is listed first, so index 0 maps to 1 and index 1 to 0; the two lists
            ' below follow the same order.
            .value = 1 : .nm = "印刷する" : listVal.Add(typTmpVal)
            .value = 0 : .nm = "印刷しない" : listVal.Add(typTmpVal)
        End With

        '出荷案内書
        '印刷区分
        listVal = m_listSyukkaPrinFl
        listVal.Clear()
        With typTmpVal
            .value = 1 : .nm = "印刷する" : listVal.Add(typTmpVal)
            .value = 0 : .nm = "印刷しない" : listVal.Add(typTmpVal)
        End With

        '使用/未使用区分
        listVal = m_listSiyoKbn
        listVal.Clear()
        With typTmpVal
            .value = 1 : .nm = "使用する" : listVal.Add(typTmpVal)
            .value = 0 : .nm = "使用しない" : listVal.Add(typTmpVal)
        End With

    End Sub

    '------------------------------------------------------------------------------------------------------------
    ' Private Sub SetComboItem(ByRef PI_List As List(Of MstDef.gtypValList), ByRef PO_Cbo As Ctl_GcColorCombo)
    '
    ' 機能      : Listに保持している値をコンボボックスへセットする
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      :
    '------------------------------------------------------------------------------------------------------------
    Private Sub SetComboItem(ByRef PI_List As List(Of MstDef.gtypValList), _
                             ByRef PO_Cbo As Ctl_GcColorCombo)
        ' Items are cleared first, so calling this again replaces the combo contents instead of
        ' appending to them.
        PO_Cbo.Items.Clear()
        Dim i1 As Integer = 0
        ' Entries are added in list order, so a combo's index matches the list index set up in
        ' MakeSentakuList; nm is the shown text and value is passed as the second argument.
        For i1 = 0 To PI_List.Count - 1
            PO_Cbo.AddList(PI_List(i1).nm, PI_List(i1).value)
        Next
    End Sub

    '------------------------------------------------------------------------------------------------------------
    ' Private Sub SetCombo_HinSyuAll(ByRef PO_cbo As Ctl_GcColorCombo)
    '
    ' 機能      : 全商品種別をコンボボックスへセットする
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      :
    '------------------------------------------------------------------------------------------------------------
    Private Sub SetCombo_HinSyuAll(ByRef PO_cbo As Ctl_GcColorCombo)
        ' Reads m_dtHinSyu with no Nothing check, so MakeSentakuList must have loaded it before
        ' this runs.
        Dim i As Integer
        '項目クリア
        PO_cbo.Items.Clear()

        ' Adds every product type row, used or unused; SetItemHyoji_HinSyu later looks each item's
        ' Tag up in m_dtHinSyu and hides unused ones as needed.
        For i = 0 To m_dtHinSyu.Rows.Count - 1
            PO_cbo.AddList(CStr(m_dtHinSyu.Rows(i).Item("HIN_SYU_RM").ToString.Trim), _
            CStr(m_dtHinSyu.Rows(i).Item("HIN_SYU_CD").ToString.Trim))
        Next i

    End Sub

#End Region

#Region "プロシージャー定義"

    '------------------------------------------------------------------------------------------------------------
    ' Private Sub SetItemHyoji_HinSyu(ByVal PI_HinSyuCd As String, _
    ' ByRef PO_cbo As Ctl_GcColorCombo)
    '
    ' 機能      : 商品種別コンボの項目を商品種別マスタMST.SIYO_KBN(使用区分)フィールドに応じて
    '           : 　　　　　　　　　表示・非表示にする
    ' 返り値    :  
    ' 機能説明  : 
    ' 備考      : 商品は変更時にFRM_M52_0001で商品種別コンボ表示項目を絞る必要がある。
    '          : (商品マスタの商品種別フィールドに紐つく商品種別を表示)
    '          : この時、商品マスタの商品種別フィールドの値(商品種別マスタのヘッダフィールド) 
    '          : が使用中区分(SIYO_KBN ＝1)の場合は通常表示
    '          : が未使用区分(SIYO_KBN ＝0)の場合は表示しない
    '          : ただし、SIYO_KBN ＝0 で PI_HinSyuCd 商品種別コード値と一致する場合は表示する  
    '
    '------------------------------------------------------------------------------------------------------------
    Private Sub SetItemHyoji_HinSyu(ByVal PI_HinSyuCd As String, _
                                     ByRef PO_cbo As Ctl_GcColorCombo)

        ' Any non-empty message set below, whether from a validation Return or from the Catch, is
        ' shown once by the Finally block.
        Dim strMsg As String = ""
        Try
            ' Return inside Try still runs Finally, so an empty code shows the system error dialog
            ' and leaves item visibility unchanged.
            If PI_HinSyuCd.Trim() = "" Then
                strMsg = "システムエラー：商品種別コードが指定されていません"
                Return
            End If
            ' Single quotes are doubled for the DataTable.Select filter syntax: a code O'K becomes
            ' HIN_SYU_CD = 'O''K'.
            If m_dtHinSyu.Select("HIN_SYU_CD = '" & PI_HinSyuCd.Replace("'", "''") & "'").Length = 0 Then
                strMsg = "商品種別コード : " & PI_HinSyuCd & "が商品種別マスタに登録されていません"
                Return
            End If


            Dim i As Integer

            ' Each item's Tag is looked up in m_dtHinSyu to read its SIYO_KBN. For example, with
            ' PI_HinSyuCd "02", an unused type "02" stays visible, an unused type "05" is hidden,
            ' and any type with a non-zero SIYO_KBN is shown.
            For i = 0 To PO_cbo.Items.Count() - 1
                If CInt(m_dtHinSyu.Select("HIN_SYU_CD = '" & CStr(PO_cbo.Items(i).Tag).Trim().Replace("'", "''") & "'")(0).Item("SIYO_KBN")) = 0 Then
                    If CStr(PO_cbo.Items(i).Tag).Trim = PI_HinSyuCd Then
                        'False：商品がすでに使用している未使用区分の商品種別は表示するが選択は付加
                        PO_cbo.Items(i).Visible = True
                    Else
                        '未使用区分　商品の商品種別と値の違う商品種別は表示しない
                        PO_cbo.Items(i).Visible = False
                    End If
                Else
                    PO_cbo.Items(i).Visible = True
                End If
            Next i

        Catch ex As Exception
            ' Frame 0 of a new StackTrace taken inside the Catch is this method, so the dialog
            ' names this class and method rather than the place where the exception was raised.
            Dim myStackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & myStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & myStackFrame.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------
    ' Private Sub InitKobetuModified()
    '
    ' 機能      : 個別入力部入力状態を初期化する
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      :
    '------------------------------------------------------------------------------------------------------------
    Private Sub InitKobetuModified()
        ' Walks the three tab panels in turn so every input under them starts with Modified
        ' cleared.
        Dim myPanel As Panel
        Dim i As Integer
        '全てのパネル配下のコントロールOn
        For i = 0 To 2
            If i = 0 Then
                myPanel = Me.pnlTab1
            ElseIf i = 1 Then
                myPanel = Me.pnlTab2
            Else
                myPanel = Me.pnlTab3
            End If
            InitModifiedOnContainer(myPanel)
        Next i
    End Sub

    ''' <summary>
    ''' Clears Modified on GrapeCity text, number, date and combo controls and recurses into Panel
    ''' and GroupBox children; other container types are not descended into.
    ''' </summary>
    Private Sub InitModifiedOnContainer(ByRef PI_Container As Control)
        Dim myCtl As Control

        For Each myCtl In PI_Container.Controls
            ' GrapeCity types are tested before Panel and GroupBox, so a control matching an
            ' earlier test never reaches the recursive branches.
            If TypeOf (myCtl) Is GrapeCity.Win.Editors.GcTextBox Then
                CType(myCtl, GcTextBox).Modified = False
            ElseIf TypeOf (myCtl) Is GrapeCity.Win.Editors.GcNumber Then
                CType(myCtl, GcNumber).Modified = False
            ElseIf TypeOf (myCtl) Is GrapeCity.Win.Editors.GcDateTime Then
                CType(myCtl, GcDateTime).Modified = False
            ElseIf TypeOf (myCtl) Is GrapeCity.Win.Editors.GcComboBox Then
                CType(myCtl, GcComboBox).Modified = False
            ElseIf TypeOf (myCtl) Is Panel Then
                InitModifiedOnContainer(myCtl)
            ElseIf TypeOf (myCtl) Is GroupBox Then
                InitModifiedOnContainer(myCtl)
            End If
        Next

    End Sub

    '------------------------------------------------------------------------------------------------------------
    ' Sub SetMaxMinValueKeta()
    '
    ' 機能      : 金額項目、数量項目などのMin,Max,書式を設定する
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : プロパティのMAX値をデータベース定義に合わせた値に設定する
    '------------------------------------------------------------------------------------------------------------
    Private Sub SetMaxMinValueKeta()
        '数量
        With txtHiriSur
            ' Each field's first SetInputFields argument equals the digit count of its maximum:
            ' 999999 has 6 digits, 9999999 has 7, 255 has 3, 99 has 2 and 9999 has 4.
            .orgMaxValue = 999999
            .orgMinValue = 0
            .SetDisplayFields(0, ",")
            .SetInputFields(6, 0, "")
        End With

        '単位数量
        With txtTaniJur
            .orgMaxValue = 9999999
            .orgMinValue = 0
            ' Display and input use the same decimal-place setting from FK01, so a value entered
            ' at that precision is shown without rounding.
            .SetDisplayFields(FK01.gKetaJUR_SYOSU_DISP, ",")
            .SetInputFields(7, FK01.gKetaJUR_SYOSU_DISP, "")
        End With

        '保証率(%)
        With txtHosyoRitu
            .orgMaxValue = 255
            .orgMinValue = 0
            .SetDisplayFields(0, ",")
            .SetInputFields(3, 0, "")
        End With

        '保証日数
        With txtHosyoNissu
            .orgMaxValue = 99
            .orgMinValue = 0
            .SetDisplayFields(0, ",")
            .SetInputFields(2, 0, "")
        End With

        'リードタイム
        With txtLeadTime
            .orgMaxValue = 9999
            .orgMinValue = 0
            .SetDisplayFields(0, ",")
            .SetInputFields(4, 0, "")
        End With

        '単価
        Dim lst1 As New List(Of Ctl_GcColorNum)
        ' Collects every tax-excluded unit price field on the tabs so one loop gives them all the
        ' same range and format.
        lst1.Add(Me.txtHgenTnkNuki)
        lst1.Add(Me.txtHuriTnkNuki)
        lst1.Add(Me.txtUriTnk1_Nuki)
        lst1.Add(Me.txtUriTnk2_Nuki)
        lst1.Add(Me.txtUriTnk3_Nuki)
        lst1.Add(Me.txtUriTnk4_Nuki)
        lst1.Add(Me.txtHsirTnkNuki)
        lst1.Add(Me.txtHgenTnkNukiKihon)
        lst1.Add(Me.txtHuriTnkNukiKihon)
        lst1.Add(Me.txtUriTnk1_NukiKihon)
        lst1.Add(Me.txtUriTnk2_NukiKihon)
        lst1.Add(Me.txtUriTnk3_NukiKihon)
        lst1.Add(Me.txtUriTnk4_NukiKihon)
        lst1.Add(Me.txtHgenTnkNukiHosyo)
        lst1.Add(Me.txtHuriTnkNukiHosyo)
        lst1.Add(Me.txtUriTnk1_NukiHosyo)
        lst1.Add(Me.txtUriTnk2_NukiHosyo)
        lst1.Add(Me.txtUriTnk3_NukiHosyo)
        lst1.Add(Me.txtUriTnk4_NukiHosyo)
        lst1.Add(Me.txtHgenTnkNukiRent)
        lst1.Add(Me.txtHuriTnkNukiRent)
        lst1.Add(Me.txtUriTnk1_NukiRent)
        lst1.Add(Me.txtUriTnk2_NukiRent)
        lst1.Add(Me.txtUriTnk3_NukiRent)
        lst1.Add(Me.txtUriTnk4_NukiRent)
        lst1.Add(Me.txtHgenTnkNukiHi)
        lst1.Add(Me.txtHuriTnkNukiHi)
        lst1.Add(Me.txtUriTnk1_NukiHi)
        lst1.Add(Me.txtUriTnk2_NukiHi)
        lst1.Add(Me.txtUriTnk3_NukiHi)
        lst1.Add(Me.txtUriTnk4_NukiHi)
        lst1.Add(Me.txtHgenTnkNukiTuki)
        lst1.Add(Me.txtHuriTnkNukiTuki)
        lst1.Add(Me.txtUriTnk1_NukiTuki)
        lst1.Add(Me.txtUriTnk2_NukiTuki)
        lst1.Add(Me.txtUriTnk3_NukiTuki)
        lst1.Add(Me.txtUriTnk4_NukiTuki)
        lst1.Add(Me.txtMessonTnkNuki)
        lst1.Add(Me.txtZaikoTnkNuki)

        For i1 As Integer = 0 To lst1.Count - 1
            With lst1(i1)
                ' 999999999 has 9 digits, matching the 9 passed to SetInputFields; decimals follow
                ' FK01.gKetaTANKA_SYOSU_DISP for both display and input.
                .MaxValue = 999999999
                .MinValue = 0
                .SetDisplayFields(FK01.gKetaTANKA_SYOSU_DISP, ",")
                .SetInputFields(9, FK01.gKetaTANKA_SYOSU_DISP, "")
            End With
        Next

        Dim lst2 As New List(Of Ctl_GcColorNum)
        lst2.Add(Me.txtSur_Accessory_1)
        lst2.Add(Me.txtSur_Accessory_2)
        lst2.Add(Me.txtSur_Accessory_3)
        lst2.Add(Me.txtSur_Accessory_4)
        lst2.Add(Me.txtSur_Accessory_5)
        lst2.Add(Me.txtSur_Accessory_6)
        lst2.Add(Me.txtSur_Accessory_7)
        lst2.Add(Me.txtSur_Accessory_8)
        lst2.Add(Me.txtSur_Accessory_9)
        lst2.Add(Me.txtSur_Accessory_10)

        For i1 As Integer = 0 To lst2.Count - 1
            With lst2(i1)
                ' Accessory quantities share the 999999999 maximum but allow only 7 input digits,
                ' with decimals from FK01.gKetaSUR_SYOSU_DISP.
                .MaxValue = 999999999
                .MinValue = 0
                .SetDisplayFields(FK01.gKetaSUR_SYOSU_DISP, ",")
                .SetInputFields(7, FK01.gKetaSUR_SYOSU_DISP, "")
            End With
        Next

    End Sub

    '------------------------------------------------------------------------------------------------------------
    ' Private Sub SetCurrentName(ByVal PI_Row As Integer)
    '
    ' 機能      : 現在編集中の品名をラベルにセットする
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 
    '------------------------------------------------------------------------------------------------------------
    Private Sub SetCurrentName(ByVal PI_Row As Integer)
        ' Joins grid columns 3 and 6 of the given row with one space; PI_Row must be a valid row
        ' of the active sheet.
        lblCurrentName.Text = spdMaster.ActiveSheet.Cells(PI_Row, 3).Text & " " & _
                              spdMaster.ActiveSheet.Cells(PI_Row, 6).Text
    End Sub

#End Region

#Region "イベント定義(コンボ関連)"
    '------------------------------------------------------------------------------------------------------------
    ' Private Sub cboTaniNm_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs)
    '                                                                Handles cboTaniNm.Validated
    ' 機能      : 単位コンボのValidatedイベント
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      :  
    '------------------------------------------------------------------------------------------------------------
    Private Sub cboTaniNm_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                     Handles cboTaniNm.Validated, cboItiranTaniNm.Validated

        ' Serves both unit combos, and both write into the same txtTaniNm.
        Dim PI_cbo As GcComboBox = CType(sender, GcComboBox)
        ' Trims the typed unit, stores it in txtTaniNm and writes it back, so the combo and the
        ' text box end up holding the same trimmed text.
        Me.txtTaniNm.Text = Trim(PI_cbo.Text)
        PI_cbo.Text = Me.txtTaniNm.Text

    End Sub

    '------------------------------------------------------------------------------------------------------------
    ' Private Sub cboTaniNm_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
    '                 Handles cboTaniNm.KeyPress
    ' 機能      : 単位コンボのKeypressイベント
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      :  
    '------------------------------------------------------------------------------------------------------------
    Private Sub cboTaniNm_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
                                 Handles cboTaniNm.KeyPress, cboItiranTaniNm.KeyPress

        Dim cbo As GcComboBox = CType(sender, GcComboBox)
        ' Only a full-width space is intercepted: setting Handled keeps it out of the text, and
        ' the dropdown is toggled open or shut instead.
        If e.KeyChar = "　" Then
            e.Handled = True
            '項目ドロップダウン 商品種別,単位,貸出機品,棚卸方法 // GrapeCity
            CType(sender, Ctl_GcColorCombo).DroppedDown = Not CType(sender, Ctl_GcColorCombo).DroppedDown
        End If

    End Sub

    '------------------------------------------------------------------------------------------------------------
    ' Private Sub btnGazoSansyo_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    '                                                Handles btnGazoSansyo.Click
    ' 機能      : 画像参照
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      :
    '------------------------------------------------------------------------------------------------------------
    Private Sub btnGazoSansyo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGazoSansyo.Click

        Dim Wk_strMsg As String = ""       'エラーメッセージ格納
        Try

            ' The dialog opens on the current txtGazoPath value and lists only bmp, png, jpg, jpeg
            ' and gif files.
            Dim myDialog As New OpenFileDialog With {.Filter = "画像ファイル|*.bmp;*.png;*.jpg;*.jpeg;*.gif", _
                                                     .Title = "商品の画像ファイルを指定してください", _
                                                     .FileName = Me.txtGazoPath.Text}

            If myDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim sFilePath As String = ""
                Dim sFileName As String = ""
                ' The chosen path is split into folder and file name by Com05_PathSeparate and
                ' then rejoined with a backslash before being stored.
                Com05.Com05_PathSeparate(myDialog.FileName, sFilePath, sFileName)
                txtGazoPath.Text = sFilePath & "\" & sFileName
                ' The loaded image is copied into a new Bitmap, so the file stream can be
                ' closed as soon as loading ends.
                Using myStream As FileStream = New FileStream(txtGazoPath.Text, IO.FileMode.Open, IO.FileAccess.Read)
                    Using myImg As Image = Image.FromStream(myStream)
                        picHinGazo.Image = New System.Drawing.Bitmap(myImg)
                    End Using
                End Using
                ' Only in 修正 mode does loading an image switch the form to the edited state.
                If lblMode.Text = "修正" Then
                    Call SubChangeMode(MyMode.KobetuEditChanged)
                End If
                picHinGazo.SizeMode = PictureBoxSizeMode.Zoom
            End If
            ' Runs whether or not a file was chosen, so focus returns to the path box after the
            ' dialog closes.
            Me.ActiveControl = Me.txtGazoPath

        Catch ex As Exception
            Dim myStackFrame As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            Wk_strMsg = ex.Message & vbNewLine & vbNewLine & myStackFrame.GetMethod().ReflectedType.ToString & vbNewLine & myStackFrame.GetMethod().Name
        Finally
            ' On any failure, from opening the file or from decoding the image, the path is
            ' cleared and the PictureBox shows its ErrorImage centered, so no stale path is kept
            ' beside a blank image.
            If Wk_strMsg <> "" Then
                MessageBox.Show(Wk_strMsg, "商品登録", MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                Me.txtGazoPath.Text = ""
                Me.ActiveControl = Me.txtGazoPath
                Me.picHinGazo.SizeMode = PictureBoxSizeMode.CenterImage
                picHinGazo.Image = Me.picHinGazo.ErrorImage
            End If
        End Try


    End Sub

    '------------------------------------------------------------------------------------------------------------
    '個別タブの条件詳細ボタンのクリックイベント 
    ' Private Sub btnJokenSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJokenSyosai.Click
    ' 引数      : 
    ' 機能説明  : 
    ' 備考      : 
    '
    '------------------------------------------------------------------------------------------------------------
    Private Sub btnJokenSyosai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJokenSyosai.Click

        ' A height of exactly 20 marks the collapsed state. Expanding adds m_grpSyosaiHeight - 20
        ' to both panels; with m_grpSyosaiHeight 120 each grows by 100, and collapsing subtracts
        ' the same 100. The panels stay in step only while the group height is 20 or
        ' m_grpSyosaiHeight.
        If grpJokenSyosai.Height = 20 Then
            grpJokenSyosai.Height = m_grpSyosaiHeight
            pnlItiranHead.Height += m_grpSyosaiHeight - 20
            pnlItiranJoken.Height += m_grpSyosaiHeight - 20
        Else
            grpJokenSyosai.Height = 20
            pnlItiranHead.Height -= m_grpSyosaiHeight - 20
            pnlItiranJoken.Height -= m_grpSyosaiHeight - 20
        End If

    End Sub

#End Region

#Region "イベント定義"
    Private Sub cboHosyoTypeFl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHosyoTypeFl.SelectedIndexChanged
        ' Tag 1 is 定額 in m_listHosyoTypeFl. A fixed amount forces the guarantee rate to 0 and
        ' locks it, and any other choice unlocks the rate without changing its value.
        If CInt(Me.cboHosyoTypeFl.SelectedItem.Tag) = 1 Then
            '定額の場合は保証率を入力不可とし０を設定
            txtHosyoRitu.Value = 0
            txtHosyoRitu.ReadOnly = True
        Else
            txtHosyoRitu.ReadOnly = False
        End If
    End Sub

    '------------------------------------------------------------------------------------------------------------
    ' Private Sub SetLockCell_HosyoRitu(ByVal PI_spdRow As Integer)
    '
    ' 機能      : 保証定額フラグに応じてセルロック
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 定額なら無効
    '           : 引数は Spreadの行数 Collumnは定数
    '------------------------------------------------------------------------------------------------------------
    Private Sub SetLockCell_HosyoRitu(ByVal PI_spdRow As Integer)

        ' Grid version of the cboHosyoTypeFl rule: column 50 holds the guarantee type, and 1
        ' zeroes and locks the rate in column 52.
        If CInt(spdMaster.ActiveSheet.Cells(PI_spdRow, 50).Value) = 1 Then
            '定額の場合　保証率を入力不可とし０を設定
            spdMaster.ActiveSheet.Cells(PI_spdRow, 52).Value = 0
            SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 52, SpdComm.genmCellState.UnEditable_Skip)
        Else
            '定率の場合　保証率はそのまま編集
            SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 52, SpdComm.genmCellState.Editable_NoSkip)
        End If

    End Sub

    '------------------------------------------------------------------------------------------------------------
    ' Private Sub SetLockCell_Syokeihi(ByVal PI_spdRow As Integer)
    '
    ' 機能      : 諸経費フラグに応じて行のセルロック制御
    ' 返り値    : 
    ' 機能説明  : 
    ' 備考      : 専従者に応じて諸掛け金１は無効
    '           : 引数は Spreadの行数 Collumnは定数
    '------------------------------------------------------------------------------------------------------------
    Private Sub SetLockCell_Syokeihi(ByVal PI_spdRow As Integer)

        ' Every lock and clear below happens only when the unpaid option is Ari; otherwise the
        ' row's cells are left as they are.
        If gunyMIHARAI_OPTION = FKDef.genmMiharaiOption.Ari Then

            ' A value above 0 in column 1 makes column 61 uneditable and locked for that row.
            If CInt(spdMaster.ActiveSheet.Cells(PI_spdRow, 1).Value) > 0 Then
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 61, _
                                        SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_spdRow, 61).Locked = True
            End If


            ' Column 61 governs columns 62 to 65: when on they become editable and 65 is unlocked;
            ' when off, 62 to 64 and 66 to 68 are emptied and 65 is locked.
            If CBool(spdMaster.ActiveSheet.Cells(PI_spdRow, 61).Value) Then
                '諸掛け金１(オン)
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 62, SpdComm.genmCellState.Editable_NoSkip)
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 63, SpdComm.genmCellState.Editable_NoSkip)
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 64, SpdComm.genmCellState.Editable_NoSkip)
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 65, SpdComm.genmCellState.Editable_NoSkip)
                spdMaster.ActiveSheet.Cells(PI_spdRow, 65).Locked = False
            Else
                '諸掛け金１(オフ)
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 62, SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_spdRow, 62).Text = ""
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 63, SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_spdRow, 63).Text = ""
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 64, SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_spdRow, 64).Text = ""
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 65, SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_spdRow, 65).Locked = True
                spdMaster.ActiveSheet.Cells(PI_spdRow, 66).Text = ""
                spdMaster.ActiveSheet.Cells(PI_spdRow, 67).Text = ""
                spdMaster.ActiveSheet.Cells(PI_spdRow, 68).Text = ""
            End If

            ' Runs after the column 61 block and reads column 65 as it stands then: true makes 66
            ' to 68 editable, and false locks and empties them.
            If CBool(spdMaster.ActiveSheet.Cells(PI_spdRow, 65).Value) Then
                '仮払消費税処理有りなら掛率入力可能
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 66, SpdComm.genmCellState.Editable_NoSkip)
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 67, SpdComm.genmCellState.Editable_NoSkip)
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 68, SpdComm.genmCellState.Editable_NoSkip)
            Else
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 66, SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_spdRow, 66).Text = ""
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 67, SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_spdRow, 67).Text = ""
                SpdComm.SetCellState(spdMaster.ActiveSheet, PI_spdRow, 68, SpdComm.genmCellState.UnEditable_Skip)
                spdMaster.ActiveSheet.Cells(PI_spdRow, 68).Text = ""
            End If
        End If

    End Sub

    '------------------------------------------------------------------------------------------------------------
    '個別タブのの諸経費処理ありチェックボックス状態から 
    ' Private Sub chkSyokeihiFl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    '               Handles chkSyokeihiFl.CheckedChanged
    '------------------------------------------------------------------------------------------------------------
    Private Sub chkSyokeihiFl_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSyokeihiFl.CheckedChanged

        If chkSyokeihiFl.Checked Then
            '処理ありの場合

            txtYayoiKariKmk.ReadOnly = False
            txtYayoiKariKmk.TabStop = True

            txtBugyoKariKmk.ReadOnly = False
            txtBugyoKariKmk.TabStop = True

            txtDaijinKariKmk.ReadOnly = False
            txtDaijinKariKmk.TabStop = True

            chkKariHjoFl.Enabled = True
            chkKariHjoFl.BackColor = System.Drawing.Color.Transparent

            ' Forces stock management to the entry whose value is 0 (不要), found by value through
            ' GetValListIdx, and locks the combo so it cannot be changed while this box is
            ' checked.
            cboZaikoYouhi.SelectedIndex = MstDef.GetValListIdx(m_listZaikoYouhi, 0)
            cboZaikoYouhi.ReadOnly = True
            cboZaikoYouhi.TabStop = False

            ' If cboTanpinFl was filled from m_listTanpinFl through SetComboItem, index 1 is the
            ' entry with value "0" (しない).
            cboTanpinFl.SelectedIndex = 1
        Else
            '処理なしの場合
            txtYayoiKariKmk.Text = ""
            txtYayoiKariKmk.ReadOnly = True
            txtYayoiKariKmk.TabStop = False

            txtBugyoKariKmk.Text = ""
            txtBugyoKariKmk.ReadOnly = True
            txtBugyoKariKmk.TabStop = False

            txtDaijinKariKmk.Text = ""
            txtDaijinKariKmk.ReadOnly = True
            txtDaijinKariKmk.TabStop = False

            chkKariHjoFl.Enabled = False
            chkKariHjoFl.Checked = False
            chkKariHjoFl.BackColor = CtlDef.lockedBackColor

            ' Stock management is unlocked but keeps whatever selection it has.
            cboZaikoYouhi.ReadOnly = False
            cboZaikoYouhi.TabStop = True
        End If

        'chkKariHjoFl_CheckedChangedイベント実行
        Call chkKariHjoFl_CheckedChanged(chkKariHjoFl, Nothing)

        ' As with the image button, only 修正 mode marks the form as edited.
        If lblMode.Text = "修正" Then
            Call SubChangeMode(MyMode.KobetuEditChanged)
        End If

    End Sub


#End Region

End Class

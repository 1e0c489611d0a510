' Validates the item code box and keeps the management number combo consistent with the item
' found, and sets drop properties on the form's child controls. When an edited code is found by
' the FK02 search, the found record becomes _currentItem, and the combo is enabled and filled only
' for items whose TANPIN_FL is set. An unknown or empty code resets _currentItem, and clears and
' disables the combo. Drop setup walks Panel1 recursively, and ListEnd in the column enumeration
' equals the column count, 14.
Imports System.ComponentModel

Partial Public Class RentalInquiryForm

    Inherits BaseForm

    ''' <summary>
    ''' 品名コードテキストボックスのValidatingイベント
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="CancelEventArgs"/> instance containing the event data.</param>
    Private Sub txtHinCd_Validating(sender As Object, e As CancelEventArgs) Handles txtHinCd.Validating

        ' Unedited text skips the lookup, so leaving the box without typing keeps the current item
        ' and the combo list.
        If Not txtHinCd.Modified Then
            Exit Sub
        End If

        If txtHinCd.text <> "" Then

            '品名存在チェック
            If ItemData.FK02_Search_Hin(txtHinCd.Text, False, Nothing, ItemData.FK02Siyokbn.SiyoOn) = 0 Then

                '実在する品名の場合
                _currentItem = ItemData.gusrFK02_Hin

                '画面再表示
                With _currentItem
                    ' The typed text is replaced with the code from the found record, so the box
                    ' shows the code as the search returned it.
                    txtHinCd.Text = .HIN_CD
                    ItemRemarkLabel.Text = .HIN_RM
                    ' Clearing here stops a management number chosen for a previous item from
                    ' staying selected for the new one.
                    cboKanriNo.Text = ""

                    If .TANPIN_FL = True Then
                        cboKanriNo.Enabled = True

                        ' The list is reloaded only when it is empty or its DataTable has no row
                        ' for this code, so re-entering the same code keeps the loaded list.
                        ' OrElse skips the cast when the list is empty.
                        If cboKanriNo.Items.Count = 0 _
                            OrElse CType(cboKanriNo.DataSource, DataTable).Select("HIN_CD ='" & .HIN_CD & "'", "").Length = 0 Then
                            'コンボボックスの再展開
                            FK04.FK04_SetCombo_KanriNo(.HIN_CD, "", cboKanriNo, Nothing, "")
                        End If

                    Else
                        cboKanriNo.Text = ""
                        cboKanriNo.Enabled = False
                    End If

                End With

            Else '存在しない品名の場合

                ' A code the search does not find is erased rather than kept, leaving the form in
                ' the same state as an empty code.
                _currentItem.Initialize()
                txtHinCd.Text = ""
                ItemRemarkLabel.Text = ""
                cboKanriNo.Text = ""
                cboKanriNo.Enabled = False

            End If

        Else

            _currentItem.Initialize()
            txtHinCd.Text = ""
            ItemRemarkLabel.Text = ""
            cboKanriNo.Text = ""
            cboKanriNo.Enabled = False

        End If

        ' This runs after the combo may have been disabled above. If focus is already on the
        ' combo, it is moved onward from the sender.
        If ActiveControl Is cboKanriNo Then
            Com09.SetFocusToNextControl(Me, CType(sender, Control), True, CType(sender, Control).TabStop, True)
        End If

    End Sub

#Region "ドラッグアンドドロップ関連制御-------------------------------------"

    ''' <summary>
    ''' 各コントロールのドロップ関連プロパティを規定値にセットします
    ''' </summary>
    Private Sub SetNrmCtlProperty()

        InitChildCtrlAllowDrop(Panel1)

    End Sub

    ''' <summary>
    ''' 渡されたコントロールの全子コントロールのドロップ関連プロパティを規定値にセットします
    ''' </summary>
    ''' <param name="PI_Container">コントロールコンテナ</param>
    Private Sub InitChildCtrlAllowDrop(ParamArray PI_Container() As Control)

        Dim I As Integer

        For I = 0 To PI_Container.Length - 1 Step 1
            For Each CtrlItem As Control In PI_Container(I).Controls
                Select Case True
                    Case TypeOf (CtrlItem) Is Ctl_GcColorText
                        With CType(CtrlItem, Ctl_GcColorText)

                            ' Only a control whose first side button is visible accepts drops on
                            ' its drop-down. A control with no side buttons is left unchanged.
                            If .SideButtons.Count > 0 AndAlso .SideButtons(0).Visible Then
                                .DropDown.AllowDrop = True
                            End If

                        End With
                    ' Containers recurse, so controls nested at any depth under Panel1 are
                    ' reached. Other control types are left as they are.
                    Case TypeOf (CtrlItem) Is Panel, TypeOf (CtrlItem) Is GroupBox

                        '共通コントロール
                        If CtrlItem.HasChildren Then InitChildCtrlAllowDrop(CtrlItem)

                End Select
            Next
        Next

    End Sub
#End Region

    ''' <summary>
    ''' 列定数
    ''' </summary>
    Private Enum enmCol
        ''' <summary>データNo.</summary>
        DataNo
        ''' <summary>データ種別</summary>
        DataSyu
        ''' <summary>受注番号</summary>
        OrderNumber
        ''' <summary>品名コード</summary>
        ItemCode
        ''' <summary>品名名</summary>
        ItemName
        ''' <summary>管理№</summary>
        KanriNo
        ''' <summary>廃止年月日</summary>
        HaitYmd
        ''' <summary>変更年月日</summary>
        HenkYmd
        ''' <summary>全変更年月日</summary>
        AllHenkYmd
        ''' <summary>倉庫名</summary>
        SoukoRm
        ''' <summary>品種</summary>
        ItemTypeRemark
        ''' <summary>数量</summary>
        Quantity
        ''' <summary>出荷済数量</summary>
        SumiSur
        ''' <summary>残数量</summary>
        RemainingQuantity
        ''' <summary>列の数</summary>
        ListEnd
    End Enum

    ''' <summary>
    ''' モード定数
    ''' </summary>
    Private Enum MyMode
        ''' <summary>初期ロードエラー</summary>
        InitErr
        ''' <summary>初期化</summary>
        Init
        ''' <summary>表示</summary>
        Display
    End Enum

End Class

''' <summary>
''' マスタコード入力
''' 入力されたコードをマスタ（orgTargetMaster）から読み、名称を名称ラベル（orgLabelRm/Nm1/Nm2）に出す。
''' F4・スペース（orgNeedKeyDownSansyo）でマスタ参照画面を開く。
''' </summary>
Public Class Ctl_GcCdBox
    Inherits Ctl_GcColorText

#Region " 定義 "

    ''' <summary>参照するマスタ</summary>
    Public Enum CdBoxMstType As Integer
        ''' <summary>
        ''' Each value equals an FK02 mode, so orgTargetMaster can be passed straight to
        ''' FK02_SearchMst and FK02MstInfo.Get.
        ''' </summary>
        Toksk = FK02.FK02Mode.Toksk
        Genba = FK02.FK02Mode.Genba
        Sirsk = FK02.FK02Mode.Sirsk
        Hin = FK02.FK02Mode.Hin
        Tanto = FK02.FK02Mode.Tanto
        Buka = FK02.FK02Mode.Buka
        Jigyou = FK02.FK02Mode.Jigyou
        Souko = FK02.FK02Mode.Souko
        TokskBnr = FK02.FK02Mode.TokskBnr
        HinBnr1 = FK02.FK02Mode.HinBnr1
        HinBnr2 = FK02.FK02Mode.HinBnr2
        HinBnr3 = FK02.FK02Mode.HinBnr3
    End Enum

    ''' <summary>参照画面で選択された</summary>
    Public Event SansyoSelected(ByRef sender As Object, ByVal Cd As String)

    ''' <summary>
    ''' This sentinel, stored in the Short condition properties, means the condition is not checked
    ''' at all.
    ''' </summary>
    Private Const C_NEED_NONE As Short = -1     '条件なし

#End Region

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

#Region " プロパティ "

    ''' <summary>
    ''' The master type picks the search mode, the code and name columns read by SetName, and which
    ''' parent codes GetKeys sends.
    ''' </summary>
    Public Property orgTargetMaster As CdBoxMstType = CdBoxMstType.Toksk
    Public Property orgSiyoFlg As FK02.FK02Siyokbn = FK02.FK02Siyokbn.SiyoAll
    ''' <summary>略名・名称１・名称２を出すコントロール</summary>
    Public Property orgLabelRm As Control
    Public Property orgLabelNm1 As Control
    Public Property orgLabelNm2 As Control
    ''' <summary>上位コードの入力（現場は得意先、商品分類２・３は分類１・２）</summary>
    Public Property orgTokskCdText As Control
    Public Property orgGenbaCdText As Control
    Public Property orgHinBnrCd1Text As Control
    Public Property orgHinBnrCd2Text As Control
    Public Property orgHinBnrCd3Text As Control
    ''' <summary>マスタにないコードを消す</summary>
    Public Property orgInvalidCdClear As Boolean = True
    ''' <summary>F4・スペースで参照画面</summary>
    Public Property orgNeedKeyDownSansyo As Boolean = True
    ''' <summary>確定時（Validated）にマスタを読む</summary>
    Public Property orgNeedValidCheck As Boolean = True
    ''' <summary>商品：在庫要の商品のみ</summary>
    Public Property orgNeedZaikoYou As Boolean
    ''' <summary>商品：単品管理・消耗品・構成品の条件（-1:条件なし）</summary>
    Public Property orgNeedTanpinFl As Short = C_NEED_NONE
    Public Property orgNeedHinSyokeihiFl As Short = C_NEED_NONE
    Public Property orgNeedHinKouseihinFl As Short = C_NEED_NONE

    ''' <summary>読んだ商品マスタ</summary>
    Public ReadOnly Property usrHin As FK02.gtypHin_Rec
        Get
            Return m_usrHin
        End Get
    End Property

    ''' <summary>読んだ略名・名称</summary>
    Public m_Rm As String = ""
    Public m_Nm1 As String = ""

    ''' <summary>
    ''' SetName sets this product record only for the product master and re-initializes it
    ''' otherwise, so usrHin never holds a product from an earlier code.
    ''' </summary>
    Private m_usrHin As FK02.gtypHin_Rec
    Public ReadOnly Property usrSouko As FK02.gtypSouko_Rec
        Get
            ' A new record is built on every read from the current text and the last read short
            ' name. It can therefore show new text alongside an older name until CdCheck runs
            ' again.
            Dim usr As New FK02.gtypSouko_Rec
            usr.Initialize()
            usr.SOUKO_CD = Me.Text.Trim
            usr.SOUKO_RM = m_Rm
            Return usr
        End Get
    End Property

#End Region

#Region " 公開メソッド "

    ''' <summary>
    ''' 入力コードをマスタから読み、名称を出す
    ''' </summary>
    ''' <returns>0:正常（空を含む） 15:該当なし &lt;0:異常</returns>
    Public Function CdCheck() As Integer
        Dim lstRow As List(Of DataRow) = Nothing
        Dim intRet As Integer = 0

        ' An empty code skips the search, leaving intRet 0 and lstRow Nothing. The Else branch
        ' then clears the names, and the result is 0.
        If Me.Text.Trim <> "" Then
            ' False selects a lookup without the reference screen. GetKeys supplies the parent
            ' codes that dependent masters need.
            intRet = FK02.FK02_SearchMst(orgTargetMaster, Me.Text.Trim, False, orgSiyoFlg, GetKeys(), Nothing, "", False, lstRow)
            ' PI_Sansyo False skips the single-item-management condition here. A product that
            ' fails any other condition is reported as not found.
            If intRet = 0 AndAlso Not IsHinOk(lstRow(0), False) Then intRet = FK02.C_RTN_NOTFOUND
        End If

        If intRet = 0 AndAlso lstRow IsNot Nothing Then
            SetName(lstRow(0))
        Else
            SetName(Nothing)
            ' Only a not-found code is erased, and only when orgInvalidCdClear is set. Read errors
            ' keep the typed text.
            If intRet = FK02.C_RTN_NOTFOUND AndAlso orgInvalidCdClear Then Me.Text = ""
        End If
        Return intRet
    End Function

    ''' <summary>
    ''' マスタ参照画面を開き、選択されたコードと名称を出す
    ''' </summary>
    ''' <returns>0:選択 1:キャンセル &lt;0:異常</returns>
    Public Function ShowSansyo(ByVal e As KeyEventArgs) As Integer
        Dim lstRow As List(Of DataRow) = Nothing
        ' True opens the reference screen, starting from the current text. Any nonzero result,
        ' such as a cancel, is returned without touching the text or labels.
        Dim intRet As Integer = FK02.FK02_SearchMst(orgTargetMaster, Me.Text.Trim, True, orgSiyoFlg, GetKeys(), Nothing, "", False, lstRow)
        If intRet <> 0 Then Return intRet
        ' Unlike CdCheck, this check applies every product condition, including single-item
        ' management.
        If Not IsHinOk(lstRow(0)) Then
            MessageBox.Show("この商品は指定できません", "マスタ参照", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return FK02.C_RTN_NOTFOUND
        End If

        ' The code comes from the code column that FK02MstInfo names for the current master,
        ' trimmed of padding.
        Dim strCd As String = lstRow(0)(FK02.FK02MstInfo.Get(orgTargetMaster).strCdCol).ToString.Trim
        Me.Text = strCd
        ' Modified is set because the text was assigned from code rather than typed.
        Me.Modified = True
        SetName(lstRow(0))
        ' The event is raised only after the text and labels are set, so handlers already see the
        ' new code and names.
        RaiseEvent SansyoSelected(Me, strCd)
        Return 0
    End Function

#End Region

#Region " イベント "

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' The base handler runs first, so a KeyDown handler that sets Handled stops the reference
        ' screen from opening.
        MyBase.OnKeyDown(e)
        If e.Handled OrElse Not orgNeedKeyDownSansyo OrElse Me.ReadOnly Then Exit Sub
        ' Only F4 or Space with no modifier opens the screen; combinations such as Shift+Space are
        ' left alone.
        If (e.KeyCode = Keys.F4 OrElse e.KeyCode = Keys.Space) AndAlso e.Modifiers = Keys.None Then
            ' SuppressKeyPress keeps the space from being typed into the code box.
            e.Handled = True
            e.SuppressKeyPress = True
            ShowSansyo(e)
        End If
    End Sub

    Protected Overrides Sub OnValidated(ByVal e As EventArgs)
        ' CdCheck runs before the base Validated, so Validated handlers already see the filled
        ' labels or the cleared code.
        If orgNeedValidCheck Then CdCheck()
        MyBase.OnValidated(e)
    End Sub

#End Region

#Region " 内部処理 "

    ''' <summary>上位コード（現場は得意先、分類２・３は上位分類）</summary>
    Private Function GetKeys() As String()
        ' Genba sends the customer code, HinBnr2 sends category 1, and HinBnr3 sends categories 1
        ' and 2. Every other master sends Nothing.
        Select Case orgTargetMaster
            Case CdBoxMstType.Genba
                Return {CtlText(orgTokskCdText)}
            Case CdBoxMstType.HinBnr2
                Return {CtlText(orgHinBnrCd1Text)}
            Case CdBoxMstType.HinBnr3
                Return {CtlText(orgHinBnrCd1Text), CtlText(orgHinBnrCd2Text)}
        End Select
        Return Nothing
    End Function

    Private Shared Function CtlText(ByVal PI_Ctl As Control) As String
        ' An input control that has not been linked counts as an empty parent code.
        If PI_Ctl Is Nothing Then Return ""
        Return PI_Ctl.Text.Trim
    End Function

    ''' <summary>商品の条件（単品管理・消耗品・在庫要）を満たすか（単品管理は参照画面でのみ絞り、コード入力は呼出し側が確かめる）</summary>
    Private Function IsHinOk(ByVal PI_Row As DataRow, Optional ByVal PI_Sansyo As Boolean = True) As Boolean
        ' Masters other than products pass without any check.
        If orgTargetMaster <> CdBoxMstType.Hin Then Return True
        Dim usrHin As FK02.gtypHin_Rec = FK02.FK02_ToHin(PI_Row)
        ' The Short flag is compared as a Boolean: 0 requires TANPIN_FL to be False, and any value
        ' except -1 requires True.
        If PI_Sansyo AndAlso orgNeedTanpinFl <> C_NEED_NONE AndAlso usrHin.TANPIN_FL <> (orgNeedTanpinFl <> 0) Then Return False
        ' SYOKEIHI_FL must equal the requested value exactly, unless the setting is -1.
        If orgNeedHinSyokeihiFl <> C_NEED_NONE AndAlso usrHin.SYOKEIHI_FL <> orgNeedHinSyokeihiFl Then Return False
        If orgNeedZaikoYou AndAlso usrHin.ZAIKO_YOUHI <> FKDef.genmZaikoYouhi.Need Then Return False
        Return True
    End Function

    ''' <summary>名称ラベルと保持値を設定（Nothing で消去）</summary>
    Private Sub SetName(ByVal PI_Row As DataRow)
        ' The column names come from the master info. ColText returns an empty string for a
        ' Nothing row or a missing column, so the same path both fills and clears the names.
        Dim mst As FK02.FK02MstInfo = FK02.FK02MstInfo.Get(orgTargetMaster)
        m_Rm = ColText(PI_Row, mst.strRmCol)
        m_Nm1 = ColText(PI_Row, mst.strNm1Col)
        Dim strNm2 As String = ColText(PI_Row, mst.strNm2Col)
        If PI_Row IsNot Nothing AndAlso orgTargetMaster = CdBoxMstType.Hin Then
            m_usrHin = FK02.FK02_ToHin(PI_Row)
        Else
            m_usrHin.Initialize()
        End If
        ' Each label is optional; one that is not set is simply skipped.
        If orgLabelRm IsNot Nothing Then orgLabelRm.Text = m_Rm
        If orgLabelNm1 IsNot Nothing Then orgLabelNm1.Text = m_Nm1
        If orgLabelNm2 IsNot Nothing Then orgLabelNm2.Text = strNm2
    End Sub

    Private Shared Function ColText(ByVal PI_Row As DataRow, ByVal PI_Col As String) As String
        ' A Nothing row, a Nothing column name, or a column missing from the table all give an
        ' empty string.
        If PI_Row Is Nothing OrElse PI_Col Is Nothing OrElse Not PI_Row.Table.Columns.Contains(PI_Col) Then Return ""
        Return PI_Row(PI_Col).ToString.Trim
    End Function

#End Region

End Class

Partial Class FRM_M52_001
    Inherits MiteRio.FRM_COM01_001

    ''' <summary>配置中のタブ順</summary>
    Private m_intTabIdx As Integer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim i As Integer
        Me.components = New System.ComponentModel.Container()
        Me.SuspendLayout()

        Me.ImeComp = New GrapeCity.Win.Editors.GcIme()
        Me.GcShortcut1 = New GrapeCity.Win.Editors.GcShortcut(Me.components)
        Me.bgWorkerHyoji = New System.ComponentModel.BackgroundWorker()
        Me.bgWorkerKousin = New System.ComponentModel.BackgroundWorker()
        Me.DropDownButton34 = New GrapeCity.Win.Editors.DropDownButton()
        Me.DropDownButton50 = New GrapeCity.Win.Editors.DropDownButton()
        Me.SpinButton2 = New GrapeCity.Win.Editors.SpinButton()
        Me.SpinButton3 = New GrapeCity.Win.Editors.SpinButton()
        Me.SpinButton4 = New GrapeCity.Win.Editors.SpinButton()

        '------------------------------------------------------------------
        ' 説明欄（画面下）
        '------------------------------------------------------------------
        Me.pnlSetumei = Put(New Panel, "pnlSetumei", Me, 0, 0, 1100, Nothing, 40)
        Me.pnlSetumei.Dock = DockStyle.Bottom
        Me.pnlSetumei.BorderStyle = BorderStyle.FixedSingle
        Me.lblSetumei = Put(New Label, "lblSetumei", Me.pnlSetumei, 0, 0, 1100, "", 38)

        '------------------------------------------------------------------
        ' 一覧表示 (pnl1 > pnlItiran)
        '------------------------------------------------------------------
        Me.pnlItiran = Put(New Panel, "pnlItiran", Me.pnl1, 0, 0, 1100, Nothing, 500)
        Me.spdMaster = Put(New FarPoint.Win.Spread.FpSpread, "spdMaster", Me.pnlItiran, 0, 180, 1100, Nothing, 320)
        Me.spdMaster_Sheet1 = New FarPoint.Win.Spread.SheetView()
        Me.spdMaster_Sheet1.SheetName = "Sheet1"
        Me.spdMaster.Sheets.Add(Me.spdMaster_Sheet1)
        Me.spdMaster_Sheet1.ColumnCount = 137
        Me.spdMaster_Sheet1.Columns(2).Label = "削除"
        Me.spdMaster_Sheet1.Columns(2).Width = 40
        Me.pnlItiranHead = Put(New Panel, "pnlItiranHead", Me.pnlItiran, 0, 0, 1100, Nothing, 160)
        Me.pnlItiranHead.Dock = DockStyle.Top
        Me.pnlItiranJoken = Put(New Panel, "pnlItiranJoken", Me.pnlItiranHead, 0, 0, 1100, Nothing, 160)
        Me.pnlItiranJoken.Dock = DockStyle.Top
        Me.Panel3 = Put(New Panel, "Panel3", Me.pnlItiranJoken, 0, 0, 1100, Nothing, 34)
        Me.Label17 = Put(New Label, "Label17", Me.Panel3, 8, 8, 60, "検索")
        Me.radSearchCd = Put(New Ctl_ColorRadio, "radSearchCd", Me.Panel3, 70, 6, 60, "ｺｰﾄﾞ")
        Me.radSearchNm = Put(New Ctl_ColorRadio, "radSearchNm", Me.Panel3, 130, 6, 60, "名称")
        Me.radSearchKm = Put(New Ctl_ColorRadio, "radSearchKm", Me.Panel3, 190, 6, 60, "ｶﾅ")
        Me.txtJoken = Put(New Ctl_GcColorText, "txtJoken", Me.Panel3, 255, 6, 200)
        Me.Label19 = Put(New Label, "Label19", Me.Panel3, 470, 8, 55, "事業所")
        Me.cboItiranJigyou = Put(New Ctl_GcColorCombo, "cboItiranJigyou", Me.Panel3, 525, 6, 150)
        Me.cboItiranJigyou.DropDownStyle = ComboBoxStyle.DropDownList
        Me.btnHyoji = Put(New Button, "btnHyoji", Me.Panel3, 690, 4, 80, "表示(F1)", 26)
        Me.btnJokenSyosai = Put(New Button, "btnJokenSyosai", Me.Panel3, 775, 4, 80, "詳細条件", 26)
        Me.Ani_ProgressRev1 = Put(New Ani_ProgressRev, "Ani_ProgressRev1", Me.Panel3, 865, 10, 100, Nothing, 15)
        Me.Ani_ProgressRev1.Visible = False
        Me.Label25 = Put(New Label, "Label25", Me.Panel3, 975, 8, 40, "選択:")
        Me.lblCurrentName = Put(New Label, "lblCurrentName", Me.Panel3, 1015, 8, 250, "")

        Me.grpJokenSyosai = Put(New GroupBox, "grpJokenSyosai", Me.pnlItiranJoken, 4, 36, 1060, "詳細条件", 120)
        Me.lblItiranHinBnr1 = Put(New Label, "lblItiranHinBnr1", Me.grpJokenSyosai, 10, 20, 80, "")
        Me.txtFindHinBnrCd1 = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1}, "txtFindHinBnrCd1", Me.grpJokenSyosai, 90, 18, 70)
        Me.lblItiranHinBnr2 = Put(New Label, "lblItiranHinBnr2", Me.grpJokenSyosai, 10, 46, 80, "")
        Me.txtFindHinBnrCd2 = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2, .orgHinBnrCd1Text = Me.txtFindHinBnrCd1}, "txtFindHinBnrCd2", Me.grpJokenSyosai, 90, 44, 70)
        Me.lblItiranHinBnr3 = Put(New Label, "lblItiranHinBnr3", Me.grpJokenSyosai, 10, 72, 80, "")
        Me.txtFindHinBnrCd3 = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3, .orgHinBnrCd1Text = Me.txtFindHinBnrCd1, .orgHinBnrCd2Text = Me.txtFindHinBnrCd2}, "txtFindHinBnrCd3", Me.grpJokenSyosai, 90, 70, 70)
        Me.Label26 = Put(New Label, "Label26", Me.grpJokenSyosai, 180, 20, 80, "商品種別")
        Me.cboFindHinSyuCd = Put(New Ctl_GcColorCombo, "cboFindHinSyuCd", Me.grpJokenSyosai, 260, 18, 150)
        Me.cboFindHinSyuCd.DropDownStyle = ComboBoxStyle.DropDownList
        Me.Label13 = Put(New Label, "Label13", Me.grpJokenSyosai, 180, 46, 80, "仕入先")
        Me.txtFindSirskCd = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk}, "txtFindSirskCd", Me.grpJokenSyosai, 260, 44, 90)
        Me.Label6 = Put(New Label, "Label6", Me.grpJokenSyosai, 430, 20, 80, "単品管理")
        Me.Panel4 = Put(New Panel, "Panel4", Me.grpJokenSyosai, 510, 16, 200, Nothing, 24)
        Me.chkFindTanpinFl_On = Put(New Ctl_ColorCheck, "chkFindTanpinFl_On", Me.Panel4, 0, 0, 80, "する")
        Me.chkFindTanpinFl_Off = Put(New Ctl_ColorCheck, "chkFindTanpinFl_Off", Me.Panel4, 90, 0, 80, "しない")
        Me.Label7 = Put(New Label, "Label7", Me.grpJokenSyosai, 430, 46, 80, "機材タイプ")
        Me.Panel5 = Put(New Panel, "Panel5", Me.grpJokenSyosai, 510, 42, 220, Nothing, 24)
        Me.chkFindKizaiFl_Sonota = Put(New Ctl_ColorCheck, "chkFindKizaiFl_Sonota", Me.Panel5, 0, 0, 110, "建機、その他")
        Me.chkFindKizaiFl_Car = Put(New Ctl_ColorCheck, "chkFindKizaiFl_Car", Me.Panel5, 120, 0, 80, "車両")
        Me.Label15 = Put(New Label, "Label15", Me.grpJokenSyosai, 750, 20, 90, "在庫管理要否")
        Me.Panel6 = Put(New Panel, "Panel6", Me.grpJokenSyosai, 840, 16, 200, Nothing, 24)
        Me.chkFindZaikoYou = Put(New Ctl_ColorCheck, "chkFindZaikoYou", Me.Panel6, 0, 0, 80, "必要")
        Me.chkFindZaikoHi = Put(New Ctl_ColorCheck, "chkFindZaikoHi", Me.Panel6, 90, 0, 80, "不要")
        Me.Label14 = Put(New Label, "Label14", Me.grpJokenSyosai, 750, 46, 90, "使用区分")
        Me.chkFindSiyoOn = Put(New Ctl_ColorCheck, "chkFindSiyoOn", Me.grpJokenSyosai, 840, 44, 90, "使用する")
        Me.chkFindSiyoOff = Put(New Ctl_ColorCheck, "chkFindSiyoOff", Me.grpJokenSyosai, 930, 44, 100, "使用しない")

        '一覧のセル編集用エディタ（スプレッドの上に重ねる）
        Me.txtItiranCd = Put(New Ctl_GcColorText, "txtItiranCd", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranStr = Put(New Ctl_GcColorText, "txtItiranStr", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranKm = Put(New Ctl_GcColorText, "txtItiranKm", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranMultiLine = Put(New Ctl_GcColorText, "txtItiranMultiLine", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranMultiLine.Multiline = True
        Me.txtItiranMstCd = Put(New Ctl_GcCdBox, "txtItiranMstCd", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranHinBnr1 = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1}, "txtItiranHinBnr1", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranHinBnr2 = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2, .orgHinBnrCd1Text = Me.txtItiranHinBnr1}, "txtItiranHinBnr2", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranHinBnr3 = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3, .orgHinBnrCd1Text = Me.txtItiranHinBnr1, .orgHinBnrCd2Text = Me.txtItiranHinBnr2}, "txtItiranHinBnr3", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranNum = Put(New Ctl_GcColorNum, "txtItiranNum", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranDate = Put(New Ctl_GcColorDate, "txtItiranDate", Me.pnlItiran, 0, 0, 80)
        Me.cboItiranCombo = Put(New Ctl_GcColorCombo, "cboItiranCombo", Me.pnlItiran, 0, 0, 80)
        Me.cboItiranCombo.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboItiranTaniNm = Put(New Ctl_GcColorCombo, "cboItiranTaniNm", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranBugyoKmk = Put(New Ctl_GcColorText, "txtItiranBugyoKmk", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranBugyoHjo = Put(New Ctl_GcColorText, "txtItiranBugyoHjo", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranDaijinKmk = Put(New Ctl_GcColorText, "txtItiranDaijinKmk", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranDaijinHjo = Put(New Ctl_GcColorText, "txtItiranDaijinHjo", Me.pnlItiran, 0, 0, 80)
        Me.txtItiranYayoiHjo = Put(New Ctl_GcColorText, "txtItiranYayoiHjo", Me.pnlItiran, 0, 0, 80)

        '------------------------------------------------------------------
        ' 個別表示 (pnlKobetu > Panel1 見出し / pnlKobetuBody タブ)
        '------------------------------------------------------------------
        Me.pnlKobetu = Put(New Panel, "pnlKobetu", Me, 0, 0, 1100, Nothing, 560)
        Me.pnlKobetuBody = Put(New Panel, "pnlKobetuBody", Me.pnlKobetu, 0, 40, 1100, Nothing, 520)
        Me.Panel1 = Put(New Panel, "Panel1", Me.pnlKobetu, 0, 0, 1100, Nothing, 40)
        Me.Panel1.Dock = DockStyle.Top
        Me.Label11 = Put(New Label, "Label11", Me.Panel1, 10, 11, 60, "ｺｰﾄﾞ")
        Me.txtCd = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin, .orgInvalidCdClear = False, .orgNeedValidCheck = False}, "txtCd", Me.Panel1, 70, 9, 160)
        Me.txtCd.MaxLength = 20
        Me.txtCd.Format = gusrEditerCharSet_MstCd.Format
        Me.txtCd.ImeMode = gusrEditerCharSet_MstCd.ImeMode
        Me.lblMode = Put(New Label, "lblMode", Me.Panel1, 240, 9, 60, "新規")
        Me.lblMode.TextAlign = ContentAlignment.MiddleCenter
        Me.Label87 = Put(New Label, "Label87", Me.Panel1, 310, 11, 220, "F4:参照  Enter:表示")
        Me.Label12 = Put(New Label, "Label12", Me.Panel1, 560, 11, 60, "更新日時")
        Me.lblMntYmd = Put(New Label, "lblMntYmd", Me.Panel1, 620, 11, 150, "")
        Me.Label24 = Put(New Label, "Label24", Me.Panel1, 780, 11, 50, "更新者")
        Me.lblInpman = Put(New Label, "lblInpman", Me.Panel1, 830, 11, 80, "")
        Me.Label18 = Put(New Label, "Label18", Me.Panel1, 920, 11, 60, "更新回数")
        Me.lblCnter = Put(New Label, "lblCnter", Me.Panel1, 980, 11, 60, "")

        Me.TabControl1 = Put(New TabControl, "TabControl1", Me.pnlKobetuBody, 0, 0, 1100, Nothing, 520)
        Me.TabControl1.Dock = DockStyle.Fill
        Me.TabPage1 = New TabPage("基本情報") With {.Name = "TabPage1"}
        Me.TabPage2 = New TabPage("単価・区分") With {.Name = "TabPage2"}
        Me.TabPage3 = New TabPage("付属品") With {.Name = "TabPage3"}
        Me.TabControl1.TabPages.AddRange({Me.TabPage1, Me.TabPage2, Me.TabPage3})
        Me.pnlTab1 = Put(New Panel, "pnlTab1", Me.TabPage1, 0, 0, 1090, Nothing, 490)
        Me.pnlTab2 = Put(New Panel, "pnlTab2", Me.TabPage2, 0, 0, 1090, Nothing, 490)
        Me.pnlTab3 = Put(New Panel, "pnlTab3", Me.TabPage3, 0, 0, 1090, Nothing, 490)
        For Each pnl As Panel In {Me.pnlTab1, Me.pnlTab2, Me.pnlTab3}
            pnl.Dock = DockStyle.Fill
            pnl.AutoScroll = True
        Next

        '--- タブ1：基本情報（左列）
        Me.lblHinBnr1Title = Put(New Label, "lblHinBnr1Title", Me.pnlTab1, 10, 10, 100, "")
        Me.lblHinBnrNm1 = Put(New Label, "lblHinBnrNm1", Me.pnlTab1, 185, 10, 200, "")
        Me.txtHinBnrCd1 = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr1, .orgLabelRm = Me.lblHinBnrNm1}, "txtHinBnrCd1", Me.pnlTab1, 110, 8, 70)
        Me.lblHinBnr2Title = Put(New Label, "lblHinBnr2Title", Me.pnlTab1, 10, 36, 100, "")
        Me.lblHinBnrNm2 = Put(New Label, "lblHinBnrNm2", Me.pnlTab1, 185, 36, 200, "")
        Me.txtHinBnrCd2 = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr2, .orgLabelRm = Me.lblHinBnrNm2, .orgHinBnrCd1Text = Me.txtHinBnrCd1}, "txtHinBnrCd2", Me.pnlTab1, 110, 34, 70)
        Me.lblHinBnr3Title = Put(New Label, "lblHinBnr3Title", Me.pnlTab1, 10, 62, 100, "")
        Me.lblHinBnrNm3 = Put(New Label, "lblHinBnrNm3", Me.pnlTab1, 185, 62, 200, "")
        Me.txtHinBnrCd3 = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.HinBnr3, .orgLabelRm = Me.lblHinBnrNm3, .orgHinBnrCd1Text = Me.txtHinBnrCd1, .orgHinBnrCd2Text = Me.txtHinBnrCd2}, "txtHinBnrCd3", Me.pnlTab1, 110, 60, 70)
        Me.Label1 = Put(New Label, "Label1", Me.pnlTab1, 10, 88, 100, "品名")
        Me.txtNm1 = Put(New Ctl_GcColorText, "txtNm1", Me.pnlTab1, 110, 86, 280)
        Me.Label2 = Put(New Label, "Label2", Me.pnlTab1, 10, 114, 100, "カナ")
        Me.txtKm = Put(New Ctl_GcColorText, "txtKm", Me.pnlTab1, 110, 112, 280)
        Me.Label4 = Put(New Label, "Label4", Me.pnlTab1, 10, 140, 100, "略名")
        Me.txtRm = Put(New Ctl_GcColorText, "txtRm", Me.pnlTab1, 110, 138, 200)
        Me.Label5 = Put(New Label, "Label5", Me.pnlTab1, 10, 166, 100, "商品種別")
        Me.cboHinSyuCd = Put(New Ctl_GcColorCombo, "cboHinSyuCd", Me.pnlTab1, 110, 164, 150)
        Me.Label8 = Put(New Label, "Label8", Me.pnlTab1, 10, 192, 100, "使用区分")
        Me.radSiyoOn = Put(New Ctl_ColorRadio, "radSiyoOn", Me.pnlTab1, 110, 190, 90, "使用する")
        Me.radSiyoOff = Put(New Ctl_ColorRadio, "radSiyoOff", Me.pnlTab1, 200, 190, 100, "使用しない")
        Me.Label9 = Put(New Label, "Label9", Me.pnlTab1, 10, 218, 100, "単位")
        Me.cboTaniNm = Put(New Ctl_GcColorCombo, "cboTaniNm", Me.pnlTab1, 110, 216, 90)
        Me.txtTaniNm = Put(New Ctl_GcColorText, "txtTaniNm", Me.pnlTab1, 210, 216, 60)
        Me.txtTaniNm.Visible = False
        Me.Label10 = Put(New Label, "Label10", Me.pnlTab1, 10, 244, 100, "単位重量")
        Me.txtTaniJur = Put(New Ctl_GcColorNum, "txtTaniJur", Me.pnlTab1, 110, 242, 100)
        Me.Label16 = Put(New Label, "Label16", Me.pnlTab1, 10, 270, 100, "事業所")
        Me.cboJigyou = Put(New Ctl_GcColorCombo, "cboJigyou", Me.pnlTab1, 110, 268, 150)
        Me.Label20 = Put(New Label, "Label20", Me.pnlTab1, 10, 296, 100, "単品管理")
        Me.cboTanpinFl = Put(New Ctl_GcColorCombo, "cboTanpinFl", Me.pnlTab1, 110, 294, 100)
        Me.Label21 = Put(New Label, "Label21", Me.pnlTab1, 10, 322, 100, "機材タイプ")
        Me.cboKizaiFl = Put(New Ctl_GcColorCombo, "cboKizaiFl", Me.pnlTab1, 110, 320, 120)
        Me.Label22 = Put(New Label, "Label22", Me.pnlTab1, 10, 348, 100, "在庫管理要否")
        Me.cboZaikoYouhi = Put(New Ctl_GcColorCombo, "cboZaikoYouhi", Me.pnlTab1, 110, 346, 100)
        Me.Label23 = Put(New Label, "Label23", Me.pnlTab1, 10, 374, 100, "貸渡書/納品書")
        Me.cboNouhinPrinFl = Put(New Ctl_GcColorCombo, "cboNouhinPrinFl", Me.pnlTab1, 110, 372, 100)
        Me.Label27 = Put(New Label, "Label27", Me.pnlTab1, 10, 400, 100, "出荷指示書")
        Me.cboSyukkaPrinFl = Put(New Ctl_GcColorCombo, "cboSyukkaPrinFl", Me.pnlTab1, 110, 398, 100)
        Me.Label30 = Put(New Label, "Label30", Me.pnlTab1, 10, 426, 100, "画像パス")
        Me.txtGazoPath = Put(New Ctl_GcColorText, "txtGazoPath", Me.pnlTab1, 110, 424, 230)
        Me.btnGazoSansyo = Put(New Button, "btnGazoSansyo", Me.pnlTab1, 345, 423, 45, "参照", 24)

        '--- タブ1：基本情報（右列）
        Me.Panel2 = Put(New Panel, "Panel2", Me.pnlTab1, 410, 8, 330, Nothing, 134)
        Me.Label43 = Put(New Label, "Label43", Me.Panel2, 0, 2, 100, "商品区分")
        Me.lblHinKbn1 = Put(New Label, "lblHinKbn1", Me.Panel2, 100, 2, 110, "")
        Me.txtHinKbn1 = Put(New Ctl_GcColorText, "txtHinKbn1", Me.Panel2, 210, 0, 40)
        Me.lblHinKbn2 = Put(New Label, "lblHinKbn2", Me.Panel2, 100, 28, 110, "")
        Me.txtHinKbn2 = Put(New Ctl_GcColorText, "txtHinKbn2", Me.Panel2, 210, 26, 40)
        Me.lblHinKbn3 = Put(New Label, "lblHinKbn3", Me.Panel2, 100, 54, 110, "")
        Me.txtHinKbn3 = Put(New Ctl_GcColorText, "txtHinKbn3", Me.Panel2, 210, 52, 40)
        Me.lblHinKbn4 = Put(New Label, "lblHinKbn4", Me.Panel2, 100, 80, 110, "")
        Me.txtHinKbn4 = Put(New Ctl_GcColorText, "txtHinKbn4", Me.Panel2, 210, 78, 40)
        Me.lblHinKbn5 = Put(New Label, "lblHinKbn5", Me.Panel2, 100, 106, 110, "")
        Me.txtHinKbn5 = Put(New Ctl_GcColorText, "txtHinKbn5", Me.Panel2, 210, 104, 40)
        For Each txt As Ctl_GcColorText In {Me.txtHinKbn1, Me.txtHinKbn2, Me.txtHinKbn3, Me.txtHinKbn4, Me.txtHinKbn5}
            txt.MaxLength = 1
        Next
        Me.Label28 = Put(New Label, "Label28", Me.pnlTab1, 410, 166, 100, "備考")
        Me.txtBikou = Put(New Ctl_GcColorText, "txtBikou", Me.pnlTab1, 510, 164, 290)
        Me.Label29 = Put(New Label, "Label29", Me.pnlTab1, 410, 192, 100, "備考2")
        Me.txtBikou2 = Put(New Ctl_GcColorText, "txtBikou2", Me.pnlTab1, 510, 190, 290)
        Me.Label31 = Put(New Label, "Label31", Me.pnlTab1, 410, 218, 100, "備考3")
        Me.txtBikou3 = Put(New Ctl_GcColorText, "txtBikou3", Me.pnlTab1, 510, 216, 290)
        Me.Label32 = Put(New Label, "Label32", Me.pnlTab1, 410, 244, 100, "コメント")
        Me.txtComment = Put(New Ctl_GcColorText, "txtComment", Me.pnlTab1, 510, 242, 290, Nothing, 48)
        Me.txtComment.Multiline = True
        Me.Label33 = Put(New Label, "Label33", Me.pnlTab1, 410, 296, 100, "得意先")
        Me.lblTokskRm = Put(New Label, "lblTokskRm", Me.pnlTab1, 600, 296, 200, "")
        Me.txtTokskCd = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Toksk, .orgLabelRm = Me.lblTokskRm}, "txtTokskCd", Me.pnlTab1, 510, 294, 85)
        Me.Label34 = Put(New Label, "Label34", Me.pnlTab1, 410, 322, 100, "仕入先")
        Me.lblSirskRm = Put(New Label, "lblSirskRm", Me.pnlTab1, 600, 322, 200, "")
        Me.txtSirskCd = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Sirsk, .orgLabelRm = Me.lblSirskRm}, "txtSirskCd", Me.pnlTab1, 510, 320, 85)

        '諸経費・借方科目（未払オプション時のみ表示）
        Me.pnlKobetu_Shokeihi = Put(New Panel, "pnlKobetu_Shokeihi", Me.pnlTab1, 410, 350, 400, Nothing, 110)
        Me.lblSyokeihiTitle = Put(New Label, "lblSyokeihiTitle", Me.pnlKobetu_Shokeihi, 0, 2, 100, "諸経費区分")
        Me.chkSyokeihiFl = Put(New Ctl_ColorCheck, "chkSyokeihiFl", Me.pnlKobetu_Shokeihi, 100, 0, 150, "諸経費として使用")
        Me.pnlKobetu4_Kamoku = Put(New Panel, "pnlKobetu4_Kamoku", Me.pnlKobetu_Shokeihi, 0, 26, 400, Nothing, 80)
        Me.Label36 = Put(New Label, "Label36", Me.pnlKobetu4_Kamoku, 0, 4, 100, "借方科目")
        Me.txtBugyoKariKmk = Put(New Ctl_GcColorText, "txtBugyoKariKmk", Me.pnlKobetu4_Kamoku, 100, 2, 200)
        Me.txtDaijinKariKmk = Put(New Ctl_GcColorText, "txtDaijinKariKmk", Me.pnlKobetu4_Kamoku, 100, 2, 200)
        Me.txtYayoiKariKmk = Put(New Ctl_GcColorText, "txtYayoiKariKmk", Me.pnlKobetu4_Kamoku, 100, 2, 200)
        Me.chkKariHjoFl = Put(New Ctl_ColorCheck, "chkKariHjoFl", Me.pnlKobetu4_Kamoku, 100, 28, 200, "補助科目を使用する")
        Me.Label37 = Put(New Label, "Label37", Me.pnlKobetu4_Kamoku, 0, 56, 100, "借方補助")
        Me.txtBugyoKariHjo = Put(New Ctl_GcColorText, "txtBugyoKariHjo", Me.pnlKobetu4_Kamoku, 100, 54, 200)
        Me.txtDaijinKariHjo = Put(New Ctl_GcColorText, "txtDaijinKariHjo", Me.pnlKobetu4_Kamoku, 100, 54, 200)
        Me.txtYayoiKariHjo = Put(New Ctl_GcColorText, "txtYayoiKariHjo", Me.pnlKobetu4_Kamoku, 100, 54, 200)

        Me.Label35 = Put(New Label, "Label35", Me.pnlTab1, 820, 10, 100, "商品画像")
        Me.picHinGazo = Put(New PictureBox, "picHinGazo", Me.pnlTab1, 820, 34, 240, Nothing, 240)
        Me.picHinGazo.BorderStyle = BorderStyle.FixedSingle

        '--- タブ2：単価・区分
        Me.Label38 = Put(New Label, "Label38", Me.pnlTab2, 10, 10, 110, "金額端数区分")
        Me.cboKngHsuFl = Put(New Ctl_GcColorCombo, "cboKngHsuFl", Me.pnlTab2, 120, 8, 110)
        Me.Label39 = Put(New Label, "Label39", Me.pnlTab2, 10, 36, 110, "掛率使用要否")
        Me.cboKakerituYouhi = Put(New Ctl_GcColorCombo, "cboKakerituYouhi", Me.pnlTab2, 120, 34, 110)
        Me.Label40 = Put(New Label, "Label40", Me.pnlTab2, 10, 62, 110, "販売原価計算法")
        Me.cboGenkaHou = Put(New Ctl_GcColorCombo, "cboGenkaHou", Me.pnlTab2, 120, 60, 110)
        Me.Label41 = Put(New Label, "Label41", Me.pnlTab2, 10, 88, 110, "棚卸評価法")
        Me.cboTanaHou = Put(New Ctl_GcColorCombo, "cboTanaHou", Me.pnlTab2, 120, 86, 110)
        Me.Label42 = Put(New Label, "Label42", Me.pnlTab2, 250, 10, 120, "課税区分(売上)")
        Me.cboKazeiUricd = Put(New Ctl_GcColorCombo, "cboKazeiUricd", Me.pnlTab2, 370, 8, 130)
        Me.Label44 = Put(New Label, "Label44", Me.pnlTab2, 250, 36, 120, "課税区分(仕入)")
        Me.cboKazeiSircd = Put(New Ctl_GcColorCombo, "cboKazeiSircd", Me.pnlTab2, 370, 34, 130)
        Me.Label45 = Put(New Label, "Label45", Me.pnlTab2, 250, 62, 120, "課税区分(補償料)")
        Me.cboKazeiUricdHosyo = Put(New Ctl_GcColorCombo, "cboKazeiUricdHosyo", Me.pnlTab2, 370, 60, 130)
        Me.lblHosyoTypeTitle = Put(New Label, "lblHosyoTypeTitle", Me.pnlTab2, 520, 10, 90, "補償料ﾀｲﾌﾟ")
        Me.cboHosyoTypeFl = Put(New Ctl_GcColorCombo, "cboHosyoTypeFl", Me.pnlTab2, 610, 8, 90)
        Me.Label46 = Put(New Label, "Label46", Me.pnlTab2, 520, 36, 90, "補償料率(%)")
        Me.txtHosyoRitu = Put(New Ctl_GcColorNum, "txtHosyoRitu", Me.pnlTab2, 610, 34, 90)
        Me.txtHosyoRitu.SideButtons.Add(Me.SpinButton2)
        Me.Label47 = Put(New Label, "Label47", Me.pnlTab2, 520, 62, 90, "保証日数")
        Me.txtHosyoNissu = Put(New Ctl_GcColorNum, "txtHosyoNissu", Me.pnlTab2, 610, 60, 90)
        Me.txtHosyoNissu.SideButtons.Add(Me.SpinButton3)
        Me.Label48 = Put(New Label, "Label48", Me.pnlTab2, 720, 10, 90, "標準入数")
        Me.txtHiriSur = Put(New Ctl_GcColorNum, "txtHiriSur", Me.pnlTab2, 810, 8, 90)
        Me.Label49 = Put(New Label, "Label49", Me.pnlTab2, 720, 36, 90, "発注ロット")
        Me.txtHatuLotto = Put(New Ctl_GcColorNum, "txtHatuLotto", Me.pnlTab2, 810, 34, 90)
        Me.Label50 = Put(New Label, "Label50", Me.pnlTab2, 720, 62, 90, "ﾘｰﾄﾞﾀｲﾑ(日)")
        Me.txtLeadTime = Put(New Ctl_GcColorNum, "txtLeadTime", Me.pnlTab2, 810, 60, 90)
        Me.txtLeadTime.SideButtons.Add(Me.SpinButton4)

        '単価表（行：種別、列：単価の種類）
        Me.Label84 = Put(New Label, "Label84", Me.pnlTab2, 10, 124, 110, "単価(税抜)")
        Dim lblCol(6) As Label
        Dim strCol() As String = {"標準原価単価", "標準売上単価", "売上単価１", "売上単価２", "売上単価３", "売上単価４", "標準仕入単価"}
        For i = 0 To 6
            lblCol(i) = Put(New Label, "Label" & (51 + i), Me.pnlTab2, 122 + 110 * i, 124, 105, strCol(i))
        Next
        Me.Label51 = lblCol(0) : Me.Label52 = lblCol(1) : Me.Label53 = lblCol(2) : Me.Label54 = lblCol(3)
        Me.Label55 = lblCol(4) : Me.Label56 = lblCol(5) : Me.Label57 = lblCol(6)
        Me.Label58 = Put(New Label, "Label58", Me.pnlTab2, 10, 150, 110, "[販売]")
        Me.txtHgenTnkNuki = PutTnk("txtHgenTnkNuki", 0, 0)
        Me.txtHuriTnkNuki = PutTnk("txtHuriTnkNuki", 0, 1)
        Me.txtUriTnk1_Nuki = PutTnk("txtUriTnk1_Nuki", 0, 2)
        Me.txtUriTnk2_Nuki = PutTnk("txtUriTnk2_Nuki", 0, 3)
        Me.txtUriTnk3_Nuki = PutTnk("txtUriTnk3_Nuki", 0, 4)
        Me.txtUriTnk4_Nuki = PutTnk("txtUriTnk4_Nuki", 0, 5)
        Me.txtHsirTnkNuki = PutTnk("txtHsirTnkNuki", 0, 6)
        Me.Label59 = Put(New Label, "Label59", Me.pnlTab2, 10, 176, 110, "[基本料]")
        Me.txtHgenTnkNukiKihon = PutTnk("txtHgenTnkNukiKihon", 1, 0)
        Me.txtHuriTnkNukiKihon = PutTnk("txtHuriTnkNukiKihon", 1, 1)
        Me.txtUriTnk1_NukiKihon = PutTnk("txtUriTnk1_NukiKihon", 1, 2)
        Me.txtUriTnk2_NukiKihon = PutTnk("txtUriTnk2_NukiKihon", 1, 3)
        Me.txtUriTnk3_NukiKihon = PutTnk("txtUriTnk3_NukiKihon", 1, 4)
        Me.txtUriTnk4_NukiKihon = PutTnk("txtUriTnk4_NukiKihon", 1, 5)
        Me.Label60 = Put(New Label, "Label60", Me.pnlTab2, 10, 202, 110, "[補償料]")
        Me.txtHgenTnkNukiHosyo = PutTnk("txtHgenTnkNukiHosyo", 2, 0)
        Me.txtHuriTnkNukiHosyo = PutTnk("txtHuriTnkNukiHosyo", 2, 1)
        Me.txtUriTnk1_NukiHosyo = PutTnk("txtUriTnk1_NukiHosyo", 2, 2)
        Me.txtUriTnk2_NukiHosyo = PutTnk("txtUriTnk2_NukiHosyo", 2, 3)
        Me.txtUriTnk3_NukiHosyo = PutTnk("txtUriTnk3_NukiHosyo", 2, 4)
        Me.txtUriTnk4_NukiHosyo = PutTnk("txtUriTnk4_NukiHosyo", 2, 5)
        Me.lblRentalTanka = Put(New Label, "lblRentalTanka", Me.pnlTab2, 10, 228, 110, "[ﾚﾝﾀﾙ]")
        Me.Label61 = Put(New Label, "Label61", Me.pnlTab2, 10, 254, 110, "　一括")
        Me.txtHgenTnkNukiRent = PutTnk("txtHgenTnkNukiRent", 4, 0)
        Me.txtHuriTnkNukiRent = PutTnk("txtHuriTnkNukiRent", 4, 1)
        Me.txtUriTnk1_NukiRent = PutTnk("txtUriTnk1_NukiRent", 4, 2)
        Me.txtUriTnk2_NukiRent = PutTnk("txtUriTnk2_NukiRent", 4, 3)
        Me.txtUriTnk3_NukiRent = PutTnk("txtUriTnk3_NukiRent", 4, 4)
        Me.txtUriTnk4_NukiRent = PutTnk("txtUriTnk4_NukiRent", 4, 5)
        Me.Label62 = Put(New Label, "Label62", Me.pnlTab2, 10, 280, 110, "　日極")
        Me.txtHgenTnkNukiHi = PutTnk("txtHgenTnkNukiHi", 5, 0)
        Me.txtHuriTnkNukiHi = PutTnk("txtHuriTnkNukiHi", 5, 1)
        Me.txtUriTnk1_NukiHi = PutTnk("txtUriTnk1_NukiHi", 5, 2)
        Me.txtUriTnk2_NukiHi = PutTnk("txtUriTnk2_NukiHi", 5, 3)
        Me.txtUriTnk3_NukiHi = PutTnk("txtUriTnk3_NukiHi", 5, 4)
        Me.txtUriTnk4_NukiHi = PutTnk("txtUriTnk4_NukiHi", 5, 5)
        Me.Label63 = Put(New Label, "Label63", Me.pnlTab2, 10, 306, 110, "　月極")
        Me.txtHgenTnkNukiTuki = PutTnk("txtHgenTnkNukiTuki", 6, 0)
        Me.txtHuriTnkNukiTuki = PutTnk("txtHuriTnkNukiTuki", 6, 1)
        Me.txtUriTnk1_NukiTuki = PutTnk("txtUriTnk1_NukiTuki", 6, 2)
        Me.txtUriTnk2_NukiTuki = PutTnk("txtUriTnk2_NukiTuki", 6, 3)
        Me.txtUriTnk3_NukiTuki = PutTnk("txtUriTnk3_NukiTuki", 6, 4)
        Me.txtUriTnk4_NukiTuki = PutTnk("txtUriTnk4_NukiTuki", 6, 5)
        Me.Label64 = Put(New Label, "Label64", Me.pnlTab2, 10, 338, 110, "滅失単価")
        Me.txtMessonTnkNuki = PutTnk("txtMessonTnkNuki", 7, 0)
        Me.Label65 = Put(New Label, "Label65", Me.pnlTab2, 242, 338, 90, "在庫単価")
        Me.txtZaikoTnkNuki = PutTnk("txtZaikoTnkNuki", 7, 2)

        '--- タブ3：付属品
        Me.Label66 = Put(New Label, "Label66", Me.pnlTab3, 10, 10, 60, "付属品")
        Me.Label67 = Put(New Label, "Label67", Me.pnlTab3, 70, 10, 120, "商品ｺｰﾄﾞ")
        Me.Label68 = Put(New Label, "Label68", Me.pnlTab3, 460, 10, 90, "数量")
        Dim lblNo(9) As Label
        Dim strNo() As String = {"Label69", "Label70", "Label71", "Label72", "Label73", "Label79", "Label80", "Label81", "Label82", "Label83"}
        Dim lblRm(9) As Label
        Dim txtHin(9) As Ctl_GcCdBox
        Dim txtSur(9) As Ctl_GcColorNum
        For i = 0 To 9
            lblNo(i) = Put(New Label, strNo(i), Me.pnlTab3, 10, 36 + 26 * i, 60, CStr(i + 1))
            lblRm(i) = Put(New Label, "lblHinRm_Accessory_" & (i + 1), Me.pnlTab3, 175, 36 + 26 * i, 280, "")
            txtHin(i) = Put(New Ctl_GcCdBox With {.orgTargetMaster = Ctl_GcCdBox.CdBoxMstType.Hin, .orgLabelRm = lblRm(i)}, "txtHinCd_Accessory_" & (i + 1), Me.pnlTab3, 70, 34 + 26 * i, 100)
            txtSur(i) = Put(New Ctl_GcColorNum, "txtSur_Accessory_" & (i + 1), Me.pnlTab3, 460, 34 + 26 * i, 90)
        Next
        Me.Label69 = lblNo(0) : Me.Label70 = lblNo(1) : Me.Label71 = lblNo(2) : Me.Label72 = lblNo(3) : Me.Label73 = lblNo(4)
        Me.Label79 = lblNo(5) : Me.Label80 = lblNo(6) : Me.Label81 = lblNo(7) : Me.Label82 = lblNo(8) : Me.Label83 = lblNo(9)
        Me.lblHinRm_Accessory_1 = lblRm(0) : Me.lblHinRm_Accessory_2 = lblRm(1) : Me.lblHinRm_Accessory_3 = lblRm(2)
        Me.lblHinRm_Accessory_4 = lblRm(3) : Me.lblHinRm_Accessory_5 = lblRm(4) : Me.lblHinRm_Accessory_6 = lblRm(5)
        Me.lblHinRm_Accessory_7 = lblRm(6) : Me.lblHinRm_Accessory_8 = lblRm(7) : Me.lblHinRm_Accessory_9 = lblRm(8)
        Me.lblHinRm_Accessory_10 = lblRm(9)
        Me.txtHinCd_Accessory_1 = txtHin(0) : Me.txtHinCd_Accessory_2 = txtHin(1) : Me.txtHinCd_Accessory_3 = txtHin(2)
        Me.txtHinCd_Accessory_4 = txtHin(3) : Me.txtHinCd_Accessory_5 = txtHin(4) : Me.txtHinCd_Accessory_6 = txtHin(5)
        Me.txtHinCd_Accessory_7 = txtHin(6) : Me.txtHinCd_Accessory_8 = txtHin(7) : Me.txtHinCd_Accessory_9 = txtHin(8)
        Me.txtHinCd_Accessory_10 = txtHin(9)
        Me.txtSur_Accessory_1 = txtSur(0) : Me.txtSur_Accessory_2 = txtSur(1) : Me.txtSur_Accessory_3 = txtSur(2)
        Me.txtSur_Accessory_4 = txtSur(3) : Me.txtSur_Accessory_5 = txtSur(4) : Me.txtSur_Accessory_6 = txtSur(5)
        Me.txtSur_Accessory_7 = txtSur(6) : Me.txtSur_Accessory_8 = txtSur(7) : Me.txtSur_Accessory_9 = txtSur(8)
        Me.txtSur_Accessory_10 = txtSur(9)

        '見出しだけのラベル（画面の区切り）
        Me.Label88 = Put(New Label, "Label88", Me.pnlTab3, 560, 10, 300, "※見積・受注・売上入力で同時に表示されます")
        Me.Label89 = Put(New Label, "Label89", Me.pnlTab2, 10, 370, 500, "※単価はすべて税抜で登録します")
        Me.Label91 = Put(New Label, "Label91", Me.pnlTab1, 10, 452, 400, "※Enterキーで次の項目へ移動します")
        Me.Label97 = Put(New Label, "Label97", Me.grpJokenSyosai, 10, 96, 300, "※チェックした区分の商品を表示します")
        Me.Label98 = Put(New Label, "Label98", Me.pnlTab1, 820, 280, 240, "※ダブルクリックで画像を開きます")
        Me.Label99 = Put(New Label, "Label99", Me.pnlKobetu_Shokeihi, 250, 2, 150, "(伝票で使用後は変更不可)")
        Me.Label3 = Put(New Label, "Label3", Me.pnlTab3, 10, 310, 400, "※数量は親商品１つあたりの付属数です")

        '------------------------------------------------------------------
        ' フォーム
        '------------------------------------------------------------------
        Me.lblFrmTitle.Text = "商品登録"
        Me.btnF5.Text = "登録"
        Me.btnF6.Text = "取消"
        Me.btnF9.Text = "削除"
        Me.btnF10.Text = "印刷・出力"
        Me.btnF11.Text = "複写"
        Me.AutoScaleMode = AutoScaleMode.None
        Me.ClientSize = New Size(1100, 720)
        Me.KeyPreview = True
        Me.Name = "FRM_M52_001"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' コントロールを親に配置する（名前・位置・大きさ・表示文字・タブ順）
    ''' </summary>
    Private Function Put(Of T As Control)(ByVal PI_Ctl As T, ByVal PI_Name As String, ByVal PI_Parent As Control,
                                          ByVal PI_X As Integer, ByVal PI_Y As Integer, ByVal PI_W As Integer,
                                          Optional ByVal PI_Text As String = Nothing, Optional ByVal PI_H As Integer = 22) As T
        PI_Ctl.Name = PI_Name
        PI_Ctl.Location = New Point(PI_X, PI_Y)
        PI_Ctl.Size = New Size(PI_W, PI_H)
        If PI_Text IsNot Nothing Then PI_Ctl.Text = PI_Text
        Dim lbl As Label = TryCast(CObj(PI_Ctl), Label)
        If lbl IsNot Nothing Then lbl.TextAlign = ContentAlignment.MiddleLeft
        m_intTabIdx += 1
        PI_Ctl.TabIndex = m_intTabIdx
        PI_Parent.Controls.Add(PI_Ctl)
        Return PI_Ctl
    End Function

    ''' <summary>単価表の入力欄（行・列の位置に置く）</summary>
    Private Function PutTnk(ByVal PI_Name As String, ByVal PI_Row As Integer, ByVal PI_Col As Integer) As Ctl_GcColorNum
        Return Put(New Ctl_GcColorNum, PI_Name, Me.pnlTab2, 122 + 110 * PI_Col, 148 + 26 * PI_Row + If(PI_Row = 7, 6, 0), 105)
    End Function

End Class

Partial Class frmSysMenu
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSysMenu))
        Me.menuMain = New System.Windows.Forms.MenuStrip()
        Me.処理会社CToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemKaisya = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemInsKaisya = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemDelKaisya = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemDelDenData = New System.Windows.Forms.ToolStripMenuItem()
        Me.その他SToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemTanmatu = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemAutoUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemOpelog = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuItemLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.帳票ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.売上管理帳票ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU06 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_LG05 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LG03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LG02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LG01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LG04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LG07 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU05 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_LG08 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LZ15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LZ16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LG10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LG06 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.仕入管理帳票ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_LU11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_LU30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU53 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_LU52 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_LU41 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU42 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LU61 = New System.Windows.Forms.ToolStripMenuItem()
        Me.在庫管理帳票ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LZ01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LZ03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_LZ11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LZ13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LZ12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_LZ31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.仕入管理帳票ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LS01 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LS03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LS04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_LS21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LS30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LS31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_LS33 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_LS34 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_F51 = New System.Windows.Forms.ToolStripMenuItem()
        Me.マニュアルToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_GyomuManual = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_SousaManual = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_LornefenSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_FAQ = New System.Windows.Forms.ToolStripMenuItem()
        Me.オプションToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_OP_WebReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_F92 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip_F93 = New System.Windows.Forms.ToolStripMenuItem()
        Me.stsBottom = New System.Windows.Forms.StatusStrip()
        Me.stlblTanmatu = New System.Windows.Forms.ToolStripStatusLabel()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlHead = New System.Windows.Forms.Panel()
        Me.lblSelfUserID = New System.Windows.Forms.Label()
        Me.Ani_ProgressRev1 = New MiteRio.Ani_ProgressRev()
        Me.lblCloudMsg = New System.Windows.Forms.Label()
        Me.pnlUri1 = New System.Windows.Forms.Panel()
        Me.Button55 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btnRenDoc = New System.Windows.Forms.Button()
        Me.Button161 = New System.Windows.Forms.Button()
        Me.Button75 = New System.Windows.Forms.Button()
        Me.Button112 = New System.Windows.Forms.Button()
        Me.Button111 = New System.Windows.Forms.Button()
        Me.Button157 = New System.Windows.Forms.Button()
        Me.btnD06 = New System.Windows.Forms.Button()
        Me.LinkLabel48 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel47 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel46 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel41 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel40 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel30 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel24 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel50 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel14 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel17 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel52 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel21 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel54 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel5 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel9 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel35 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel37 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel38 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel53 = New System.Windows.Forms.LinkLabel()
        Me.Button62 = New System.Windows.Forms.Button()
        Me.pnlMaster = New System.Windows.Forms.Panel()
        Me.Button89 = New System.Windows.Forms.Button()
        Me.Button83 = New System.Windows.Forms.Button()
        Me.Button82 = New System.Windows.Forms.Button()
        Me.Button81 = New System.Windows.Forms.Button()
        Me.Button76 = New System.Windows.Forms.Button()
        Me.Button77 = New System.Windows.Forms.Button()
        Me.Button78 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button79 = New System.Windows.Forms.Button()
        Me.Button80 = New System.Windows.Forms.Button()
        Me.Button84 = New System.Windows.Forms.Button()
        Me.Button85 = New System.Windows.Forms.Button()
        Me.Button86 = New System.Windows.Forms.Button()
        Me.Button87 = New System.Windows.Forms.Button()
        Me.tabMenu = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.pnlGyomu = New System.Windows.Forms.Panel()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.btnSeqDoc = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.btnZaiDoc = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.pnlSir = New System.Windows.Forms.Panel()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.btnSirDoc = New System.Windows.Forms.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.Button39 = New System.Windows.Forms.Button()
        Me.Button40 = New System.Windows.Forms.Button()
        Me.Button41 = New System.Windows.Forms.Button()
        Me.Button42 = New System.Windows.Forms.Button()
        Me.Button43 = New System.Windows.Forms.Button()
        Me.Button44 = New System.Windows.Forms.Button()
        Me.Button47 = New System.Windows.Forms.Button()
        Me.Button50 = New System.Windows.Forms.Button()
        Me.Button51 = New System.Windows.Forms.Button()
        Me.Button52 = New System.Windows.Forms.Button()
        Me.Button53 = New System.Windows.Forms.Button()
        Me.Button54 = New System.Windows.Forms.Button()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.pnlSystem = New System.Windows.Forms.Panel()
        Me.Button46 = New System.Windows.Forms.Button()
        Me.Button166 = New System.Windows.Forms.Button()
        Me.Button165 = New System.Windows.Forms.Button()
        Me.Button135 = New System.Windows.Forms.Button()
        Me.Button49 = New System.Windows.Forms.Button()
        Me.Button48 = New System.Windows.Forms.Button()
        Me.Button45 = New System.Windows.Forms.Button()
        Me.Button38 = New System.Windows.Forms.Button()
        Me.Button95 = New System.Windows.Forms.Button()
        Me.Button96 = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button97 = New System.Windows.Forms.Button()
        Me.Button98 = New System.Windows.Forms.Button()
        Me.Button107 = New System.Windows.Forms.Button()
        Me.Button108 = New System.Windows.Forms.Button()
        Me.LinkLabel43 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel42 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel39 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel33 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel8 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel29 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel44 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel36 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel6 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel15 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel22 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel23 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel25 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel26 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel27 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel31 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel28 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel32 = New System.Windows.Forms.LinkLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.pnlfoot = New System.Windows.Forms.Panel()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.pnlMenu = New System.Windows.Forms.Panel()
        Me.pnlflowMenu = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnMenuRen = New System.Windows.Forms.Button()
        Me.btnMenuSeq = New System.Windows.Forms.Button()
        Me.btnMenuZai = New System.Windows.Forms.Button()
        Me.btnMenuSir = New System.Windows.Forms.Button()
        Me.btnMenuKai = New System.Windows.Forms.Button()
        Me.btnMenuMst = New System.Windows.Forms.Button()
        Me.btnMenuRireki = New System.Windows.Forms.Button()
        Me.btnMenuSys = New System.Windows.Forms.Button()
        Me.pnlDoc = New System.Windows.Forms.Panel()
        Me.TabTyouhyou = New System.Windows.Forms.TabControl()
        Me.TabPageTyohyoRen = New System.Windows.Forms.TabPage()
        Me.LinkLabel18 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel19 = New System.Windows.Forms.LinkLabel()
        Me.TabPageTyohyoSeq = New System.Windows.Forms.TabPage()
        Me.LinkLabel51 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel49 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel20 = New System.Windows.Forms.LinkLabel()
        Me.TabPageTyohyoZai = New System.Windows.Forms.TabPage()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.TabPageTyohyoSir = New System.Windows.Forms.TabPage()
        Me.LinkLabel10 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel7 = New System.Windows.Forms.LinkLabel()
        Me.TabPageTyohyoNone = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlInfoMain = New System.Windows.Forms.Panel()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.menuMain.SuspendLayout()
        Me.stsBottom.SuspendLayout()
        Me.pnlHead.SuspendLayout()
        Me.pnlUri1.SuspendLayout()
        Me.pnlMaster.SuspendLayout()
        Me.tabMenu.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.pnlGyomu.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.pnlSir.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.pnlSystem.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.pnlfoot.SuspendLayout()
        Me.pnlMenu.SuspendLayout()
        Me.pnlflowMenu.SuspendLayout()
        Me.pnlDoc.SuspendLayout()
        Me.TabTyouhyou.SuspendLayout()
        Me.TabPageTyohyoRen.SuspendLayout()
        Me.TabPageTyohyoSeq.SuspendLayout()
        Me.TabPageTyohyoZai.SuspendLayout()
        Me.TabPageTyohyoSir.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'menuMain
        '
        Me.menuMain.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.menuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.処理会社CToolStripMenuItem, Me.その他SToolStripMenuItem, Me.帳票ToolStripMenuItem, Me.マニュアルToolStripMenuItem, Me.オプションToolStripMenuItem})
        Me.menuMain.Location = New System.Drawing.Point(0, 0)
        Me.menuMain.Name = "menuMain"
        Me.menuMain.Size = New System.Drawing.Size(1120, 24)
        Me.menuMain.TabIndex = 0
        Me.menuMain.Text = "MenuStrip1"
        '
        '処理会社CToolStripMenuItem
        '
        Me.処理会社CToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuItemKaisya, Me.menuItemInsKaisya, Me.menuItemDelKaisya, Me.menuItemDelDenData})
        Me.処理会社CToolStripMenuItem.Name = "処理会社CToolStripMenuItem"
        Me.処理会社CToolStripMenuItem.Size = New System.Drawing.Size(82, 20)
        Me.処理会社CToolStripMenuItem.Text = "処理会社(&C)"
        '
        'menuItemKaisya
        '
        Me.menuItemKaisya.Name = "menuItemKaisya"
        Me.menuItemKaisya.Size = New System.Drawing.Size(150, 22)
        Me.menuItemKaisya.Text = "会社選択"
        '
        'menuItemInsKaisya
        '
        Me.menuItemInsKaisya.Name = "menuItemInsKaisya"
        Me.menuItemInsKaisya.Size = New System.Drawing.Size(150, 22)
        Me.menuItemInsKaisya.Text = "会社追加"
        '
        'menuItemDelKaisya
        '
        Me.menuItemDelKaisya.Name = "menuItemDelKaisya"
        Me.menuItemDelKaisya.Size = New System.Drawing.Size(150, 22)
        Me.menuItemDelKaisya.Text = "会社削除"
        '
        'menuItemDelDenData
        '
        Me.menuItemDelDenData.Name = "menuItemDelDenData"
        Me.menuItemDelDenData.Size = New System.Drawing.Size(150, 22)
        Me.menuItemDelDenData.Text = "テストデータ削除"
        '
        'その他SToolStripMenuItem
        '
        Me.その他SToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuItemTanmatu, Me.menuItemAutoUpdate, Me.menuItemOpelog, Me.menuItemLicense})
        Me.その他SToolStripMenuItem.Name = "その他SToolStripMenuItem"
        Me.その他SToolStripMenuItem.Size = New System.Drawing.Size(64, 20)
        Me.その他SToolStripMenuItem.Text = "その他(&S)"
        '
        'menuItemTanmatu
        '
        Me.menuItemTanmatu.Name = "menuItemTanmatu"
        Me.menuItemTanmatu.Size = New System.Drawing.Size(173, 22)
        Me.menuItemTanmatu.Text = "端末稼動状況(&T)"
        '
        'menuItemAutoUpdate
        '
        Me.menuItemAutoUpdate.Name = "menuItemAutoUpdate"
        Me.menuItemAutoUpdate.Size = New System.Drawing.Size(173, 22)
        Me.menuItemAutoUpdate.Text = "自動更新設定（(&J)"
        '
        'menuItemOpelog
        '
        Me.menuItemOpelog.Name = "menuItemOpelog"
        Me.menuItemOpelog.Size = New System.Drawing.Size(173, 22)
        Me.menuItemOpelog.Text = "操作ログ"
        '
        'menuItemLicense
        '
        Me.menuItemLicense.Name = "menuItemLicense"
        Me.menuItemLicense.Size = New System.Drawing.Size(173, 22)
        Me.menuItemLicense.Text = "ライセンス追加・延長"
        '
        '帳票ToolStripMenuItem
        '
        Me.帳票ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.売上管理帳票ToolStripMenuItem, Me.仕入管理帳票ToolStripMenuItem, Me.在庫管理帳票ToolStripMenuItem, Me.仕入管理帳票ToolStripMenuItem1})
        Me.帳票ToolStripMenuItem.Name = "帳票ToolStripMenuItem"
        Me.帳票ToolStripMenuItem.Size = New System.Drawing.Size(55, 20)
        Me.帳票ToolStripMenuItem.Text = "帳　票"
        '
        '売上管理帳票ToolStripMenuItem
        '
        Me.売上管理帳票ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_LU03, Me.ToolStrip_LU06, Me.ToolStripSeparator1, Me.ToolStrip_LG05, Me.ToolStrip_LG03, Me.ToolStrip_LG02, Me.ToolStrip_LG01, Me.ToolStrip_LG04, Me.ToolStrip_LG07, Me.ToolStrip_LU05, Me.ToolStripSeparator2, Me.ToolStrip_LG08, Me.ToolStrip_LZ15, Me.ToolStrip_LZ16, Me.ToolStrip_LG10, Me.ToolStrip_LG06, Me.ToolStripSeparator3})
        Me.売上管理帳票ToolStripMenuItem.Name = "売上管理帳票ToolStripMenuItem"
        Me.売上管理帳票ToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.売上管理帳票ToolStripMenuItem.Text = "貸出管理帳票"
        '
        'ToolStrip_LU03
        '
        Me.ToolStrip_LU03.Name = "ToolStrip_LU03"
        Me.ToolStrip_LU03.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LU03.Tag = "LU03"
        Me.ToolStrip_LU03.Text = "見積明細表"
        '
        'ToolStrip_LU06
        '
        Me.ToolStrip_LU06.Name = "ToolStrip_LU06"
        Me.ToolStrip_LU06.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LU06.Tag = "LU06"
        Me.ToolStrip_LU06.Text = "受注明細表"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(167, 6)
        '
        'ToolStrip_LG05
        '
        Me.ToolStrip_LG05.Name = "ToolStrip_LG05"
        Me.ToolStrip_LG05.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LG05.Tag = "LG05"
        Me.ToolStrip_LG05.Text = "貸出一覧表"
        '
        'ToolStrip_LG03
        '
        Me.ToolStrip_LG03.Name = "ToolStrip_LG03"
        Me.ToolStrip_LG03.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LG03.Tag = "LG03"
        Me.ToolStrip_LG03.Text = "貸出機材確認表"
        '
        'ToolStrip_LG02
        '
        Me.ToolStrip_LG02.Name = "ToolStrip_LG02"
        Me.ToolStrip_LG02.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LG02.Tag = "LG02"
        Me.ToolStrip_LG02.Text = "入出荷予定表"
        '
        'ToolStrip_LG01
        '
        Me.ToolStrip_LG01.Name = "ToolStrip_LG01"
        Me.ToolStrip_LG01.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LG01.Tag = "LG01"
        Me.ToolStrip_LG01.Text = "商品予定表"
        '
        'ToolStrip_LG04
        '
        Me.ToolStrip_LG04.Name = "ToolStrip_LG04"
        Me.ToolStrip_LG04.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LG04.Tag = "LG04"
        Me.ToolStrip_LG04.Text = "仕入機材確認表"
        '
        'ToolStrip_LG07
        '
        Me.ToolStrip_LG07.Name = "ToolStrip_LG07"
        Me.ToolStrip_LG07.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LG07.Tag = "LG07"
        Me.ToolStrip_LG07.Text = "貸出照会"
        '
        'ToolStrip_LU05
        '
        Me.ToolStrip_LU05.Name = "ToolStrip_LU05"
        Me.ToolStrip_LU05.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LU05.Tag = "LU05"
        Me.ToolStrip_LU05.Text = "返却一覧表"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(167, 6)
        '
        'ToolStrip_LG08
        '
        Me.ToolStrip_LG08.Name = "ToolStrip_LG08"
        Me.ToolStrip_LG08.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LG08.Tag = "LG08"
        Me.ToolStrip_LG08.Text = "現場別入出庫履歴"
        '
        'ToolStrip_LZ15
        '
        Me.ToolStrip_LZ15.Name = "ToolStrip_LZ15"
        Me.ToolStrip_LZ15.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LZ15.Tag = "LZ15"
        Me.ToolStrip_LZ15.Text = "商品履歴"
        '
        'ToolStrip_LZ16
        '
        Me.ToolStrip_LZ16.Name = "ToolStrip_LZ16"
        Me.ToolStrip_LZ16.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LZ16.Tag = "LZ16"
        Me.ToolStrip_LZ16.Text = "稼働率回収率表"
        '
        'ToolStrip_LG10
        '
        Me.ToolStrip_LG10.Name = "ToolStrip_LG10"
        Me.ToolStrip_LG10.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LG10.Tag = "LG10"
        Me.ToolStrip_LG10.Text = "検査予定実施表"
        '
        'ToolStrip_LG06
        '
        Me.ToolStrip_LG06.Name = "ToolStrip_LG06"
        Me.ToolStrip_LG06.Size = New System.Drawing.Size(170, 22)
        Me.ToolStrip_LG06.Tag = "LG06"
        Me.ToolStrip_LG06.Text = "貸渡実績報告書"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(167, 6)
        '
        '仕入管理帳票ToolStripMenuItem
        '
        Me.仕入管理帳票ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_LU01, Me.ToolStrip_LU02, Me.ToolStripSeparator4, Me.ToolStrip_LU11, Me.ToolStrip_LU14, Me.ToolStrip_LU20, Me.ToolStrip_LU21, Me.ToolStrip_LU19, Me.ToolStripSeparator5, Me.ToolStrip_LU30, Me.ToolStrip_LU31, Me.ToolStrip_LU53, Me.ToolStripSeparator11, Me.ToolStrip_LU52, Me.ToolStrip_LU22, Me.ToolStripSeparator6, Me.ToolStrip_LU41, Me.ToolStrip_LU42, Me.ToolStrip_LU61})
        Me.仕入管理帳票ToolStripMenuItem.Name = "仕入管理帳票ToolStripMenuItem"
        Me.仕入管理帳票ToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.仕入管理帳票ToolStripMenuItem.Text = "請求管理帳票"
        '
        'ToolStrip_LU01
        '
        Me.ToolStrip_LU01.Name = "ToolStrip_LU01"
        Me.ToolStrip_LU01.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU01.Tag = "LU01"
        Me.ToolStrip_LU01.Text = "売上明細表"
        '
        'ToolStrip_LU02
        '
        Me.ToolStrip_LU02.Name = "ToolStrip_LU02"
        Me.ToolStrip_LU02.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU02.Tag = "LU02"
        Me.ToolStrip_LU02.Text = "入金明細表"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(209, 6)
        '
        'ToolStrip_LU11
        '
        Me.ToolStrip_LU11.Name = "ToolStrip_LU11"
        Me.ToolStrip_LU11.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU11.Tag = "LU11"
        Me.ToolStrip_LU11.Text = "請求一覧表"
        '
        'ToolStrip_LU14
        '
        Me.ToolStrip_LU14.Name = "ToolStrip_LU14"
        Me.ToolStrip_LU14.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU14.Tag = "LU14"
        Me.ToolStrip_LU14.Text = "請求推移表"
        '
        'ToolStrip_LU20
        '
        Me.ToolStrip_LU20.Name = "ToolStrip_LU20"
        Me.ToolStrip_LU20.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU20.Tag = "LU20"
        Me.ToolStrip_LU20.Text = "回収予定表"
        '
        'ToolStrip_LU21
        '
        Me.ToolStrip_LU21.Name = "ToolStrip_LU21"
        Me.ToolStrip_LU21.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU21.Tag = "LU21"
        Me.ToolStrip_LU21.Text = "回収状況一覧表"
        '
        'ToolStrip_LU19
        '
        Me.ToolStrip_LU19.Name = "ToolStrip_LU19"
        Me.ToolStrip_LU19.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU19.Tag = "LU19"
        Me.ToolStrip_LU19.Text = "担当者別回収予定・実績表"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(209, 6)
        '
        'ToolStrip_LU30
        '
        Me.ToolStrip_LU30.Name = "ToolStrip_LU30"
        Me.ToolStrip_LU30.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU30.Tag = "LU30"
        Me.ToolStrip_LU30.Text = "売掛残高一覧表"
        '
        'ToolStrip_LU31
        '
        Me.ToolStrip_LU31.Name = "ToolStrip_LU31"
        Me.ToolStrip_LU31.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU31.Tag = "LU31"
        Me.ToolStrip_LU31.Text = "得意先元帳"
        '
        'ToolStrip_LU53
        '
        Me.ToolStrip_LU53.Name = "ToolStrip_LU53"
        Me.ToolStrip_LU53.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU53.Tag = "LU53"
        Me.ToolStrip_LU53.Text = "売上内訳表"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(209, 6)
        '
        'ToolStrip_LU52
        '
        Me.ToolStrip_LU52.Name = "ToolStrip_LU52"
        Me.ToolStrip_LU52.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU52.Tag = "LU52"
        Me.ToolStrip_LU52.Text = "与信管理表"
        '
        'ToolStrip_LU22
        '
        Me.ToolStrip_LU22.Name = "ToolStrip_LU22"
        Me.ToolStrip_LU22.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU22.Tag = "LU22"
        Me.ToolStrip_LU22.Text = "残高確認書"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(209, 6)
        '
        'ToolStrip_LU41
        '
        Me.ToolStrip_LU41.Name = "ToolStrip_LU41"
        Me.ToolStrip_LU41.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU41.Tag = "LU41"
        Me.ToolStrip_LU41.Text = "売上分析表"
        '
        'ToolStrip_LU42
        '
        Me.ToolStrip_LU42.Name = "ToolStrip_LU42"
        Me.ToolStrip_LU42.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU42.Tag = "LU42"
        Me.ToolStrip_LU42.Text = "合計集計表"
        '
        'ToolStrip_LU61
        '
        Me.ToolStrip_LU61.Name = "ToolStrip_LU61"
        Me.ToolStrip_LU61.Size = New System.Drawing.Size(212, 22)
        Me.ToolStrip_LU61.Tag = "LU61"
        Me.ToolStrip_LU61.Text = "概況書"
        '
        '在庫管理帳票ToolStripMenuItem
        '
        Me.在庫管理帳票ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_LZ01, Me.ToolStrip_LZ03, Me.ToolStripSeparator7, Me.ToolStrip_LZ11, Me.ToolStrip_LZ13, Me.ToolStrip_LZ12, Me.ToolStripSeparator8, Me.ToolStrip_LZ31})
        Me.在庫管理帳票ToolStripMenuItem.Name = "在庫管理帳票ToolStripMenuItem"
        Me.在庫管理帳票ToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.在庫管理帳票ToolStripMenuItem.Text = "在庫管理帳票"
        '
        'ToolStrip_LZ01
        '
        Me.ToolStrip_LZ01.Name = "ToolStrip_LZ01"
        Me.ToolStrip_LZ01.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LZ01.Tag = "LZ01"
        Me.ToolStrip_LZ01.Text = "入出庫明細表"
        '
        'ToolStrip_LZ03
        '
        Me.ToolStrip_LZ03.Name = "ToolStrip_LZ03"
        Me.ToolStrip_LZ03.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LZ03.Tag = "LZ03"
        Me.ToolStrip_LZ03.Text = "修理明細表"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(155, 6)
        '
        'ToolStrip_LZ11
        '
        Me.ToolStrip_LZ11.Name = "ToolStrip_LZ11"
        Me.ToolStrip_LZ11.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LZ11.Tag = "LZ11"
        Me.ToolStrip_LZ11.Text = "帳簿在庫一覧表"
        '
        'ToolStrip_LZ13
        '
        Me.ToolStrip_LZ13.Name = "ToolStrip_LZ13"
        Me.ToolStrip_LZ13.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LZ13.Tag = "LZ13"
        Me.ToolStrip_LZ13.Text = "営業在庫一覧表"
        '
        'ToolStrip_LZ12
        '
        Me.ToolStrip_LZ12.Name = "ToolStrip_LZ12"
        Me.ToolStrip_LZ12.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LZ12.Tag = "LZ12"
        Me.ToolStrip_LZ12.Text = "商品台帳"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(155, 6)
        '
        'ToolStrip_LZ31
        '
        Me.ToolStrip_LZ31.Name = "ToolStrip_LZ31"
        Me.ToolStrip_LZ31.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LZ31.Tag = "LZ31"
        Me.ToolStrip_LZ31.Text = "棚卸リスト"
        '
        '仕入管理帳票ToolStripMenuItem1
        '
        Me.仕入管理帳票ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_LS01, Me.ToolStrip_LS03, Me.ToolStrip_LS04, Me.ToolStripSeparator9, Me.ToolStrip_LS21, Me.ToolStrip_LS30, Me.ToolStrip_LS31, Me.ToolStripSeparator10, Me.ToolStrip_LS33, Me.ToolStrip_LS34, Me.ToolStrip_F51})
        Me.仕入管理帳票ToolStripMenuItem1.Name = "仕入管理帳票ToolStripMenuItem1"
        Me.仕入管理帳票ToolStripMenuItem1.Size = New System.Drawing.Size(146, 22)
        Me.仕入管理帳票ToolStripMenuItem1.Text = "仕入管理帳票"
        '
        'ToolStrip_LS01
        '
        Me.ToolStrip_LS01.Name = "ToolStrip_LS01"
        Me.ToolStrip_LS01.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LS01.Tag = "LS01"
        Me.ToolStrip_LS01.Text = "発注明細表"
        '
        'ToolStrip_LS03
        '
        Me.ToolStrip_LS03.Name = "ToolStrip_LS03"
        Me.ToolStrip_LS03.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LS03.Tag = "LS03"
        Me.ToolStrip_LS03.Text = "仕入明細表"
        '
        'ToolStrip_LS04
        '
        Me.ToolStrip_LS04.Name = "ToolStrip_LS04"
        Me.ToolStrip_LS04.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LS04.Tag = "LS04"
        Me.ToolStrip_LS04.Text = "支払明細表"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(155, 6)
        '
        'ToolStrip_LS21
        '
        Me.ToolStrip_LS21.Name = "ToolStrip_LS21"
        Me.ToolStrip_LS21.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LS21.Tag = "LS21"
        Me.ToolStrip_LS21.Text = "支払一覧表"
        '
        'ToolStrip_LS30
        '
        Me.ToolStrip_LS30.Name = "ToolStrip_LS30"
        Me.ToolStrip_LS30.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LS30.Tag = "LS30"
        Me.ToolStrip_LS30.Text = "買掛残高一覧表"
        '
        'ToolStrip_LS31
        '
        Me.ToolStrip_LS31.Name = "ToolStrip_LS31"
        Me.ToolStrip_LS31.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LS31.Tag = "LS31"
        Me.ToolStrip_LS31.Text = "仕入先元帳"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(155, 6)
        '
        'ToolStrip_LS33
        '
        Me.ToolStrip_LS33.Name = "ToolStrip_LS33"
        Me.ToolStrip_LS33.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LS33.Tag = "LS33"
        Me.ToolStrip_LS33.Text = "未払残高一覧表"
        '
        'ToolStrip_LS34
        '
        Me.ToolStrip_LS34.Name = "ToolStrip_LS34"
        Me.ToolStrip_LS34.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_LS34.Tag = "LS34"
        Me.ToolStrip_LS34.Text = "未払金元帳"
        '
        'ToolStrip_F51
        '
        Me.ToolStrip_F51.Name = "ToolStrip_F51"
        Me.ToolStrip_F51.Size = New System.Drawing.Size(158, 22)
        Me.ToolStrip_F51.Tag = "F51"
        Me.ToolStrip_F51.Text = "FBデータ作成"
        '
        'マニュアルToolStripMenuItem
        '
        Me.マニュアルToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_GyomuManual, Me.ToolStripMenuItem_SousaManual, Me.ToolStripMenuItem_LornefenSupport, Me.ToolStripMenuItem_FAQ})
        Me.マニュアルToolStripMenuItem.Name = "マニュアルToolStripMenuItem"
        Me.マニュアルToolStripMenuItem.Size = New System.Drawing.Size(64, 20)
        Me.マニュアルToolStripMenuItem.Text = "マニュアル"
        '
        'ToolStripMenuItem_GyomuManual
        '
        Me.ToolStripMenuItem_GyomuManual.Name = "ToolStripMenuItem_GyomuManual"
        Me.ToolStripMenuItem_GyomuManual.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem_GyomuManual.Text = "業務マニュアル"
        '
        'ToolStripMenuItem_SousaManual
        '
        Me.ToolStripMenuItem_SousaManual.Name = "ToolStripMenuItem_SousaManual"
        Me.ToolStripMenuItem_SousaManual.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem_SousaManual.Text = "操作マニュアル"
        '
        'ToolStripMenuItem_LornefenSupport
        '
        Me.ToolStripMenuItem_LornefenSupport.Name = "ToolStripMenuItem_LornefenSupport"
        Me.ToolStripMenuItem_LornefenSupport.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem_LornefenSupport.Text = "リモート保守ソフト"
        '
        'ToolStripMenuItem_FAQ
        '
        Me.ToolStripMenuItem_FAQ.Name = "ToolStripMenuItem_FAQ"
        Me.ToolStripMenuItem_FAQ.Size = New System.Drawing.Size(156, 22)
        Me.ToolStripMenuItem_FAQ.Text = "FAQ検索"
        '
        'オプションToolStripMenuItem
        '
        Me.オプションToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_OP_WebReport})
        Me.オプションToolStripMenuItem.Name = "オプションToolStripMenuItem"
        Me.オプションToolStripMenuItem.Size = New System.Drawing.Size(63, 20)
        Me.オプションToolStripMenuItem.Text = "オプション"
        '
        'ToolStripMenuItem_OP_WebReport
        '
        Me.ToolStripMenuItem_OP_WebReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_F92, Me.ToolStrip_F93})
        Me.ToolStripMenuItem_OP_WebReport.Name = "ToolStripMenuItem_OP_WebReport"
        Me.ToolStripMenuItem_OP_WebReport.Size = New System.Drawing.Size(133, 22)
        Me.ToolStripMenuItem_OP_WebReport.Text = "WebReport"
        '
        'ToolStrip_F92
        '
        Me.ToolStrip_F92.Name = "ToolStrip_F92"
        Me.ToolStrip_F92.Size = New System.Drawing.Size(187, 22)
        Me.ToolStrip_F92.Tag = "F92"
        Me.ToolStrip_F92.Text = "WebReportｱｶｳﾝﾄ追加"
        '
        'ToolStrip_F93
        '
        Me.ToolStrip_F93.Name = "ToolStrip_F93"
        Me.ToolStrip_F93.Size = New System.Drawing.Size(187, 22)
        Me.ToolStrip_F93.Tag = "F93"
        Me.ToolStrip_F93.Text = "WebReport公開設定"
        '
        'stsBottom
        '
        Me.stsBottom.BackColor = System.Drawing.Color.LightSlateGray
        Me.stsBottom.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.stsBottom.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stlblTanmatu})
        Me.stsBottom.Location = New System.Drawing.Point(0, 490)
        Me.stsBottom.Name = "stsBottom"
        Me.stsBottom.Size = New System.Drawing.Size(1120, 22)
        Me.stsBottom.SizingGrip = False
        Me.stsBottom.TabIndex = 29
        Me.stsBottom.Text = "StatusStrip1"
        '
        'stlblTanmatu
        '
        Me.stlblTanmatu.ForeColor = System.Drawing.Color.White
        Me.stlblTanmatu.Name = "stlblTanmatu"
        Me.stlblTanmatu.Size = New System.Drawing.Size(142, 17)
        Me.stlblTanmatu.Text = "ﾛｰｶﾙﾏｼｰﾝ名 :   /  IPｱﾄﾞﾚｽ : "
        '
        'bgWorker
        '
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.SteelBlue
        Me.Label2.Font = New System.Drawing.Font("Meiryo UI", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(307, 40)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "ふくろう建機レンタル "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlHead
        '
        Me.pnlHead.Controls.Add(Me.lblSelfUserID)
        Me.pnlHead.Controls.Add(Me.Ani_ProgressRev1)
        Me.pnlHead.Controls.Add(Me.lblCloudMsg)
        Me.pnlHead.Controls.Add(Me.Label2)
        Me.pnlHead.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHead.Location = New System.Drawing.Point(0, 0)
        Me.pnlHead.Name = "pnlHead"
        Me.pnlHead.Size = New System.Drawing.Size(692, 40)
        Me.pnlHead.TabIndex = 32
        '
        'lblSelfUserID
        '
        Me.lblSelfUserID.AutoSize = True
        Me.lblSelfUserID.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSelfUserID.ForeColor = System.Drawing.Color.Black
        Me.lblSelfUserID.Location = New System.Drawing.Point(544, 3)
        Me.lblSelfUserID.Name = "lblSelfUserID"
        Me.lblSelfUserID.Size = New System.Drawing.Size(142, 17)
        Me.lblSelfUserID.TabIndex = 41
        Me.lblSelfUserID.Text = "ユーザID：XXXX-9999"
        '
        'Ani_ProgressRev1
        '
        Me.Ani_ProgressRev1.BackColor = System.Drawing.Color.Transparent
        Me.Ani_ProgressRev1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Ani_ProgressRev1.Location = New System.Drawing.Point(313, 22)
        Me.Ani_ProgressRev1.Name = "Ani_ProgressRev1"
        Me.Ani_ProgressRev1.Size = New System.Drawing.Size(82, 15)
        Me.Ani_ProgressRev1.StepInterval = 100
        Me.Ani_ProgressRev1.TabIndex = 30
        Me.Ani_ProgressRev1.TopDotColor = System.Drawing.Color.OrangeRed
        Me.Ani_ProgressRev1.Visible = False
        '
        'lblCloudMsg
        '
        Me.lblCloudMsg.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCloudMsg.Location = New System.Drawing.Point(401, 3)
        Me.lblCloudMsg.Name = "lblCloudMsg"
        Me.lblCloudMsg.Size = New System.Drawing.Size(282, 37)
        Me.lblCloudMsg.TabIndex = 41
        Me.lblCloudMsg.Text = "当システムは期間限定の評価版です。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力データはクラウド上に保存されおり、" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "毎月第１営業日に初期" &
            "化される場合があります。"
        '
        'pnlUri1
        '
        Me.pnlUri1.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.pnlUri1.Controls.Add(Me.Button11)
        Me.pnlUri1.Controls.Add(Me.Button55)
        Me.pnlUri1.Controls.Add(Me.Button12)
        Me.pnlUri1.Controls.Add(Me.Button8)
        Me.pnlUri1.Controls.Add(Me.Button7)
        Me.pnlUri1.Controls.Add(Me.Button9)
        Me.pnlUri1.Controls.Add(Me.Button6)
        Me.pnlUri1.Controls.Add(Me.Button2)
        Me.pnlUri1.Controls.Add(Me.btnRenDoc)
        Me.pnlUri1.Controls.Add(Me.Button161)
        Me.pnlUri1.Controls.Add(Me.Button75)
        Me.pnlUri1.Controls.Add(Me.Button112)
        Me.pnlUri1.Controls.Add(Me.Button111)
        Me.pnlUri1.Controls.Add(Me.Button157)
        Me.pnlUri1.Controls.Add(Me.btnD06)
        Me.pnlUri1.Location = New System.Drawing.Point(0, 0)
        Me.pnlUri1.Name = "pnlUri1"
        Me.pnlUri1.Size = New System.Drawing.Size(776, 448)
        Me.pnlUri1.TabIndex = 7
        '
        'Button55
        '
        Me.Button55.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button55.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button55.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button55.ForeColor = System.Drawing.Color.White
        Me.Button55.Location = New System.Drawing.Point(437, 97)
        Me.Button55.Name = "Button55"
        Me.Button55.Size = New System.Drawing.Size(117, 84)
        Me.Button55.TabIndex = 12
        Me.Button55.Tag = "F90"
        Me.Button55.Text = "BtoB" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "受注" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "インポート"
        Me.Button55.UseVisualStyleBackColor = False
        '
        'Button12
        '
        Me.Button12.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button12.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Button12.FlatAppearance.BorderSize = 4
        Me.Button12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button12.Font = New System.Drawing.Font("Meiryo UI", 11.0!)
        Me.Button12.ForeColor = System.Drawing.Color.White
        Me.Button12.Location = New System.Drawing.Point(106, 140)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(104, 44)
        Me.Button12.TabIndex = 3
        Me.Button12.Tag = "DL06"
        Me.Button12.Text = "出荷指示書"
        Me.Button12.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button8.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Button8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button8.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button8.ForeColor = System.Drawing.Color.White
        Me.Button8.Location = New System.Drawing.Point(111, 192)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(97, 43)
        Me.Button8.TabIndex = 5
        Me.Button8.Tag = "DL11"
        Me.Button8.Text = "納品書"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button7.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Button7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button7.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button7.ForeColor = System.Drawing.Color.White
        Me.Button7.Location = New System.Drawing.Point(2, 192)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(106, 43)
        Me.Button7.TabIndex = 4
        Me.Button7.Tag = "DL10"
        Me.Button7.Text = "貸渡書"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button9.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Button9.FlatAppearance.BorderSize = 4
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button9.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button9.ForeColor = System.Drawing.Color.White
        Me.Button9.Location = New System.Drawing.Point(323, 46)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(104, 44)
        Me.Button9.TabIndex = 9
        Me.Button9.Tag = "DL12"
        Me.Button9.Text = "返却書"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button6.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Button6.FlatAppearance.BorderSize = 4
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button6.ForeColor = System.Drawing.Color.White
        Me.Button6.Location = New System.Drawing.Point(106, 46)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(104, 44)
        Me.Button6.TabIndex = 1
        Me.Button6.Tag = "DL01"
        Me.Button6.Text = "見積書"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button2.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Button2.FlatAppearance.BorderSize = 4
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Location = New System.Drawing.Point(323, 140)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(104, 44)
        Me.Button2.TabIndex = 11
        Me.Button2.Tag = "LG09"
        Me.Button2.Text = "交換リスト"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'btnRenDoc
        '
        Me.btnRenDoc.BackColor = System.Drawing.Color.White
        Me.btnRenDoc.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnRenDoc.FlatAppearance.BorderSize = 5
        Me.btnRenDoc.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.btnRenDoc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRenDoc.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.btnRenDoc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnRenDoc.Location = New System.Drawing.Point(219, 192)
        Me.btnRenDoc.Name = "btnRenDoc"
        Me.btnRenDoc.Size = New System.Drawing.Size(334, 84)
        Me.btnRenDoc.TabIndex = 14
        Me.btnRenDoc.Tag = ""
        Me.btnRenDoc.Text = "管理帳票　》"
        Me.btnRenDoc.UseVisualStyleBackColor = False
        '
        'Button161
        '
        Me.Button161.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button161.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button161.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button161.ForeColor = System.Drawing.Color.White
        Me.Button161.Location = New System.Drawing.Point(219, 97)
        Me.Button161.Name = "Button161"
        Me.Button161.Size = New System.Drawing.Size(206, 84)
        Me.Button161.TabIndex = 10
        Me.Button161.Tag = "D09"
        Me.Button161.Text = "交換" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力"
        Me.Button161.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button161.UseVisualStyleBackColor = False
        '
        'Button75
        '
        Me.Button75.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button75.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button75.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button75.ForeColor = System.Drawing.Color.White
        Me.Button75.Location = New System.Drawing.Point(111, 237)
        Me.Button75.Name = "Button75"
        Me.Button75.Size = New System.Drawing.Size(97, 84)
        Me.Button75.TabIndex = 7
        Me.Button75.Tag = "F36"
        Me.Button75.Text = "現場別" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "休止設定"
        Me.Button75.UseVisualStyleBackColor = False
        '
        'Button112
        '
        Me.Button112.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button112.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button112.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button112.ForeColor = System.Drawing.Color.White
        Me.Button112.Location = New System.Drawing.Point(219, 3)
        Me.Button112.Name = "Button112"
        Me.Button112.Size = New System.Drawing.Size(206, 84)
        Me.Button112.TabIndex = 8
        Me.Button112.Tag = "D13"
        Me.Button112.Text = "返却" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力"
        Me.Button112.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button112.UseVisualStyleBackColor = False
        '
        'Button111
        '
        Me.Button111.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button111.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button111.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button111.ForeColor = System.Drawing.Color.White
        Me.Button111.Location = New System.Drawing.Point(2, 237)
        Me.Button111.Name = "Button111"
        Me.Button111.Size = New System.Drawing.Size(106, 84)
        Me.Button111.TabIndex = 6
        Me.Button111.Tag = "F32"
        Me.Button111.Text = "一括出荷"
        Me.Button111.UseVisualStyleBackColor = False
        '
        'Button157
        '
        Me.Button157.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button157.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button157.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button157.ForeColor = System.Drawing.Color.White
        Me.Button157.Location = New System.Drawing.Point(2, 97)
        Me.Button157.Name = "Button157"
        Me.Button157.Size = New System.Drawing.Size(206, 84)
        Me.Button157.TabIndex = 2
        Me.Button157.Tag = "D06"
        Me.Button157.Text = "受注" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力"
        Me.Button157.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button157.UseVisualStyleBackColor = False
        '
        'btnD06
        '
        Me.btnD06.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnD06.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnD06.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.btnD06.ForeColor = System.Drawing.Color.White
        Me.btnD06.Location = New System.Drawing.Point(2, 3)
        Me.btnD06.Name = "btnD06"
        Me.btnD06.Size = New System.Drawing.Size(206, 84)
        Me.btnD06.TabIndex = 0
        Me.btnD06.Tag = "D01"
        Me.btnD06.Text = "見積" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力"
        Me.btnD06.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnD06.UseVisualStyleBackColor = False
        '
        'LinkLabel48
        '
        Me.LinkLabel48.AutoSize = True
        Me.LinkLabel48.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel48.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel48.ForeColor = System.Drawing.Color.White
        Me.LinkLabel48.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel48.Location = New System.Drawing.Point(3, 150)
        Me.LinkLabel48.Name = "LinkLabel48"
        Me.LinkLabel48.Size = New System.Drawing.Size(175, 13)
        Me.LinkLabel48.TabIndex = 6
        Me.LinkLabel48.TabStop = True
        Me.LinkLabel48.Tag = "LU19"
        Me.LinkLabel48.Text = "担当者別回収予定・実績表"
        '
        'LinkLabel47
        '
        Me.LinkLabel47.AutoSize = True
        Me.LinkLabel47.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel47.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel47.ForeColor = System.Drawing.Color.White
        Me.LinkLabel47.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel47.Location = New System.Drawing.Point(3, 128)
        Me.LinkLabel47.Name = "LinkLabel47"
        Me.LinkLabel47.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel47.TabIndex = 5
        Me.LinkLabel47.TabStop = True
        Me.LinkLabel47.Tag = "LU21"
        Me.LinkLabel47.Text = "回収状況一覧表"
        '
        'LinkLabel46
        '
        Me.LinkLabel46.AutoSize = True
        Me.LinkLabel46.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel46.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel46.ForeColor = System.Drawing.Color.White
        Me.LinkLabel46.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel46.Location = New System.Drawing.Point(3, 106)
        Me.LinkLabel46.Name = "LinkLabel46"
        Me.LinkLabel46.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel46.TabIndex = 4
        Me.LinkLabel46.TabStop = True
        Me.LinkLabel46.Tag = "LU20"
        Me.LinkLabel46.Text = "回収予定表"
        '
        'LinkLabel41
        '
        Me.LinkLabel41.AutoSize = True
        Me.LinkLabel41.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel41.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel41.ForeColor = System.Drawing.Color.White
        Me.LinkLabel41.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel41.Location = New System.Drawing.Point(133, 52)
        Me.LinkLabel41.Name = "LinkLabel41"
        Me.LinkLabel41.Size = New System.Drawing.Size(49, 13)
        Me.LinkLabel41.TabIndex = 15
        Me.LinkLabel41.TabStop = True
        Me.LinkLabel41.Tag = "LU61"
        Me.LinkLabel41.Text = "概況書"
        '
        'LinkLabel40
        '
        Me.LinkLabel40.AutoSize = True
        Me.LinkLabel40.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel40.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel40.ForeColor = System.Drawing.Color.White
        Me.LinkLabel40.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel40.Location = New System.Drawing.Point(133, 30)
        Me.LinkLabel40.Name = "LinkLabel40"
        Me.LinkLabel40.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel40.TabIndex = 14
        Me.LinkLabel40.TabStop = True
        Me.LinkLabel40.Tag = "LU42"
        Me.LinkLabel40.Text = "合計集計表"
        '
        'LinkLabel30
        '
        Me.LinkLabel30.AutoSize = True
        Me.LinkLabel30.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel30.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel30.ForeColor = System.Drawing.Color.White
        Me.LinkLabel30.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel30.Location = New System.Drawing.Point(3, 282)
        Me.LinkLabel30.Name = "LinkLabel30"
        Me.LinkLabel30.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel30.TabIndex = 11
        Me.LinkLabel30.TabStop = True
        Me.LinkLabel30.Tag = "LU52"
        Me.LinkLabel30.Text = "与信管理表"
        '
        'LinkLabel24
        '
        Me.LinkLabel24.AutoSize = True
        Me.LinkLabel24.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel24.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel24.ForeColor = System.Drawing.Color.White
        Me.LinkLabel24.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel24.Location = New System.Drawing.Point(133, 8)
        Me.LinkLabel24.Name = "LinkLabel24"
        Me.LinkLabel24.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel24.TabIndex = 13
        Me.LinkLabel24.TabStop = True
        Me.LinkLabel24.Tag = "LU41"
        Me.LinkLabel24.Text = "売上分析表"
        '
        'LinkLabel50
        '
        Me.LinkLabel50.AutoSize = True
        Me.LinkLabel50.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel50.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel50.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel50.Location = New System.Drawing.Point(3, 62)
        Me.LinkLabel50.Name = "LinkLabel50"
        Me.LinkLabel50.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel50.TabIndex = 2
        Me.LinkLabel50.TabStop = True
        Me.LinkLabel50.Tag = "LU11"
        Me.LinkLabel50.Text = "請求一覧表"
        '
        'LinkLabel14
        '
        Me.LinkLabel14.AutoSize = True
        Me.LinkLabel14.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel14.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel14.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel14.Location = New System.Drawing.Point(3, 304)
        Me.LinkLabel14.Name = "LinkLabel14"
        Me.LinkLabel14.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel14.TabIndex = 12
        Me.LinkLabel14.TabStop = True
        Me.LinkLabel14.Tag = "LU22"
        Me.LinkLabel14.Text = "残高確認書"
        '
        'LinkLabel17
        '
        Me.LinkLabel17.AutoSize = True
        Me.LinkLabel17.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel17.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel17.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel17.Location = New System.Drawing.Point(3, 250)
        Me.LinkLabel17.Name = "LinkLabel17"
        Me.LinkLabel17.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel17.TabIndex = 10
        Me.LinkLabel17.TabStop = True
        Me.LinkLabel17.Tag = "LU53"
        Me.LinkLabel17.Text = "売上内訳表"
        '
        'LinkLabel52
        '
        Me.LinkLabel52.AutoSize = True
        Me.LinkLabel52.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel52.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel52.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel52.Location = New System.Drawing.Point(3, 84)
        Me.LinkLabel52.Name = "LinkLabel52"
        Me.LinkLabel52.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel52.TabIndex = 3
        Me.LinkLabel52.TabStop = True
        Me.LinkLabel52.Tag = "LU14"
        Me.LinkLabel52.Text = "請求推移表"
        '
        'LinkLabel21
        '
        Me.LinkLabel21.AutoSize = True
        Me.LinkLabel21.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel21.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel21.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel21.Location = New System.Drawing.Point(3, 30)
        Me.LinkLabel21.Name = "LinkLabel21"
        Me.LinkLabel21.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel21.TabIndex = 1
        Me.LinkLabel21.TabStop = True
        Me.LinkLabel21.Tag = "LU02"
        Me.LinkLabel21.Text = "入金明細表"
        '
        'LinkLabel54
        '
        Me.LinkLabel54.AutoSize = True
        Me.LinkLabel54.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel54.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel54.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel54.Location = New System.Drawing.Point(3, 270)
        Me.LinkLabel54.Name = "LinkLabel54"
        Me.LinkLabel54.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel54.TabIndex = 11
        Me.LinkLabel54.TabStop = True
        Me.LinkLabel54.Tag = "LZ16"
        Me.LinkLabel54.Text = "稼働率回収率表"
        '
        'LinkLabel5
        '
        Me.LinkLabel5.AutoSize = True
        Me.LinkLabel5.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel5.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel5.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel5.Location = New System.Drawing.Point(3, 8)
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.Size = New System.Drawing.Size(91, 13)
        Me.LinkLabel5.TabIndex = 0
        Me.LinkLabel5.TabStop = True
        Me.LinkLabel5.Tag = "LZ01"
        Me.LinkLabel5.Text = "入出庫明細表"
        '
        'LinkLabel9
        '
        Me.LinkLabel9.AutoSize = True
        Me.LinkLabel9.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel9.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel9.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel9.Location = New System.Drawing.Point(3, 138)
        Me.LinkLabel9.Name = "LinkLabel9"
        Me.LinkLabel9.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel9.TabIndex = 5
        Me.LinkLabel9.TabStop = True
        Me.LinkLabel9.Tag = "LZ31"
        Me.LinkLabel9.Text = "棚卸リスト"
        '
        'LinkLabel35
        '
        Me.LinkLabel35.AutoSize = True
        Me.LinkLabel35.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel35.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel35.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel35.Location = New System.Drawing.Point(3, 62)
        Me.LinkLabel35.Name = "LinkLabel35"
        Me.LinkLabel35.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel35.TabIndex = 2
        Me.LinkLabel35.TabStop = True
        Me.LinkLabel35.Tag = "LZ11"
        Me.LinkLabel35.Text = "帳簿在庫一覧表"
        '
        'LinkLabel37
        '
        Me.LinkLabel37.AutoSize = True
        Me.LinkLabel37.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel37.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel37.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel37.Location = New System.Drawing.Point(3, 84)
        Me.LinkLabel37.Name = "LinkLabel37"
        Me.LinkLabel37.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel37.TabIndex = 3
        Me.LinkLabel37.TabStop = True
        Me.LinkLabel37.Tag = "LZ13"
        Me.LinkLabel37.Text = "営業在庫一覧表"
        '
        'LinkLabel38
        '
        Me.LinkLabel38.AutoSize = True
        Me.LinkLabel38.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel38.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel38.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel38.Location = New System.Drawing.Point(3, 106)
        Me.LinkLabel38.Name = "LinkLabel38"
        Me.LinkLabel38.Size = New System.Drawing.Size(63, 13)
        Me.LinkLabel38.TabIndex = 4
        Me.LinkLabel38.TabStop = True
        Me.LinkLabel38.Tag = "LZ12"
        Me.LinkLabel38.Text = "商品台帳"
        '
        'LinkLabel53
        '
        Me.LinkLabel53.AutoSize = True
        Me.LinkLabel53.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel53.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel53.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel53.Location = New System.Drawing.Point(3, 248)
        Me.LinkLabel53.Name = "LinkLabel53"
        Me.LinkLabel53.Size = New System.Drawing.Size(63, 13)
        Me.LinkLabel53.TabIndex = 10
        Me.LinkLabel53.TabStop = True
        Me.LinkLabel53.Tag = "LZ15"
        Me.LinkLabel53.Text = "商品履歴"
        '
        'Button62
        '
        Me.Button62.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Button62.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button62.ForeColor = System.Drawing.Color.Black
        Me.Button62.Location = New System.Drawing.Point(620, 18)
        Me.Button62.Name = "Button62"
        Me.Button62.Size = New System.Drawing.Size(150, 37)
        Me.Button62.TabIndex = 16
        Me.Button62.Tag = C_PGID_YAYOI_SETTEI
        Me.Button62.Text = "F21弥生仕訳作成"
        Me.Button62.UseVisualStyleBackColor = False
        '
        'pnlMaster
        '
        Me.pnlMaster.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.pnlMaster.Controls.Add(Me.Button89)
        Me.pnlMaster.Controls.Add(Me.Button83)
        Me.pnlMaster.Controls.Add(Me.Button82)
        Me.pnlMaster.Controls.Add(Me.Button81)
        Me.pnlMaster.Controls.Add(Me.Button76)
        Me.pnlMaster.Controls.Add(Me.Button77)
        Me.pnlMaster.Controls.Add(Me.Button78)
        Me.pnlMaster.Controls.Add(Me.Button23)
        Me.pnlMaster.Controls.Add(Me.Button19)
        Me.pnlMaster.Controls.Add(Me.Button18)
        Me.pnlMaster.Controls.Add(Me.Button17)
        Me.pnlMaster.Controls.Add(Me.Button21)
        Me.pnlMaster.Controls.Add(Me.Button16)
        Me.pnlMaster.Controls.Add(Me.Button1)
        Me.pnlMaster.Controls.Add(Me.Button79)
        Me.pnlMaster.Controls.Add(Me.Button80)
        Me.pnlMaster.Controls.Add(Me.Button84)
        Me.pnlMaster.Controls.Add(Me.Button85)
        Me.pnlMaster.Controls.Add(Me.Button86)
        Me.pnlMaster.Controls.Add(Me.Button87)
        Me.pnlMaster.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMaster.Location = New System.Drawing.Point(0, 0)
        Me.pnlMaster.Name = "pnlMaster"
        Me.pnlMaster.Size = New System.Drawing.Size(557, 329)
        Me.pnlMaster.TabIndex = 33
        '
        'Button89
        '
        Me.Button89.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button89.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button89.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button89.ForeColor = System.Drawing.Color.White
        Me.Button89.Location = New System.Drawing.Point(425, 3)
        Me.Button89.Name = "Button89"
        Me.Button89.Size = New System.Drawing.Size(99, 51)
        Me.Button89.TabIndex = 14
        Me.Button89.Tag = "F01"
        Me.Button89.Text = "ﾏｽﾀ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ｲﾝﾎﾟｰﾄ"
        Me.Button89.UseVisualStyleBackColor = False
        '
        'Button83
        '
        Me.Button83.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button83.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button83.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button83.ForeColor = System.Drawing.Color.White
        Me.Button83.Location = New System.Drawing.Point(484, 29)
        Me.Button83.Name = "Button83"
        Me.Button83.Size = New System.Drawing.Size(99, 51)
        Me.Button83.TabIndex = 20
        Me.Button83.Tag = "M25"
        Me.Button83.Text = "M25休止日カレンダー"
        Me.Button83.UseVisualStyleBackColor = False
        Me.Button83.Visible = False
        '
        'Button82
        '
        Me.Button82.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button82.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button82.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button82.ForeColor = System.Drawing.Color.White
        Me.Button82.Location = New System.Drawing.Point(425, 239)
        Me.Button82.Name = "Button82"
        Me.Button82.Size = New System.Drawing.Size(99, 51)
        Me.Button82.TabIndex = 18
        Me.Button82.Tag = ""
        Me.Button82.UseVisualStyleBackColor = False
        '
        'Button81
        '
        Me.Button81.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button81.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button81.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button81.ForeColor = System.Drawing.Color.White
        Me.Button81.Location = New System.Drawing.Point(425, 180)
        Me.Button81.Name = "Button81"
        Me.Button81.Size = New System.Drawing.Size(99, 51)
        Me.Button81.TabIndex = 17
        Me.Button81.Tag = "M09"
        Me.Button81.Text = "印刷用商品" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ｺｰﾄﾞ登録"
        Me.Button81.UseVisualStyleBackColor = False
        '
        'Button76
        '
        Me.Button76.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button76.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button76.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button76.ForeColor = System.Drawing.Color.White
        Me.Button76.Location = New System.Drawing.Point(108, 239)
        Me.Button76.Name = "Button76"
        Me.Button76.Size = New System.Drawing.Size(99, 51)
        Me.Button76.TabIndex = 5
        Me.Button76.Tag = "M50"
        Me.Button76.Text = "倉庫登録"
        Me.Button76.UseVisualStyleBackColor = False
        '
        'Button77
        '
        Me.Button77.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button77.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button77.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button77.ForeColor = System.Drawing.Color.White
        Me.Button77.Location = New System.Drawing.Point(2, 180)
        Me.Button77.Name = "Button77"
        Me.Button77.Size = New System.Drawing.Size(205, 51)
        Me.Button77.TabIndex = 3
        Me.Button77.Tag = "M57"
        Me.Button77.Text = "単品登録"
        Me.Button77.UseVisualStyleBackColor = False
        '
        'Button78
        '
        Me.Button78.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button78.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button78.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button78.ForeColor = System.Drawing.Color.White
        Me.Button78.Location = New System.Drawing.Point(2, 121)
        Me.Button78.Name = "Button78"
        Me.Button78.Size = New System.Drawing.Size(205, 51)
        Me.Button78.TabIndex = 2
        Me.Button78.Tag = "M52"
        Me.Button78.Text = "商品登録"
        Me.Button78.UseVisualStyleBackColor = False
        '
        'Button23
        '
        Me.Button23.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button23.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button23.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button23.ForeColor = System.Drawing.Color.White
        Me.Button23.Location = New System.Drawing.Point(215, 180)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(99, 51)
        Me.Button23.TabIndex = 9
        Me.Button23.Tag = "M34"
        Me.Button23.Text = "納入先登録"
        Me.Button23.UseVisualStyleBackColor = False
        '
        'Button19
        '
        Me.Button19.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button19.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button19.ForeColor = System.Drawing.Color.White
        Me.Button19.Location = New System.Drawing.Point(215, 239)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(99, 51)
        Me.Button19.TabIndex = 10
        Me.Button19.Tag = "M55"
        Me.Button19.Text = "仕入先別" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "単価登録" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Button19.UseVisualStyleBackColor = False
        '
        'Button18
        '
        Me.Button18.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button18.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button18.ForeColor = System.Drawing.Color.White
        Me.Button18.Location = New System.Drawing.Point(215, 62)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(99, 51)
        Me.Button18.TabIndex = 7
        Me.Button18.Tag = "M54"
        Me.Button18.Text = "得意先別" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "単価登録"
        Me.Button18.UseVisualStyleBackColor = False
        '
        'Button17
        '
        Me.Button17.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button17.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button17.ForeColor = System.Drawing.Color.White
        Me.Button17.Location = New System.Drawing.Point(320, 121)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(99, 51)
        Me.Button17.TabIndex = 13
        Me.Button17.Tag = "M24"
        Me.Button17.Text = "口座登録"
        Me.Button17.UseVisualStyleBackColor = False
        '
        'Button21
        '
        Me.Button21.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button21.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button21.ForeColor = System.Drawing.Color.White
        Me.Button21.Location = New System.Drawing.Point(320, 62)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(99, 51)
        Me.Button21.TabIndex = 12
        Me.Button21.Tag = "M65"
        Me.Button21.Text = "現場別" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "単価登録"
        Me.Button21.UseVisualStyleBackColor = False
        '
        'Button16
        '
        Me.Button16.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button16.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button16.ForeColor = System.Drawing.Color.White
        Me.Button16.Location = New System.Drawing.Point(320, 3)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(99, 51)
        Me.Button16.TabIndex = 11
        Me.Button16.Tag = "M62"
        Me.Button16.Text = "商品種別" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "登録"
        Me.Button16.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(215, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(99, 51)
        Me.Button1.TabIndex = 6
        Me.Button1.Tag = "M21"
        Me.Button1.Text = "補助分類" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "登録"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button79
        '
        Me.Button79.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button79.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button79.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button79.ForeColor = System.Drawing.Color.White
        Me.Button79.Location = New System.Drawing.Point(215, 121)
        Me.Button79.Name = "Button79"
        Me.Button79.Size = New System.Drawing.Size(99, 51)
        Me.Button79.TabIndex = 8
        Me.Button79.Tag = "M42"
        Me.Button79.Text = "仕入先登録"
        Me.Button79.UseVisualStyleBackColor = False
        '
        'Button80
        '
        Me.Button80.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button80.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button80.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button80.ForeColor = System.Drawing.Color.White
        Me.Button80.Location = New System.Drawing.Point(2, 239)
        Me.Button80.Name = "Button80"
        Me.Button80.Size = New System.Drawing.Size(99, 51)
        Me.Button80.TabIndex = 4
        Me.Button80.Tag = "M29"
        Me.Button80.Text = "担当者登録"
        Me.Button80.UseVisualStyleBackColor = False
        '
        'Button84
        '
        Me.Button84.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button84.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button84.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button84.ForeColor = System.Drawing.Color.White
        Me.Button84.Location = New System.Drawing.Point(425, 121)
        Me.Button84.Name = "Button84"
        Me.Button84.Size = New System.Drawing.Size(99, 51)
        Me.Button84.TabIndex = 16
        Me.Button84.Tag = "M91"
        Me.Button84.Text = "予算登録"
        Me.Button84.UseVisualStyleBackColor = False
        '
        'Button85
        '
        Me.Button85.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button85.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button85.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button85.ForeColor = System.Drawing.Color.White
        Me.Button85.Location = New System.Drawing.Point(425, 62)
        Me.Button85.Name = "Button85"
        Me.Button85.Size = New System.Drawing.Size(99, 51)
        Me.Button85.TabIndex = 15
        Me.Button85.Tag = "M23"
        Me.Button85.Text = "回収・支払" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "方法登録"
        Me.Button85.UseVisualStyleBackColor = False
        '
        'Button86
        '
        Me.Button86.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button86.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button86.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button86.ForeColor = System.Drawing.Color.White
        Me.Button86.Location = New System.Drawing.Point(2, 62)
        Me.Button86.Name = "Button86"
        Me.Button86.Size = New System.Drawing.Size(205, 51)
        Me.Button86.TabIndex = 1
        Me.Button86.Tag = "M33"
        Me.Button86.Text = "現場登録"
        Me.Button86.UseVisualStyleBackColor = False
        '
        'Button87
        '
        Me.Button87.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button87.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button87.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button87.ForeColor = System.Drawing.Color.White
        Me.Button87.Location = New System.Drawing.Point(2, 3)
        Me.Button87.Name = "Button87"
        Me.Button87.Size = New System.Drawing.Size(205, 51)
        Me.Button87.TabIndex = 0
        Me.Button87.Tag = "M32"
        Me.Button87.Text = "得意先登録"
        Me.Button87.UseVisualStyleBackColor = False
        '
        'tabMenu
        '
        Me.tabMenu.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.tabMenu.Controls.Add(Me.TabPage1)
        Me.tabMenu.Controls.Add(Me.TabPage8)
        Me.tabMenu.Controls.Add(Me.TabPage3)
        Me.tabMenu.Controls.Add(Me.TabPage2)
        Me.tabMenu.Controls.Add(Me.TabPage4)
        Me.tabMenu.Controls.Add(Me.TabPage5)
        Me.tabMenu.Controls.Add(Me.TabPage7)
        Me.tabMenu.Controls.Add(Me.TabPage6)
        Me.tabMenu.ItemSize = New System.Drawing.Size(48, 17)
        Me.tabMenu.Location = New System.Drawing.Point(0, 0)
        Me.tabMenu.Name = "tabMenu"
        Me.tabMenu.SelectedIndex = 0
        Me.tabMenu.Size = New System.Drawing.Size(565, 354)
        Me.tabMenu.TabIndex = 35
        Me.tabMenu.TabStop = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.pnlUri1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(557, 329)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Tag = "REN"
        Me.TabPage1.Text = "貸出"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.pnlGyomu)
        Me.TabPage8.Location = New System.Drawing.Point(4, 4)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(557, 329)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Tag = "SEQ"
        Me.TabPage8.Text = "請求"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'pnlGyomu
        '
        Me.pnlGyomu.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.pnlGyomu.Controls.Add(Me.Button30)
        Me.pnlGyomu.Controls.Add(Me.Button37)
        Me.pnlGyomu.Controls.Add(Me.Button13)
        Me.pnlGyomu.Controls.Add(Me.Button5)
        Me.pnlGyomu.Controls.Add(Me.Button3)
        Me.pnlGyomu.Controls.Add(Me.Button20)
        Me.pnlGyomu.Controls.Add(Me.Button15)
        Me.pnlGyomu.Controls.Add(Me.Button4)
        Me.pnlGyomu.Controls.Add(Me.btnSeqDoc)
        Me.pnlGyomu.Controls.Add(Me.Button14)
        Me.pnlGyomu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGyomu.Location = New System.Drawing.Point(0, 0)
        Me.pnlGyomu.Name = "pnlGyomu"
        Me.pnlGyomu.Size = New System.Drawing.Size(557, 329)
        Me.pnlGyomu.TabIndex = 0
        '
        'Button30
        '
        Me.Button30.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button30.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Button30.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button30.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button30.ForeColor = System.Drawing.Color.White
        Me.Button30.Location = New System.Drawing.Point(111, 97)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(97, 84)
        Me.Button30.TabIndex = 3
        Me.Button30.Tag = "D18"
        Me.Button30.Text = "売上一覧" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "編集"
        Me.Button30.UseVisualStyleBackColor = False
        '
        'Button37
        '
        Me.Button37.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button37.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Button37.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button37.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button37.ForeColor = System.Drawing.Color.White
        Me.Button37.Location = New System.Drawing.Point(3, 192)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(106, 84)
        Me.Button37.TabIndex = 4
        Me.Button37.Tag = "D73"
        Me.Button37.Text = "FB入金" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "インポート"
        Me.Button37.UseVisualStyleBackColor = False
        '
        'Button13
        '
        Me.Button13.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button13.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Button13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button13.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button13.ForeColor = System.Drawing.Color.White
        Me.Button13.Location = New System.Drawing.Point(2, 97)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(106, 84)
        Me.Button13.TabIndex = 2
        Me.Button13.Tag = "D11"
        Me.Button13.Text = "売上入力"
        Me.Button13.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button5.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Button5.FlatAppearance.BorderSize = 4
        Me.Button5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button5.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button5.ForeColor = System.Drawing.Color.White
        Me.Button5.Location = New System.Drawing.Point(107, 46)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(104, 44)
        Me.Button5.TabIndex = 1
        Me.Button5.Tag = "DL18"
        Me.Button5.Text = "請求書"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button3.ForeColor = System.Drawing.Color.White
        Me.Button3.Location = New System.Drawing.Point(219, 97)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(206, 84)
        Me.Button3.TabIndex = 6
        Me.Button3.Tag = "D71"
        Me.Button3.Text = "入金" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button20
        '
        Me.Button20.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button20.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button20.ForeColor = System.Drawing.Color.White
        Me.Button20.Location = New System.Drawing.Point(432, 142)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(117, 39)
        Me.Button20.TabIndex = 8
        Me.Button20.Tag = "D16"
        Me.Button20.Text = "個別消込"
        Me.Button20.UseVisualStyleBackColor = False
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button15.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button15.ForeColor = System.Drawing.Color.White
        Me.Button15.Location = New System.Drawing.Point(432, 97)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(117, 39)
        Me.Button15.TabIndex = 7
        Me.Button15.Tag = "D72"
        Me.Button15.Text = "入金振替"
        Me.Button15.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button4.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button4.ForeColor = System.Drawing.Color.White
        Me.Button4.Location = New System.Drawing.Point(219, 3)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(206, 84)
        Me.Button4.TabIndex = 5
        Me.Button4.Tag = "LU13"
        Me.Button4.Text = "請求" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "確定"
        Me.Button4.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button4.UseVisualStyleBackColor = False
        '
        'btnSeqDoc
        '
        Me.btnSeqDoc.BackColor = System.Drawing.Color.White
        Me.btnSeqDoc.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSeqDoc.FlatAppearance.BorderSize = 5
        Me.btnSeqDoc.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.btnSeqDoc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSeqDoc.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.btnSeqDoc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSeqDoc.Location = New System.Drawing.Point(219, 192)
        Me.btnSeqDoc.Name = "btnSeqDoc"
        Me.btnSeqDoc.Size = New System.Drawing.Size(334, 84)
        Me.btnSeqDoc.TabIndex = 9
        Me.btnSeqDoc.Tag = ""
        Me.btnSeqDoc.Text = "管理帳票　》"
        Me.btnSeqDoc.UseVisualStyleBackColor = False
        '
        'Button14
        '
        Me.Button14.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button14.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button14.ForeColor = System.Drawing.Color.White
        Me.Button14.Location = New System.Drawing.Point(2, 3)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(206, 84)
        Me.Button14.TabIndex = 0
        Me.Button14.Tag = "LU10"
        Me.Button14.Text = "請求" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "締切"
        Me.Button14.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button14.UseVisualStyleBackColor = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Panel2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(557, 329)
        Me.TabPage3.TabIndex = 8
        Me.TabPage3.Tag = "ZAI"
        Me.TabPage3.Text = "在庫"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Button34)
        Me.Panel2.Controls.Add(Me.Button36)
        Me.Panel2.Controls.Add(Me.btnZaiDoc)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(557, 329)
        Me.Panel2.TabIndex = 0
        '
        'Button34
        '
        Me.Button34.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button34.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button34.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button34.ForeColor = System.Drawing.Color.White
        Me.Button34.Location = New System.Drawing.Point(2, 97)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(206, 84)
        Me.Button34.TabIndex = 1
        Me.Button34.Tag = "D61"
        Me.Button34.Text = "修理" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力"
        Me.Button34.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button34.UseVisualStyleBackColor = False
        '
        'Button36
        '
        Me.Button36.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button36.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button36.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button36.ForeColor = System.Drawing.Color.White
        Me.Button36.Location = New System.Drawing.Point(2, 3)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(206, 84)
        Me.Button36.TabIndex = 0
        Me.Button36.Tag = "D41"
        Me.Button36.Text = "入出庫" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力"
        Me.Button36.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button36.UseVisualStyleBackColor = False
        '
        'btnZaiDoc
        '
        Me.btnZaiDoc.BackColor = System.Drawing.Color.White
        Me.btnZaiDoc.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnZaiDoc.FlatAppearance.BorderSize = 5
        Me.btnZaiDoc.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.btnZaiDoc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnZaiDoc.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.btnZaiDoc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnZaiDoc.Location = New System.Drawing.Point(219, 192)
        Me.btnZaiDoc.Name = "btnZaiDoc"
        Me.btnZaiDoc.Size = New System.Drawing.Size(334, 84)
        Me.btnZaiDoc.TabIndex = 2
        Me.btnZaiDoc.Tag = ""
        Me.btnZaiDoc.Text = "管理帳票　》"
        Me.btnZaiDoc.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.pnlSir)
        Me.TabPage2.Location = New System.Drawing.Point(4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(557, 329)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Tag = "SIR"
        Me.TabPage2.Text = "仕入１"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlSir
        '
        Me.pnlSir.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.pnlSir.Controls.Add(Me.Button26)
        Me.pnlSir.Controls.Add(Me.Button29)
        Me.pnlSir.Controls.Add(Me.Button28)
        Me.pnlSir.Controls.Add(Me.Button27)
        Me.pnlSir.Controls.Add(Me.Button22)
        Me.pnlSir.Controls.Add(Me.btnSirDoc)
        Me.pnlSir.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSir.Location = New System.Drawing.Point(0, 0)
        Me.pnlSir.Name = "pnlSir"
        Me.pnlSir.Size = New System.Drawing.Size(557, 329)
        Me.pnlSir.TabIndex = 0
        '
        'Button26
        '
        Me.Button26.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button26.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Button26.FlatAppearance.BorderSize = 4
        Me.Button26.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button26.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button26.ForeColor = System.Drawing.Color.White
        Me.Button26.Location = New System.Drawing.Point(106, 46)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(104, 44)
        Me.Button26.TabIndex = 1
        Me.Button26.Tag = "DL21"
        Me.Button26.Text = "注文書"
        Me.Button26.UseVisualStyleBackColor = False
        '
        'Button29
        '
        Me.Button29.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button29.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button29.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button29.ForeColor = System.Drawing.Color.White
        Me.Button29.Location = New System.Drawing.Point(219, 97)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(206, 84)
        Me.Button29.TabIndex = 4
        Me.Button29.Tag = "D81"
        Me.Button29.Text = "支払" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力"
        Me.Button29.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button29.UseVisualStyleBackColor = False
        '
        'Button28
        '
        Me.Button28.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button28.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button28.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button28.ForeColor = System.Drawing.Color.White
        Me.Button28.Location = New System.Drawing.Point(219, 3)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(206, 84)
        Me.Button28.TabIndex = 3
        Me.Button28.Tag = "LS10"
        Me.Button28.Text = "支払" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "締切"
        Me.Button28.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button28.UseVisualStyleBackColor = False
        '
        'Button27
        '
        Me.Button27.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button27.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button27.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button27.ForeColor = System.Drawing.Color.White
        Me.Button27.Location = New System.Drawing.Point(2, 97)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(206, 84)
        Me.Button27.TabIndex = 2
        Me.Button27.Tag = "D31"
        Me.Button27.Text = "仕入" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力"
        Me.Button27.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button27.UseVisualStyleBackColor = False
        '
        'Button22
        '
        Me.Button22.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button22.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button22.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button22.ForeColor = System.Drawing.Color.White
        Me.Button22.Location = New System.Drawing.Point(2, 3)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(206, 84)
        Me.Button22.TabIndex = 0
        Me.Button22.Tag = "D21"
        Me.Button22.Text = "発注" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "入力"
        Me.Button22.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button22.UseVisualStyleBackColor = False
        '
        'btnSirDoc
        '
        Me.btnSirDoc.BackColor = System.Drawing.Color.White
        Me.btnSirDoc.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSirDoc.FlatAppearance.BorderSize = 5
        Me.btnSirDoc.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.btnSirDoc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSirDoc.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.btnSirDoc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.btnSirDoc.Location = New System.Drawing.Point(219, 192)
        Me.btnSirDoc.Name = "btnSirDoc"
        Me.btnSirDoc.Size = New System.Drawing.Size(334, 84)
        Me.btnSirDoc.TabIndex = 5
        Me.btnSirDoc.Tag = ""
        Me.btnSirDoc.Text = "管理帳票　》"
        Me.btnSirDoc.UseVisualStyleBackColor = False
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(557, 329)
        Me.TabPage4.TabIndex = 9
        Me.TabPage4.Tag = "KAI"
        Me.TabPage4.Text = "会計"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Panel3.Controls.Add(Me.Button31)
        Me.Panel3.Controls.Add(Me.Button32)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(557, 329)
        Me.Panel3.TabIndex = 0
        '
        'Button31
        '
        Me.Button31.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button31.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button31.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button31.ForeColor = System.Drawing.Color.White
        Me.Button31.Location = New System.Drawing.Point(2, 97)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(206, 84)
        Me.Button31.TabIndex = 1
        Me.Button31.Tag = C_PGID_YAYOI_SETTEI
        Me.Button31.Text = "仕訳" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "作成"
        Me.Button31.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button31.UseVisualStyleBackColor = False
        '
        'Button32
        '
        Me.Button32.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button32.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button32.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.Button32.ForeColor = System.Drawing.Color.White
        Me.Button32.Location = New System.Drawing.Point(2, 3)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(206, 84)
        Me.Button32.TabIndex = 0
        Me.Button32.Tag = C_PGID_YAYOI_SAKUSEI
        Me.Button32.Text = "仕訳科目" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "設定"
        Me.Button32.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button32.UseVisualStyleBackColor = False
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.pnlMaster)
        Me.TabPage5.Location = New System.Drawing.Point(4, 4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(557, 329)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Tag = "MST"
        Me.TabPage5.Text = "マスタ"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Panel4)
        Me.TabPage7.Location = New System.Drawing.Point(4, 4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(557, 329)
        Me.TabPage7.TabIndex = 10
        Me.TabPage7.Tag = "RIREKI"
        Me.TabPage7.Text = "履歴"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.Panel4.Controls.Add(Me.Button10)
        Me.Panel4.Controls.Add(Me.Button24)
        Me.Panel4.Controls.Add(Me.Button33)
        Me.Panel4.Controls.Add(Me.Button39)
        Me.Panel4.Controls.Add(Me.Button40)
        Me.Panel4.Controls.Add(Me.Button41)
        Me.Panel4.Controls.Add(Me.Button42)
        Me.Panel4.Controls.Add(Me.Button43)
        Me.Panel4.Controls.Add(Me.Button44)
        Me.Panel4.Controls.Add(Me.Button47)
        Me.Panel4.Controls.Add(Me.Button50)
        Me.Panel4.Controls.Add(Me.Button51)
        Me.Panel4.Controls.Add(Me.Button52)
        Me.Panel4.Controls.Add(Me.Button53)
        Me.Panel4.Controls.Add(Me.Button54)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(557, 329)
        Me.Panel4.TabIndex = 0
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.Color.FromArgb(CType(CType(153, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(187, Byte), Integer))
        Me.Button10.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button10.ForeColor = System.Drawing.Color.Black
        Me.Button10.Location = New System.Drawing.Point(620, 18)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(150, 37)
        Me.Button10.TabIndex = 16
        Me.Button10.Tag = C_PGID_YAYOI_SETTEI
        Me.Button10.Text = "F21弥生仕訳作成"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button24
        '
        Me.Button24.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button24.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button24.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button24.ForeColor = System.Drawing.Color.White
        Me.Button24.Location = New System.Drawing.Point(214, 121)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(99, 51)
        Me.Button24.TabIndex = 12
        Me.Button24.Tag = "MR52"
        Me.Button24.Text = "商品ﾏｽﾀ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "履歴"
        Me.Button24.UseVisualStyleBackColor = False
        '
        'Button33
        '
        Me.Button33.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button33.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button33.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button33.ForeColor = System.Drawing.Color.White
        Me.Button33.Location = New System.Drawing.Point(214, 62)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(99, 51)
        Me.Button33.TabIndex = 11
        Me.Button33.Tag = "MR42"
        Me.Button33.Text = "仕入先ﾏｽﾀ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "履歴"
        Me.Button33.UseVisualStyleBackColor = False
        '
        'Button39
        '
        Me.Button39.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button39.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button39.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button39.ForeColor = System.Drawing.Color.White
        Me.Button39.Location = New System.Drawing.Point(2, 239)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(99, 51)
        Me.Button39.TabIndex = 4
        Me.Button39.Tag = "DR41"
        Me.Button39.Text = "入出庫履歴"
        Me.Button39.UseVisualStyleBackColor = False
        '
        'Button40
        '
        Me.Button40.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button40.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button40.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button40.ForeColor = System.Drawing.Color.White
        Me.Button40.Location = New System.Drawing.Point(214, 3)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(99, 51)
        Me.Button40.TabIndex = 10
        Me.Button40.Tag = "MR32"
        Me.Button40.Text = "得意先ﾏｽﾀ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "履歴"
        Me.Button40.UseVisualStyleBackColor = False
        '
        'Button41
        '
        Me.Button41.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button41.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button41.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button41.ForeColor = System.Drawing.Color.White
        Me.Button41.Location = New System.Drawing.Point(108, 180)
        Me.Button41.Name = "Button41"
        Me.Button41.Size = New System.Drawing.Size(99, 51)
        Me.Button41.TabIndex = 8
        Me.Button41.Tag = ""
        Me.Button41.UseVisualStyleBackColor = False
        '
        'Button42
        '
        Me.Button42.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button42.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button42.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button42.ForeColor = System.Drawing.Color.White
        Me.Button42.Location = New System.Drawing.Point(108, 121)
        Me.Button42.Name = "Button42"
        Me.Button42.Size = New System.Drawing.Size(99, 51)
        Me.Button42.TabIndex = 7
        Me.Button42.Tag = "DR81"
        Me.Button42.Text = "支払履歴"
        Me.Button42.UseVisualStyleBackColor = False
        '
        'Button43
        '
        Me.Button43.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button43.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button43.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button43.ForeColor = System.Drawing.Color.White
        Me.Button43.Location = New System.Drawing.Point(108, 62)
        Me.Button43.Name = "Button43"
        Me.Button43.Size = New System.Drawing.Size(99, 51)
        Me.Button43.TabIndex = 6
        Me.Button43.Tag = "DR31"
        Me.Button43.Text = "仕入履歴"
        Me.Button43.UseVisualStyleBackColor = False
        '
        'Button44
        '
        Me.Button44.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button44.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button44.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button44.ForeColor = System.Drawing.Color.White
        Me.Button44.Location = New System.Drawing.Point(108, 3)
        Me.Button44.Name = "Button44"
        Me.Button44.Size = New System.Drawing.Size(99, 51)
        Me.Button44.TabIndex = 5
        Me.Button44.Tag = "DR21"
        Me.Button44.Text = "発注履歴"
        Me.Button44.UseVisualStyleBackColor = False
        '
        'Button47
        '
        Me.Button47.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button47.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button47.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button47.ForeColor = System.Drawing.Color.White
        Me.Button47.Location = New System.Drawing.Point(2, 180)
        Me.Button47.Name = "Button47"
        Me.Button47.Size = New System.Drawing.Size(99, 51)
        Me.Button47.TabIndex = 3
        Me.Button47.Tag = "DR71"
        Me.Button47.Text = "入金履歴"
        Me.Button47.UseVisualStyleBackColor = False
        '
        'Button50
        '
        Me.Button50.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button50.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button50.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button50.ForeColor = System.Drawing.Color.White
        Me.Button50.Location = New System.Drawing.Point(2, 121)
        Me.Button50.Name = "Button50"
        Me.Button50.Size = New System.Drawing.Size(99, 51)
        Me.Button50.TabIndex = 2
        Me.Button50.Tag = "DR11"
        Me.Button50.Text = "売上履歴"
        Me.Button50.UseVisualStyleBackColor = False
        '
        'Button51
        '
        Me.Button51.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button51.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button51.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button51.ForeColor = System.Drawing.Color.White
        Me.Button51.Location = New System.Drawing.Point(2, 62)
        Me.Button51.Name = "Button51"
        Me.Button51.Size = New System.Drawing.Size(99, 51)
        Me.Button51.TabIndex = 1
        Me.Button51.Tag = "DR06"
        Me.Button51.Text = "受注履歴"
        Me.Button51.UseVisualStyleBackColor = False
        '
        'Button52
        '
        Me.Button52.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button52.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button52.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button52.ForeColor = System.Drawing.Color.White
        Me.Button52.Location = New System.Drawing.Point(108, 239)
        Me.Button52.Name = "Button52"
        Me.Button52.Size = New System.Drawing.Size(99, 51)
        Me.Button52.TabIndex = 9
        Me.Button52.Tag = ""
        Me.Button52.UseVisualStyleBackColor = False
        '
        'Button53
        '
        Me.Button53.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button53.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button53.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button53.ForeColor = System.Drawing.Color.White
        Me.Button53.Location = New System.Drawing.Point(2, 3)
        Me.Button53.Name = "Button53"
        Me.Button53.Size = New System.Drawing.Size(99, 51)
        Me.Button53.TabIndex = 0
        Me.Button53.Tag = "DR01"
        Me.Button53.Text = "見積履歴"
        Me.Button53.UseVisualStyleBackColor = False
        '
        'Button54
        '
        Me.Button54.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button54.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button54.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button54.ForeColor = System.Drawing.Color.White
        Me.Button54.Location = New System.Drawing.Point(214, 180)
        Me.Button54.Name = "Button54"
        Me.Button54.Size = New System.Drawing.Size(99, 51)
        Me.Button54.TabIndex = 13
        Me.Button54.Tag = ""
        Me.Button54.UseVisualStyleBackColor = False
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.pnlSystem)
        Me.TabPage6.Location = New System.Drawing.Point(4, 4)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(557, 329)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Tag = "SYS"
        Me.TabPage6.Text = "システム"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'pnlSystem
        '
        Me.pnlSystem.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.pnlSystem.Controls.Add(Me.Button46)
        Me.pnlSystem.Controls.Add(Me.Button62)
        Me.pnlSystem.Controls.Add(Me.Button166)
        Me.pnlSystem.Controls.Add(Me.Button165)
        Me.pnlSystem.Controls.Add(Me.Button135)
        Me.pnlSystem.Controls.Add(Me.Button49)
        Me.pnlSystem.Controls.Add(Me.Button48)
        Me.pnlSystem.Controls.Add(Me.Button45)
        Me.pnlSystem.Controls.Add(Me.Button38)
        Me.pnlSystem.Controls.Add(Me.Button95)
        Me.pnlSystem.Controls.Add(Me.Button96)
        Me.pnlSystem.Controls.Add(Me.Button35)
        Me.pnlSystem.Controls.Add(Me.Button25)
        Me.pnlSystem.Controls.Add(Me.Button97)
        Me.pnlSystem.Controls.Add(Me.Button98)
        Me.pnlSystem.Controls.Add(Me.Button107)
        Me.pnlSystem.Controls.Add(Me.Button108)
        Me.pnlSystem.Location = New System.Drawing.Point(0, 0)
        Me.pnlSystem.Name = "pnlSystem"
        Me.pnlSystem.Size = New System.Drawing.Size(586, 467)
        Me.pnlSystem.TabIndex = 0
        '
        'Button46
        '
        Me.Button46.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button46.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button46.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button46.ForeColor = System.Drawing.Color.White
        Me.Button46.Location = New System.Drawing.Point(213, 121)
        Me.Button46.Name = "Button46"
        Me.Button46.Size = New System.Drawing.Size(99, 51)
        Me.Button46.TabIndex = 17
        Me.Button46.Tag = "F16"
        Me.Button46.Text = "伝票一括" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "削除"
        Me.Button46.UseVisualStyleBackColor = False
        '
        'Button166
        '
        Me.Button166.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button166.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button166.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button166.ForeColor = System.Drawing.Color.White
        Me.Button166.Location = New System.Drawing.Point(213, 62)
        Me.Button166.Name = "Button166"
        Me.Button166.Size = New System.Drawing.Size(99, 51)
        Me.Button166.TabIndex = 11
        Me.Button166.Tag = "C21"
        Me.Button166.Text = "年号登録"
        Me.Button166.UseVisualStyleBackColor = False
        '
        'Button165
        '
        Me.Button165.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button165.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button165.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button165.ForeColor = System.Drawing.Color.White
        Me.Button165.Location = New System.Drawing.Point(213, 180)
        Me.Button165.Name = "Button165"
        Me.Button165.Size = New System.Drawing.Size(99, 51)
        Me.Button165.TabIndex = 12
        Me.Button165.Tag = "C30"
        Me.Button165.Text = "ﾃﾞｰﾀ削除"
        Me.Button165.UseVisualStyleBackColor = False
        '
        'Button135
        '
        Me.Button135.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button135.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button135.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button135.ForeColor = System.Drawing.Color.White
        Me.Button135.Location = New System.Drawing.Point(2, 239)
        Me.Button135.Name = "Button135"
        Me.Button135.Size = New System.Drawing.Size(99, 51)
        Me.Button135.TabIndex = 4
        Me.Button135.Tag = "F71"
        Me.Button135.Text = "会社決算" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "処理"
        Me.Button135.UseVisualStyleBackColor = False
        '
        'Button49
        '
        Me.Button49.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button49.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button49.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button49.ForeColor = System.Drawing.Color.White
        Me.Button49.Location = New System.Drawing.Point(213, 239)
        Me.Button49.Name = "Button49"
        Me.Button49.Size = New System.Drawing.Size(99, 51)
        Me.Button49.TabIndex = 13
        Me.Button49.Tag = "C22"
        Me.Button49.Text = "伝票ｲﾝﾎﾟｰﾄ"
        Me.Button49.UseVisualStyleBackColor = False
        '
        'Button48
        '
        Me.Button48.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button48.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button48.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button48.ForeColor = System.Drawing.Color.White
        Me.Button48.Location = New System.Drawing.Point(108, 180)
        Me.Button48.Name = "Button48"
        Me.Button48.Size = New System.Drawing.Size(99, 51)
        Me.Button48.TabIndex = 8
        Me.Button48.Tag = "M01"
        Me.Button48.Text = "消費税率" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "登録"
        Me.Button48.UseVisualStyleBackColor = False
        '
        'Button45
        '
        Me.Button45.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button45.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button45.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button45.ForeColor = System.Drawing.Color.White
        Me.Button45.Location = New System.Drawing.Point(108, 121)
        Me.Button45.Name = "Button45"
        Me.Button45.Size = New System.Drawing.Size(99, 51)
        Me.Button45.TabIndex = 7
        Me.Button45.Tag = "M02"
        Me.Button45.Text = "会社登録"
        Me.Button45.UseVisualStyleBackColor = False
        '
        'Button38
        '
        Me.Button38.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button38.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button38.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button38.ForeColor = System.Drawing.Color.White
        Me.Button38.Location = New System.Drawing.Point(108, 62)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(99, 51)
        Me.Button38.TabIndex = 6
        Me.Button38.Tag = "C03"
        Me.Button38.Text = "採番管理" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "登録"
        Me.Button38.UseVisualStyleBackColor = False
        '
        'Button95
        '
        Me.Button95.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button95.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button95.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button95.ForeColor = System.Drawing.Color.White
        Me.Button95.Location = New System.Drawing.Point(108, 3)
        Me.Button95.Name = "Button95"
        Me.Button95.Size = New System.Drawing.Size(99, 51)
        Me.Button95.TabIndex = 5
        Me.Button95.Tag = "C11"
        Me.Button95.Text = "項目ｽｷｯﾌﾟ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "設定"
        Me.Button95.UseVisualStyleBackColor = False
        '
        'Button96
        '
        Me.Button96.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button96.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button96.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button96.ForeColor = System.Drawing.Color.White
        Me.Button96.Location = New System.Drawing.Point(320, 3)
        Me.Button96.Name = "Button96"
        Me.Button96.Size = New System.Drawing.Size(99, 51)
        Me.Button96.TabIndex = 14
        Me.Button96.Tag = "C15"
        Me.Button96.Text = "運用設定"
        Me.Button96.UseVisualStyleBackColor = False
        '
        'Button35
        '
        Me.Button35.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button35.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button35.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button35.ForeColor = System.Drawing.Color.White
        Me.Button35.Location = New System.Drawing.Point(2, 180)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(99, 51)
        Me.Button35.TabIndex = 3
        Me.Button35.Tag = "F02"
        Me.Button35.Text = "開始在庫" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "登録"
        Me.Button35.UseVisualStyleBackColor = False
        '
        'Button25
        '
        Me.Button25.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button25.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button25.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button25.ForeColor = System.Drawing.Color.White
        Me.Button25.Location = New System.Drawing.Point(2, 121)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(99, 51)
        Me.Button25.TabIndex = 2
        Me.Button25.Tag = "M64"
        Me.Button25.Text = "支払先" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "残高登録"
        Me.Button25.UseVisualStyleBackColor = False
        '
        'Button97
        '
        Me.Button97.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button97.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button97.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button97.ForeColor = System.Drawing.Color.White
        Me.Button97.Location = New System.Drawing.Point(2, 62)
        Me.Button97.Name = "Button97"
        Me.Button97.Size = New System.Drawing.Size(99, 51)
        Me.Button97.TabIndex = 1
        Me.Button97.Tag = "M63"
        Me.Button97.Text = "請求先" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "残高登録"
        Me.Button97.UseVisualStyleBackColor = False
        '
        'Button98
        '
        Me.Button98.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button98.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button98.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button98.ForeColor = System.Drawing.Color.White
        Me.Button98.Location = New System.Drawing.Point(108, 239)
        Me.Button98.Name = "Button98"
        Me.Button98.Size = New System.Drawing.Size(99, 51)
        Me.Button98.TabIndex = 9
        Me.Button98.Tag = "F70"
        Me.Button98.Text = "ｺｰﾄﾞ変更"
        Me.Button98.UseVisualStyleBackColor = False
        '
        'Button107
        '
        Me.Button107.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button107.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button107.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button107.ForeColor = System.Drawing.Color.White
        Me.Button107.Location = New System.Drawing.Point(2, 3)
        Me.Button107.Name = "Button107"
        Me.Button107.Size = New System.Drawing.Size(99, 51)
        Me.Button107.TabIndex = 0
        Me.Button107.Tag = "M30"
        Me.Button107.Text = "担当者" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "機能制限"
        Me.Button107.UseVisualStyleBackColor = False
        '
        'Button108
        '
        Me.Button108.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button108.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button108.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Button108.ForeColor = System.Drawing.Color.White
        Me.Button108.Location = New System.Drawing.Point(213, 3)
        Me.Button108.Name = "Button108"
        Me.Button108.Size = New System.Drawing.Size(99, 51)
        Me.Button108.TabIndex = 10
        Me.Button108.Tag = C_PGID_DB_BACKUP
        Me.Button108.Text = "ﾃﾞｰﾀﾍﾞｰｽ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ﾊﾞｯｸｱｯﾌﾟ"
        Me.Button108.UseVisualStyleBackColor = False
        '
        'LinkLabel43
        '
        Me.LinkLabel43.AutoSize = True
        Me.LinkLabel43.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel43.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel43.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel43.Location = New System.Drawing.Point(3, 52)
        Me.LinkLabel43.Name = "LinkLabel43"
        Me.LinkLabel43.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel43.TabIndex = 2
        Me.LinkLabel43.TabStop = True
        Me.LinkLabel43.Tag = "LS04"
        Me.LinkLabel43.Text = "支払明細表"
        '
        'LinkLabel42
        '
        Me.LinkLabel42.AutoSize = True
        Me.LinkLabel42.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel42.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel42.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel42.Location = New System.Drawing.Point(3, 30)
        Me.LinkLabel42.Name = "LinkLabel42"
        Me.LinkLabel42.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel42.TabIndex = 1
        Me.LinkLabel42.TabStop = True
        Me.LinkLabel42.Tag = "LS03"
        Me.LinkLabel42.Text = "仕入明細表"
        '
        'LinkLabel39
        '
        Me.LinkLabel39.AutoSize = True
        Me.LinkLabel39.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel39.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel39.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel39.Location = New System.Drawing.Point(3, 8)
        Me.LinkLabel39.Name = "LinkLabel39"
        Me.LinkLabel39.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel39.TabIndex = 0
        Me.LinkLabel39.TabStop = True
        Me.LinkLabel39.Tag = "LS01"
        Me.LinkLabel39.Text = "発注明細表"
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel4.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel4.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel4.Location = New System.Drawing.Point(3, 240)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel4.TabIndex = 9
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Tag = "LS34"
        Me.LinkLabel4.Text = "未払金元帳"
        '
        'LinkLabel33
        '
        Me.LinkLabel33.AutoSize = True
        Me.LinkLabel33.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel33.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel33.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel33.Location = New System.Drawing.Point(3, 164)
        Me.LinkLabel33.Name = "LinkLabel33"
        Me.LinkLabel33.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel33.TabIndex = 6
        Me.LinkLabel33.TabStop = True
        Me.LinkLabel33.Tag = "LS30"
        Me.LinkLabel33.Text = "買掛残高一覧表"
        '
        'LinkLabel8
        '
        Me.LinkLabel8.AutoSize = True
        Me.LinkLabel8.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel8.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel8.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel8.Location = New System.Drawing.Point(3, 218)
        Me.LinkLabel8.Name = "LinkLabel8"
        Me.LinkLabel8.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel8.TabIndex = 8
        Me.LinkLabel8.TabStop = True
        Me.LinkLabel8.Tag = "LS33"
        Me.LinkLabel8.Text = "未払残高一覧表"
        '
        'LinkLabel29
        '
        Me.LinkLabel29.AutoSize = True
        Me.LinkLabel29.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel29.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel29.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel29.Location = New System.Drawing.Point(3, 186)
        Me.LinkLabel29.Name = "LinkLabel29"
        Me.LinkLabel29.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel29.TabIndex = 7
        Me.LinkLabel29.TabStop = True
        Me.LinkLabel29.Tag = "LS31"
        Me.LinkLabel29.Text = "仕入先元帳"
        '
        'LinkLabel44
        '
        Me.LinkLabel44.AutoSize = True
        Me.LinkLabel44.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel44.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel44.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel44.Location = New System.Drawing.Point(3, 262)
        Me.LinkLabel44.Name = "LinkLabel44"
        Me.LinkLabel44.Size = New System.Drawing.Size(91, 13)
        Me.LinkLabel44.TabIndex = 10
        Me.LinkLabel44.TabStop = True
        Me.LinkLabel44.Tag = "F51"
        Me.LinkLabel44.Text = "FBデータ作成"
        '
        'LinkLabel36
        '
        Me.LinkLabel36.AutoSize = True
        Me.LinkLabel36.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel36.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel36.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel36.Location = New System.Drawing.Point(3, 84)
        Me.LinkLabel36.Name = "LinkLabel36"
        Me.LinkLabel36.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel36.TabIndex = 3
        Me.LinkLabel36.TabStop = True
        Me.LinkLabel36.Tag = "LS11"
        Me.LinkLabel36.Text = "支払一覧表"
        '
        'LinkLabel6
        '
        Me.LinkLabel6.AutoSize = True
        Me.LinkLabel6.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel6.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel6.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel6.Location = New System.Drawing.Point(3, 324)
        Me.LinkLabel6.Name = "LinkLabel6"
        Me.LinkLabel6.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel6.TabIndex = 13
        Me.LinkLabel6.TabStop = True
        Me.LinkLabel6.Tag = "LG06"
        Me.LinkLabel6.Text = "貸渡実績報告書"
        '
        'LinkLabel15
        '
        Me.LinkLabel15.AutoSize = True
        Me.LinkLabel15.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel15.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel15.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel15.Location = New System.Drawing.Point(3, 62)
        Me.LinkLabel15.Name = "LinkLabel15"
        Me.LinkLabel15.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel15.TabIndex = 2
        Me.LinkLabel15.TabStop = True
        Me.LinkLabel15.Tag = "LG05"
        Me.LinkLabel15.Text = "貸出一覧表"
        '
        'LinkLabel22
        '
        Me.LinkLabel22.AutoSize = True
        Me.LinkLabel22.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel22.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel22.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel22.Location = New System.Drawing.Point(3, 128)
        Me.LinkLabel22.Name = "LinkLabel22"
        Me.LinkLabel22.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel22.TabIndex = 5
        Me.LinkLabel22.TabStop = True
        Me.LinkLabel22.Tag = "LG01"
        Me.LinkLabel22.Text = "商品予定表"
        '
        'LinkLabel23
        '
        Me.LinkLabel23.AutoSize = True
        Me.LinkLabel23.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel23.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel23.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel23.Location = New System.Drawing.Point(3, 106)
        Me.LinkLabel23.Name = "LinkLabel23"
        Me.LinkLabel23.Size = New System.Drawing.Size(91, 13)
        Me.LinkLabel23.TabIndex = 4
        Me.LinkLabel23.TabStop = True
        Me.LinkLabel23.Tag = "LG02"
        Me.LinkLabel23.Text = "入出荷予定表"
        '
        'LinkLabel25
        '
        Me.LinkLabel25.AutoSize = True
        Me.LinkLabel25.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel25.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel25.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel25.Location = New System.Drawing.Point(3, 84)
        Me.LinkLabel25.Name = "LinkLabel25"
        Me.LinkLabel25.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel25.TabIndex = 3
        Me.LinkLabel25.TabStop = True
        Me.LinkLabel25.Tag = "LG03"
        Me.LinkLabel25.Text = "貸出機材確認表"
        '
        'LinkLabel26
        '
        Me.LinkLabel26.AutoSize = True
        Me.LinkLabel26.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel26.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel26.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel26.Location = New System.Drawing.Point(3, 150)
        Me.LinkLabel26.Name = "LinkLabel26"
        Me.LinkLabel26.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel26.TabIndex = 6
        Me.LinkLabel26.TabStop = True
        Me.LinkLabel26.Tag = "LG04"
        Me.LinkLabel26.Text = "仕入機材確認表"
        '
        'LinkLabel27
        '
        Me.LinkLabel27.AutoSize = True
        Me.LinkLabel27.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel27.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel27.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel27.Location = New System.Drawing.Point(3, 226)
        Me.LinkLabel27.Name = "LinkLabel27"
        Me.LinkLabel27.Size = New System.Drawing.Size(119, 13)
        Me.LinkLabel27.TabIndex = 9
        Me.LinkLabel27.TabStop = True
        Me.LinkLabel27.Tag = "LG08"
        Me.LinkLabel27.Text = "現場別入出庫履歴"
        '
        'LinkLabel31
        '
        Me.LinkLabel31.AutoSize = True
        Me.LinkLabel31.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel31.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel31.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel31.Location = New System.Drawing.Point(3, 194)
        Me.LinkLabel31.Name = "LinkLabel31"
        Me.LinkLabel31.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel31.TabIndex = 8
        Me.LinkLabel31.TabStop = True
        Me.LinkLabel31.Tag = "LU05"
        Me.LinkLabel31.Text = "返却一覧表"
        '
        'LinkLabel28
        '
        Me.LinkLabel28.AutoSize = True
        Me.LinkLabel28.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel28.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel28.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel28.Location = New System.Drawing.Point(3, 302)
        Me.LinkLabel28.Name = "LinkLabel28"
        Me.LinkLabel28.Size = New System.Drawing.Size(119, 13)
        Me.LinkLabel28.TabIndex = 12
        Me.LinkLabel28.TabStop = True
        Me.LinkLabel28.Tag = "LG10"
        Me.LinkLabel28.Text = "検査予定・実施表"
        '
        'LinkLabel32
        '
        Me.LinkLabel32.AutoSize = True
        Me.LinkLabel32.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel32.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel32.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel32.Location = New System.Drawing.Point(3, 172)
        Me.LinkLabel32.Name = "LinkLabel32"
        Me.LinkLabel32.Size = New System.Drawing.Size(63, 13)
        Me.LinkLabel32.TabIndex = 7
        Me.LinkLabel32.TabStop = True
        Me.LinkLabel32.Tag = "LG07"
        Me.LinkLabel32.Text = "貸出照会"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Controls.Add(Me.pnlfoot)
        Me.Panel1.Controls.Add(Me.pnlMenu)
        Me.Panel1.Controls.Add(Me.pnlHead)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(692, 466)
        Me.Panel1.TabIndex = 34
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.tabMenu)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(127, 40)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(565, 376)
        Me.Panel5.TabIndex = 42
        '
        'pnlfoot
        '
        Me.pnlfoot.Controls.Add(Me.btnEnd)
        Me.pnlfoot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlfoot.Font = New System.Drawing.Font("Meiryo UI", 18.0!)
        Me.pnlfoot.Location = New System.Drawing.Point(127, 416)
        Me.pnlfoot.Name = "pnlfoot"
        Me.pnlfoot.Size = New System.Drawing.Size(565, 50)
        Me.pnlfoot.TabIndex = 41
        '
        'btnEnd
        '
        Me.btnEnd.BackColor = System.Drawing.Color.SteelBlue
        Me.btnEnd.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.btnEnd.FlatAppearance.BorderSize = 0
        Me.btnEnd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEnd.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnEnd.ForeColor = System.Drawing.Color.White
        Me.btnEnd.Location = New System.Drawing.Point(404, 3)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(152, 40)
        Me.btnEnd.TabIndex = 98
        Me.btnEnd.Text = "終了"
        Me.btnEnd.UseVisualStyleBackColor = False
        '
        'pnlMenu
        '
        Me.pnlMenu.Controls.Add(Me.pnlflowMenu)
        Me.pnlMenu.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlMenu.Location = New System.Drawing.Point(0, 40)
        Me.pnlMenu.Name = "pnlMenu"
        Me.pnlMenu.Size = New System.Drawing.Size(127, 426)
        Me.pnlMenu.TabIndex = 40
        '
        'pnlflowMenu
        '
        Me.pnlflowMenu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlflowMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.pnlflowMenu.Controls.Add(Me.btnMenuRen)
        Me.pnlflowMenu.Controls.Add(Me.btnMenuSeq)
        Me.pnlflowMenu.Controls.Add(Me.btnMenuZai)
        Me.pnlflowMenu.Controls.Add(Me.btnMenuSir)
        Me.pnlflowMenu.Controls.Add(Me.btnMenuKai)
        Me.pnlflowMenu.Controls.Add(Me.btnMenuMst)
        Me.pnlflowMenu.Controls.Add(Me.btnMenuRireki)
        Me.pnlflowMenu.Controls.Add(Me.btnMenuSys)
        Me.pnlflowMenu.Location = New System.Drawing.Point(0, 7)
        Me.pnlflowMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlflowMenu.Name = "pnlflowMenu"
        Me.pnlflowMenu.Size = New System.Drawing.Size(127, 381)
        Me.pnlflowMenu.TabIndex = 0
        '
        'btnMenuRen
        '
        Me.btnMenuRen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenuRen.BackColor = System.Drawing.Color.SteelBlue
        Me.btnMenuRen.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMenuRen.FlatAppearance.BorderSize = 0
        Me.btnMenuRen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenuRen.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMenuRen.ForeColor = System.Drawing.Color.White
        Me.btnMenuRen.Location = New System.Drawing.Point(0, 0)
        Me.btnMenuRen.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.btnMenuRen.Name = "btnMenuRen"
        Me.btnMenuRen.Size = New System.Drawing.Size(124, 37)
        Me.btnMenuRen.TabIndex = 0
        Me.btnMenuRen.Tag = "REN"
        Me.btnMenuRen.Text = "貸出管理"
        Me.btnMenuRen.UseVisualStyleBackColor = False
        '
        'btnMenuSeq
        '
        Me.btnMenuSeq.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenuSeq.BackColor = System.Drawing.Color.SteelBlue
        Me.btnMenuSeq.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMenuSeq.FlatAppearance.BorderSize = 0
        Me.btnMenuSeq.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenuSeq.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMenuSeq.ForeColor = System.Drawing.Color.White
        Me.btnMenuSeq.Location = New System.Drawing.Point(0, 40)
        Me.btnMenuSeq.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.btnMenuSeq.Name = "btnMenuSeq"
        Me.btnMenuSeq.Size = New System.Drawing.Size(124, 37)
        Me.btnMenuSeq.TabIndex = 1
        Me.btnMenuSeq.Tag = "SEQ"
        Me.btnMenuSeq.Text = "請求管理"
        Me.btnMenuSeq.UseVisualStyleBackColor = False
        '
        'btnMenuZai
        '
        Me.btnMenuZai.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenuZai.BackColor = System.Drawing.Color.SteelBlue
        Me.btnMenuZai.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMenuZai.FlatAppearance.BorderSize = 0
        Me.btnMenuZai.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenuZai.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMenuZai.ForeColor = System.Drawing.Color.White
        Me.btnMenuZai.Location = New System.Drawing.Point(0, 80)
        Me.btnMenuZai.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.btnMenuZai.Name = "btnMenuZai"
        Me.btnMenuZai.Size = New System.Drawing.Size(124, 37)
        Me.btnMenuZai.TabIndex = 2
        Me.btnMenuZai.Tag = "ZAI"
        Me.btnMenuZai.Text = "在庫管理"
        Me.btnMenuZai.UseVisualStyleBackColor = False
        '
        'btnMenuSir
        '
        Me.btnMenuSir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenuSir.BackColor = System.Drawing.Color.SteelBlue
        Me.btnMenuSir.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMenuSir.FlatAppearance.BorderSize = 0
        Me.btnMenuSir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenuSir.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMenuSir.ForeColor = System.Drawing.Color.White
        Me.btnMenuSir.Location = New System.Drawing.Point(0, 120)
        Me.btnMenuSir.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.btnMenuSir.Name = "btnMenuSir"
        Me.btnMenuSir.Size = New System.Drawing.Size(124, 37)
        Me.btnMenuSir.TabIndex = 3
        Me.btnMenuSir.Tag = "SIR"
        Me.btnMenuSir.Text = "仕入管理"
        Me.btnMenuSir.UseVisualStyleBackColor = False
        '
        'btnMenuKai
        '
        Me.btnMenuKai.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenuKai.BackColor = System.Drawing.Color.SteelBlue
        Me.btnMenuKai.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMenuKai.FlatAppearance.BorderSize = 0
        Me.btnMenuKai.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenuKai.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMenuKai.ForeColor = System.Drawing.Color.White
        Me.btnMenuKai.Location = New System.Drawing.Point(0, 160)
        Me.btnMenuKai.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.btnMenuKai.Name = "btnMenuKai"
        Me.btnMenuKai.Size = New System.Drawing.Size(124, 37)
        Me.btnMenuKai.TabIndex = 4
        Me.btnMenuKai.Tag = "KAI"
        Me.btnMenuKai.Text = "会計連動"
        Me.btnMenuKai.UseVisualStyleBackColor = False
        '
        'btnMenuMst
        '
        Me.btnMenuMst.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenuMst.BackColor = System.Drawing.Color.SteelBlue
        Me.btnMenuMst.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMenuMst.FlatAppearance.BorderSize = 0
        Me.btnMenuMst.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenuMst.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMenuMst.ForeColor = System.Drawing.Color.White
        Me.btnMenuMst.Location = New System.Drawing.Point(0, 200)
        Me.btnMenuMst.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.btnMenuMst.Name = "btnMenuMst"
        Me.btnMenuMst.Size = New System.Drawing.Size(124, 37)
        Me.btnMenuMst.TabIndex = 5
        Me.btnMenuMst.Tag = "MST"
        Me.btnMenuMst.Text = "ﾏｽﾀ管理"
        Me.btnMenuMst.UseVisualStyleBackColor = False
        '
        'btnMenuRireki
        '
        Me.btnMenuRireki.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenuRireki.BackColor = System.Drawing.Color.SteelBlue
        Me.btnMenuRireki.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMenuRireki.FlatAppearance.BorderSize = 0
        Me.btnMenuRireki.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenuRireki.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMenuRireki.ForeColor = System.Drawing.Color.White
        Me.btnMenuRireki.Location = New System.Drawing.Point(0, 240)
        Me.btnMenuRireki.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.btnMenuRireki.Name = "btnMenuRireki"
        Me.btnMenuRireki.Size = New System.Drawing.Size(124, 37)
        Me.btnMenuRireki.TabIndex = 6
        Me.btnMenuRireki.Tag = "RIREKI"
        Me.btnMenuRireki.Text = "履歴照会"
        Me.btnMenuRireki.UseVisualStyleBackColor = False
        '
        'btnMenuSys
        '
        Me.btnMenuSys.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenuSys.BackColor = System.Drawing.Color.SteelBlue
        Me.btnMenuSys.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.btnMenuSys.FlatAppearance.BorderSize = 0
        Me.btnMenuSys.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenuSys.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMenuSys.ForeColor = System.Drawing.Color.White
        Me.btnMenuSys.Location = New System.Drawing.Point(0, 280)
        Me.btnMenuSys.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.btnMenuSys.Name = "btnMenuSys"
        Me.btnMenuSys.Size = New System.Drawing.Size(124, 37)
        Me.btnMenuSys.TabIndex = 7
        Me.btnMenuSys.Tag = "SYS"
        Me.btnMenuSys.Text = "ｼｽﾃﾑ管理"
        Me.btnMenuSys.UseVisualStyleBackColor = False
        '
        'pnlDoc
        '
        Me.pnlDoc.Controls.Add(Me.TabTyouhyou)
        Me.pnlDoc.Controls.Add(Me.Label1)
        Me.pnlDoc.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlDoc.Location = New System.Drawing.Point(692, 24)
        Me.pnlDoc.Name = "pnlDoc"
        Me.pnlDoc.Size = New System.Drawing.Size(249, 466)
        Me.pnlDoc.TabIndex = 35
        '
        'TabTyouhyou
        '
        Me.TabTyouhyou.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TabTyouhyou.Controls.Add(Me.TabPageTyohyoRen)
        Me.TabTyouhyou.Controls.Add(Me.TabPageTyohyoSeq)
        Me.TabTyouhyou.Controls.Add(Me.TabPageTyohyoZai)
        Me.TabTyouhyou.Controls.Add(Me.TabPageTyohyoSir)
        Me.TabTyouhyou.Controls.Add(Me.TabPageTyohyoNone)
        Me.TabTyouhyou.Location = New System.Drawing.Point(0, 39)
        Me.TabTyouhyou.Name = "TabTyouhyou"
        Me.TabTyouhyou.SelectedIndex = 0
        Me.TabTyouhyou.Size = New System.Drawing.Size(249, 402)
        Me.TabTyouhyou.TabIndex = 23
        Me.TabTyouhyou.Tag = ""
        '
        'TabPageTyohyoRen
        '
        Me.TabPageTyohyoRen.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel6)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel54)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel28)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel53)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel27)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel18)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel19)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel22)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel15)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel26)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel25)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel31)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel32)
        Me.TabPageTyohyoRen.Controls.Add(Me.LinkLabel23)
        Me.TabPageTyohyoRen.Location = New System.Drawing.Point(4, 4)
        Me.TabPageTyohyoRen.Name = "TabPageTyohyoRen"
        Me.TabPageTyohyoRen.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTyohyoRen.Size = New System.Drawing.Size(241, 376)
        Me.TabPageTyohyoRen.TabIndex = 0
        Me.TabPageTyohyoRen.Tag = "REN"
        Me.TabPageTyohyoRen.Text = "貸出"
        '
        'LinkLabel18
        '
        Me.LinkLabel18.AutoSize = True
        Me.LinkLabel18.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel18.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel18.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel18.Location = New System.Drawing.Point(3, 8)
        Me.LinkLabel18.Name = "LinkLabel18"
        Me.LinkLabel18.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel18.TabIndex = 0
        Me.LinkLabel18.TabStop = True
        Me.LinkLabel18.Tag = "LU03"
        Me.LinkLabel18.Text = "見積明細表"
        '
        'LinkLabel19
        '
        Me.LinkLabel19.AutoSize = True
        Me.LinkLabel19.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel19.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel19.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel19.Location = New System.Drawing.Point(3, 30)
        Me.LinkLabel19.Name = "LinkLabel19"
        Me.LinkLabel19.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel19.TabIndex = 1
        Me.LinkLabel19.TabStop = True
        Me.LinkLabel19.Tag = "LU06"
        Me.LinkLabel19.Text = "受注明細表"
        '
        'TabPageTyohyoSeq
        '
        Me.TabPageTyohyoSeq.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel24)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel41)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel40)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel30)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel14)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel51)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel3)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel48)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel50)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel52)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel46)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel47)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel49)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel21)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel17)
        Me.TabPageTyohyoSeq.Controls.Add(Me.LinkLabel20)
        Me.TabPageTyohyoSeq.Location = New System.Drawing.Point(4, 4)
        Me.TabPageTyohyoSeq.Name = "TabPageTyohyoSeq"
        Me.TabPageTyohyoSeq.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTyohyoSeq.Size = New System.Drawing.Size(241, 376)
        Me.TabPageTyohyoSeq.TabIndex = 4
        Me.TabPageTyohyoSeq.Tag = "SEQ"
        Me.TabPageTyohyoSeq.Text = "請求"
        '
        'LinkLabel51
        '
        Me.LinkLabel51.AutoSize = True
        Me.LinkLabel51.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel51.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel51.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel51.Location = New System.Drawing.Point(3, 8)
        Me.LinkLabel51.Name = "LinkLabel51"
        Me.LinkLabel51.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel51.TabIndex = 0
        Me.LinkLabel51.TabStop = True
        Me.LinkLabel51.Tag = "LU01"
        Me.LinkLabel51.Text = "売上明細表"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel3.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel3.ForeColor = System.Drawing.Color.White
        Me.LinkLabel3.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel3.Location = New System.Drawing.Point(3, 171)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel3.TabIndex = 7
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Tag = "F52"
        Me.LinkLabel3.Text = "FB振替依頼作成"
        '
        'LinkLabel49
        '
        Me.LinkLabel49.AutoSize = True
        Me.LinkLabel49.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel49.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel49.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel49.Location = New System.Drawing.Point(3, 206)
        Me.LinkLabel49.Name = "LinkLabel49"
        Me.LinkLabel49.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel49.TabIndex = 8
        Me.LinkLabel49.TabStop = True
        Me.LinkLabel49.Tag = "LU30"
        Me.LinkLabel49.Text = "売掛残高一覧表"
        '
        'LinkLabel20
        '
        Me.LinkLabel20.AutoSize = True
        Me.LinkLabel20.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel20.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel20.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel20.Location = New System.Drawing.Point(3, 228)
        Me.LinkLabel20.Name = "LinkLabel20"
        Me.LinkLabel20.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel20.TabIndex = 9
        Me.LinkLabel20.TabStop = True
        Me.LinkLabel20.Tag = "LU31"
        Me.LinkLabel20.Text = "得意先元帳"
        '
        'TabPageTyohyoZai
        '
        Me.TabPageTyohyoZai.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPageTyohyoZai.Controls.Add(Me.LinkLabel38)
        Me.TabPageTyohyoZai.Controls.Add(Me.LinkLabel37)
        Me.TabPageTyohyoZai.Controls.Add(Me.LinkLabel35)
        Me.TabPageTyohyoZai.Controls.Add(Me.LinkLabel2)
        Me.TabPageTyohyoZai.Controls.Add(Me.LinkLabel5)
        Me.TabPageTyohyoZai.Controls.Add(Me.LinkLabel9)
        Me.TabPageTyohyoZai.Location = New System.Drawing.Point(4, 4)
        Me.TabPageTyohyoZai.Name = "TabPageTyohyoZai"
        Me.TabPageTyohyoZai.Size = New System.Drawing.Size(241, 376)
        Me.TabPageTyohyoZai.TabIndex = 2
        Me.TabPageTyohyoZai.Tag = "ZAI"
        Me.TabPageTyohyoZai.Text = "在庫"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel2.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel2.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel2.Location = New System.Drawing.Point(3, 30)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel2.TabIndex = 1
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Tag = "LZ03"
        Me.LinkLabel2.Text = "修理明細表"
        '
        'TabPageTyohyoSir
        '
        Me.TabPageTyohyoSir.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPageTyohyoSir.Controls.Add(Me.LinkLabel43)
        Me.TabPageTyohyoSir.Controls.Add(Me.LinkLabel39)
        Me.TabPageTyohyoSir.Controls.Add(Me.LinkLabel42)
        Me.TabPageTyohyoSir.Controls.Add(Me.LinkLabel10)
        Me.TabPageTyohyoSir.Controls.Add(Me.LinkLabel33)
        Me.TabPageTyohyoSir.Controls.Add(Me.LinkLabel36)
        Me.TabPageTyohyoSir.Controls.Add(Me.LinkLabel44)
        Me.TabPageTyohyoSir.Controls.Add(Me.LinkLabel7)
        Me.TabPageTyohyoSir.Controls.Add(Me.LinkLabel4)
        Me.TabPageTyohyoSir.Controls.Add(Me.LinkLabel29)
        Me.TabPageTyohyoSir.Controls.Add(Me.LinkLabel8)
        Me.TabPageTyohyoSir.Location = New System.Drawing.Point(4, 4)
        Me.TabPageTyohyoSir.Name = "TabPageTyohyoSir"
        Me.TabPageTyohyoSir.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTyohyoSir.Size = New System.Drawing.Size(241, 376)
        Me.TabPageTyohyoSir.TabIndex = 1
        Me.TabPageTyohyoSir.Tag = "SIR"
        Me.TabPageTyohyoSir.Text = "仕入"
        '
        'LinkLabel10
        '
        Me.LinkLabel10.AutoSize = True
        Me.LinkLabel10.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel10.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel10.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel10.Location = New System.Drawing.Point(3, 106)
        Me.LinkLabel10.Name = "LinkLabel10"
        Me.LinkLabel10.Size = New System.Drawing.Size(77, 13)
        Me.LinkLabel10.TabIndex = 4
        Me.LinkLabel10.TabStop = True
        Me.LinkLabel10.Tag = "LS20"
        Me.LinkLabel10.Text = "支払予定表"
        '
        'LinkLabel7
        '
        Me.LinkLabel7.AutoSize = True
        Me.LinkLabel7.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel7.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkLabel7.LinkColor = System.Drawing.Color.MidnightBlue
        Me.LinkLabel7.Location = New System.Drawing.Point(3, 128)
        Me.LinkLabel7.Name = "LinkLabel7"
        Me.LinkLabel7.Size = New System.Drawing.Size(105, 13)
        Me.LinkLabel7.TabIndex = 5
        Me.LinkLabel7.TabStop = True
        Me.LinkLabel7.Tag = "LS21"
        Me.LinkLabel7.Text = "支払状況一覧表"
        '
        'TabPageTyohyoNone
        '
        Me.TabPageTyohyoNone.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.TabPageTyohyoNone.Location = New System.Drawing.Point(4, 4)
        Me.TabPageTyohyoNone.Name = "TabPageTyohyoNone"
        Me.TabPageTyohyoNone.Size = New System.Drawing.Size(241, 376)
        Me.TabPageTyohyoNone.TabIndex = 3
        Me.TabPageTyohyoNone.Tag = "None"
        Me.TabPageTyohyoNone.Text = "空白"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(3, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 24)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "帳 票"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.Label3)
        Me.pnlInfo.Controls.Add(Me.pnlInfoMain)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlInfo.Location = New System.Drawing.Point(941, 24)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(220, 466)
        Me.pnlInfo.TabIndex = 36
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label3.Font = New System.Drawing.Font("メイリオ", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(3, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(214, 24)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "おしらせ"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlInfoMain
        '
        Me.pnlInfoMain.AutoScroll = True
        Me.pnlInfoMain.Location = New System.Drawing.Point(3, 43)
        Me.pnlInfoMain.Name = "pnlInfoMain"
        Me.pnlInfoMain.Size = New System.Drawing.Size(214, 363)
        Me.pnlInfoMain.TabIndex = 25
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(153, Byte), Integer))
        Me.Button11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button11.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button11.ForeColor = System.Drawing.Color.White
        Me.Button11.Location = New System.Drawing.Point(437, 3)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(117, 84)
        Me.Button11.TabIndex = 15
        Me.Button11.Tag = "F91"
        Me.Button11.Text = "BtoB" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "見積依頼" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "インポート"
        Me.Button11.UseVisualStyleBackColor = False
        '
        'frmSysMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1120, 512)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlDoc)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.stsBottom)
        Me.Controls.Add(Me.menuMain)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.menuMain
        Me.MaximizeBox = False
        Me.Name = "frmSysMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.menuMain.ResumeLayout(False)
        Me.menuMain.PerformLayout()
        Me.stsBottom.ResumeLayout(False)
        Me.stsBottom.PerformLayout()
        Me.pnlHead.ResumeLayout(False)
        Me.pnlHead.PerformLayout()
        Me.pnlUri1.ResumeLayout(False)
        Me.pnlMaster.ResumeLayout(False)
        Me.tabMenu.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.pnlGyomu.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.pnlSir.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.pnlSystem.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.pnlfoot.ResumeLayout(False)
        Me.pnlMenu.ResumeLayout(False)
        Me.pnlflowMenu.ResumeLayout(False)
        Me.pnlDoc.ResumeLayout(False)
        Me.TabTyouhyou.ResumeLayout(False)
        Me.TabPageTyohyoRen.ResumeLayout(False)
        Me.TabPageTyohyoRen.PerformLayout()
        Me.TabPageTyohyoSeq.ResumeLayout(False)
        Me.TabPageTyohyoSeq.PerformLayout()
        Me.TabPageTyohyoZai.ResumeLayout(False)
        Me.TabPageTyohyoZai.PerformLayout()
        Me.TabPageTyohyoSir.ResumeLayout(False)
        Me.TabPageTyohyoSir.PerformLayout()
        Me.pnlInfo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

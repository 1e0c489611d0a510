namespace MiteRio
{
    partial class FRM_M32_001
    {
        private System.ComponentModel.IContainer components = null;

        private FarPoint.Win.Spread.FpSpread spdMaster;
        private FarPoint.Win.Spread.SheetView spdMaster_Sheet1;
        private System.Windows.Forms.Panel pnlItiran;
        private System.Windows.Forms.Label lblItiranJigyou;
        private Ctl_GcColorCombo cboItiranJigyou;
        private System.Windows.Forms.Panel pnlSetumei;
        private System.Windows.Forms.Label lblSetumei;
        //明細の入力桁（説明文に出す）
        private Ctl_GcColorText txtCd, txtNm1, txtNm2, txtKm, txtKeisyoNm, txtRm, txtPostNo, txtAdr1, txtAdr2, txtTelno, txtFaxno, txtMail, txtUrl,
                                txtBikou, txtBikou2, txtBikou3, txtGotantou, txtIraininNm, txtJidoBankCd, txtJidoBankNm, txtJidoSitenCd, txtJidoSitenNm,
                                txtJidoKozaNo, txtJidoMeigi;
        private Ctl_GcColorNum txtTegataSite, txtYsn_t_gak, txtYsn_r_gak, txtTkaKakeRate, txtTkaKakeRateRent, txtTkaKakeRateKihon;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        private static Ctl_GcColorText NewText(int PI_MaxLength)
        {
            return new Ctl_GcColorText { MaxLength = PI_MaxLength };
        }

        private static Ctl_GcColorNum NewNum(decimal PI_Min, decimal PI_Max)
        {
            return new Ctl_GcColorNum { orgMinValue = PI_Min, orgMaxValue = PI_Max };
        }

        private void InitializeComponent()
        {
            this.spdMaster = new FarPoint.Win.Spread.FpSpread();
            this.spdMaster_Sheet1 = new FarPoint.Win.Spread.SheetView();
            this.pnlItiran = new System.Windows.Forms.Panel();
            this.lblItiranJigyou = new System.Windows.Forms.Label();
            this.cboItiranJigyou = new Ctl_GcColorCombo();
            this.pnlSetumei = new System.Windows.Forms.Panel();
            this.lblSetumei = new System.Windows.Forms.Label();
            this.txtCd = NewText(10); this.txtNm1 = NewText(80); this.txtNm2 = NewText(80); this.txtKm = NewText(40);
            this.txtKeisyoNm = NewText(10); this.txtRm = NewText(20); this.txtPostNo = NewText(8); this.txtAdr1 = NewText(80);
            this.txtAdr2 = NewText(80); this.txtTelno = NewText(20); this.txtFaxno = NewText(20); this.txtMail = NewText(100);
            this.txtUrl = NewText(100); this.txtBikou = NewText(100); this.txtBikou2 = NewText(100); this.txtBikou3 = NewText(100);
            this.txtGotantou = NewText(30); this.txtIraininNm = NewText(40); this.txtJidoBankCd = NewText(4); this.txtJidoBankNm = NewText(15);
            this.txtJidoSitenCd = NewText(3); this.txtJidoSitenNm = NewText(15); this.txtJidoKozaNo = NewText(7); this.txtJidoMeigi = NewText(30);
            this.txtTegataSite = NewNum(0, 999); this.txtYsn_t_gak = NewNum(0, 999999999); this.txtYsn_r_gak = NewNum(0, 999999999);
            this.txtTkaKakeRate = NewNum(0, 999); this.txtTkaKakeRateRent = NewNum(0, 999); this.txtTkaKakeRateKihon = NewNum(0, 999);
            this.pnl1.SuspendLayout();
            this.SuspendLayout();
            //
            // pnlItiran
            //
            this.pnlItiran.Controls.Add(this.lblItiranJigyou);
            this.pnlItiran.Controls.Add(this.cboItiranJigyou);
            this.pnlItiran.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlItiran.Name = "pnlItiran";
            this.pnlItiran.Size = new System.Drawing.Size(1000, 34);
            this.lblItiranJigyou.Location = new System.Drawing.Point(8, 9);
            this.lblItiranJigyou.Name = "lblItiranJigyou";
            this.lblItiranJigyou.Size = new System.Drawing.Size(60, 18);
            this.lblItiranJigyou.Text = "事業所";
            this.cboItiranJigyou.Location = new System.Drawing.Point(70, 6);
            this.cboItiranJigyou.Name = "cboItiranJigyou";
            this.cboItiranJigyou.Size = new System.Drawing.Size(200, 22);
            this.cboItiranJigyou.TabIndex = 0;
            //
            // spdMaster
            //
            this.spdMaster.Dock = System.Windows.Forms.DockStyle.Fill;
            this.spdMaster.Name = "spdMaster";
            this.spdMaster.Sheets.Add(this.spdMaster_Sheet1);
            this.spdMaster.TabIndex = 1;
            //
            // pnlSetumei
            //
            this.pnlSetumei.Controls.Add(this.lblSetumei);
            this.pnlSetumei.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.pnlSetumei.Name = "pnlSetumei";
            this.pnlSetumei.Size = new System.Drawing.Size(1000, 40);
            this.lblSetumei.BackColor = System.Drawing.Color.LightYellow;
            this.lblSetumei.Dock = System.Windows.Forms.DockStyle.Fill;
            this.lblSetumei.Name = "lblSetumei";
            //
            // pnl1
            //
            this.pnl1.Controls.Add(this.spdMaster);
            this.pnl1.Controls.Add(this.pnlSetumei);
            this.pnl1.Controls.Add(this.pnlItiran);
            //
            // FRM_M32_001
            //
            this.ClientSize = new System.Drawing.Size(1000, 640);
            this.lblFrmTitle.Text = "得意先登録";
            this.btnF5.Text = "登録";
            this.btnF7.Text = "行追加";
            this.Name = "FRM_M32_001";
            this.Text = "得意先登録";
            this.pnl1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}

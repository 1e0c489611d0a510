using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace MiteRio
{
	[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
	public class FRM_LU03_003 : Form
	{
		private IContainer components;
		private Label _Label4;
		private Label _Label5;
		private Label _Label2;
		private Label _Label3;
		private Label _Label6;
		private GroupBox _GroupBox5;
		private Label _Label16;
		private Label _Label17;
		private Label _Label18;
		private Label _Label11;
		private Label _Label13;
		private Label _Label14;
		private Label _Label15;
		private Label _Label29;
		private Label _Label30;
		private Label _Label27;
		private Label _Label25;
		private GroupBox _GroupBox6;
		private Label _Label26;
		private Label _Label43;
		private Label _Label44;
		private Label _Label45;
		private Label _Label37;
		private Label _Label38;
		private Label _Label39;
		private Label _Label40;
		private Label _Label51;
		private Label _Label50;
		private Label _Label49;
		private Label _Label46;
		private Label _Label33;
		private Label _Label34;
		private Label _Label36;
		private Label _lblHinNm2;
		private Label _Label52;
		private GroupBox _GroupBox1;
		private Label _Label53;
		private Label _Label54;
		private Label _Label31;
		private Label _Label56;
		private Label _Label58;
		private Label _Label57;
		private Label _Label59;
		private Label _lblHinBnrNm1;
		private Label _lblHinBnrNm3;
		private Label _lblHinBnrNm2;
		private Label _Label41;
		private Label _Label63;
		private Label _Label62;
		private Label _Label61;
		private Label _Label60;
		private Label _Label48;
		private Label _Label47;
		private Label _Label65;
		private Label _Label66;
		private Label _Label67;
		private Label _Label69;
		private Label _Label68;
		private Label _Label20;
		private Label _Label22;
		private Label _Label21;
		private Label _Label64;
		private Label _Label24;
		private Label _Label70;
		private Label _Label72;
		private Label _Label71;
		private Label _Label73;
		private Label _Label1;
		private Label _Label10;
		private Label _Label9;
		private Label _Label42;
		private Label _Label12;
		private Label _Label7;
		private Label _Label8;
		private Label _Label19;
		public string m_koumokuID;
		public string m_koumokuNm;

		//Form は、コンポーネント一覧に後処理を実行するために dispose をオーバーライドします。
		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && components != null)
				{
					components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		//この手順はデザイナで必要です。
		//Windows フォーム デザイナを使用して変更してください。 
		//コード エディタを使って変更しないでください。
		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FRM_LU03_003));
			Label6 = new System.Windows.Forms.Label();
			Label3 = new System.Windows.Forms.Label();
			Label2 = new System.Windows.Forms.Label();
			Label5 = new System.Windows.Forms.Label();
			Label4 = new System.Windows.Forms.Label();
			GroupBox5 = new System.Windows.Forms.GroupBox();
			Label26 = new System.Windows.Forms.Label();
			Label30 = new System.Windows.Forms.Label();
			Label27 = new System.Windows.Forms.Label();
			Label56 = new System.Windows.Forms.Label();
			Label58 = new System.Windows.Forms.Label();
			Label24 = new System.Windows.Forms.Label();
			Label1 = new System.Windows.Forms.Label();
			Label59 = new System.Windows.Forms.Label();
			Label8 = new System.Windows.Forms.Label();
			Label64 = new System.Windows.Forms.Label();
			Label57 = new System.Windows.Forms.Label();
			Label66 = new System.Windows.Forms.Label();
			Label70 = new System.Windows.Forms.Label();
			Label67 = new System.Windows.Forms.Label();
			Label25 = new System.Windows.Forms.Label();
			Label29 = new System.Windows.Forms.Label();
			Label11 = new System.Windows.Forms.Label();
			Label13 = new System.Windows.Forms.Label();
			Label41 = new System.Windows.Forms.Label();
			Label69 = new System.Windows.Forms.Label();
			Label68 = new System.Windows.Forms.Label();
			Label14 = new System.Windows.Forms.Label();
			Label16 = new System.Windows.Forms.Label();
			Label18 = new System.Windows.Forms.Label();
			Label17 = new System.Windows.Forms.Label();
			Label15 = new System.Windows.Forms.Label();
			GroupBox6 = new System.Windows.Forms.GroupBox();
			Label63 = new System.Windows.Forms.Label();
			Label62 = new System.Windows.Forms.Label();
			Label61 = new System.Windows.Forms.Label();
			Label60 = new System.Windows.Forms.Label();
			Label48 = new System.Windows.Forms.Label();
			Label47 = new System.Windows.Forms.Label();
			Label42 = new System.Windows.Forms.Label();
			Label12 = new System.Windows.Forms.Label();
			Label7 = new System.Windows.Forms.Label();
			Label73 = new System.Windows.Forms.Label();
			Label65 = new System.Windows.Forms.Label();
			Label10 = new System.Windows.Forms.Label();
			Label9 = new System.Windows.Forms.Label();
			Label43 = new System.Windows.Forms.Label();
			Label44 = new System.Windows.Forms.Label();
			Label45 = new System.Windows.Forms.Label();
			Label37 = new System.Windows.Forms.Label();
			Label38 = new System.Windows.Forms.Label();
			Label20 = new System.Windows.Forms.Label();
			Label39 = new System.Windows.Forms.Label();
			Label40 = new System.Windows.Forms.Label();
			Label51 = new System.Windows.Forms.Label();
			Label50 = new System.Windows.Forms.Label();
			Label49 = new System.Windows.Forms.Label();
			Label46 = new System.Windows.Forms.Label();
			Label72 = new System.Windows.Forms.Label();
			Label22 = new System.Windows.Forms.Label();
			Label53 = new System.Windows.Forms.Label();
			Label33 = new System.Windows.Forms.Label();
			Label34 = new System.Windows.Forms.Label();
			Label36 = new System.Windows.Forms.Label();
			lblHinNm2 = new System.Windows.Forms.Label();
			Label71 = new System.Windows.Forms.Label();
			Label21 = new System.Windows.Forms.Label();
			Label52 = new System.Windows.Forms.Label();
			GroupBox1 = new System.Windows.Forms.GroupBox();
			Label54 = new System.Windows.Forms.Label();
			Label31 = new System.Windows.Forms.Label();
			lblHinBnrNm1 = new System.Windows.Forms.Label();
			lblHinBnrNm3 = new System.Windows.Forms.Label();
			lblHinBnrNm2 = new System.Windows.Forms.Label();
			Label19 = new System.Windows.Forms.Label();
			GroupBox5.SuspendLayout();
			GroupBox6.SuspendLayout();
			GroupBox1.SuspendLayout();
			SuspendLayout();
			// 
			// Label6
			// 
			Label6.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label6.Location = new System.Drawing.Point(176, 54);
			Label6.Name = "Label6";
			Label6.Size = new System.Drawing.Size(79, 19);
			Label6.TabIndex = 7;
			Label6.Tag = "現場名２";
			Label6.Text = "現場名２";
			Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label3
			// 
			Label3.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label3.Location = new System.Drawing.Point(93, 16);
			Label3.Name = "Label3";
			Label3.Size = new System.Drawing.Size(79, 19);
			Label3.TabIndex = 8;
			Label3.Tag = "得意先ｺｰﾄﾞ";
			Label3.Text = "得意先ｺｰﾄﾞ";
			Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label2
			// 
			Label2.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label2.Location = new System.Drawing.Point(8, 54);
			Label2.Name = "Label2";
			Label2.Size = new System.Drawing.Size(79, 19);
			Label2.TabIndex = 9;
			Label2.Tag = "見積日";
			Label2.Text = "見積日";
			Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label5
			// 
			Label5.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label5.Location = new System.Drawing.Point(176, 35);
			Label5.Name = "Label5";
			Label5.Size = new System.Drawing.Size(79, 19);
			Label5.TabIndex = 10;
			Label5.Tag = "現場名１";
			Label5.Text = "現場名１";
			Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label4
			// 
			Label4.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label4.Location = new System.Drawing.Point(176, 16);
			Label4.Name = "Label4";
			Label4.Size = new System.Drawing.Size(79, 19);
			Label4.TabIndex = 11;
			Label4.Tag = "現場ｺｰﾄﾞ";
			Label4.Text = "現場ｺｰﾄﾞ";
			Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// GroupBox5
			// 
			GroupBox5.Controls.Add(Label26);
			GroupBox5.Controls.Add(Label30);
			GroupBox5.Controls.Add(Label27);
			GroupBox5.Controls.Add(Label56);
			GroupBox5.Controls.Add(Label4);
			GroupBox5.Controls.Add(Label5);
			GroupBox5.Controls.Add(Label58);
			GroupBox5.Controls.Add(Label24);
			GroupBox5.Controls.Add(Label1);
			GroupBox5.Controls.Add(Label59);
			GroupBox5.Controls.Add(Label8);
			GroupBox5.Controls.Add(Label64);
			GroupBox5.Controls.Add(Label2);
			GroupBox5.Controls.Add(Label57);
			GroupBox5.Controls.Add(Label3);
			GroupBox5.Controls.Add(Label66);
			GroupBox5.Controls.Add(Label6);
			GroupBox5.Controls.Add(Label70);
			GroupBox5.Controls.Add(Label67);
			GroupBox5.Controls.Add(Label25);
			GroupBox5.Controls.Add(Label29);
			GroupBox5.Controls.Add(Label11);
			GroupBox5.Controls.Add(Label13);
			GroupBox5.Controls.Add(Label41);
			GroupBox5.Controls.Add(Label19);
			GroupBox5.Controls.Add(Label69);
			GroupBox5.Controls.Add(Label68);
			GroupBox5.Controls.Add(Label14);
			GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			GroupBox5.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			GroupBox5.Location = new System.Drawing.Point(8, 1);
			GroupBox5.Name = "GroupBox5";
			GroupBox5.Size = new System.Drawing.Size(453, 197);
			GroupBox5.TabIndex = 4;
			GroupBox5.TabStop = false;
			GroupBox5.Text = "基本情報";
			// 
			// Label26
			// 
			Label26.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label26.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label26.Location = new System.Drawing.Point(344, 35);
			Label26.Name = "Label26";
			Label26.Size = new System.Drawing.Size(79, 19);
			Label26.TabIndex = 52;
			Label26.Tag = "先方注文No";
			Label26.Text = "先方注文No";
			Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label30
			// 
			Label30.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label30.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label30.Location = new System.Drawing.Point(344, 92);
			Label30.Name = "Label30";
			Label30.Size = new System.Drawing.Size(79, 19);
			Label30.TabIndex = 52;
			Label30.Tag = "メモ";
			Label30.Text = "メモ";
			Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label27
			// 
			Label27.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label27.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label27.Location = new System.Drawing.Point(344, 73);
			Label27.Name = "Label27";
			Label27.Size = new System.Drawing.Size(79, 19);
			Label27.TabIndex = 49;
			Label27.Tag = "摘要名";
			Label27.Text = "摘要名";
			Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label56
			// 
			Label56.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label56.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label56.Location = new System.Drawing.Point(93, 35);
			Label56.Name = "Label56";
			Label56.Size = new System.Drawing.Size(79, 19);
			Label56.TabIndex = 8;
			Label56.Tag = "得意先名１";
			Label56.Text = "得意先名１";
			Label56.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label58
			// 
			Label58.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label58.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label58.Location = new System.Drawing.Point(93, 54);
			Label58.Name = "Label58";
			Label58.Size = new System.Drawing.Size(79, 19);
			Label58.TabIndex = 11;
			Label58.Tag = "得意先名２";
			Label58.Text = "得意先名２";
			Label58.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label24
			// 
			Label24.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label24.Location = new System.Drawing.Point(93, 111);
			Label24.Name = "Label24";
			Label24.Size = new System.Drawing.Size(79, 19);
			Label24.TabIndex = 30;
			Label24.Tag = "取引方法";
			Label24.Text = "取引方法";
			Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label1
			// 
			Label1.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label1.Location = new System.Drawing.Point(93, 168);
			Label1.Name = "Label1";
			Label1.Size = new System.Drawing.Size(79, 19);
			Label1.TabIndex = 6;
			Label1.Tag = "受注確度";
			Label1.Text = "受注確度";
			Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label59
			// 
			Label59.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label59.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label59.Location = new System.Drawing.Point(93, 149);
			Label59.Name = "Label59";
			Label59.Size = new System.Drawing.Size(79, 19);
			Label59.TabIndex = 6;
			Label59.Tag = "状況";
			Label59.Text = "状況";
			Label59.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label8
			// 
			Label8.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label8.Location = new System.Drawing.Point(93, 92);
			Label8.Name = "Label8";
			Label8.Size = new System.Drawing.Size(79, 19);
			Label8.TabIndex = 30;
			Label8.Tag = "納入期限";
			Label8.Text = "納入期限";
			Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label64
			// 
			Label64.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label64.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label64.Location = new System.Drawing.Point(93, 130);
			Label64.Name = "Label64";
			Label64.Size = new System.Drawing.Size(79, 19);
			Label64.TabIndex = 30;
			Label64.Tag = "有効期限";
			Label64.Text = "有効期限";
			Label64.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label57
			// 
			Label57.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label57.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label57.Location = new System.Drawing.Point(93, 73);
			Label57.Name = "Label57";
			Label57.Size = new System.Drawing.Size(79, 19);
			Label57.TabIndex = 10;
			Label57.Tag = "得意先略名";
			Label57.Text = "得意先略名";
			Label57.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label66
			// 
			Label66.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label66.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label66.Location = new System.Drawing.Point(176, 73);
			Label66.Name = "Label66";
			Label66.Size = new System.Drawing.Size(79, 19);
			Label66.TabIndex = 7;
			Label66.Tag = "現場略名";
			Label66.Text = "現場略名";
			Label66.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label70
			// 
			Label70.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label70.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label70.Location = new System.Drawing.Point(8, 16);
			Label70.Name = "Label70";
			Label70.Size = new System.Drawing.Size(79, 19);
			Label70.TabIndex = 6;
			Label70.Tag = "見積No";
			Label70.Text = "見積No";
			Label70.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label67
			// 
			Label67.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label67.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label67.Location = new System.Drawing.Point(176, 92);
			Label67.Name = "Label67";
			Label67.Size = new System.Drawing.Size(79, 19);
			Label67.TabIndex = 42;
			Label67.Tag = "TEL";
			Label67.Text = "TEL";
			Label67.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label25
			// 
			Label25.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label25.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label25.Location = new System.Drawing.Point(344, 16);
			Label25.Name = "Label25";
			Label25.Size = new System.Drawing.Size(79, 19);
			Label25.TabIndex = 41;
			Label25.Tag = "先方担当者";
			Label25.Text = "先方担当者";
			Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label29
			// 
			Label29.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label29.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label29.Location = new System.Drawing.Point(344, 54);
			Label29.Name = "Label29";
			Label29.Size = new System.Drawing.Size(79, 19);
			Label29.TabIndex = 41;
			Label29.Tag = "件名";
			Label29.Text = "件名";
			Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label11
			// 
			Label11.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label11.Location = new System.Drawing.Point(259, 16);
			Label11.Name = "Label11";
			Label11.Size = new System.Drawing.Size(79, 19);
			Label11.TabIndex = 31;
			Label11.Tag = "担当者ｺｰﾄﾞ";
			Label11.Text = "担当者ｺｰﾄﾞ";
			Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label13
			// 
			Label13.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label13.Location = new System.Drawing.Point(259, 54);
			Label13.Name = "Label13";
			Label13.Size = new System.Drawing.Size(79, 19);
			Label13.TabIndex = 30;
			Label13.Tag = "事業所略名";
			Label13.Text = "事業所略名";
			Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label41
			// 
			Label41.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label41.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label41.Location = new System.Drawing.Point(259, 35);
			Label41.Name = "Label41";
			Label41.Size = new System.Drawing.Size(79, 19);
			Label41.TabIndex = 29;
			Label41.Tag = "担当者名";
			Label41.Text = "担当者名";
			Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label69
			// 
			Label69.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label69.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label69.Location = new System.Drawing.Point(8, 111);
			Label69.Name = "Label69";
			Label69.Size = new System.Drawing.Size(79, 19);
			Label69.TabIndex = 29;
			Label69.Tag = "配達時刻";
			Label69.Text = "配達時刻";
			Label69.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label68
			// 
			Label68.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label68.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label68.Location = new System.Drawing.Point(8, 92);
			Label68.Name = "Label68";
			Label68.Size = new System.Drawing.Size(79, 19);
			Label68.TabIndex = 29;
			Label68.Tag = "配達日";
			Label68.Text = "配達日";
			Label68.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label14
			// 
			Label14.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label14.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label14.Location = new System.Drawing.Point(8, 73);
			Label14.Name = "Label14";
			Label14.Size = new System.Drawing.Size(79, 19);
			Label14.TabIndex = 29;
			Label14.Tag = "開始日";
			Label14.Text = "開始日";
			Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label16
			// 
			Label16.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label16.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label16.Location = new System.Drawing.Point(356, 81);
			Label16.Name = "Label16";
			Label16.Size = new System.Drawing.Size(70, 19);
			Label16.TabIndex = 37;
			Label16.Tag = "";
			Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label18
			// 
			Label18.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label18.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label18.Location = new System.Drawing.Point(344, 52);
			Label18.Name = "Label18";
			Label18.Size = new System.Drawing.Size(35, 19);
			Label18.TabIndex = 35;
			Label18.Tag = "返区";
			Label18.Text = "返区";
			Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label17
			// 
			Label17.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label17.Location = new System.Drawing.Point(356, 100);
			Label17.Name = "Label17";
			Label17.Size = new System.Drawing.Size(70, 19);
			Label17.TabIndex = 36;
			Label17.Tag = "切替日単価";
			Label17.Text = "切替日単価";
			Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label15
			// 
			Label15.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label15.Location = new System.Drawing.Point(344, 33);
			Label15.Name = "Label15";
			Label15.Size = new System.Drawing.Size(35, 19);
			Label15.TabIndex = 28;
			Label15.Tag = "配区";
			Label15.Text = "配区";
			Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// GroupBox6
			// 
			GroupBox6.Controls.Add(Label63);
			GroupBox6.Controls.Add(Label62);
			GroupBox6.Controls.Add(Label61);
			GroupBox6.Controls.Add(Label60);
			GroupBox6.Controls.Add(Label48);
			GroupBox6.Controls.Add(Label47);
			GroupBox6.Controls.Add(Label42);
			GroupBox6.Controls.Add(Label12);
			GroupBox6.Controls.Add(Label7);
			GroupBox6.Controls.Add(Label73);
			GroupBox6.Controls.Add(Label65);
			GroupBox6.Controls.Add(Label10);
			GroupBox6.Controls.Add(Label9);
			GroupBox6.Controls.Add(Label43);
			GroupBox6.Controls.Add(Label44);
			GroupBox6.Controls.Add(Label45);
			GroupBox6.Controls.Add(Label37);
			GroupBox6.Controls.Add(Label38);
			GroupBox6.Controls.Add(Label20);
			GroupBox6.Controls.Add(Label39);
			GroupBox6.Controls.Add(Label40);
			GroupBox6.Controls.Add(Label51);
			GroupBox6.Controls.Add(Label50);
			GroupBox6.Controls.Add(Label49);
			GroupBox6.Controls.Add(Label16);
			GroupBox6.Controls.Add(Label46);
			GroupBox6.Controls.Add(Label17);
			GroupBox6.Controls.Add(Label72);
			GroupBox6.Controls.Add(Label22);
			GroupBox6.Controls.Add(Label18);
			GroupBox6.Controls.Add(Label53);
			GroupBox6.Controls.Add(Label33);
			GroupBox6.Controls.Add(Label34);
			GroupBox6.Controls.Add(Label36);
			GroupBox6.Controls.Add(lblHinNm2);
			GroupBox6.Controls.Add(Label71);
			GroupBox6.Controls.Add(Label21);
			GroupBox6.Controls.Add(Label15);
			GroupBox6.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			GroupBox6.Location = new System.Drawing.Point(8, 204);
			GroupBox6.Name = "GroupBox6";
			GroupBox6.Size = new System.Drawing.Size(731, 125);
			GroupBox6.TabIndex = 5;
			GroupBox6.TabStop = false;
			GroupBox6.Text = "明細情報";
			// 
			// Label63
			// 
			Label63.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label63.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label63.Location = new System.Drawing.Point(155, 81);
			Label63.Name = "Label63";
			Label63.Size = new System.Drawing.Size(75, 19);
			Label63.TabIndex = 64;
			Label63.Tag = "補償料原単";
			Label63.Text = "補償料原単";
			Label63.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label62
			// 
			Label62.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label62.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label62.Location = new System.Drawing.Point(155, 100);
			Label62.Name = "Label62";
			Label62.Size = new System.Drawing.Size(75, 19);
			Label62.TabIndex = 63;
			Label62.Tag = "補償料単価";
			Label62.Text = "補償料単価";
			Label62.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label61
			// 
			Label61.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label61.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label61.Location = new System.Drawing.Point(84, 81);
			Label61.Name = "Label61";
			Label61.Size = new System.Drawing.Size(70, 19);
			Label61.TabIndex = 64;
			Label61.Tag = "基本料原価";
			Label61.Text = "基本料原価";
			Label61.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label60
			// 
			Label60.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label60.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label60.Location = new System.Drawing.Point(84, 100);
			Label60.Name = "Label60";
			Label60.Size = new System.Drawing.Size(70, 19);
			Label60.TabIndex = 63;
			Label60.Tag = "基本料";
			Label60.Text = "基本料";
			Label60.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label48
			// 
			Label48.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label48.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label48.Location = new System.Drawing.Point(8, 81);
			Label48.Name = "Label48";
			Label48.Size = new System.Drawing.Size(75, 19);
			Label48.TabIndex = 64;
			Label48.Tag = "基本料原単";
			Label48.Text = "基本料原単";
			Label48.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label47
			// 
			Label47.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label47.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label47.Location = new System.Drawing.Point(8, 100);
			Label47.Name = "Label47";
			Label47.Size = new System.Drawing.Size(75, 19);
			Label47.TabIndex = 63;
			Label47.Tag = "基本料単価";
			Label47.Text = "基本料単価";
			Label47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label42
			// 
			Label42.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label42.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label42.Location = new System.Drawing.Point(416, 33);
			Label42.Name = "Label42";
			Label42.Size = new System.Drawing.Size(55, 19);
			Label42.TabIndex = 64;
			Label42.Tag = "";
			Label42.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label12
			// 
			Label12.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label12.Location = new System.Drawing.Point(416, 52);
			Label12.Name = "Label12";
			Label12.Size = new System.Drawing.Size(55, 19);
			Label12.TabIndex = 64;
			Label12.Tag = "保証日数";
			Label12.Text = "保証日数";
			Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label7
			// 
			Label7.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label7.Location = new System.Drawing.Point(472, 81);
			Label7.Name = "Label7";
			Label7.Size = new System.Drawing.Size(55, 19);
			Label7.TabIndex = 64;
			Label7.Tag = "付属品";
			Label7.Text = "付属品";
			Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label73
			// 
			Label73.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label73.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label73.Location = new System.Drawing.Point(300, 81);
			Label73.Name = "Label73";
			Label73.Size = new System.Drawing.Size(55, 19);
			Label73.TabIndex = 64;
			Label73.Tag = "税区分";
			Label73.Text = "税区分";
			Label73.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label65
			// 
			Label65.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label65.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label65.Location = new System.Drawing.Point(300, 100);
			Label65.Name = "Label65";
			Label65.Size = new System.Drawing.Size(55, 19);
			Label65.TabIndex = 64;
			Label65.Tag = "補税区分";
			Label65.Text = "補税区分";
			Label65.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label10
			// 
			Label10.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label10.Location = new System.Drawing.Point(8, 33);
			Label10.Name = "Label10";
			Label10.Size = new System.Drawing.Size(45, 19);
			Label10.TabIndex = 64;
			Label10.Tag = "失注";
			Label10.Text = "失注";
			Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label9
			// 
			Label9.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label9.Location = new System.Drawing.Point(8, 52);
			Label9.Name = "Label9";
			Label9.Size = new System.Drawing.Size(45, 19);
			Label9.TabIndex = 63;
			Label9.Tag = "受注済";
			Label9.Text = "受注済";
			Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label43
			// 
			Label43.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label43.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label43.Location = new System.Drawing.Point(472, 33);
			Label43.Name = "Label43";
			Label43.Size = new System.Drawing.Size(45, 19);
			Label43.TabIndex = 64;
			Label43.Tag = "原単価";
			Label43.Text = "原単価";
			Label43.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label44
			// 
			Label44.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label44.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label44.Location = new System.Drawing.Point(472, 52);
			Label44.Name = "Label44";
			Label44.Size = new System.Drawing.Size(45, 19);
			Label44.TabIndex = 63;
			Label44.Tag = "単価";
			Label44.Text = "単価";
			Label44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label45
			// 
			Label45.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label45.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label45.Location = new System.Drawing.Point(231, 81);
			Label45.Name = "Label45";
			Label45.Size = new System.Drawing.Size(68, 19);
			Label45.TabIndex = 62;
			Label45.Tag = "補償料原価";
			Label45.Text = "補償料原価";
			Label45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label37
			// 
			Label37.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label37.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label37.Location = new System.Drawing.Point(202, 33);
			Label37.Name = "Label37";
			Label37.Size = new System.Drawing.Size(70, 19);
			Label37.TabIndex = 61;
			Label37.Tag = "倉庫";
			Label37.Text = "倉庫";
			Label37.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label38
			// 
			Label38.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label38.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label38.Location = new System.Drawing.Point(202, 52);
			Label38.Name = "Label38";
			Label38.Size = new System.Drawing.Size(35, 19);
			Label38.TabIndex = 60;
			Label38.Tag = "数量";
			Label38.Text = "数量";
			Label38.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label20
			// 
			Label20.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label20.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label20.Location = new System.Drawing.Point(273, 52);
			Label20.Name = "Label20";
			Label20.Size = new System.Drawing.Size(70, 19);
			Label20.TabIndex = 59;
			Label20.Tag = "返却予定日";
			Label20.Text = "返却予定日";
			Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label39
			// 
			Label39.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label39.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label39.Location = new System.Drawing.Point(273, 33);
			Label39.Name = "Label39";
			Label39.Size = new System.Drawing.Size(70, 19);
			Label39.TabIndex = 59;
			Label39.Tag = "種別";
			Label39.Text = "種別";
			Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label40
			// 
			Label40.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label40.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label40.Location = new System.Drawing.Point(237, 52);
			Label40.Name = "Label40";
			Label40.Size = new System.Drawing.Size(35, 19);
			Label40.TabIndex = 58;
			Label40.Tag = "単位";
			Label40.Text = "単位";
			Label40.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label51
			// 
			Label51.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label51.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label51.Location = new System.Drawing.Point(603, 33);
			Label51.Name = "Label51";
			Label51.Size = new System.Drawing.Size(37, 19);
			Label51.TabIndex = 57;
			Label51.Tag = "ﾏｰｸ";
			Label51.Text = "ﾏｰｸ";
			Label51.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label50
			// 
			Label50.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label50.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label50.Location = new System.Drawing.Point(554, 33);
			Label50.Name = "Label50";
			Label50.Size = new System.Drawing.Size(48, 19);
			Label50.TabIndex = 57;
			Label50.Tag = "仕入先";
			Label50.Text = "仕入先";
			Label50.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label49
			// 
			Label49.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label49.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label49.Location = new System.Drawing.Point(554, 52);
			Label49.Name = "Label49";
			Label49.Size = new System.Drawing.Size(48, 19);
			Label49.TabIndex = 57;
			Label49.Tag = "備考";
			Label49.Text = "備考";
			Label49.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label46
			// 
			Label46.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label46.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label46.Location = new System.Drawing.Point(231, 100);
			Label46.Name = "Label46";
			Label46.Size = new System.Drawing.Size(68, 19);
			Label46.TabIndex = 57;
			Label46.Tag = "補償料";
			Label46.Text = "補償料";
			Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label72
			// 
			Label72.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label72.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label72.Location = new System.Drawing.Point(518, 52);
			Label72.Name = "Label72";
			Label72.Size = new System.Drawing.Size(35, 19);
			Label72.TabIndex = 35;
			Label72.Tag = "金額";
			Label72.Text = "金額";
			Label72.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label22
			// 
			Label22.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label22.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label22.Location = new System.Drawing.Point(380, 52);
			Label22.Name = "Label22";
			Label22.Size = new System.Drawing.Size(35, 19);
			Label22.TabIndex = 35;
			Label22.Tag = "日数";
			Label22.Text = "日数";
			Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label53
			// 
			Label53.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label53.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label53.Location = new System.Drawing.Point(8, 14);
			Label53.Name = "Label53";
			Label53.Size = new System.Drawing.Size(35, 19);
			Label53.TabIndex = 56;
			Label53.Tag = "行No";
			Label53.Text = "行No";
			Label53.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label33
			// 
			Label33.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label33.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label33.Location = new System.Drawing.Point(44, 14);
			Label33.Name = "Label33";
			Label33.Size = new System.Drawing.Size(35, 19);
			Label33.TabIndex = 56;
			Label33.Tag = "伝区";
			Label33.Text = "伝区";
			Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label34
			// 
			Label34.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label34.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label34.Location = new System.Drawing.Point(54, 33);
			Label34.Name = "Label34";
			Label34.Size = new System.Drawing.Size(70, 19);
			Label34.TabIndex = 55;
			Label34.Tag = "商品ｺｰﾄﾞ";
			Label34.Text = "商品ｺｰﾄﾞ";
			Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label36
			// 
			Label36.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label36.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label36.Location = new System.Drawing.Point(54, 52);
			Label36.Name = "Label36";
			Label36.Size = new System.Drawing.Size(147, 19);
			Label36.TabIndex = 54;
			Label36.Tag = "品名";
			Label36.Text = "品名";
			Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblHinNm2
			// 
			lblHinNm2.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblHinNm2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblHinNm2.Location = new System.Drawing.Point(125, 33);
			lblHinNm2.Name = "lblHinNm2";
			lblHinNm2.Size = new System.Drawing.Size(75, 19);
			lblHinNm2.TabIndex = 53;
			lblHinNm2.Tag = "";
			lblHinNm2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label71
			// 
			Label71.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label71.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label71.Location = new System.Drawing.Point(518, 33);
			Label71.Name = "Label71";
			Label71.Size = new System.Drawing.Size(35, 19);
			Label71.TabIndex = 28;
			Label71.Tag = "原価";
			Label71.Text = "原価";
			Label71.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label21
			// 
			Label21.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label21.Location = new System.Drawing.Point(380, 33);
			Label21.Name = "Label21";
			Label21.Size = new System.Drawing.Size(35, 19);
			Label21.TabIndex = 28;
			Label21.Tag = "月数";
			Label21.Text = "月数";
			Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label52
			// 
			Label52.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label52.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label52.Location = new System.Drawing.Point(10, 16);
			Label52.Name = "Label52";
			Label52.Size = new System.Drawing.Size(79, 19);
			Label52.TabIndex = 66;
			Label52.Tag = "粗利";
			Label52.Text = "粗利";
			Label52.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// GroupBox1
			// 
			GroupBox1.Controls.Add(Label54);
			GroupBox1.Controls.Add(Label31);
			GroupBox1.Controls.Add(Label52);
			GroupBox1.Controls.Add(lblHinBnrNm1);
			GroupBox1.Controls.Add(lblHinBnrNm3);
			GroupBox1.Controls.Add(lblHinBnrNm2);
			GroupBox1.Font = new System.Drawing.Font("ＭＳ ゴシック", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			GroupBox1.Location = new System.Drawing.Point(467, 1);
			GroupBox1.Name = "GroupBox1";
			GroupBox1.Size = new System.Drawing.Size(272, 182);
			GroupBox1.TabIndex = 6;
			GroupBox1.TabStop = false;
			GroupBox1.Text = "その他";
			// 
			// Label54
			// 
			Label54.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label54.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label54.Location = new System.Drawing.Point(95, 16);
			Label54.Name = "Label54";
			Label54.Size = new System.Drawing.Size(79, 19);
			Label54.TabIndex = 66;
			Label54.Tag = "";
			Label54.Text = "(表示なし)";
			Label54.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label31
			// 
			Label31.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label31.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label31.Location = new System.Drawing.Point(95, 35);
			Label31.Name = "Label31";
			Label31.Size = new System.Drawing.Size(79, 19);
			Label31.TabIndex = 66;
			Label31.Tag = "更新日";
			Label31.Text = "更新日";
			Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblHinBnrNm1
			// 
			lblHinBnrNm1.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblHinBnrNm1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblHinBnrNm1.Location = new System.Drawing.Point(95, 73);
			lblHinBnrNm1.Name = "lblHinBnrNm1";
			lblHinBnrNm1.Size = new System.Drawing.Size(79, 19);
			lblHinBnrNm1.TabIndex = 11;
			lblHinBnrNm1.Tag = "商品分類１名";
			lblHinBnrNm1.Text = "商品分類１名";
			lblHinBnrNm1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblHinBnrNm3
			// 
			lblHinBnrNm3.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblHinBnrNm3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblHinBnrNm3.Location = new System.Drawing.Point(95, 111);
			lblHinBnrNm3.Name = "lblHinBnrNm3";
			lblHinBnrNm3.Size = new System.Drawing.Size(79, 19);
			lblHinBnrNm3.TabIndex = 7;
			lblHinBnrNm3.Tag = "商品分類３名";
			lblHinBnrNm3.Text = "商品分類３名";
			lblHinBnrNm3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// lblHinBnrNm2
			// 
			lblHinBnrNm2.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			lblHinBnrNm2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			lblHinBnrNm2.Location = new System.Drawing.Point(95, 92);
			lblHinBnrNm2.Name = "lblHinBnrNm2";
			lblHinBnrNm2.Size = new System.Drawing.Size(79, 19);
			lblHinBnrNm2.TabIndex = 10;
			lblHinBnrNm2.Tag = "商品分類２名";
			lblHinBnrNm2.Text = "商品分類２名";
			lblHinBnrNm2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label19
			// 
			Label19.BackColor = System.Drawing.Color.FromArgb(153, 221, 187);
			Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			Label19.Location = new System.Drawing.Point(8, 35);
			Label19.Name = "Label19";
			Label19.Size = new System.Drawing.Size(79, 19);
			Label19.TabIndex = 29;
			Label19.Tag = "税処理区分";
			Label19.Text = "税処理区分";
			Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// FRM_LU03_003
			// 
			AutoScaleDimensions = new System.Drawing.SizeF(7F, 13F);
			AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			BackColor = System.Drawing.Color.FromArgb(240, 245, 240);
			ClientSize = new System.Drawing.Size(751, 335);
			Controls.Add(GroupBox1);
			Controls.Add(GroupBox6);
			Controls.Add(GroupBox5);
			Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
			FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
			KeyPreview = true;
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "FRM_LU03_003";
			StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			Text = "出力項目をクリックしてください";
			GroupBox5.ResumeLayout(false);
			GroupBox6.ResumeLayout(false);
			GroupBox1.ResumeLayout(false);
			ResumeLayout(false);
		}

		internal virtual FarPoint.Win.Spread.SheetView FpSpread1_Sheet1 { get; set; }
		internal virtual Label Label4
		{
			get
			{
				return _Label4;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label4 != null)
				{
					_Label4.Click -= eventHandler;
				}

				_Label4 = value;
				if (_Label4 != null)
				{
					_Label4.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label5
		{
			get
			{
				return _Label5;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label5 != null)
				{
					_Label5.Click -= eventHandler;
				}

				_Label5 = value;
				if (_Label5 != null)
				{
					_Label5.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label2
		{
			get
			{
				return _Label2;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label2 != null)
				{
					_Label2.Click -= eventHandler;
				}

				_Label2 = value;
				if (_Label2 != null)
				{
					_Label2.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label3
		{
			get
			{
				return _Label3;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label3 != null)
				{
					_Label3.Click -= eventHandler;
				}

				_Label3 = value;
				if (_Label3 != null)
				{
					_Label3.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label6
		{
			get
			{
				return _Label6;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label6 != null)
				{
					_Label6.Click -= eventHandler;
				}

				_Label6 = value;
				if (_Label6 != null)
				{
					_Label6.Click += eventHandler;
				}
			}
		}

		internal virtual GroupBox GroupBox5
		{
			get
			{
				return _GroupBox5;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GroupBox5 = value;
			}
		}

		internal virtual Label Label16
		{
			get
			{
				return _Label16;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label16 != null)
				{
					_Label16.Click -= eventHandler;
				}

				_Label16 = value;
				if (_Label16 != null)
				{
					_Label16.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label17
		{
			get
			{
				return _Label17;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label17 != null)
				{
					_Label17.Click -= eventHandler;
				}

				_Label17 = value;
				if (_Label17 != null)
				{
					_Label17.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label18
		{
			get
			{
				return _Label18;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label18 != null)
				{
					_Label18.Click -= eventHandler;
				}

				_Label18 = value;
				if (_Label18 != null)
				{
					_Label18.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label11
		{
			get
			{
				return _Label11;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label11 != null)
				{
					_Label11.Click -= eventHandler;
				}

				_Label11 = value;
				if (_Label11 != null)
				{
					_Label11.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label13
		{
			get
			{
				return _Label13;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label13 != null)
				{
					_Label13.Click -= eventHandler;
				}

				_Label13 = value;
				if (_Label13 != null)
				{
					_Label13.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label14
		{
			get
			{
				return _Label14;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label14 != null)
				{
					_Label14.Click -= eventHandler;
				}

				_Label14 = value;
				if (_Label14 != null)
				{
					_Label14.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label15
		{
			get
			{
				return _Label15;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label15 != null)
				{
					_Label15.Click -= eventHandler;
				}

				_Label15 = value;
				if (_Label15 != null)
				{
					_Label15.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label29
		{
			get
			{
				return _Label29;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label29 != null)
				{
					_Label29.Click -= eventHandler;
				}

				_Label29 = value;
				if (_Label29 != null)
				{
					_Label29.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label30
		{
			get
			{
				return _Label30;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label30 != null)
				{
					_Label30.Click -= eventHandler;
				}

				_Label30 = value;
				if (_Label30 != null)
				{
					_Label30.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label27
		{
			get
			{
				return _Label27;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label27 != null)
				{
					_Label27.Click -= eventHandler;
				}

				_Label27 = value;
				if (_Label27 != null)
				{
					_Label27.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label25
		{
			get
			{
				return _Label25;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label25 != null)
				{
					_Label25.Click -= eventHandler;
				}

				_Label25 = value;
				if (_Label25 != null)
				{
					_Label25.Click += eventHandler;
				}
			}
		}

		internal virtual GroupBox GroupBox6
		{
			get
			{
				return _GroupBox6;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GroupBox6 = value;
			}
		}

		internal virtual Label Label26
		{
			get
			{
				return _Label26;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label26 != null)
				{
					_Label26.Click -= eventHandler;
				}

				_Label26 = value;
				if (_Label26 != null)
				{
					_Label26.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label43
		{
			get
			{
				return _Label43;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label43 != null)
				{
					_Label43.Click -= eventHandler;
				}

				_Label43 = value;
				if (_Label43 != null)
				{
					_Label43.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label44
		{
			get
			{
				return _Label44;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label44 != null)
				{
					_Label44.Click -= eventHandler;
				}

				_Label44 = value;
				if (_Label44 != null)
				{
					_Label44.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label45
		{
			get
			{
				return _Label45;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label45 != null)
				{
					_Label45.Click -= eventHandler;
				}

				_Label45 = value;
				if (_Label45 != null)
				{
					_Label45.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label37
		{
			get
			{
				return _Label37;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label37 != null)
				{
					_Label37.Click -= eventHandler;
				}

				_Label37 = value;
				if (_Label37 != null)
				{
					_Label37.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label38
		{
			get
			{
				return _Label38;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label38 != null)
				{
					_Label38.Click -= eventHandler;
				}

				_Label38 = value;
				if (_Label38 != null)
				{
					_Label38.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label39
		{
			get
			{
				return _Label39;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label39 != null)
				{
					_Label39.Click -= eventHandler;
				}

				_Label39 = value;
				if (_Label39 != null)
				{
					_Label39.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label40
		{
			get
			{
				return _Label40;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label40 != null)
				{
					_Label40.Click -= eventHandler;
				}

				_Label40 = value;
				if (_Label40 != null)
				{
					_Label40.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label51
		{
			get
			{
				return _Label51;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label51 != null)
				{
					_Label51.Click -= eventHandler;
				}

				_Label51 = value;
				if (_Label51 != null)
				{
					_Label51.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label50
		{
			get
			{
				return _Label50;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label50 != null)
				{
					_Label50.Click -= eventHandler;
				}

				_Label50 = value;
				if (_Label50 != null)
				{
					_Label50.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label49
		{
			get
			{
				return _Label49;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label49 != null)
				{
					_Label49.Click -= eventHandler;
				}

				_Label49 = value;
				if (_Label49 != null)
				{
					_Label49.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label46
		{
			get
			{
				return _Label46;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label46 != null)
				{
					_Label46.Click -= eventHandler;
				}

				_Label46 = value;
				if (_Label46 != null)
				{
					_Label46.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label33
		{
			get
			{
				return _Label33;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label33 != null)
				{
					_Label33.Click -= eventHandler;
				}

				_Label33 = value;
				if (_Label33 != null)
				{
					_Label33.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label34
		{
			get
			{
				return _Label34;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label34 != null)
				{
					_Label34.Click -= eventHandler;
				}

				_Label34 = value;
				if (_Label34 != null)
				{
					_Label34.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label36
		{
			get
			{
				return _Label36;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label36 != null)
				{
					_Label36.Click -= eventHandler;
				}

				_Label36 = value;
				if (_Label36 != null)
				{
					_Label36.Click += eventHandler;
				}
			}
		}

		internal virtual Label lblHinNm2
		{
			get
			{
				return _lblHinNm2;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_lblHinNm2 != null)
				{
					_lblHinNm2.Click -= eventHandler;
				}

				_lblHinNm2 = value;
				if (_lblHinNm2 != null)
				{
					_lblHinNm2.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label52
		{
			get
			{
				return _Label52;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label52 != null)
				{
					_Label52.Click -= eventHandler;
				}

				_Label52 = value;
				if (_Label52 != null)
				{
					_Label52.Click += eventHandler;
				}
			}
		}

		internal virtual GroupBox GroupBox1
		{
			get
			{
				return _GroupBox1;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				_GroupBox1 = value;
			}
		}

		internal virtual Label Label53
		{
			get
			{
				return _Label53;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label53 != null)
				{
					_Label53.Click -= eventHandler;
				}

				_Label53 = value;
				if (_Label53 != null)
				{
					_Label53.Click += eventHandler;
				}
			}
		}
		internal virtual Label Label54
		{
			get
			{
				return _Label54;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label54 != null)
				{
					_Label54.Click -= eventHandler;
				}

				_Label54 = value;
				if (_Label54 != null)
				{
					_Label54.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label31
		{
			get
			{
				return _Label31;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label31 != null)
				{
					_Label31.Click -= eventHandler;
				}

				_Label31 = value;
				if (_Label31 != null)
				{
					_Label31.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label56
		{
			get
			{
				return _Label56;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label56 != null)
				{
					_Label56.Click -= eventHandler;
				}

				_Label56 = value;
				if (_Label56 != null)
				{
					_Label56.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label58
		{
			get
			{
				return _Label58;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label58 != null)
				{
					_Label58.Click -= eventHandler;
				}

				_Label58 = value;
				if (_Label58 != null)
				{
					_Label58.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label57
		{
			get
			{
				return _Label57;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label57 != null)
				{
					_Label57.Click -= eventHandler;
				}

				_Label57 = value;
				if (_Label57 != null)
				{
					_Label57.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label59
		{
			get
			{
				return _Label59;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label59 != null)
				{
					_Label59.Click -= eventHandler;
				}

				_Label59 = value;
				if (_Label59 != null)
				{
					_Label59.Click += eventHandler;
				}
			}
		}

		internal virtual Label lblHinBnrNm1
		{
			get
			{
				return _lblHinBnrNm1;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_lblHinBnrNm1 != null)
				{
					_lblHinBnrNm1.Click -= eventHandler;
				}

				_lblHinBnrNm1 = value;
				if (_lblHinBnrNm1 != null)
				{
					_lblHinBnrNm1.Click += eventHandler;
				}
			}
		}

		internal virtual Label lblHinBnrNm3
		{
			get
			{
				return _lblHinBnrNm3;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_lblHinBnrNm3 != null)
				{
					_lblHinBnrNm3.Click -= eventHandler;
				}

				_lblHinBnrNm3 = value;
				if (_lblHinBnrNm3 != null)
				{
					_lblHinBnrNm3.Click += eventHandler;
				}
			}
		}

		internal virtual Label lblHinBnrNm2
		{
			get
			{
				return _lblHinBnrNm2;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_lblHinBnrNm2 != null)
				{
					_lblHinBnrNm2.Click -= eventHandler;
				}

				_lblHinBnrNm2 = value;
				if (_lblHinBnrNm2 != null)
				{
					_lblHinBnrNm2.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label41
		{
			get
			{
				return _Label41;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label41 != null)
				{
					_Label41.Click -= eventHandler;
				}

				_Label41 = value;
				if (_Label41 != null)
				{
					_Label41.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label63
		{
			get
			{
				return _Label63;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label63 != null)
				{
					_Label63.Click -= eventHandler;
				}

				_Label63 = value;
				if (_Label63 != null)
				{
					_Label63.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label62
		{
			get
			{
				return _Label62;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label62 != null)
				{
					_Label62.Click -= eventHandler;
				}

				_Label62 = value;
				if (_Label62 != null)
				{
					_Label62.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label61
		{
			get
			{
				return _Label61;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label61 != null)
				{
					_Label61.Click -= eventHandler;
				}

				_Label61 = value;
				if (_Label61 != null)
				{
					_Label61.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label60
		{
			get
			{
				return _Label60;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label60 != null)
				{
					_Label60.Click -= eventHandler;
				}

				_Label60 = value;
				if (_Label60 != null)
				{
					_Label60.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label48
		{
			get
			{
				return _Label48;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label48 != null)
				{
					_Label48.Click -= eventHandler;
				}

				_Label48 = value;
				if (_Label48 != null)
				{
					_Label48.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label47
		{
			get
			{
				return _Label47;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label47 != null)
				{
					_Label47.Click -= eventHandler;
				}

				_Label47 = value;
				if (_Label47 != null)
				{
					_Label47.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label65
		{
			get
			{
				return _Label65;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label65 != null)
				{
					_Label65.Click -= eventHandler;
				}

				_Label65 = value;
				if (_Label65 != null)
				{
					_Label65.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label66
		{
			get
			{
				return _Label66;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label66 != null)
				{
					_Label66.Click -= eventHandler;
				}

				_Label66 = value;
				if (_Label66 != null)
				{
					_Label66.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label67
		{
			get
			{
				return _Label67;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label67 != null)
				{
					_Label67.Click -= eventHandler;
				}

				_Label67 = value;
				if (_Label67 != null)
				{
					_Label67.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label69
		{
			get
			{
				return _Label69;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label69 != null)
				{
					_Label69.Click -= eventHandler;
				}

				_Label69 = value;
				if (_Label69 != null)
				{
					_Label69.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label68
		{
			get
			{
				return _Label68;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label68 != null)
				{
					_Label68.Click -= eventHandler;
				}

				_Label68 = value;
				if (_Label68 != null)
				{
					_Label68.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label20
		{
			get
			{
				return _Label20;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label20 != null)
				{
					_Label20.Click -= eventHandler;
				}

				_Label20 = value;
				if (_Label20 != null)
				{
					_Label20.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label22
		{
			get
			{
				return _Label22;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label22 != null)
				{
					_Label22.Click -= eventHandler;
				}

				_Label22 = value;
				if (_Label22 != null)
				{
					_Label22.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label21
		{
			get
			{
				return _Label21;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label21 != null)
				{
					_Label21.Click -= eventHandler;
				}

				_Label21 = value;
				if (_Label21 != null)
				{
					_Label21.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label64
		{
			get
			{
				return _Label64;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label64 != null)
				{
					_Label64.Click -= eventHandler;
				}

				_Label64 = value;
				if (_Label64 != null)
				{
					_Label64.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label24
		{
			get
			{
				return _Label24;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label24 != null)
				{
					_Label24.Click -= eventHandler;
				}

				_Label24 = value;
				if (_Label24 != null)
				{
					_Label24.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label70
		{
			get
			{
				return _Label70;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label70 != null)
				{
					_Label70.Click -= eventHandler;
				}

				_Label70 = value;
				if (_Label70 != null)
				{
					_Label70.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label72
		{
			get
			{
				return _Label72;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label72 != null)
				{
					_Label72.Click -= eventHandler;
				}

				_Label72 = value;
				if (_Label72 != null)
				{
					_Label72.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label71
		{
			get
			{
				return _Label71;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label71 != null)
				{
					_Label71.Click -= eventHandler;
				}

				_Label71 = value;
				if (_Label71 != null)
				{
					_Label71.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label73
		{
			get
			{
				return _Label73;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label73 != null)
				{
					_Label73.Click -= eventHandler;
				}

				_Label73 = value;
				if (_Label73 != null)
				{
					_Label73.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label1
		{
			get
			{
				return _Label1;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label1 != null)
				{
					_Label1.Click -= eventHandler;
				}

				_Label1 = value;
				if (_Label1 != null)
				{
					_Label1.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label10
		{
			get
			{
				return _Label10;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label10 != null)
				{
					_Label10.Click -= eventHandler;
				}

				_Label10 = value;
				if (_Label10 != null)
				{
					_Label10.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label9
		{
			get
			{
				return _Label9;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label9 != null)
				{
					_Label9.Click -= eventHandler;
				}

				_Label9 = value;
				if (_Label9 != null)
				{
					_Label9.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label42
		{
			get
			{
				return _Label42;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label42 != null)
				{
					_Label42.Click -= eventHandler;
				}

				_Label42 = value;
				if (_Label42 != null)
				{
					_Label42.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label12
		{
			get
			{
				return _Label12;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label12 != null)
				{
					_Label12.Click -= eventHandler;
				}

				_Label12 = value;
				if (_Label12 != null)
				{
					_Label12.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label7
		{
			get
			{
				return _Label7;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label7 != null)
				{
					_Label7.Click -= eventHandler;
				}

				_Label7 = value;
				if (_Label7 != null)
				{
					_Label7.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label8
		{
			get
			{
				return _Label8;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label8 != null)
				{
					_Label8.Click -= eventHandler;
				}

				_Label8 = value;
				if (_Label8 != null)
				{
					_Label8.Click += eventHandler;
				}
			}
		}

		internal virtual Label Label19
		{
			get
			{
				return _Label19;
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler eventHandler = Label2_Click;
				if (_Label19 != null)
				{
					_Label19.Click -= eventHandler;
				}

				_Label19 = value;
				if (_Label19 != null)
				{
					_Label19.Click += eventHandler;
				}
			}
		}

		public FRM_LU03_003()
		{
			FormClosing += new FormClosingEventHandler(FRM_LU03_003_FormClosing);
			KeyDown += new KeyEventHandler(FRM_LU03_003_KeyDown);
			InitializeComponent();
			string strErrMsg = "";
			string strTmp = "";

			try
			{
				// 配置(位置復元)
				if ((Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "GamenTop", ref strTmp) == 0) & (strTmp != ""))
				{
					Top = Conversions.ToInteger(strTmp);
				}
				if ((Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, Name, "GamenLeft", ref strTmp) == 0) & (strTmp != ""))
				{
					Left = Conversions.ToInteger(strTmp);
				}

				lblHinBnrNm1.Text = FK01.gstrHIN_BNR1;
				lblHinBnrNm2.Text = FK01.gstrHIN_BNR2;
				lblHinBnrNm3.Text = FK01.gstrHIN_BNR3;
			}
			catch (Exception ex)
			{
				StackFrame objStackFrame = new StackTrace().GetFrame(0);
				strErrMsg = ex.Message + "\r\n\r\n" + objStackFrame.GetMethod().ReflectedType + "\r\n" + objStackFrame.GetMethod().Name;
			}
			finally
			{
				if (strErrMsg != "")
				{
					System.Windows.Forms.MessageBox.Show(strErrMsg, "見積明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					DialogResult = DialogResult.Abort;
				}
			}
		}

		private void FRM_LU03_003_FormClosing(object sender, FormClosingEventArgs e)
		{

			// 配置(位置退避)
			Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "GamenTop", Convert.ToString(Top));
			Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, Name, "GamenLeft", Convert.ToString(Left));

		}

		private void FRM_LU03_003_KeyDown(object sender, KeyEventArgs e)
		{
			if (Enabled)
			{
				switch (e.KeyCode)
				{
					case Keys.Escape:
						e.Handled = true;
						Close();
						break;
				}
			}
		}

		private void Label2_Click(object sender, EventArgs e)
		{
			string strErrMsg = "";

			try
			{
				m_koumokuID = ((Control)sender).Tag.ToString();
				m_koumokuNm = ((Control)sender).Text;
			}
			catch (Exception ex)
			{
				StackFrame objStackFrame = new StackTrace().GetFrame(0);
				strErrMsg = ex.Message + "\r\n\r\n" + objStackFrame.GetMethod().ReflectedType + "\r\n" + objStackFrame.GetMethod().Name;
			}
			finally
			{
				if (strErrMsg != "")
				{
					MessageBox.Show(strErrMsg, "見積明細表", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
			DialogResult = DialogResult.OK;
		}
	}
}

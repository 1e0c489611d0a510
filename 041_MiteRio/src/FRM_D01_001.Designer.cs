using System;
using Microsoft.VisualBasic.CompilerServices;
using System.Windows.Forms;
using System.ComponentModel;
using System.Diagnostics;
using MiteRio;
using Microsoft.VisualBasic;
using System.Runtime.CompilerServices;
namespace MiteRio
{
	 public 
	partial class FRM_D01_001 : FRM_COM01_001
	{
		bool FncItiranKeyDown(object sender, KeyEventArgs e)
		{
			int curRow = 0, curCol = 0;
			bool blnMove;
			string errMsg = "";
			try {
				if (! CtlDef.GetCustomControlIsDroppedDown(RuntimeHelpers.GetObjectValue(sender))) {
					switch (e.KeyCode) {
						case Keys.Return:
							if (e.Control || e.Shift) {
								//前のセルへ移動
								CellUpdateFromEditor(null);
								SpdComm2.SearcBackCell(ref m_SpdInfo, ref spd1_Main, m_curRow, m_curCol, ref curRow, 
									ref curCol);
								if (curRow != m_curRow || curCol != m_curCol) {
									e.Handled = true;
									HideEditor(true);
									spd1_Main.SetActiveCell(curRow, curCol);
									ShowEditor(curRow, curCol, true, true);
								}
							}
							else {
								//次のセルへ移動
								CellUpdateFromEditor(null);
								SpdComm2.SearchNextCell(ref m_SpdInfo, ref spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.NextEditableNoSkip, ref curRow, 
									ref curCol);
								if (curRow != m_curRow || curCol != m_curCol) {
									e.Handled = true;
									HideEditor(true);
									spd1_Main.SetActiveCell(curRow, curCol);
									ShowEditor(curRow, curCol, true, true);
								}
							}
							break;
						case Keys.Up:
							if (!e.Control && !e.Alt && !e.Shift) {
								if (m_curRow != 0) {
									SpdComm2.SearchNextCell(ref m_SpdInfo, ref spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Up, ref curRow, 
										ref curCol);
									if (curRow != m_curRow || curCol != m_curCol) {
										e.Handled = true;
										HideEditor(true);
										spd1_Main.SetActiveCell(curRow, curCol);
										ShowEditor(curRow, curCol, true, false);
									}
								}
							}
							break;
						case Keys.Down:
							if (!e.Control && !e.Alt && !e.Shift) {
								if (m_curRow != spd1_Main.RowCount - 1) {
									SpdComm2.SearchNextCell(ref m_SpdInfo, ref spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Down, ref curRow, 
										ref curCol);
									if (curRow != m_curRow || curCol != m_curCol) {
										e.Handled = true;
										HideEditor(true);
										spd1_Main.SetActiveCell(curRow, curCol);
										ShowEditor(curRow, curCol, true, false);
									}
								}
							}
							break;
						case Keys.Left:
							if (!e.Control && !e.Alt && !e.Shift) {
								if (m_curCol != 0) {
									blnMove = true;
									if (sender is GrapeCity.Win.Editors.GcTextBox) {
										//標準ｺﾝﾄﾛｰﾙの場合、テキストの先頭ならば移動可能
										blnMove = ((GrapeCity.Win.Editors.GcTextBox)sender).ReadOnly || ((((GrapeCity.Win.Editors.GcTextBox)sender).SelectionStart == 0) 
										&& (((GrapeCity.Win.Editors.GcTextBox)sender).SelectionLength == 0));
									}
									else if (sender is GrapeCity.Win.Editors.GcNumber) {
										//標準ｺﾝﾄﾛｰﾙの場合、テキストの先頭ならば移動可能
										blnMove = ((GrapeCity.Win.Editors.GcNumber)sender).ReadOnly || (((GrapeCity.Win.Editors.GcNumber)sender).SelectionStart == 0 
										&& ((GrapeCity.Win.Editors.GcNumber)sender).SelectionLength == 0);
									}
									if (blnMove) {
										SpdComm2.SearchNextCell(ref m_SpdInfo, ref spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Left, ref curRow, 
											ref curCol);
										if (curRow != m_curRow || curCol != m_curCol) {
											e.Handled = true;
											HideEditor(true);
											spd1_Main.SetActiveCell(curRow, curCol);
											ShowEditor(curRow, curCol, true, false);
										}
									}
								}
							}
							break;
						case Keys.Right:
							if (!e.Control && !e.Alt && !e.Shift) {
								if (m_curCol != m_SpdInfo.ColCnt_Dsp - 1) {
									blnMove = true;
									if (sender is GrapeCity.Win.Editors.GcTextBox) {
										//標準ｺﾝﾄﾛｰﾙの場合、テキストの最後ならば移動可能
										blnMove = ((GrapeCity.Win.Editors.GcTextBox)sender).ReadOnly || ((((GrapeCity.Win.Editors.GcTextBox)sender).SelectionStart == ((GrapeCity.Win.Editors.GcTextBox)sender).Text.Length) 
										&& (((GrapeCity.Win.Editors.GcTextBox)sender).SelectionLength == 0));
									}
									else if (sender is GrapeCity.Win.Editors.GcNumber) {
										//標準ｺﾝﾄﾛｰﾙの場合、テキストの最後ならば移動可能
										blnMove = ((GrapeCity.Win.Editors.GcNumber)sender).ReadOnly || (((GrapeCity.Win.Editors.GcNumber)sender).SelectionStart == ((GrapeCity.Win.Editors.GcNumber)sender).Text.Length 
										&& ((GrapeCity.Win.Editors.GcNumber)sender).SelectionLength == 0);
									}
									if (blnMove) {
										SpdComm2.SearchNextCell(ref m_SpdInfo, ref spd1_Main, m_curRow, m_curCol, SpdComm2.SearchDirection.Right, ref curRow, 
											ref curCol);
										if (curRow != m_curRow || curCol != m_curCol) {
											e.Handled = true;
											HideEditor(true);
											spd1_Main.SetActiveCell(curRow, curCol);
											ShowEditor(curRow, curCol, true, false);
										}
									}
								}
							}
							break;
						case Keys.I:
							if (e.Control && !e.Alt && !e.Shift) {
								e.Handled = true;
								if (ChangeMenuEnabled(m_curRow, ref errMsg) == 0) {
									if (mnuRowIns.Enabled) {
										mnuRowIns_Click(mnuRowIns, null);
									}
								}
							}
							break;
						case Keys.U:
							if (e.Control && !e.Alt && !e.Shift) {
								e.Handled = true;
								if (ChangeMenuEnabled(m_curRow, ref errMsg) == 0) {
									if (mnuRowUp.Enabled) {
										mnuRowUp_Click(mnuRowUp, null);
									}
								}
							}
							break;
						case Keys.D:
							if (e.Control && !e.Alt && !e.Shift) {
								e.Handled = true;
								if (ChangeMenuEnabled(m_curRow, ref errMsg) == 0) {
									if (mnuRowDown.Enabled) {
										mnuRowDown_Click(mnuRowUp, null);
									}
								}
							}
							break;
					}
				}
			}
			catch (Exception ex) {
				ProjectData.SetProjectError(ex);
				Exception exCatch2 = ex;
				StackFrame st = new StackTrace().GetFrame(0);
				errMsg = exCatch2.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			finally {
				if (Operators.CompareString(errMsg, "", false) != 0) {
					MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
			return e.Handled;
		}

		/// <summary>
		/// 説明文の表示
		/// </summary>
		
		void ShowSetumei(string PI_CtrlName,  int PI_Row = -1, int PI_Col = -1)
		{
			int intFldIdx = 0;
			int intColIdx = 0;
			lblSetumei.Text = "";
			switch (PI_CtrlName) {
				case var name when name == txtMitNo.Name:
					lblSetumei.Text = "【見積No】新規時は自動採番されます。修正・削除時は対象の見積Noを入力します";
					return;
				case var name when name == txtTokskCd.Name:
					lblSetumei.Text = "【得意先】新規時のみ必須項目です。伝票登録後の変更はできません。F3=得意先登録";
					return;
				case var name when name == txtTokskNm1.Name || name == txtTokskNm2.Name:
					lblSetumei.Text = "【得意先名１～２】得意先コード入力時にマスタの内容で自動設定されます。伝票削除時以外は訂正入力も可能です";
					return;
				case var name when name == cboTaxProcFl.Name:
					lblSetumei.Text = "【税処理区分】新規時のみ選択可能です";
					return;
				case var name when name == txtDenYmd.Name:
					lblSetumei.Text = "【見積日】必須項目です";
					return;
				case var name when name == pnlMitState.Name:
					lblSetumei.Text = "【状況】見積のみ受注リレーできます。仮見積は同一案件を複数見積した場合などにも利用できます。失注は見積書を発行できません";
					return;
				case var name when name == txtJyuKakudo.Name:
					lblSetumei.Text = "【受注確度】任意項目です";
					return;
				case var name when name == txtTanCd.Name:
					lblSetumei.Text = "【担当者】新規時は運用設定により得意先の担当者か、ログオン担当者の何れかが初期設定されます。必須項目です";
					return;
				case var name when name == txtTorihikiCd.Name || name == txtTorihikiNm.Name:
					lblSetumei.Text = "【取引方法】見積摘要マスタからの参照入力、手入力のどちらでも入力できます";
					return;
				case var name when name == txtYukoKigenCd.Name || name == txtYukoKigenNm.Name:
					lblSetumei.Text = "【有効期限】見積摘要マスタからの参照入力、手入力のどちらでも入力できます";
					return;
				case var name when name == txtNounyuKigenCd.Name || name == txtNounyuKigenNm.Name:
					lblSetumei.Text = "【納入期限】見積摘要マスタからの参照入力、手入力のどちらでも入力できます";
					return;
				case var name when name == txtGenbaCd.Name:
					lblSetumei.Text = "【現場コード】登録済みの現場コードを入力します。現場コード入力無し、現場名を入力ありの場合、伝票登録時に現場マスタに自動登録もできます。F3=現場登録";
					return;
				case var name when name == txtGenbaNm1.Name || name == txtGenbaNm2.Name:
					lblSetumei.Text = "【現場名１～２】現場コード入力時にマスタの内容で自動設定されます。伝票削除時以外は訂正入力も可能です";
					return;
				case var name when name == txtTelNo.Name:
					lblSetumei.Text = "【TEL】得意先のTEL（現場マスタにTELが設定されている場合は現場TEL）が自動表示されます。訂正入力も可能です";
					return;
				case var name when name == txtStartYmd.Name:
					lblSetumei.Text = "【開始日】必須項目です。貸出開始日になります。販売品を出荷した場合は売上日に設定されます";
					return;
				case var name when name == cboHosyoFromFl.Name:
					lblSetumei.Text = "【補償開始日区分】定額補償料の初月の日数を配達日か開始日のどちらから計算するか選択します";
					return;
				case var name when name == txtGotantou.Name:
					lblSetumei.Text = "【先方担当者】先方(得意先)の担当者の名前を入力します。得意先マスタの担当者が初期表示されます。（現場指定時は現場の担当者）";
					return;
				case var name when name == txtHaitYmd.Name:
					lblSetumei.Text = "【配達日】販売品の売上日に設定されます。開始日以前の日付のみ入力可能です";
					return;
				case var name when name == txtHaitTime.Name:
					lblSetumei.Text = "【配達時刻】任意項目です";
					return;
				case var name when name == txtKenmei.Name:
					lblSetumei.Text = "【件名】入力しておくことで伝票検索時の条件にして絞り込むことができます";
					return;
				case var name when name == txtTokskTno.Name:
					lblSetumei.Text = "【先方注文No】先方(得意先)側で管理している注文番号を入力します";
					return;
				case var name when name == txtTekiCd.Name:
					lblSetumei.Text = "【摘要コード】事前に摘要マスタで登録しておいたコードを入力することで摘要文の入力の手間を省きます";
					return;
				case var name when name == txtTekiNm.Name:
					lblSetumei.Text = "【摘要名】摘要コード入力時にマスタの内容で自動設定されます";
					return;
				case var name when name == btnMemo.Name:
					lblSetumei.Text = "【メモ】メモ入力用の小画面が表示されます";
					return;
				case var name when name == txtZeiSum.Name:
					lblSetumei.Text = "【外税計】外税額合計を表示します。請求時一括税の場合は表示されません";
					return;
				case var name when name == chkSokuden_Mit.Name:
					lblSetumei.Text = "【即時発行チェック】チェックONで伝票登録後に各種帳票の即時発行を行います";
					return;
				case var name when name == btnF5.Name:
					lblSetumei.Text = "【更新】伝票の新規登録 / 伝票の修正更新 / 伝票の削除 を行います。最終的にこのボタンを押さない限り、システムには反映されません";
					return;
				case var name when name == btnF6.Name:
					lblSetumei.Text = "【取消】入力/変更内容を破棄して伝票指定に戻ります";
					return;
				case var name when name == btnF7.Name:
					lblSetumei.Text = "【新規】新たな伝票を入力するためのモードに移行します";
					return;
				case var name when name == btnF8.Name:
					lblSetumei.Text = "【修正】既存の伝票を修正するためのモードに移行します";
					return;
				case var name when name == btnF9.Name:
					lblSetumei.Text = "【削除】既存の伝票を削除するためのモードに移行します";
					return;
				case var name when name == btnF10.Name:
					lblSetumei.Text = "【伝票複写】この伝票をコピーして新規伝票の入力作業を行います";
					return;
				case var name when name == btnF11.Name:
					lblSetumei.Text = "【明細拡大】基本情報を小さくして明細情報を広げます";
					return;
				case var name when name == btnF12.Name:
					lblSetumei.Text = "【終了】入力/変更内容を破棄してこの画面を終了します";
					return;
			}
			SpdComm2.GetSpdFldIdx(ref m_SpdInfo, PI_Row, PI_Col, ref intFldIdx, ref intColIdx);
			intFldIdx = PI_Row >= 0 && intFldIdx >= 0 && intFldIdx < C_SETUMEI_IDX.Length ? C_SETUMEI_IDX[intFldIdx] : -1;
			switch (intFldIdx) {
				case 0:
					lblSetumei.Text = "【行削除】この行を削除する場合はチェックをつけて下さい";
					break;
				case 1:
					lblSetumei.Text = "【失注】この行を失注扱いにする場合はチェックをつけて下さい";
					break;
				case 2:
					lblSetumei.Text = "【伝区】リストから選択して下さい";
					break;
				case 3:
					lblSetumei.Text = "【受注済】受注リレーされると自動的にONになります";
					break;
				case 4:
					lblSetumei.Text = "【商品コード】摘要以外の伝区で必須入力です。入力することで他の項目を入力できるようになります";
					break;
				case 5:
					lblSetumei.Text = "【品名】商品コード入力時にマスタの品名が自動設定されます";
					break;
				case 6:
					if (FK01.gunyUSE_SOUKO == FKDef.genmKyokaKbn.Ari) {
						lblSetumei.Text = "【倉庫】商品コード入力時に担当者の所属する事業所の倉庫が自動設定されます。F3=貸出機材確認表(単品管理する商品)/商品予定表(単品管理しない商品)、F4(space)=倉庫参照画面";
					}
					break;
				case 7:
					lblSetumei.Text = "【見積数量】入力すると原価および金額が自動的に再計算されます";
					break;
				case 8:
					lblSetumei.Text = "【単位】商品コード入力時にマスタの単位が自動設定されます";
					break;
				case 9:
					lblSetumei.Text = "【商品種別】商品コード入力時にマスタの商品種別が自動設定されます";
					break;
				case 10:
					lblSetumei.Text = "【返却予定日】貸出期間の返却予定日です";
					break;
				case 11:
					lblSetumei.Text = "【配達区分】リストから選択して下さい";
					break;
				case 12:
					lblSetumei.Text = "【返却区分】リストから選択して下さい";
					break;
				case 13:
					lblSetumei.Text = "【月数】貸出期間の月数が自動表示されます";
					break;
				case 14:
					lblSetumei.Text = "【日数】貸出期間の日数が自動表示されます";
					break;
				case 15:
					lblSetumei.Text = "【保証日数】保証日数を設定します。月極日割は0～27または30、日極は0～99、月極切替は0～切替日数未満の範囲を指定できます。月極日割のみ保証日数＝30は１ヶ月と判断されます。保証日数を指定すると休止日は設定できません。";
					break;
				case 18:
					lblSetumei.Text = "【切替日単価】月極切替で「切替日単価×日数＞単価」のとき、金額計算に採用されます";
					break;
				case 16:
					lblSetumei.Text = "【見積原単価】商品コード入力時にマスタの原価計算法に応じて自動設定されます";
					break;
				case 17:
					lblSetumei.Text = "【見積原価】自動的に計算されますので基本的には入力不要です";
					break;
				case 19:
					lblSetumei.Text = "【見積単価】商品コード入力時に運用設定や得意先の単価種類などに応じて自動設定されます。F3=売上単価履歴画面、F4(space)=売上単価計算画面";
					break;
				case 20:
					lblSetumei.Text = "【見積金額】自動的に計算されますので基本的には入力不要です";
					break;
				case 21:
				case 22:
				case 23:
				case 24:
					lblSetumei.Text = "【基本料原単価～基本料金額】基本料に関する各種金額を入力します";
					break;
				case 25:
				case 26:
				case 27:
				case 28:
					lblSetumei.Text = "【補償料原単価～補償料金額】補償料に関する各種金額を入力します";
					break;
				case 29:
					lblSetumei.Text = "【仕入先】この明細の商品の仕入先ｺｰﾄﾞを入力します（カーソルが離れると仕入先略名が表示されます）";
					break;
				case 30:
					lblSetumei.Text = "【備考】この明細に関するコメント等を入力します";
					break;
				case 31:
					lblSetumei.Text = "【チェックマーク】付箋代わりとして利用します";
					break;
				case 32:
					lblSetumei.Text = "【課税区分】商品コード入力時にマスタの売上用課税区分が自動設定されます";
					break;
				case 33:
					lblSetumei.Text = "【補償料課税区分】商品コード入力時にマスタの補償料用課税区分が自動設定されます";
					break;
			}
			switch (intFldIdx) {
				case 10:
					lblSetumei.Text = ! MDL_Main.g_Settei.Hyoji_ItemValue[9] ? "" : lblSetumei.Text;
					break;
				case 16:
				case 17:
				case 21:
				case 22:
				case 25:
				case 26:
					lblSetumei.Text = ! MDL_Main.g_Settei.Hyoji_ItemValue[14] ? "" : lblSetumei.Text;
					break;
				case 29:
					lblSetumei.Text = ! MDL_Main.g_Settei.Hyoji_ItemValue[19] ? "" : lblSetumei.Text;
					break;
			}
		}

		/// <summary>
		/// 伝票新規入力へ
		/// </summary>
		void SubModeAdd_1()
		{
			
			string errMsg = "";
			string denpNo = "";
			Control ctlRet = null;
			
			try {
				{
					// 伝票番号体系が 0:手入力 との場合は伝票を空白とする
					// 1:自動採番 との場合は次番を取得し枠内に表示する
					
					if (FK01.FK01_GetSaiban(false, "C", m_KjnDate.DefaultDenYmd, ref m_Saiban.SAIBANHOU, 
						ref m_Saiban.DATA_NO, ref m_Saiban.DEN_NO, ref errMsg, ref m_Saiban.MIN_NO, 
						ref m_Saiban.MAX_NO) != 0) {
						return;
					}
					
					if (m_Saiban.SAIBANHOU == FKDef.genmSaibanHou.Nyuryoku) {
						//手入力はブランクを使用→後続処理で入力ボックスにフォーカスを移す
						denpNo = "";
						ctlRet = txtMitNo;
					} else {
						denpNo = Conversions.ToString(m_Saiban.DEN_NO + 1);
						//得意先コードボックスにフォーカスを移す
						ctlRet = txtTokskCd;
					}
					
				}
				
				m_Target.Initialize();
				m_MitNew.Initialize();
				txtMitNo.Text = denpNo;
				txtMitNo.Modified = false;
				lblJyuRelayFl.Visible = false;
				txtTokskCd.Text = "";
				txtTokskCd.Modified = false;
				txtTokskNm1.Text = "";
				txtTokskNm2.Text = "";
				m_Seqsk.Initialize(false);
				m_Toksk.Initialize(false);
				m_GenbaRec.Initialize();
				SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto);
				
				SubChangeMode(MyMode.Add_1);
			}
			catch (Exception ex) {
				ProjectData.SetProjectError(ex);
				Exception exCatch = ex;
				StackFrame st = new StackTrace().GetFrame(0);
				errMsg = exCatch.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			finally {
				try {
					
					base.Show();
					if (ctlRet != null && ctlRet.Enabled) {
						//対象のｺﾝﾄﾛｰﾙがあり、ｺﾝﾄﾛｰﾙが有効ならばフォーカスを移動
						ctlRet.Focus();
					} else {
						//対象のｺﾝﾄﾛｰﾙがない、無効ならば次ｺﾝﾄﾛｰﾙにフォーカスを移動
						Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
					}
					ctlRet = null;
				}
				catch (Exception ex) {
					ProjectData.SetProjectError(ex);
					Exception exCatch = ex; //全てのエラーは無視
					ProjectData.ClearProjectError();
				}
				if (Operators.CompareString(errMsg, "", false) != 0) {
					MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}

		/// <summary>
		/// 伝票修正、削除入力へ
		/// 各種テキスト値クリア
		/// フォーカス設定
		/// </summary>
		void SubModeEdit_1(MyMode PI_Mode)
		{
			
			string errMsg = "";
			Control ctlRet = null;
			
			try {
				if (m_Mode != MyMode.Edit_1 && m_Mode != MyMode.Delete_1) {
					m_Target.Initialize();
					txtMitNo.Text = "";
					txtMitNo.Modified = false;
					lblJyuRelayFl.Visible = false;
					txtTokskCd.Text = "";
					txtTokskCd.Modified = false;
					txtTokskNm1.Text = "";
					txtTokskNm2.Text = "";
					m_Seqsk.Initialize(false);
					m_Toksk.Initialize(false);
					m_GenbaRec.Initialize();
					SetSelectedIndex_CboTaxProcFl(FKDef.genmTaxProcFl.SeiqSoto);
				}
				ctlRet = txtMitNo;
				SubChangeMode(PI_Mode);
				
			}
			catch (Exception ex) {
				ProjectData.SetProjectError(ex);
				Exception exCatch = ex;
				StackFrame st = new StackTrace().GetFrame(0);
				errMsg = exCatch.Message + "\r\n\r\n" + st.GetMethod().ReflectedType.ToString() + "\r\n" + st.GetMethod().Name;
				ProjectData.ClearProjectError();
			}
			finally {
				try {
					
					base.Show();
					if (ctlRet != null && ctlRet.Enabled) {
						//対象のｺﾝﾄﾛｰﾙがあり、ｺﾝﾄﾛｰﾙが有効ならばフォーカスを移動
						ctlRet.Focus();
					} else {
						//対象のｺﾝﾄﾛｰﾙがない、無効ならば次ｺﾝﾄﾛｰﾙにフォーカスを移動
						Com09.SetFocusToNextControl(this, pnlKey, true, true, true);
					}
					ctlRet = null;
				}
				catch (Exception ex) {
					ProjectData.SetProjectError(ex);
					Exception exCatch = ex; //全てのエラーは無視
					ProjectData.ClearProjectError();
				}
				if (Operators.CompareString(errMsg, "", false) != 0) {
					MessageBox.Show(errMsg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
			}
		}
	}
}

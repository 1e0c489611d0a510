/*
 * Reports background-task results, prints the estimate (見積書) and builds the title menu for the
 * slip entry form. It also applies, saves and reloads the slip settings. The ChangeFromSettei
 * methods read the shared MDL_Main.g_Settei structure, which ReadUnyo_Settei fills from stored
 * operation records, and they write each value back under the same program id and staff key that
 * the reader uses. Menu clicks go through TitleMenuItem_Click, which dispatches on the item's
 * Text, so those labels must match the ones SetMyTitleMenu creates. Every method catches its
 * exceptions into msg and shows any non-empty msg as a warning in finally.
 */
using MDL_D01 = MiteRio.MDL_Main;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
namespace MiteRio
{
	public partial class FRM_D01_001 : FRM_COM01_001
	{
		#region "画面初期化"

		#region "バックグラウンド処理"
		// バックグラウンド処理完了時
		private void bgwKick_NoWait_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
		{
			// An empty msg means no dialog; each branch below only fills it on failure.
			string msg = "";

			try
			{
				// A non-zero worker result counts as failure. If the worker itself threw, reading
				// e.Result rethrows, and the catch below turns that into the message.
				if (Conversions.ToInteger(e.Result) != 0)
				{
					// Prefers the worker's own error text and falls back to a generic message when
					// that text is empty.
					if (!string.IsNullOrEmpty(m_BgKick_NoWait.ErrMsg))
					{
						msg = m_BgKick_NoWait.ErrMsg;
					}
					else
					{
						msg = "バックグラウンド処理でエラーが発生しました。";
					}
				}
			}
			catch (Exception ex)
			{
				// Frame 0 is this method, so the message shows the exception text followed by this
				// class and method name.
				StackFrame sf = new StackTrace().GetFrame(0);
				msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
			}
			finally
			{
				// Only a Mst_NoWait task makes this handler re-enable the form; other task types
				// leave Enabled as it is.
				if (m_BgKick_NoWait.TaskType == bgKickType.Mst_NoWait)
				{
					this.Enabled = true;
				}
				if (!string.IsNullOrEmpty(msg))
				{
					// The warning comes after the form is re-enabled, so the user can act on the
					// form once it is dismissed.
					MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}
		#endregion

		#region "見積書印刷"
		// 速伝プレビューボタンクリック'見積書
		private void Sokuden_Mit()
		{
			string msg = "";
			string ptSta = "";

			try
			{
				// The log entry is written before either print path runs, so it is recorded even
				// if printing then fails.
				FK01.FK01_WriteOpeLog("発行", "見積書, 見積No: " + this.txtMitNo.Text);

				// ptSta is cleared before the INI read; any value other than "0" takes the preview
				// branch.
				ptSta = "";
				Com05.Com05_IniGet(FK01.gstrMyPgIniFullPath, "FRM_DL01_001", "SokudenPreviewOn", ref ptSta);

				// "0" prints on a separate thread so the UI thread is not blocked.
				if (ptSta == "0")
				{
					// ﾊﾞｯｸｸﾞﾗｳﾝﾄﾞで印刷する
					if (m_BgPrint_Mit != null)
					{
						// Clearing the field only drops the reference; a previous print thread
						// that is still running keeps running.
						m_BgPrint_Mit = null;
					}
					// A new thread is created for each call, because a Thread object cannot be
					// started twice.
					m_BgPrint_Mit = new System.Threading.Thread(Sokuden_Mit_NoWait);
					m_BgPrint_Mit.Start();
				}
				else
				{
					// The preview path passes this form as parent, while the background path
					// passes null.
					Form OyaFrm = this;
					// The print routine can put error text into msg by ref, and finally shows it.
					MDL_DL01_001.PrintJikko_DL01(ref OyaFrm, m_MitNew.MDATA_NO, false, ref msg);
				}
			}
			catch (Exception ex)
			{
				StackFrame sf = new StackTrace().GetFrame(0);
				msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
			}
			finally
			{
				if (!string.IsNullOrEmpty(msg))
				{
					MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}

		// ボタンクリック時に別スレッド'見積書
		private void Sokuden_Mit_NoWait()
		{
			string msg = "";

			try
			{
				// 常にバックグラウンド実行とする
				m_OnPrint_MitLst = true;

				// The parent is null because this runs off the UI thread; any warning below is
				// also shown from this worker thread.
				Form OyaFrm = null;
				MDL_DL01_001.PrintJikko_DL01(ref OyaFrm, m_MitNew.MDATA_NO, false, ref msg);
			}
			catch (Exception ex)
			{
				StackFrame sf = new StackTrace().GetFrame(0);
				msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
			}
			finally
			{
				// The finally block clears the printing flag even after an exception, so the flag
				// cannot stay on.
				if (!string.IsNullOrEmpty(msg))
				{
					MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
				// 印刷中フラグOFF
				m_OnPrint_MitLst = false;
			}
		}
		#endregion

		#region "メニュー関連のｲﾍﾞﾝﾄとか"
		// 「明細」へﾒﾆｭｰ表示後に加えたいﾒﾆｭｰを追加する
		private void SetMyTitleMenu()
		{
			string msg = "";

			try
			{
				// ﾒﾆｭｰ(前伝票、後伝票、その他)
				MenuStrip menuStrip = titleMenu;
				// titleMenu goes through a local ref and is copied back, so any menu the shared
				// routine substitutes is kept.
				FK01.FK01_SetTitleMenu(ref menuStrip);
				titleMenu = menuStrip;
				// The three top-level items are appended after whatever FK01_SetTitleMenu already
				// placed on the menu.
				ToolStripMenuItem[] menuAdd = new ToolStripMenuItem[3];
				menuAdd[0] = new ToolStripMenuItem();
				// Each Text, including its (&x) accelerator, must equal a case label in
				// TitleMenuItem_Click, or the click does nothing.
				menuAdd[0].Text = "前伝票(&J)";
				titleMenu.Items.Add(menuAdd[0]);

				menuAdd[1] = new ToolStripMenuItem();
				menuAdd[1].Text = "後伝票(&K)";
				titleMenu.Items.Add(menuAdd[1]);

				menuAdd[2] = new ToolStripMenuItem();
				menuAdd[2].Text = "その他(&O)";
				titleMenu.Items.Add(menuAdd[2]);

				ToolStripMenuItem[] mOther = new ToolStripMenuItem[6];
				mOther[0] = new ToolStripMenuItem();
				mOther[0].Text = "得意先債権情報を表示(&U)";
				menuAdd[2].DropDownItems.Add(mOther[0]);

				mOther[1] = new ToolStripMenuItem();
				mOther[1].Text = "伝票設定(&D)";
				menuAdd[2].DropDownItems.Add(mOther[1]);

				mOther[2] = new ToolStripMenuItem();
				mOther[2].Text = "フォントサイズ大(&B)";
				menuAdd[2].DropDownItems.Add(mOther[2]);

				mOther[3] = new ToolStripMenuItem();
				mOther[3].Text = "フォントサイズ小(&S)";
				menuAdd[2].DropDownItems.Add(mOther[3]);

				mOther[4] = new ToolStripMenuItem();
				mOther[4].Text = "明細列幅クリア(&W)";
				menuAdd[2].DropDownItems.Add(mOther[4]);

				// 全ﾒﾆｭｰ項目にｲﾍﾞﾝﾄ追加
				for (int i = 0; i <= titleMenu.Items.Count - 1; i++)
				{
					// Every top-level item gets the handler, including the ones added by
					// FK01_SetTitleMenu; items that are not ToolStripMenuItem are skipped.
					if (titleMenu.Items[i] is ToolStripMenuItem)
					{
						((ToolStripMenuItem)titleMenu.Items[i]).Click += TitleMenuItem_Click;
						// ﾄﾞﾛｯﾌﾟﾀﾞｳﾝの中身にもｲﾍﾞﾝﾄ設定
						ToolStripMenuItem myitem = (ToolStripMenuItem)titleMenu.Items[i];
						// Only one level of dropdown is wired; items nested deeper get no Click
						// handler.
						for (int ii = 0; ii <= myitem.DropDownItems.Count - 1; ii++)
						{
							myitem.DropDownItems[ii].Click += TitleMenuItem_Click;
						}
					}
				}
			}
			catch (Exception ex)
			{
				StackFrame sf = new StackTrace().GetFrame(0);
				msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
			}
			finally
			{
				if (!string.IsNullOrEmpty(msg))
				{
					MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}

		// 「明細」へﾒﾆｭｰ操作ｸﾘｯｸｲﾍﾞﾝﾄ
		private void TitleMenuItem_Click(object sender, EventArgs e)
		{
			string msg = "";

			try
			{
				// The cast assumes every sender wired in SetMyTitleMenu is a ToolStripMenuItem.
				ToolStripMenuItem mnu = (ToolStripMenuItem)sender;
				// The items created in SetMyTitleMenu have no Tag, so they reach the switch; a
				// tagged item instead opens the program named by its Tag text.
				if (mnu.Tag != null)
				{
					// 設定登録番号が入っていれば別画面表示
					this.Cursor = Cursors.WaitCursor;
					FK01.FK01_OpenPg(mnu.Tag.ToString());
					// The one-second sleep runs on the UI thread, so the wait cursor stays visible
					// and input is held for that second.
					System.Threading.Thread.Sleep(1000); // 別画面軽い処理で目まぐるしいので
					this.Cursor = Cursors.Default;
				}
				else
				{
					// 処理分岐
					switch (mnu.Text)
					{
						// Texts matched exactly; the parent "その他(&O)" item matches no label and
						// its click does nothing.
						case "得意先債権情報を表示(&U)":
							{
								this.Cursor = Cursors.WaitCursor;
								bool blnShow = true;
								// A default struct is passed by ref together with blnShow = true,
								// and the result is not used here.
								FK20.typFK20Saiken struSaiken = default(FK20.typFK20Saiken);
								GetSaikenInfo(blnShow, ref struSaiken);
								System.Threading.Thread.Sleep(1000); // 別画面軽い処理で目まぐるしいので
								this.Cursor = Cursors.Default;
								break;
							}

						case "伝票設定(&D)":
							{
								// The cell editor is closed and the current row's first field is
								// made active before the dialog opens.
								HideEditor(true);
								this.spd1.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld[0].Retu);

								// The using block disposes the dialog after it closes; settings
								// are applied only when it returns OK.
								using (FRM_D01_005 F_Settei = new FRM_D01_005())
								{
									if (F_Settei.ShowDialog() == DialogResult.OK)
									{
										// 伝票設定の表示項目
										ChangeFromSettei_Hyoji();

										// The header panel is shrunk only when it is visible and
										// the mode is Add_2, Delete_2 or Edit_2; any error text
										// comes back in msg.
										if (this.grpHd.Visible)
										{
											if (m_Mode == MyMode.Add_2 || m_Mode == MyMode.Delete_2 || m_Mode == MyMode.Edit_2)
											{
												ShrinkHeaderPanel(ref msg);
											}
										}

										// 伝票設定の機能
										ChangeFromSettei_Kinou();
										// 伝票設定のその他
										ChangeFromSettei_KinouCom();
									}
								}
								break;
							}

						case "フォントサイズ大(&B)":
							// Each click grows the font by one point, for example 9 to 10. There
							// is no bound here.
							ChangeFromSettei_FontSize(this.Font.Size + 1f);
							break;

						case "フォントサイズ小(&S)":
							// Going down from 1 gives 0, which makes the Font constructor throw.
							// The exception is caught and shown, and the current font stays.
							ChangeFromSettei_FontSize(this.Font.Size - 1f);
							break;

						case "明細列幅クリア(&W)":
							SetspdWidthClear();
							break;

						case "前伝票(&J)":
							MoveDenpyo(MDL_D01.denState.ZenDenpyo);
							break;

						case "後伝票(&K)":
							MoveDenpyo(MDL_D01.denState.AtoDenpyo);
							break;
					}
				}
			}
			catch (Exception ex)
			{
				StackFrame sf = new StackTrace().GetFrame(0);
				msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
			}
			finally
			{
				if (!string.IsNullOrEmpty(msg))
				{
					MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}

		// 伝票設定(表示)
		private void ChangeFromSettei_Hyoji()
		{
			string msg = "";

			try
			{
				// 伝票設定(表示)
				Control ctrlHyoji;

				// The ref local aliases the shared settings, so values are read straight from
				// g_Settei without copying the struct.
				ref MDL_Main.typSettei settei = ref MDL_Main.g_Settei;
				// 項目分ﾙｰﾌﾟ
				for (int iMax = 0; iMax <= settei.Hyoji_ItemName.Count - 1; iMax++)
				{
					// 表示状態取得
					bool bolHyoji = settei.Hyoji_ItemValue[iMax];
					// 初期化
					ctrlHyoji = null;

					// 項目によって表示するｺﾝﾄﾛｰﾙ分岐
					switch (iMax)
					{
						// The list index picks the controls. Indices 0–8 toggle header labels and
						// inputs and record their title control, 9–21 act on spreadsheet columns,
						// and higher indices change nothing on screen but are still saved.
						case 0: // 保証書
							this.lblHosyoFromFl_Title.Visible = bolHyoji;
							this.cboHosyoFromFl.Visible = bolHyoji;
							ctrlHyoji = this.lblHosyoFromFl_Title;
							break;

						case 1: // 得意先注番
							this.lblTokskTno_Title.Visible = bolHyoji;
							this.txtTokskTno.Visible = bolHyoji;
							ctrlHyoji = this.lblTokskTno_Title;
							break;

						case 2: // 御担当者
							this.lblGotantou_Title.Visible = bolHyoji;
							this.lblGotantou_Sama.Visible = bolHyoji;
							this.txtGotantou.Visible = bolHyoji;
							ctrlHyoji = this.lblGotantou_Title;
							break;

						case 3: // 件名
							this.lblKenmei_Title.Visible = bolHyoji;
							this.txtKenmei.Visible = bolHyoji;
							ctrlHyoji = this.lblKenmei_Title;
							break;

						case 4: // 摘要
							this.lblTekiyou_Title.Visible = bolHyoji;
							this.txtTekiCd.Visible = bolHyoji;
							this.txtTekiNm.Visible = bolHyoji;
							ctrlHyoji = this.lblTekiyou_Title;
							break;

						case 5: // メモ
							this.btnMemo.Visible = bolHyoji;
							this.lblMemo.Visible = bolHyoji;
							ctrlHyoji = this.btnMemo;
							break;

						case 6: // 取引先
							this.lblTorihiki_Title.Visible = bolHyoji;
							this.txtTorihikiCd.Visible = bolHyoji;
							this.txtTorihikiNm.Visible = bolHyoji;
							ctrlHyoji = this.lblTorihiki_Title;
							break;

						case 7: // 有効期限
							this.lblYukoKigen_Title.Visible = bolHyoji;
							this.txtYukoKigenCd.Visible = bolHyoji;
							this.txtYukoKigenNm.Visible = bolHyoji;
							ctrlHyoji = this.lblYukoKigen_Title;
							break;

						case 8: // 納入期限
							this.lblNounyuKigen_Title.Visible = bolHyoji;
							this.txtNounyuKigenCd.Visible = bolHyoji;
							this.txtNounyuKigenNm.Visible = bolHyoji;
							ctrlHyoji = this.lblNounyuKigen_Title;
							break;

						case 9: // 見積金額
							{
								SpdComm2.gtypSpdFldInfo Fld = m_SpdInfo.Fld[10];
								// Only the header caption is hidden, by making its text
								// transparent; the column itself stays visible.
								this.spd1_Main.ColumnHeader.Cells[Fld.Dan, Fld.Retu].ForeColor = bolHyoji ? Color.Black : Color.Transparent;
								break;
							}

						case 10: // 原価金額
							// Unlike case 9, this hides the whole spreadsheet column.
							this.spd1_Main.Columns[m_SpdInfo.Fld[11].Retu].Visible = bolHyoji;
							break;

						case 11: // 資材発注額
							this.spd1_Main.Columns[m_SpdInfo.Fld[13].Retu].Visible = bolHyoji;
							break;

						case 12: // 工事関係金額
							this.spd1_Main.Columns[m_SpdInfo.Fld[15].Retu].Visible = bolHyoji;
							break;

						case 13: // その他金額
							this.spd1_Main.Columns[m_SpdInfo.Fld[18].Retu].Visible = bolHyoji;
							break;

						case 14: // 粗利額と粗利率
							{
								// A single setting controls all six header captions at once.
								List<SpdComm2.gtypSpdFldInfo> listFld = new List<SpdComm2.gtypSpdFldInfo>();
								listFld.Add(m_SpdInfo.Fld[16]);
								listFld.Add(m_SpdInfo.Fld[17]);
								listFld.Add(m_SpdInfo.Fld[21]);
								listFld.Add(m_SpdInfo.Fld[22]);
								listFld.Add(m_SpdInfo.Fld[25]);
								listFld.Add(m_SpdInfo.Fld[26]);

								for (int i = 0; i <= listFld.Count - 1; i++)
								{
									this.spd1_Main.ColumnHeader.Cells[listFld[i].Dan, listFld[i].Retu].ForeColor = bolHyoji ? Color.Black : Color.Transparent;
								}
								break;
							}

						case 15:
							this.spd1_Main.Columns[m_SpdInfo.Fld[23].Retu].Visible = bolHyoji;
							break;

						case 16:
							this.spd1_Main.Columns[m_SpdInfo.Fld[24].Retu].Visible = bolHyoji;
							break;

						case 17:
							this.spd1_Main.Columns[m_SpdInfo.Fld[27].Retu].Visible = bolHyoji;
							break;

						case 18:
							this.spd1_Main.Columns[m_SpdInfo.Fld[28].Retu].Visible = bolHyoji;
							break;

						case 19:
							{
								SpdComm2.gtypSpdFldInfo Fld = m_SpdInfo.Fld[29];
								this.spd1_Main.ColumnHeader.Cells[Fld.Dan, Fld.Retu].ForeColor = bolHyoji ? Color.Black : Color.Transparent;
								break;
							}

						case 20:
							this.spd1_Main.Columns[m_SpdInfo.Fld[31].Retu].Visible = bolHyoji;
							break;

						case 21:
							this.spd1_Main.Columns[m_SpdInfo.Fld[32].Retu].Visible = bolHyoji;
							break;
					}

					// 配置ﾊﾟﾈﾙが非表示だったら表示する
					if (ctrlHyoji != null)
					{
						if (bolHyoji)
						{
							// The parent panel is only made visible when the item is turned on;
							// turning the item off leaves the panel as it is.
							ctrlHyoji.Parent.Visible = true;
						}
					}

					// 設定(ローカルデータベース)書込
					string itemName = settei.Hyoji_ItemName[iMax];
					string pgId = "D01";
					string val = bolHyoji ? "1" : "0";
					string biko = "";
					// When per-staff display settings are enabled, values are stored under the
					// input staff; otherwise they go under the shared key "9999". ReadUnyo_Settei
					// reads back with the same choice.
					if (FK01.gunyHYOJI_SETTEI_TANTO == FKDef.genmKyokaKbn.Ari)
					{
						FK01.FK01_WriteUnyoInfo(ref pgId, ref FK01.gstrInpMan, ref itemName, ref val, ref biko, true, true);
					}
					else
					{
						string tanto = "9999";
						FK01.FK01_WriteUnyoInfo(ref pgId, ref tanto, ref itemName, ref val, ref biko, true, true);
					}
				}

				// 見積項目全行ｾﾙ状態設定
				int dan_Max = this.spd1_Main.RowCount - 1;
				// Records take DanSuu rows each, so the loop steps by DanSuu. For example, with
				// RowCount 6 and DanSuu 2 it calls for rows 0, 2 and 4.
				for (int dan = 0; dan <= dan_Max; dan += m_SpdInfo.DanSuu)
				{
					SpdSetCellState_OneLine(dan);
				}
			}
			catch (Exception ex)
			{
				StackFrame sf = new StackTrace().GetFrame(0);
				msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
			}
			finally
			{
				if (!string.IsNullOrEmpty(msg))
				{
					MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}

		// 伝票設定(機能)
		private void ChangeFromSettei_Kinou()
		{
			string msg = "";

			try
			{
				ref MDL_Main.typSettei settei = ref MDL_Main.g_Settei;
				// 項目分ﾙｰﾌﾟ
				for (int iMax = 0; iMax <= settei.Kinou_ItemName.Count - 1; iMax++)
				{
					// 機能状態取得
					bool bolKinou = settei.Kinou_ItemValue[iMax];
					// 設定(ローカルデータベース)書込
					string itemName = settei.Kinou_ItemName[iMax];
					string pgId = "D01";
					string val = bolKinou ? "1" : "0";
					string biko = "";
					// Function settings are always stored under the current input staff, matching
					// the second read in ReadUnyo_Settei.
					FK01.FK01_WriteUnyoInfo(ref pgId, ref FK01.gstrInpMan, ref itemName, ref val, ref biko, true, true);
				}
			}
			catch (Exception ex)
			{
				StackFrame sf = new StackTrace().GetFrame(0);
				msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
			}
			finally
			{
				if (!string.IsNullOrEmpty(msg))
				{
					MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}

		// 伝票設定(共通)
		private void ChangeFromSettei_KinouCom()
		{
			string msg = "";

			try
			{
				ref MDL_Main.typSettei settei = ref MDL_Main.g_Settei;
				// 項目分ﾙｰﾌﾟ
				for (int iMax = 0; iMax <= settei.KinouCom_ItemName.Count - 1; iMax++)
				{
					// 機能状態取得
					bool bolKinou = settei.KinouCom_ItemValue[iMax];
					// 設定(ローカルデータベース)書込
					string itemName = settei.KinouCom_ItemName[iMax];
					string pgId = "D01";
					// Common settings are always stored under the shared key "9999", matching the
					// third read in ReadUnyo_Settei.
					string tanto = "9999";
					string val = bolKinou ? "1" : "0";
					string biko = "";
					FK01.FK01_WriteUnyoInfo(ref pgId, ref tanto, ref itemName, ref val, ref biko, true, true);
				}
			}
			catch (Exception ex)
			{
				StackFrame sf = new StackTrace().GetFrame(0);
				msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
			}
			finally
			{
				if (!string.IsNullOrEmpty(msg))
				{
					MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}

		// 伝票設定(ﾌｫﾝﾄｻｲｽﾞ)
		private void ChangeFromSettei_FontSize(float PI_fontSize)
		{
			string msg = "";
			try
			{
				// Editing is ended and the active cell reset before the font changes, so the open
				// editor is not resized mid-edit.
				HideEditor(true);
				this.spd1.ActiveSheet.SetActiveCell(m_curRow, m_SpdInfo.Fld[0].Retu);

				Font oldFont = this.Font;
				// The font family is kept and only the size changes; if the constructor throws,
				// the old font stays.
				this.Font = new Font(oldFont.Name, PI_fontSize);

				// 設定(ローカルデータベース)書込
				string pgId = "D01";
				string itemName = "FormFontSize";
				// The size actually applied is stored, and ReadUnyo_Settei loads it back into
				// FromFontSize under the same FormFontSize key.
				string val = Conversions.ToString(this.Font.Size);
				string biko = "";
				FK01.FK01_WriteUnyoInfo(ref pgId, ref FK01.gstrInpMan, ref itemName, ref val, ref biko, true, true);
			}
			catch (Exception ex)
			{
				StackFrame sf = new StackTrace().GetFrame(0);
				msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
			}
			finally
			{
				if (!string.IsNullOrEmpty(msg))
				{
					MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}

		// 伝票設定(明細幅列をInit値にする)
		private void SetspdWidthClear()
		{
			string msg = "";
			try
			{
				// The dialog warns that the stored widths are cleared but the current screen keeps
				// its widths until the form is reopened.
				MessageBox.Show("保存されてる明細列幅をクリアして初期値に戻します。\r\n一旦伝票入力画面を終了して開きなおしてください", C_GAMEN_NAME,
					MessageBoxButtons.OK, MessageBoxIcon.Information);
				// The save flag is turned off and the INI key "spdWidth", in the section named
				// after this form, is emptied.
				m_saveSpdWidth = false;

				// 初期設定値を入れる
				Com05.Com05_IniSet(FK01.gstrMyPgIniFullPath, this.Name, "spdWidth", "");
			}
			catch (Exception ex)
			{
				StackFrame sf = new StackTrace().GetFrame(0);
				msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
			}
			finally
			{
				if (!string.IsNullOrEmpty(msg))
				{
					MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}
		#endregion

		#region "伝票設定読み込み"
		// 伝票設定読込
		private void ReadUnyo_Settei()
		{
			string msg = "";
			// One list is reused for all three reads, each of which passes it by ref.
			List<FK01.gtypUnyoInfo> ptUnyo = new List<FK01.gtypUnyoInfo>();

			try
			{
				// 読み込み
				ref MDL_Main.typSettei settei = ref MDL_Main.g_Settei;

				// 伝票設定(表示項目)
				if (FK01.gunyHYOJI_SETTEI_TANTO == FKDef.genmKyokaKbn.Ari)
				{
					// Same key choice as ChangeFromSettei_Hyoji uses when writing, so each read
					// returns what was saved.
					FK01.FK01_GetUnyoInfo("D01", FK01.gstrInpMan, "", ref ptUnyo, ref msg);
				}
				else
				{
					FK01.FK01_GetUnyoInfo("D01", "9999", "", ref ptUnyo, ref msg);
				}
				// Each record is matched by name against the display list. Unknown names are
				// ignored, and if a name repeats, the later record wins.
				for (int i = 0; i <= ptUnyo.Count - 1; i++)
				{
					string iro = ptUnyo[i].UNYO_KEY;
					// Only "1" counts as true; any other stored value reads as false.
					bool bol = ptUnyo[i].UNYO_VAL == "1";
					for (int iMax = 0; iMax <= settei.Hyoji_ItemName.Count - 1; iMax++)
					{
						if (iro == settei.Hyoji_ItemName[iMax])
						{
							settei.Hyoji_ItemValue[iMax] = bol;
							break; // 一致発見
						}
					}
				}

				// 伝票設定(機能)
				FK01.FK01_GetUnyoInfo("D01", FK01.gstrInpMan, "", ref ptUnyo, ref msg);
				// This read always uses the current staff. FormFontSize is taken as a number, so
				// "10.5" gives 10.5f; a non-numeric value throws and skips all remaining records.
				for (int i = 0; i <= ptUnyo.Count - 1; i++)
				{
					string iro = ptUnyo[i].UNYO_KEY;
					bool bol = ptUnyo[i].UNYO_VAL == "1";
					// 個別項目
					if (iro == "FormFontSize")
					{
						settei.FromFontSize = Conversions.ToSingle(ptUnyo[i].UNYO_VAL);
						continue;
					}
					for (int iMax = 0; iMax <= settei.Kinou_ItemName.Count - 1; iMax++)
					{
						if (iro == settei.Kinou_ItemName[iMax])
						{
							settei.Kinou_ItemValue[iMax] = bol;
							break; // 一致発見
						}
					}
				}

				// 伝票設定(その他)
				FK01.FK01_GetUnyoInfo("D01", "9999", "", ref ptUnyo, ref msg);
				// When per-staff display is off, this read returns the same records as the first
				// one, but each list only picks up its own names.
				for (int i = 0; i <= ptUnyo.Count - 1; i++)
				{
					string iro = ptUnyo[i].UNYO_KEY;
					bool bol = ptUnyo[i].UNYO_VAL == "1";
					for (int iMax = 0; iMax <= settei.KinouCom_ItemName.Count - 1; iMax++)
					{
						if (iro == settei.KinouCom_ItemName[iMax])
						{
							settei.KinouCom_ItemValue[iMax] = bol;
							break; // 一致発見
						}
					}
				}
			}
			catch (Exception ex)
			{
				StackFrame sf = new StackTrace().GetFrame(0);
				msg = ex.Message + "\r\n\r\n" + sf.GetMethod().ReflectedType.ToString() + "\r\n" + sf.GetMethod().Name;
			}
			finally
			{
				if (!string.IsNullOrEmpty(msg))
				{
					MessageBox.Show(msg, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				}
			}
		}
		#endregion

		#endregion
	}
}

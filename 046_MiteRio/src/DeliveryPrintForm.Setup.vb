' Sets up the delivery note and invoice print form when it is constructed. It restores the
' window's saved state, size and position and the preview setting from the program's INI file, and
' names the Excel template from the program ID and name. It then loads the search conditions,
' checks program information, prepares the spread and resets the search fields to defaults. Last,
' it fills the business combo and shows or hides the upload controls by the web report option. Any
' failure leaves text in ErrMsg, which the Finally block shows before setting DialogResult to
' Abort.
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread
Imports GrapeCity.Win.Editors
Imports GrapeCity.Win.Editors.Fields


Partial Public Class DeliveryPrintForm
    Inherits CommonBaseForm

    '------------------------------------------------------------------------------
    '　機能：納品書/請求書 Main処理
    '------------------------------------------------------------------------------

#Region "定数"

#End Region

#Region "Variables"
    Private m_sokuden As Boolean = False            '//即座に印刷するフラグ 
    ''' <summary>
    ''' The four names line up by index with m_chkInsatuOn: 0 delivery note, 1 delivery note copy, 2
    ''' invoice, 3 two-part form.
    ''' </summary>
    Private m_docNm() As String = {C_XLS_SHEET_NM_NOHIN, "納品書(控)", C_XLS_SHEET_NM_SEIKYU, C_XLS_SHEET_NM_2REN} '//印刷帳票名称(納品書、請求書)
    ''' <summary>
    ''' Upper bound 3 gives four slots, which the constructor fills in the same order as m_docNm.
    ''' </summary>
    Private m_chkInsatuOn(3) As Ctl_ColorCheck

    Private m_WRUploadKin As Decimal = 0
    Private m_WRUploadKaiNm As String = ""
    Private m_WRUploadTorihikiskCd As String = ""
    Private m_WRUploadTorihikiskNm1 As String = ""
    Private m_WRUploadTorihikiskNm2 As String = ""
#End Region

#Region "Controls"
#End Region

#Region "Public Methods"
    Public Sub New()

        InitializeComponent()

        ' ErrMsg is the failure signal: any non-empty value when Finally runs shows a message box
        ' and aborts the dialog.
        Dim ErrMsg As String = ""
        Dim wkstr As String = ""
        Try
            '初期設定 ウィンドウタイトル を設定
            Me.Text = lblFrmTitle.Text

            '初期設定 データ表示部を非表示 
            pnl1.Visible = False

            '初期設定 body部
            pnl1.Dock = DockStyle.Fill


            '初期設定 フォームの表示位置をINIファイルから取得する
            If Com05_IniGet(gstrMyPgIniFullPath, Me.Name(), "WindowState", wkstr) = 0 And wkstr <> "" Then
                ' The stored state is compared with the enum's string form. A saved Minimized
                ' state applies nothing, so the form keeps its default size and position.
                If wkstr = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf wkstr = CStr(FormWindowState.Minimized) Then
                Else
                    ' Each dimension is applied only when its key reads back successfully and is
                    ' non-empty. A non-numeric value makes CInt throw, which ends in the Catch
                    ' block.
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name(), "GamenWidth", wkstr) = 0 And wkstr <> "" Then
                        Me.Width = CInt(wkstr)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name(), "GamenHeight", wkstr) = 0 And wkstr <> "" Then
                        Me.Height = CInt(wkstr)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name(), "GamenTop", wkstr) = 0 And wkstr <> "" Then
                        Me.Top = CInt(wkstr)
                    End If
                    If Com05_IniGet(gstrMyPgIniFullPath, Me.Name(), "GamenLeft", wkstr) = 0 And wkstr <> "" Then
                        Me.Left = CInt(wkstr)
                    End If
                End If
            End If

            'チェックボックス初期化(印刷プレビュー)
            Me.chkPreview.Checked = True
            IniFileWriter.Com05_IniGet(gstrMyPgIniFullPath, Me.Name(), "Preview", wkstr)
            ' Preview stays on unless the stored value is exactly "0".
            If wkstr = "0" Then
                Me.chkPreview.Checked = False
            End If

            '初期設定 Excel テンプレートファイル名
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"

            'チェックボックス初期化(印刷排他制御用)
            m_chkInsatuOn(0) = chkInsatuOn_Nouhin
            m_chkInsatuOn(1) = chkInsatuOn_NouhinHikae
            m_chkInsatuOn(2) = chkInsatuOn_Seikyu
            m_chkInsatuOn(3) = chkInsatuOn_2ren

            '--------------------------------------
            '検索条件の取得
            '--------------------------------------
            m_Joken.Initialize()
            ReadIni()

            'プログラム情報の更新(C/Ｘ印刷禁止対応)
            '-------------------------------
            '更新できない場合、プログラム終了
            '-------------------------------
            If GetC12Program("DL11", ErrMsg) <> 0 Then
                Exit Sub
            End If

            ' Docking follows reverse z-order, so pnlTitle (sent back last) docks first, then
            ' pnlFoot, and pnl1 fills what remains.
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            ' The spread starts hidden and fills its container once it is shown.
            spdBody.Visible() = False
            spdBody.Dock = DockStyle.Fill

            'スプレッドの表示初期設定
            If SetSpdDefine() <> 0 Then Exit Sub

            ' Default search: only documents not yet issued, with every range field blank.
            Me.rdoHakkoYet.Checked = True
            txtHaitYmdFr.Text = ""
            txtHaitYmdTo.Text = ""
            txtTokskCd.Text = ""
            lblTokskRm.Text = ""
            txtGenbaNm.Text = ""
            txtChgYmdFr.Text = ""
            txtChgYmdTo.Text = ""
            txtDenNoFr.Text = ""
            txtDenNoTo.Text = ""
            txtDenYmdFr.Text = ""
            txtDenYmdTo.Text = ""

            FK04.FK04_SetCombo_Jigyou(True, ErrMsg, _cboBusiness)
            ' Selects the combo entry that matches the business code loaded from the saved search
            ' conditions.
            FK04.FK04_GetComboSelectIndex(_cboBusiness, m_Joken.JigyouCd, True, -1, 0)

            ' The upload checkbox always starts unchecked. The F7 button is labelled and enabled
            ' only when the web report option is present.
            If gunyWEB_REPORT_OPTION = AppDefinitions.genmWebReportOption.Ari Then
                'Webレポートオプションありの場合、アップロードを有効にする
                chkWRRenkei.Visible = True
                chkWRRenkei.Enabled = True
                chkWRRenkei.Checked = False
                btnF7.Text = "ｱｯﾌﾟﾛｰﾄﾞ"
                btnF7.Enabled = True
            Else
                chkWRRenkei.Visible = False
                chkWRRenkei.Enabled = False
                chkWRRenkei.Checked = False
                btnF7.Text = ""
                btnF7.Enabled = False
            End If

        Catch ex As Exception

            Dim st As New StackTrace()
            ' Frame 0 of a new StackTrace is this constructor, so the message names the form type
            ' and the method.
            Dim sf As StackFrame = st.GetFrame(0)
            ErrMsg = ex.Message & vbCrLf & vbCrLf & sf.GetMethod.ReflectedType.ToString & vbCrLf & sf.GetMethod.Name
        Finally
            If ErrMsg <> "" Then
                MessageBox.Show(ErrMsg, C_XLS_SHEET_NM_NOHIN, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                DialogResult = DialogResult.Abort
            End If
        End Try

    End Sub

#End Region

End Class

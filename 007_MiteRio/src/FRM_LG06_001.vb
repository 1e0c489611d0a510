' Builds up to two Excel reports for one fiscal year (April through March) from a single template
' workbook, filling named cells with per-vehicle-type figures and totals. The constructor restores
' the window geometry and the two report check boxes from the program's ini file, and defaults the
' year to the last completed fiscal year. Load then fills the era list used in the headers. F11 is
' the only enabled action. It stores the period in MDL_LG06_Main.m_Joken, asks for a save path for
' each checked report, loads the shared DataSet m_ds through MDL_LG06_001, and hands off to
' PrintDataJissekiHoukoku or PrintDataHaitiItiran, which write into XlsxReport1 with help from
' SetExcelCellFormat. Each finished document is saved to disk and opened, and closing the form
' writes the geometry and check box states back to the ini file.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.ComponentModel
Imports System.Globalization
Imports AdvanceSoftware.VBReport

''' <summary>
''' Screen class built on FRM_COM01_001, whose function-key buttons are switched with SyoriBtnChg
''' and whose key actions are supplied through the SubF5Syori to SubF11Syori overrides below.
''' </summary>
Public Class FRM_LG06_001
    Inherits FRM_COM01_001

    ''' <summary>
    ''' Screen state. InitErr is entered when Load fails and leaves every function key out of use;
    ''' Init shows the input panel with only F11 usable.
    ''' </summary>
    Private Enum MyMode
        InitErr = 0
        Init = 1
    End Enum
    ''' <summary>
    ''' Besides naming a template sheet, this string is the caption of every message box on the
    ''' screen and, through astrMsg in SubF11Syori, the report document name and default output file
    ''' name.
    ''' </summary>
    Private Const C_XLS_SHEET_JISSKIHOUKOKU As String = "貸渡実績報告書"
    ''' <summary>
    ''' Used both as the sheet name passed to Page.Start for the first page of this report and as
    ''' that report's document and file name, so it must match the sheet name in the template.
    ''' </summary>
    Private Const C_XLS_SHEET_HAITIITIRAN As String = "事務所別車種別配置車両一覧表"
    ''' <summary>
    ''' Passed to Page.Repeat on every page of the placement list, together with the value 1.
    ''' </summary>
    Private Const C_DSN_PAGEROW_HAITIITIRAN As Integer = 23
    ''' <summary>
    ''' Upper limit for the detail row index on one page of the placement list. Because cy starts at
    ''' 0 and only moves to a new page once it has reached this value, rows 0 through 15 are used,
    ''' which gives 16 offices per page.
    ''' </summary>
    Private Const C_DSN_MEISAI_ROW As Integer = 15  '明細行数

    ''' <summary>
    ''' Last mode passed to SubChangeMode.
    ''' </summary>
    Private m_mode As MyMode    '画面モード
    Private m_xlsOutRowCount As Integer '出力行数　※貸渡実績報表のみ
    ''' <summary>
    ''' Document currently being produced. SubF11Syori sets it from astrMsg, and it then serves as
    ''' the Report.Start document name, the sheet name on the first page of the performance report,
    ''' the progress caption, the default file name and the key for GetDocument. All of these must
    ''' therefore agree.
    ''' </summary>
    Private m_nowDocNm As String   '出力中の帳票名
    ''' <summary>
    ''' Recreated once for each F11 run. Both GetData calls add their tables to this same instance,
    ''' so the tables of the first report are still present while the second is printed.
    ''' </summary>
    Private m_ds As DataSet         '出力データ
    ''' <summary>
    ''' Index 0 is the performance report box and index 1 the placement list box. The same index
    ''' picks the name in astrMsg and the GetData and Print method in SubF11Syori.
    ''' </summary>
    Private m_chkInsatuOn(1) As Ctl_ColorCheck    '印刷ON/OFF
    ''' <summary>
    ''' Built with the main connection in the constructor. It is only used by Load, to fill
    ''' m_NengoLst, which Com10_SeirekiToNengo then reads for every year header.
    ''' </summary>
    Private m_clsNengo As CLS_C21_Nengo         '年号変換クラス
    Private m_NengoLst As New List(Of CLS_C21_Nengo.gtypNengo)
    ''' <summary>
    ''' Template workbook containing the sheets of both reports. It is looked up under gstrXlsDirNm
    ''' before any data is fetched.
    ''' </summary>
    Public m_ExcelTemplateNm As String '編集元となるExcelテンプレートファイル名

    ''' <summary>
    ''' Restores the saved form state and sets the default year. Any exception here is shown and
    ''' sets DialogResult to Abort rather than propagating.
    ''' </summary>
    Sub New()
        InitializeComponent()

        'インスタンスの生成
        Dim strErrMsg As String = ""
        Dim strKey2 As String = ""
        Dim intRetCD As Integer

        Try
            '固有のフォームプロパティをセットする
            '-----------------------------------
            Me.Text = lblFrmTitle.Text   'フォームのタイトル
            ' The input panel stays hidden until SubChangeMode(Init) makes it visible, which also
            ' happens at the end of this constructor.
            pnl1.Visible = False        'INIT時は入力項目は見せない
            pnl1.Dock = DockStyle.Fill  '見せるときは領域内にフィットさせる。

            'インスタンス化
            m_clsNengo = New CLS_C21_Nengo(gcnnMain)      '年号変換クラスのインスタンス作成


            ' Check boxes are held in an array so the print loop and the ini code can address them
            ' by report index.
            m_chkInsatuOn(0) = chkJissekiHoukoku
            m_chkInsatuOn(1) = chkHaitiItiran


            'レジストリ関係
            intRetCD = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "WindowState", strKey2)
            ' WindowState is stored by FormClosing as the integer value of the enum, and CStr of
            ' an enum member gives that same digit string, so the comparisons below match. A saved
            ' minimized state restores nothing, so the form opens at its designer size and
            ' position.
            If intRetCD = 0 And strKey2 <> "" Then
                If strKey2 = CStr(FormWindowState.Maximized) Then
                    Me.WindowState = FormWindowState.Maximized
                ElseIf strKey2 = CStr(FormWindowState.Minimized) Then
                Else
                    ' Geometry is restored only for a normal window. Each value is applied
                    ' independently, and an empty or unreadable key leaves the designer value in
                    ' place.
                    intRetCD = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", strKey2)
                    If intRetCD = 0 And strKey2 <> "" Then Me.Width = CInt(strKey2)

                    intRetCD = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", strKey2)
                    If intRetCD = 0 And strKey2 <> "" Then Me.Height = CInt(strKey2)

                    intRetCD = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenTop", strKey2)
                    If intRetCD = 0 And strKey2 <> "" Then Me.Top = CInt(strKey2)

                    intRetCD = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", strKey2)
                    If intRetCD = 0 And strKey2 <> "" Then Me.Left = CInt(strKey2)
                End If
            End If

            '印刷チェックONOFF
            intRetCD = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "JissekiHoukoku", strKey2)
            ' Only a stored "0" unchecks the box. A missing key, a read error or any other value
            ' leaves the report checked, so both reports are selected on first use.
            If intRetCD = 0 And strKey2 = "0" Then
                Me.m_chkInsatuOn(0).Checked = False
            Else
                Me.m_chkInsatuOn(0).Checked = True
            End If

            intRetCD = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "HaitiItiran", strKey2)
            If intRetCD = 0 And strKey2 = "0" Then
                Me.m_chkInsatuOn(1).Checked = False
            Else
                Me.m_chkInsatuOn(1).Checked = True
            End If

            ' Template name assembled from the program ID and name. For example, an ID of A and a
            ' name of B give FkHb_ListFmtA_B.xlsx.
            m_ExcelTemplateNm = "FkHb_ListFmt" & gstrPgID & "_" & gstrPgNm & ".xlsx"    '基底となるExcelファイル名

            '帳票印刷パラメータのクリア
            MDL_LG06_Main.m_Joken.Initialize()

            'パネルの位置設定
            pnl1.SendToBack()
            pnlFoot.SendToBack()
            pnlTitle.SendToBack()

            '抽出期間デフォルト　会計年度4月～3月なので今年4月時点で考えて年度を求める
            If Now.ToString("MM", DateTimeFormatInfo.InvariantInfo) >= "04" Then
                '年度
                txtNendo.Text = (Now.AddYears(-1).ToString("yyyy", DateTimeFormatInfo.InvariantInfo))
                '抽出期間
                lblKikanYmdFr.Text = Com06_DayFmt(Now.AddYears(-1).ToString("yyyy", DateTimeFormatInfo.InvariantInfo) & "0401")
                ' From April onward the default is the fiscal year that ended the previous March.
                ' Run in month 05 of year Y, the year box becomes Y-1 and the period is Y-1/04/01
                ' to Y/03/31. The month test compares two-digit strings, which sort like numbers
                ' because MM is zero-padded.
                lblKikanYmdTo.Text = Com06_DayFmt(Now.ToString("yyyy", DateTimeFormatInfo.InvariantInfo) & "0331")
            Else
                '年度
                txtNendo.Text = (Now.AddYears(-2).ToString("yyyy", DateTimeFormatInfo.InvariantInfo))
                '抽出期間
                lblKikanYmdFr.Text = Com06_DayFmt(Now.AddYears(-2).ToString("yyyy", DateTimeFormatInfo.InvariantInfo) & "0401")
                ' In January to March the fiscal year that began last April is still running, so
                ' the default steps back one more year. Run in month 02 of year Y, the year box
                ' becomes Y-2 and the period ends Y-1/03/31.
                lblKikanYmdTo.Text = Com06_DayFmt(Now.AddYears(-1).ToString("yyyy", DateTimeFormatInfo.InvariantInfo) & "0331")
            End If


            '初期モードの設定
            SubChangeMode(MyMode.Init)
        Catch ex As Exception
            ' The same error text is built in every handler of this class: the exception message,
            ' then the type and name of frame 0 of a new StackTrace, which is the method running
            ' this catch block.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_JISSKIHOUKOKU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort tells a caller that shows this form as a dialog that construction did not
                ' complete.
                Me.DialogResult = DialogResult.Abort
            End If
        End Try
    End Sub

    Private Sub FRM_LG06_001_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim strErrMsg As String
        strErrMsg = ""

        ' FK01_UpdateActivePG registers this screen as the active program. When it returns a
        ' negative value it has already reported the problem itself, so Load simply stops, and the
        ' mode set by the constructor stays in place.
        Try
            '画面をアクティブにする
            If FK01_UpdateActivePG(gstrPgID, Me.Handle, strErrMsg) < 0 Then
                'エラーが発生した時の処理はUPD内で処理済み
                Exit Sub
            End If

            'ショートカットキーの作成
            SetShortcuts(Me, GcShortcut1, Nothing, True)

            '初期モードの設定
            SubChangeMode(MyMode.Init)

            '年号取得
            m_clsNengo.GetNengoLst(m_NengoLst, strErrMsg)
        Catch ex As Exception
            ' GetNengoLst reports failure through strErrMsg rather than by throwing. A non-empty
            ' message from it reaches the same Finally block as an exception would.
            strErrMsg = ex.Message & vbCrLf & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_JISSKIHOUKOKU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' After any load failure the panel is hidden and F11 is disabled, so no report can
                ' be started without a usable era list.
                SubChangeMode(MyMode.InitErr)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Writes the operation log entry and then saves the state that the constructor restores next
    ''' time.
    ''' </summary>
    Private Sub FRM_LG06_001_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FK01_WriteOpeLog("終了", "")
        'このフォームのレジストリを書き込み
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "WindowState", CInt(Me.WindowState))
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenWidth", Me.Width)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenHeight", Me.Height)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenTop", Me.Top)
        Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "GamenLeft", Me.Left)

        '印刷した時のみ情報を更新する方針で
        If m_chkInsatuOn(0).Checked = True Then Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "JissekiHoukoku", "1") Else Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "JissekiHoukoku", "0")
        ' Saved as "1" or "0". The constructor treats only "0" as unchecked.
        If m_chkInsatuOn(1).Checked = True Then Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "HaitiItiran", "1") Else Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "HaitiItiran", "0")

    End Sub

    ''' <summary>
    ''' Recomputes the period labels when the user has edited the year. Year Y gives Y/04/01 to
    ''' (Y+1)/03/31.
    ''' </summary>
    Private Sub txtNendo_Validating(sender As Object, e As CancelEventArgs) Handles txtNendo.Validating
        Dim strErrMsg As String = ""

        Try
            ' Modified is cleared only after both labels are set. If the text is not a number, the
            ' conversion throws, the message is shown and Modified stays True, so the next
            ' validation tries again.
            If txtNendo.Modified Then
                lblKikanYmdFr.Text = Com06_DayFmt(txtNendo.Text & "0401")
                lblKikanYmdTo.Text = Com06_DayFmt(CStr((CDec(txtNendo.Text) + 1)) & "0331")

                '変更状態をクリア
                txtNendo.Modified = False
            End If
        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_XLS_SHEET_JISSKIHOUKOKU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Performs no input checks and returns 0 unless the assignment itself throws. In that case the
    ''' initial -255 is returned.
    ''' </summary>
    Private Function FncErrCheck() As Integer
        Dim strErrMsg As String = ""
        Dim intRtn As Integer = -255

        Try
            intRtn = 0
        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_XLS_SHEET_JISSKIHOUKOKU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return intRtn
    End Function

    ''' <summary>
    ''' Applies the panel visibility and function-key states for a mode and records it in m_mode.
    ''' </summary>
    Private Sub SubChangeMode(ByVal PI_Mode As MyMode)
        Dim strErrMsg As String = ""

        Try
            Select Case PI_Mode
                ' Failed load: everything from F5 to F11 is out of use and the input panel is
                ' hidden.
                Case MyMode.InitErr
                    pnl1.Visible = False
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.OutOfUse)
                ' Normal state: only F11 (Excel output) is usable and focus goes to the year box.
                Case MyMode.Init
                    pnl1.Visible = True
                    SyoriBtnChg(SyoriBtnIdxCom.F5, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F6, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F7, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F8, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F9, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F10, SyoriBtnState.OutOfUse)
                    SyoriBtnChg(SyoriBtnIdxCom.F11, SyoriBtnState.CanUse)

                    Me.ActiveControl = txtNendo
                Case Else
                    ' For a value outside the enum, the message is shown from Finally, and m_mode
                    ' is still assigned on the line after the Select.
                    strErrMsg = "入力パラメータが不正です。" & vbCrLf & "PI_Mode = " & CStr(PI_Mode) & "  SubChangeModeプロシージャ"
            End Select

            '書き込み
            m_mode = PI_Mode

        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().Name
        Finally
            If strErrMsg <> "" Then MessageBox.Show(strErrMsg, C_XLS_SHEET_JISSKIHOUKOKU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' F5, F6, F8, F9 and F10 have empty overrides, so those keys do nothing on this screen even if
    ''' they are enabled.
    ''' </summary>
    Protected Overrides Sub SubF5Syori()
    End Sub

    Protected Overrides Sub SubF6Syori()
    End Sub

    Protected Overrides Sub SubF8Syori()
    End Sub

    Protected Overrides Sub SubF9Syori()
    End Sub

    Protected Overrides Sub SubF10Syori()
    End Sub

    ''' <summary>
    ''' Excel output for each checked report. The order is: log the action, lock the form, publish
    ''' the period, check the template, rebuild m_ds, and then for each checked report pick a path,
    ''' load data, fill the workbook, save and open it. Any step that fails or is cancelled ends the
    ''' whole run, and the message is shown once from Finally.
    ''' </summary>
    Protected Overrides Sub SubF11Syori()
        Dim strErrMsg As String = ""
        Dim intRtn As Integer
        ' The index matches m_chkInsatuOn and the loop counter cy: 0 is the performance report and
        ' 1 is the placement list.
        Dim astrMsg() As String = {C_XLS_SHEET_JISSKIHOUKOKU, C_XLS_SHEET_HAITIITIRAN}
        Dim strKey As String = ""
        Dim strDir As String = ""
        Dim strFile As String = ""

        Try
            '操作履歴
            FK01_WriteOpeLog("エクセル", "期間: " & txtNendo.Text.Trim & ", 出力: " & _
                             If(chkJissekiHoukoku.Checked = True, chkJissekiHoukoku.Text, "") & " " & _
                             If(chkHaitiItiran.Checked = True, chkHaitiItiran.Text, ""))

            ' The form stays disabled until the outer Finally, which also runs on every early Exit
            ' Sub.
            Me.Enabled = False
            Me.Cursor = Cursors.WaitCursor

            '印刷条件設定 
            With MDL_LG06_Main.m_Joken
                ' Written to the shared conditions before the GetData calls, which take no period
                ' argument. KikanFr and KikanTo are Y0401 and (Y+1)0331 for year Y, without
                ' separators.
                .Nendo = txtNendo.Text                                     '年度
                .KikanFr = txtNendo.Text & "0401"
                .KikanTo = CStr((CDec(txtNendo.Text) + 1)) & "0331"  '抽出期間終わり
            End With

            'エクセルテンプレートファイルチェック
            If Com05_CheckFileExist(gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm, False) <> 0 Then
                ' Exit Sub inside Try still runs Finally, which re-enables the form and shows this
                ' message.
                strErrMsg = "デザインファイルがありません" & vbCrLf & "(" & gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm & ")"
                Exit Sub
            End If

            'すべてのチェックが外れていた場合は帳票データの取得は行わない
            If m_chkInsatuOn(CInt(enmLG06_PtnIdx.JissekiHoukoku)).Checked = False And m_chkInsatuOn(CInt(enmLG06_PtnIdx.HaitiItiran)).Checked = False Then
                ' Both boxes unchecked: nothing is fetched and the user is asked to check at least
                ' one report.
                strErrMsg = "出力する帳票が１つも指定されていません。出力する帳票のチェックをONにしてください"
                Exit Sub
            End If

            '検索処理
            If Not (m_ds Is Nothing) Then
                ' Any DataSet left from the previous run is disposed so that table names added by
                ' GetData do not collide with the old ones.
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet()

            ' The reports are handled in a fixed order, performance report first. Each report runs
            ' its own path dialog, data load, fill and save before the next begins.
            For cy As Integer = 0 To 1
                If m_chkInsatuOn(cy).Checked = True Then
                    ' Must be set before the Print method runs, because that method reads it as
                    ' the document and sheet name.
                    m_nowDocNm = astrMsg(cy)

                    '保存先ファイル名の初期値
                    Dim outFileNm As String = ""
                    ' The directory of the last saved file is reused, but its file name is always
                    ' replaced by the report name. For example, a saved path dir\old.xlsx opens
                    ' the dialog in dir with the name <report>.xlsx. With no saved path, or one
                    ' that cannot be split, the user temp directory is offered instead.
                    intRtn = Com05_IniGet(gstrMyPgIniFullPath, Me.Name, "XlsPath", strKey)
                    If intRtn = 0 And strKey <> "" Then
                        outFileNm = strKey
                        intRtn = Com05_PathSeparate(outFileNm, strDir, strFile)
                        strFile = m_nowDocNm & ".xlsx"  'ファイル名上書き
                        If intRtn < 0 Then
                            strDir = gstrMyTmpDirNm
                            strFile = m_nowDocNm & ".xlsx"
                        End If
                    Else
                        outFileNm = gstrMyTmpDirNm & "\" & m_nowDocNm & ".xlsx"
                        strDir = gstrMyTmpDirNm
                        strFile = m_nowDocNm & ".xlsx"
                    End If

                    'ファイル保存ダイアログを開く
                    intRtn = COM08_ShowOpenFileDialog("保存先のファイルを指定してください", strFile, strDir, outFileNm, strErrMsg)
                    If intRtn < 0 Then
                        Exit Sub
                    End If
                    ' The path held in outFileNm after the dialog becomes the starting point for
                    ' the next report and the next run.
                    Com05_IniSet(gstrMyPgIniFullPath, Me.Name, "XlsPath", outFileNm)

                    'Excelデータ取得（現段階で卸のExcelは確定していないため、帳票タイトルで分けることにする）
                    If cy = 0 Then
                        ' Each GetData call adds its tables to m_ds and reports failure through a
                        ' negative return and strErrMsg. The Print methods index those tables by
                        ' name.
                        intRtn = MDL_LG06_001.GetData_JissekiHoukoku(m_ds, strErrMsg)
                    Else
                        intRtn = MDL_LG06_001.GetData_HaitiItiran(m_ds, strErrMsg)
                    End If
                    If intRtn < 0 Then
                        Exit Sub
                    End If
                    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－'
                    '　　　　　　　　　　　　　　　エクセル出力
                    '－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－－'
                    If cy = 0 Then
                        ' A failure or cancel in printing returns a negative value with the reason
                        ' in strErrMsg, which ends the loop. A report still to come is then not
                        ' produced.
                        intRtn = PrintDataJissekiHoukoku(strErrMsg)
                    Else
                        intRtn = PrintDataHaitiItiran(strErrMsg)
                    End If
                    If intRtn < 0 Then
                        Exit Sub
                    End If

                    ' The preview object is used only to write the document to outFileNm. The
                    ' Try/Finally disposes it even if writing throws.
                    Dim buf As New FRM_COM01_Preview(C_XLS_SHEET_JISSKIHOUKOKU, outFileNm, "")    'プレビュー画面クラスのインスタンス化
                    Try
                        ' GetDocument is looked up by m_nowDocNm, the same name given to
                        ' Report.Start, so the two must stay identical.
                        buf.SetDocument(XlsxReport1.GetDocument(m_nowDocNm))               'ドキュメント設定 
                        buf.ExcelOutDirect()                                                '出力
                    Finally
                        buf.Dispose()
                    End Try

                    '最前面画面にする。
                    FK01_FncToTopGamen(Me.Handle, "")

                    ' Opens the saved workbook with its associated program. Process.Start can
                    ' return Nothing when no new process is created, hence the null-conditional
                    ' Dispose.
                    System.Diagnostics.Process.Start(outFileNm)?.Dispose()                 'エクセルへ


                End If

            Next


        Catch ex As Exception
            strErrMsg = ex.Message & vbCrLf & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().Name
        Finally
            'プログレスバーのクローズ
            Try
                ' The Print methods close the progress window on success. This closes it on paths
                ' where they stopped early, such as a cancel or an exception. Errors while closing
                ' are ignored so that the form is still re-enabled.
                If MDL_LG06_Main.m_frmSyori IsNot Nothing Then
                    '最前面画面にする。
                    FK01_FncToTopGamen(Me.Handle, "")

                    MDL_LG06_Main.m_frmSyori.Close()
                    MDL_LG06_Main.m_frmSyori = Nothing
                End If
            Catch ex As Exception
            End Try
            Me.Enabled = True
            Me.Cursor = Cursors.Default
            If strErrMsg <> "" Then
                MessageBox.Show(strErrMsg, C_XLS_SHEET_JISSKIHOUKOKU, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' 貸渡実績報表のみ
    ''' </summary>
    Private Function PrintDataJissekiHoukoku(ByRef PO_ErrMsg As String) As Integer
        ' Fills the single-page performance report. The result is 0 on success and -255 on
        ' exception or cancel, with the reason in PO_ErrMsg. Its progress bar is set up for one
        ' step.
        Dim intRtn As Integer = -255


        Try
            PO_ErrMsg = ""

            'プログレスバーの表示
            MDL_LG06_Main.m_frmSyori = New FRM_COM09_001(Me, True, {"データ出力中　　" & m_nowDocNm})
            ' Maximum of 1: the only progress step is taken after the page is complete.
            MDL_LG06_Main.m_frmSyori.SetBarValue(1, 0, 0)

            'Excel出力準備
            With XlsxReport1
                'ファイル名設定(mode:inは毎回やらなきゃ)
                .FileName = gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm  'ファイル名設定

                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Normal, m_nowDocNm) '設定した後、ページ数とか１Fileいくつ？的な宣言する必要があるのね。
                ' After Report.Start with the document name, File() and Page.Start open the
                ' template sheet named like m_nowDocNm, so the performance report's sheet in the
                ' template must carry that name.
                .Report.File()
                .Page.Start(m_nowDocNm, "1")
            End With


            ' Running totals for the five total cells. They sum the rows of the _All tables only.
            Dim iSyaroUsu As Decimal = 0
            Dim iKaisuu As Decimal = 0
            Dim iNisuu As Decimal = 0
            Dim iKyori As Decimal = 0
            Dim iKin As Decimal = 0

            ' The first call with None sets the "#,##0" number format on every figure cell and
            ' zeroes the five total cells. The per-type calls that follow only zero values, so
            ' this call must come first.
            SetExcelCellFormat(CType(enmLG06_PtnIdx.JissekiHoukoku, Integer), 0, FKDef.genmCarSyuFl.None)


            ' Collects each distinct CAR_SYU_FL found in any table except the office count table.
            ' Every row of those tables needs a non-null CAR_SYU_FL, because the conversion to
            ' Integer is applied to each row.
            Dim cartyp As New List(Of Integer)
            For i As Integer = 0 To m_ds.Tables.Count - 1

                If Not m_ds.Tables(i).TableName = "Tbl_JIGYOUSUU" Then

                    For j As Integer = 0 To m_ds.Tables(i).Rows.Count - 1
                        'まだ登録されていなければ追加
                        If Not cartyp.IndexOf(CType(m_ds.Tables(i).Rows(j)("CAR_SYU_FL"), Integer)) <> -1 Then
                            cartyp.Add(CType(m_ds.Tables(i).Rows(j)("CAR_SYU_FL"), Integer))
                        End If
                    Next

                End If

            Next

            ' Zeroes every cell of each vehicle type that appears in the data, so a type with
            ' figures in some tables shows 0 rather than blank where another table has no row for
            ' it. For example, a truck present only in the count table still shows 0 in its other
            ' truck cells. Types that appear nowhere stay blank.
            For i As Integer = 0 To cartyp.Count - 1
                SetExcelCellFormat(CType(enmLG06_PtnIdx.JissekiHoukoku, Integer), 0, CType(cartyp.Item(i), FKDef.genmCarSyuFl))
            Next

            '日付
            XlsxReport1.Cell("**年度", 0, 0).Value = Com10_SeirekiToNengo(Me.m_NengoLst, txtNendo.Text & "0401", True) & "年度"
            ' The era year comes from Com10_SeirekiToNengo and m_NengoLst. The month and day parts
            ' are cut from the literals, so "0401" yields 04 and 01 and the period reads <era
            ' year>年04月01日 ～ <era year>年03月31日.
            XlsxReport1.Cell("**期間", 0, 0).Value = Com10_SeirekiToNengo(Me.m_NengoLst, txtNendo.Text & "0401", True) & "年" & "0401".Substring(0, 2) & "月" & "0401".Substring(2, 2) & "日 ～ " & Com10_SeirekiToNengo(Me.m_NengoLst, CStr((CDec(txtNendo.Text) + 1)) & "0331", True) & "年" & "0331".Substring(0, 2) & "月" & "0331".Substring(2, 2) & "日"

            '事業所数、車両数、合計出力用
            XlsxReport1.Cell("**事務所数", 0, 0).Value = CType(m_ds.Tables("Tbl_JIGYOUSUU").Rows(0)("JIGYOUSYO_SUU"), Decimal)

            ' Tbl_JIGYOUSUU must have at least one row, or the office count line above throws. In
            ' each _All loop, rows with a type outside the five cases write no cell but are still
            ' added to the total.
            For i As Integer = 0 To m_ds.Tables("Tbl_SYAROUSUU_All").Rows.Count - 1
                Select Case CType(m_ds.Tables("Tbl_SYAROUSUU_All").Rows(i)("CAR_SYU_FL"), FKDef.genmCarSyuFl)
                    Case FKDef.genmCarSyuFl.Normal
                        XlsxReport1.Cell("**乗用車_車両数", 0, 0).Value = m_ds.Tables("Tbl_SYAROUSUU_All").Rows(i)("SUR")
                    Case FKDef.genmCarSyuFl.Bus
                        XlsxReport1.Cell("**マイクロバス_車両数", 0, 0).Value = m_ds.Tables("Tbl_SYAROUSUU_All").Rows(i)("SUR")
                    Case FKDef.genmCarSyuFl.Truck
                        XlsxReport1.Cell("**トラック_車両数", 0, 0).Value = m_ds.Tables("Tbl_SYAROUSUU_All").Rows(i)("SUR")
                    Case FKDef.genmCarSyuFl.SpecialCar
                        XlsxReport1.Cell("**特殊用途車_車両数", 0, 0).Value = m_ds.Tables("Tbl_SYAROUSUU_All").Rows(i)("SUR")
                    Case FKDef.genmCarSyuFl.Bike
                        XlsxReport1.Cell("**二輪車_車両数", 0, 0).Value = m_ds.Tables("Tbl_SYAROUSUU_All").Rows(i)("SUR")
                    Case Else
                End Select
                ' For example, _All rows of 10 cars and 3 trucks give a total of 13.
                iSyaroUsu = iSyaroUsu + CType(m_ds.Tables("Tbl_SYAROUSUU_All").Rows(i)("SUR"), Decimal)

            Next

            ' The light-vehicle (_Kei) tables have no bus case, and their values are not added to
            ' any total.
            For i As Integer = 0 To m_ds.Tables("Tbl_SYAROUSUU_Kei").Rows.Count - 1
                Select Case CType(m_ds.Tables("Tbl_SYAROUSUU_Kei").Rows(i)("CAR_SYU_FL"), FKDef.genmCarSyuFl)
                    Case FKDef.genmCarSyuFl.Normal
                        XlsxReport1.Cell("**乗用車_軽自動車_車両数", 0, 0).Value = m_ds.Tables("Tbl_SYAROUSUU_Kei").Rows(i)("SUR")
                    Case FKDef.genmCarSyuFl.Truck
                        XlsxReport1.Cell("**トラック_軽自動車_車両数", 0, 0).Value = m_ds.Tables("Tbl_SYAROUSUU_Kei").Rows(i)("SUR")
                    Case FKDef.genmCarSyuFl.SpecialCar
                        XlsxReport1.Cell("**特殊用途車_軽自動車_車両数", 0, 0).Value = m_ds.Tables("Tbl_SYAROUSUU_Kei").Rows(i)("SUR")
                    Case FKDef.genmCarSyuFl.Bike
                        XlsxReport1.Cell("**二輪車_軽自動車_車両数", 0, 0).Value = m_ds.Tables("Tbl_SYAROUSUU_Kei").Rows(i)("SUR")
                    Case Else
                End Select
            Next
            '合計
            XlsxReport1.Cell("**合計_車両数", 0, 0).Value = iSyaroUsu

            '回数         
            For i As Integer = 0 To m_ds.Tables("Tbl_KAISUU_All").Rows.Count - 1
                ' Same pattern as the vehicle counts: one cell per type from KAISUU, and the sum
                ' of all rows goes to iKaisuu.
                Select Case CType(m_ds.Tables("Tbl_KAISUU_All").Rows(i)("CAR_SYU_FL"), FKDef.genmCarSyuFl)
                    Case FKDef.genmCarSyuFl.Normal
                        XlsxReport1.Cell("**乗用車_延貸渡回数", 0, 0).Value = m_ds.Tables("Tbl_KAISUU_All").Rows(i)("KAISUU")
                    Case FKDef.genmCarSyuFl.Bus
                        XlsxReport1.Cell("**マイクロバス_延貸渡回数", 0, 0).Value = m_ds.Tables("Tbl_KAISUU_All").Rows(i)("KAISUU")
                    Case FKDef.genmCarSyuFl.Truck
                        XlsxReport1.Cell("**トラック_延貸渡回数", 0, 0).Value = m_ds.Tables("Tbl_KAISUU_All").Rows(i)("KAISUU")
                    Case FKDef.genmCarSyuFl.SpecialCar
                        XlsxReport1.Cell("**特殊用途車_延貸渡回数", 0, 0).Value = m_ds.Tables("Tbl_KAISUU_All").Rows(i)("KAISUU")
                    Case FKDef.genmCarSyuFl.Bike
                        XlsxReport1.Cell("**二輪車_延貸渡回数", 0, 0).Value = m_ds.Tables("Tbl_KAISUU_All").Rows(i)("KAISUU")
                    Case Else
                End Select
                iKaisuu = iKaisuu + CType(m_ds.Tables("Tbl_KAISUU_All").Rows(i)("KAISUU"), Decimal)
            Next

            For i As Integer = 0 To m_ds.Tables("Tbl_KAISUU_Kei").Rows.Count - 1
                Select Case CType(m_ds.Tables("Tbl_KAISUU_Kei").Rows(i)("CAR_SYU_FL"), FKDef.genmCarSyuFl)
                    Case FKDef.genmCarSyuFl.Normal
                        XlsxReport1.Cell("**乗用車_軽自動車_延貸渡回数", 0, 0).Value = m_ds.Tables("Tbl_KAISUU_Kei").Rows(i)("KAISUU")
                    Case FKDef.genmCarSyuFl.Truck
                        XlsxReport1.Cell("**トラック_軽自動車_延貸渡回数", 0, 0).Value = m_ds.Tables("Tbl_KAISUU_Kei").Rows(i)("KAISUU")
                    Case FKDef.genmCarSyuFl.SpecialCar
                        XlsxReport1.Cell("**特殊用途車_軽自動車_延貸渡回数", 0, 0).Value = m_ds.Tables("Tbl_KAISUU_Kei").Rows(i)("KAISUU")
                    Case FKDef.genmCarSyuFl.Bike
                        XlsxReport1.Cell("**二輪車_軽自動車_延貸渡回数", 0, 0).Value = m_ds.Tables("Tbl_KAISUU_Kei").Rows(i)("KAISUU")
                    Case Else
                End Select
            Next

            '合計
            XlsxReport1.Cell("**合計_延貸渡回数", 0, 0).Value = iKaisuu

            '日数         
            For i As Integer = 0 To m_ds.Tables("Tbl_NISUU_All").Rows.Count - 1
                Select Case CType(m_ds.Tables("Tbl_NISUU_All").Rows(i)("CAR_SYU_FL"), FKDef.genmCarSyuFl)
                    Case FKDef.genmCarSyuFl.Normal
                        XlsxReport1.Cell("**乗用車_延貸渡日車数", 0, 0).Value = m_ds.Tables("Tbl_NISUU_All").Rows(i)("NISUU")
                    Case FKDef.genmCarSyuFl.Bus
                        XlsxReport1.Cell("**マイクロバス_延貸渡日車数", 0, 0).Value = m_ds.Tables("Tbl_NISUU_All").Rows(i)("NISUU")
                    Case FKDef.genmCarSyuFl.Truck
                        XlsxReport1.Cell("**トラック_延貸渡日車数", 0, 0).Value = m_ds.Tables("Tbl_NISUU_All").Rows(i)("NISUU")
                    Case FKDef.genmCarSyuFl.SpecialCar
                        XlsxReport1.Cell("**特殊用途車_延貸渡日車数", 0, 0).Value = m_ds.Tables("Tbl_NISUU_All").Rows(i)("NISUU")
                    Case FKDef.genmCarSyuFl.Bike
                        XlsxReport1.Cell("**二輪車_延貸渡日車数", 0, 0).Value = m_ds.Tables("Tbl_NISUU_All").Rows(i)("NISUU")
                    Case Else
                End Select
                iNisuu = iNisuu + CType(m_ds.Tables("Tbl_NISUU_All").Rows(i)("NISUU"), Decimal)
            Next

            ' Light-vehicle day counts, which are written out but not added to iNisuu.
            For i As Integer = 0 To m_ds.Tables("Tbl_NISUU_Kei").Rows.Count - 1
                Select Case CType(m_ds.Tables("Tbl_NISUU_Kei").Rows(i)("CAR_SYU_FL"), FKDef.genmCarSyuFl)
                    Case FKDef.genmCarSyuFl.Normal
                        XlsxReport1.Cell("**乗用車_軽自動車_延貸渡日車数", 0, 0).Value = m_ds.Tables("Tbl_NISUU_Kei").Rows(i)("NISUU")
                    Case FKDef.genmCarSyuFl.Truck
                        XlsxReport1.Cell("**トラック_軽自動車_延貸渡日車数", 0, 0).Value = m_ds.Tables("Tbl_NISUU_Kei").Rows(i)("NISUU")
                    Case FKDef.genmCarSyuFl.SpecialCar
                        XlsxReport1.Cell("**特殊用途車_軽自動車_延貸渡日車数", 0, 0).Value = m_ds.Tables("Tbl_NISUU_Kei").Rows(i)("NISUU")
                    Case FKDef.genmCarSyuFl.Bike
                        XlsxReport1.Cell("**二輪車_軽自動車_延貸渡日車数", 0, 0).Value = m_ds.Tables("Tbl_NISUU_Kei").Rows(i)("NISUU")
                    Case Else
                End Select
            Next

            '合計
            XlsxReport1.Cell("**合計_延貸渡日車数", 0, 0).Value = iNisuu

            '距離   
            For i As Integer = 0 To m_ds.Tables("Tbl_KYORI_All").Rows.Count - 1
                ' Distances per type. A null KYORI would make the Decimal conversion for the total
                ' throw, which lands in the Catch.
                Select Case CType(m_ds.Tables("Tbl_KYORI_All").Rows(i)("CAR_SYU_FL"), FKDef.genmCarSyuFl)
                    Case FKDef.genmCarSyuFl.Normal
                        XlsxReport1.Cell("**乗用車_延走行キロ", 0, 0).Value = m_ds.Tables("Tbl_KYORI_All").Rows(i)("KYORI")
                    Case FKDef.genmCarSyuFl.Bus
                        XlsxReport1.Cell("**マイクロバス_延走行キロ", 0, 0).Value = m_ds.Tables("Tbl_KYORI_All").Rows(i)("KYORI")
                    Case FKDef.genmCarSyuFl.Truck
                        XlsxReport1.Cell("**トラック_延走行キロ", 0, 0).Value = m_ds.Tables("Tbl_KYORI_All").Rows(i)("KYORI")
                    Case FKDef.genmCarSyuFl.SpecialCar
                        XlsxReport1.Cell("**特殊用途車_延走行キロ", 0, 0).Value = m_ds.Tables("Tbl_KYORI_All").Rows(i)("KYORI")
                    Case FKDef.genmCarSyuFl.Bike
                        XlsxReport1.Cell("**二輪車_延走行キロ", 0, 0).Value = m_ds.Tables("Tbl_KYORI_All").Rows(i)("KYORI")
                    Case Else
                End Select
                iKyori = iKyori + CType(m_ds.Tables("Tbl_KYORI_All").Rows(i)("KYORI"), Decimal)
            Next
            For i As Integer = 0 To m_ds.Tables("Tbl_KYORI_Kei").Rows.Count - 1
                Select Case CType(m_ds.Tables("Tbl_KYORI_Kei").Rows(i)("CAR_SYU_FL"), FKDef.genmCarSyuFl)
                    Case FKDef.genmCarSyuFl.Normal
                        XlsxReport1.Cell("**乗用車_軽自動車_延走行キロ", 0, 0).Value = m_ds.Tables("Tbl_KYORI_Kei").Rows(i)("KYORI")
                    Case FKDef.genmCarSyuFl.Truck
                        XlsxReport1.Cell("**トラック_軽自動車_延走行キロ", 0, 0).Value = m_ds.Tables("Tbl_KYORI_Kei").Rows(i)("KYORI")
                    Case FKDef.genmCarSyuFl.SpecialCar
                        XlsxReport1.Cell("**特殊用途車_軽自動車_延走行キロ", 0, 0).Value = m_ds.Tables("Tbl_KYORI_Kei").Rows(i)("KYORI")
                    Case FKDef.genmCarSyuFl.Bike
                        XlsxReport1.Cell("**二輪車_軽自動車_延走行キロ", 0, 0).Value = m_ds.Tables("Tbl_KYORI_Kei").Rows(i)("KYORI")
                    Case Else
                End Select
            Next

            '合計
            XlsxReport1.Cell("**合計_延走行キロ", 0, 0).Value = iKyori

            '料金
            For i As Integer = 0 To m_ds.Tables("Tbl_KIN_All").Rows.Count - 1
                ' Charges per type, summed into iKin. The sum also includes rows of types that
                ' have no cell of their own.
                Select Case CType(m_ds.Tables("Tbl_KIN_All").Rows(i)("CAR_SYU_FL"), FKDef.genmCarSyuFl)
                    Case FKDef.genmCarSyuFl.Normal
                        XlsxReport1.Cell("**乗用車_総貸渡料金", 0, 0).Value = m_ds.Tables("Tbl_KIN_All").Rows(i)("KIN")
                    Case FKDef.genmCarSyuFl.Bus
                        XlsxReport1.Cell("**マイクロバス_総貸渡料金", 0, 0).Value = m_ds.Tables("Tbl_KIN_All").Rows(i)("KIN")
                    Case FKDef.genmCarSyuFl.Truck
                        XlsxReport1.Cell("**トラック_総貸渡料金", 0, 0).Value = m_ds.Tables("Tbl_KIN_All").Rows(i)("KIN")
                    Case FKDef.genmCarSyuFl.SpecialCar
                        XlsxReport1.Cell("**特殊用途車_総貸渡料金", 0, 0).Value = m_ds.Tables("Tbl_KIN_All").Rows(i)("KIN")
                    Case FKDef.genmCarSyuFl.Bike
                        XlsxReport1.Cell("**二輪車_総貸渡料金", 0, 0).Value = m_ds.Tables("Tbl_KIN_All").Rows(i)("KIN")
                    Case Else
                End Select
                iKin = iKin + CType(m_ds.Tables("Tbl_KIN_All").Rows(i)("KIN"), Decimal)
            Next

            ' Light-vehicle charges, which are written out but not added to the total.
            For i As Integer = 0 To m_ds.Tables("Tbl_KIN_Kei").Rows.Count - 1
                Select Case CType(m_ds.Tables("Tbl_KIN_Kei").Rows(i)("CAR_SYU_FL"), FKDef.genmCarSyuFl)
                    Case FKDef.genmCarSyuFl.Normal
                        XlsxReport1.Cell("**乗用車_軽自動車_総貸渡料金", 0, 0).Value = m_ds.Tables("Tbl_KIN_Kei").Rows(i)("KIN")
                    Case FKDef.genmCarSyuFl.Truck
                        XlsxReport1.Cell("**トラック_軽自動車_総貸渡料金", 0, 0).Value = m_ds.Tables("Tbl_KIN_Kei").Rows(i)("KIN")
                    Case FKDef.genmCarSyuFl.SpecialCar
                        XlsxReport1.Cell("**特殊用途車_軽自動車_総貸渡料金", 0, 0).Value = m_ds.Tables("Tbl_KIN_Kei").Rows(i)("KIN")
                    Case FKDef.genmCarSyuFl.Bike
                        XlsxReport1.Cell("**二輪車_軽自動車_総貸渡料金", 0, 0).Value = m_ds.Tables("Tbl_KIN_Kei").Rows(i)("KIN")
                    Case Else
                End Select
            Next

            '合計
            XlsxReport1.Cell("**合計_総貸渡料金", 0, 0).Value = iKin

            ' The page is closed before the cancel check, so the single page is complete before
            ' the user can stop the run.
            XlsxReport1.Page.End()


            If Not MDL_LG06_Main.m_frmSyori Is Nothing Then
                '進捗
                MDL_LG06_Main.m_frmSyori.CountUp(0)
                ' DoEvents lets the progress window process its Cancel button before CancelClicked
                ' is read.
                Application.DoEvents()
                If MDL_LG06_Main.m_frmSyori.CancelClicked Then
                    PO_ErrMsg = "処理を中止しました。"

                    ' Exit Try skips Report.End and the progress close. intRtn stays -255, Finally
                    ' ends the page and report, and the caller closes the progress window in its
                    ' own Finally.
                    Exit Try
                End If
            End If

            ' Report.End finishes the document so the caller can fetch it with GetDocument.
            XlsxReport1.Report.End()

            If Not MDL_LG06_Main.m_frmSyori Is Nothing Then
                '最前面画面にする。
                FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)

                MDL_LG06_Main.m_frmSyori.Close()
                MDL_LG06_Main.m_frmSyori = Nothing
            End If

            ' Reached only when every step above succeeded.
            intRtn = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().Name
        Finally
            ' Page.End and Report.End are repeated here on every path, including success, so that
            ' an exception or cancel never leaves the report open. Any exception from ending twice
            ' is swallowed.
            Try
                XlsxReport1.Page.End()
            Catch ex As Exception
            End Try

            Try
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function
    ''' <summary>
    ''' 事務所別車種別配置車両一覧表のみ
    ''' </summary>
    Private Function PrintDataHaitiItiran(ByRef PO_ErrMsg As String) As Integer
        ' Fills the placement list, one Excel row per office, with paging and column totals. The
        ' return convention is the same as for the performance report: 0, or -255 with PO_ErrMsg.
        Dim intRtn As Integer = -255
        ' Row index within the current page. All rows of one office share this row, each writing
        ' its own column group.
        Dim cy As Integer = 0                               'Excel表の行
        Dim iPageNo As Integer = 0                          '印刷ページ№
        ' Holds the code of the office currently on row cy. The starting value only has to differ
        ' from any real code, and the first row is handled separately anyway.
        Dim strJigyouCdKeep As String = "----Dummmy----"    '直前の事業所コード

        '結果　※出力中に計算もするので初期化必須
        Dim res_09_sur_1 As Decimal = 0 '乗用車期数
        ' Column totals per vehicle type and quarter, summed across all offices. They must start
        ' at 0 because they grow while the rows are written.
        Dim res_09_sur_2 As Decimal = 0 '乗用車期数
        Dim res_09_sur_3 As Decimal = 0 '乗用車期数
        Dim res_09_sur_4 As Decimal = 0 '乗用車期数

        Dim res_09_mic_1 As Decimal = 0 'マイクロ期数
        Dim res_09_mic_2 As Decimal = 0 'マイクロ期数
        Dim res_09_mic_3 As Decimal = 0 'マイクロ期数
        Dim res_09_mic_4 As Decimal = 0 'マイクロ期数

        Dim res_09_tru_1 As Decimal = 0 'トラック期数
        Dim res_09_tru_2 As Decimal = 0 'トラック期数
        Dim res_09_tru_3 As Decimal = 0 'トラック期数
        Dim res_09_tru_4 As Decimal = 0 'トラック期数

        Dim res_09_spa_1 As Decimal = 0 '特殊期数
        Dim res_09_spa_2 As Decimal = 0 '特殊期数
        Dim res_09_spa_3 As Decimal = 0 '特殊期数
        Dim res_09_spa_4 As Decimal = 0 '特殊期数

        Dim res_09_two_1 As Decimal = 0 '二輪期数
        Dim res_09_two_2 As Decimal = 0 '二輪期数
        Dim res_09_two_3 As Decimal = 0 '二輪期数
        Dim res_09_two_4 As Decimal = 0 '二輪期数

        '期計
        Dim res_09_tot_1 As Decimal = 0 '合計期数
        ' Totals of the office total rows (rows whose type matches none of the five cases and is
        ' not Dmy).
        Dim res_09_tot_2 As Decimal = 0 '合計期数
        Dim res_09_tot_3 As Decimal = 0 '合計期数
        Dim res_09_tot_4 As Decimal = 0 '合計期数

        Try
            PO_ErrMsg = ""
            'プログレスバーの表示
            MDL_LG06_Main.m_frmSyori = New FRM_COM09_001(Me, True, {"データ出力中　　" & m_nowDocNm})
            ' One progress step per data row plus one for the totals line.
            MDL_LG06_Main.m_frmSyori.SetBarValue(m_ds.Tables("Tbl_HaitiItiran").Rows.Count + 1, 0, 0)

            'Excel出力準備
            With XlsxReport1
                'ファイル名設定
                .FileName = gstrXlsDirNm & "\" & Me.m_ExcelTemplateNm    'ファイル名設定
                ' Starts the document under m_nowDocNm. The sheet itself is opened by
                ' MakeNewPageHaitiItiran.
                .Report.Start(AdvanceSoftware.VBReport.ReportMode.Normal, m_nowDocNm)
                .Report.File()

                '事業所数取得用
                Dim lstJigyouCd As New List(Of String)
                ' Counts distinct office codes for the office count cell. Blank or whitespace-only
                ' codes are skipped, and a code is added only once however many of its rows
                ' appear.
                For i As Integer = 0 To m_ds.Tables("Tbl_HaitiItiran").Rows.Count - 1
                    '存在チェック
                    If Not lstJigyouCd.IndexOf(CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("JIGYOU_CD"), String)) <> -1 Then
                        '存在しない　かつNULLではない
                        If Not CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("JIGYOU_CD"), String).Trim = "" Then
                            lstJigyouCd.Add(CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("JIGYOU_CD"), String))
                        End If
                    End If
                Next

                'ページ数
                iPageNo = 1
                ' Page 1 is opened before the loop, so even an empty table produces one page with
                ' headers and totals.
                MakeNewPageHaitiItiran(iPageNo)

                ' Offices change only when JIGYOU_CD differs from the previous row, so the rows of
                ' each office must arrive together, or that office would take a second line.
                For i As Integer = 0 To m_ds.Tables("Tbl_HaitiItiran").Rows.Count - 1
                    '事業所コードが変わった場合
                    If i = 0 Then
                        ' The first row always writes to row 0 of page 1 without moving cy.
                        .Cell("**貸渡事務所", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("JIGYOU_NM")
                        .Cell("**所在地", 0, cy).Value = CStr(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("PRINT_MOJI1")) & CStr(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("PRINT_MOJI2")) & CStr(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("PRINT_MOJI3"))
                        strJigyouCdKeep = CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("JIGYOU_CD"), String)
                    ElseIf Not strJigyouCdKeep = CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("JIGYOU_CD"), String) Then
                        ' On an office change, cy moves down one row. At 15 it instead starts a
                        ' new page and returns to row 0, so the 17th office begins page 2.
                        If cy >= C_DSN_MEISAI_ROW Then
                            iPageNo = iPageNo + 1
                            MakeNewPageHaitiItiran(iPageNo)

                            ' MakeNewPageHaitiItiran rewrites the page number and year header for
                            ' the new page before its rows are filled.
                            cy = 0
                        Else
                            cy = cy + 1
                        End If
                        .Cell("**貸渡事務所", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("JIGYOU_NM")
                        .Cell("**所在地", 0, cy).Value = CStr(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("PRINT_MOJI1")) & CStr(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("PRINT_MOJI2")) & CStr(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("PRINT_MOJI3"))
                        strJigyouCdKeep = CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("JIGYOU_CD"), String)
                    End If

                    'Excelセルフォーマットの設定  順番に敏感なので注意
                    SetExcelCellFormat(CType(enmLG06_PtnIdx.HaitiItiran, Integer), cy, FKDef.genmCarSyuFl.None)

                    '各車種の期数が'-1'以外の場合
                    If Not CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("CAR_SYU_FL"), Integer) = FKDef.genmCarSyuFl.Dmy Then
                        Select Case CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("CAR_SYU_FL"), FKDef.genmCarSyuFl)
                            Case FKDef.genmCarSyuFl.Normal
                                '各車種、期間場合分けして出力
                                .Cell("**乗用車１期", 0, cy).Value = 0
                                .Cell("**乗用車２期", 0, cy).Value = 0
                                .Cell("**乗用車３期", 0, cy).Value = 0
                                .Cell("**乗用車４期", 0, cy).Value = 0

                                ' Each quarter cell is set to 0 just before the row value is
                                ' written into it.
                                .Cell("**乗用車１期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_1")
                                .Cell("**乗用車２期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_2")
                                .Cell("**乗用車３期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_3")
                                .Cell("**乗用車４期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_4")

                                '縦計用
                                res_09_sur_1 = res_09_sur_1 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_1"), Decimal)
                                ' Each row value is added to the quarter totals. A null SUR value
                                ' would make this conversion throw.
                                res_09_sur_2 = res_09_sur_2 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_2"), Decimal)
                                res_09_sur_3 = res_09_sur_3 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_3"), Decimal)
                                res_09_sur_4 = res_09_sur_4 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_4"), Decimal)

                            Case FKDef.genmCarSyuFl.Bus
                                .Cell("**マイクロバス１期", 0, cy).Value = 0
                                .Cell("**マイクロバス２期", 0, cy).Value = 0
                                .Cell("**マイクロバス３期", 0, cy).Value = 0
                                .Cell("**マイクロバス４期", 0, cy).Value = 0

                                .Cell("**マイクロバス１期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_1")
                                .Cell("**マイクロバス２期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_2")
                                .Cell("**マイクロバス３期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_3")
                                .Cell("**マイクロバス４期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_4")

                                '縦計用
                                res_09_mic_1 = res_09_mic_1 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_1"), Decimal)
                                res_09_mic_2 = res_09_mic_2 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_2"), Decimal)
                                res_09_mic_3 = res_09_mic_3 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_3"), Decimal)
                                res_09_mic_4 = res_09_mic_4 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_4"), Decimal)

                            Case FKDef.genmCarSyuFl.Truck
                                .Cell("**トラック１期", 0, cy).Value = 0
                                .Cell("**トラック２期", 0, cy).Value = 0
                                .Cell("**トラック３期", 0, cy).Value = 0
                                .Cell("**トラック４期", 0, cy).Value = 0

                                .Cell("**トラック１期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_1")
                                .Cell("**トラック２期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_2")
                                .Cell("**トラック３期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_3")
                                .Cell("**トラック４期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_4")

                                '縦計用
                                res_09_tru_1 = res_09_tru_1 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_1"), Decimal)
                                res_09_tru_2 = res_09_tru_2 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_2"), Decimal)
                                res_09_tru_3 = res_09_tru_3 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_3"), Decimal)
                                res_09_tru_4 = res_09_tru_4 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_4"), Decimal)

                            Case FKDef.genmCarSyuFl.SpecialCar
                                .Cell("**特殊用途車１期", 0, cy).Value = 0
                                .Cell("**特殊用途車２期", 0, cy).Value = 0
                                .Cell("**特殊用途車３期", 0, cy).Value = 0
                                .Cell("**特殊用途車４期", 0, cy).Value = 0

                                .Cell("**特殊用途車１期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_1")
                                .Cell("**特殊用途車２期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_2")
                                .Cell("**特殊用途車３期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_3")
                                .Cell("**特殊用途車４期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_4")

                                '縦計用
                                res_09_spa_1 = res_09_spa_1 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_1"), Decimal)
                                res_09_spa_2 = res_09_spa_2 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_2"), Decimal)
                                res_09_spa_3 = res_09_spa_3 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_3"), Decimal)
                                res_09_spa_4 = res_09_spa_4 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_4"), Decimal)

                            Case FKDef.genmCarSyuFl.Bike
                                .Cell("**二輪車１期", 0, cy).Value = 0
                                .Cell("**二輪車２期", 0, cy).Value = 0
                                .Cell("**二輪車３期", 0, cy).Value = 0
                                .Cell("**二輪車４期", 0, cy).Value = 0

                                .Cell("**二輪車１期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_1")
                                .Cell("**二輪車２期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_2")
                                .Cell("**二輪車３期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_3")
                                .Cell("**二輪車４期", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_4")

                                '縦計用
                                res_09_two_1 = res_09_two_1 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_1"), Decimal)
                                res_09_two_2 = res_09_two_2 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_2"), Decimal)
                                res_09_two_3 = res_09_two_3 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_3"), Decimal)
                                res_09_two_4 = res_09_two_4 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_4"), Decimal)

                            ' Any other flag is treated as the office total row. Its quarters go
                            ' to the office total cells and also into res_09_tot.
                            Case Else   '事業所合計行を印字
                                .Cell("**１期事業所合計", 0, cy).Value = 0
                                .Cell("**２期事業所合計", 0, cy).Value = 0
                                .Cell("**３期事業所合計", 0, cy).Value = 0
                                .Cell("**４期事業所合計", 0, cy).Value = 0

                                .Cell("**１期事業所合計", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_1")
                                .Cell("**２期事業所合計", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_2")
                                .Cell("**３期事業所合計", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_3")
                                .Cell("**４期事業所合計", 0, cy).Value = m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_4")

                                '縦計用
                                res_09_tot_1 = res_09_tot_1 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_1"), Decimal)
                                res_09_tot_2 = res_09_tot_2 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_2"), Decimal)
                                res_09_tot_3 = res_09_tot_3 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_3"), Decimal)
                                res_09_tot_4 = res_09_tot_4 + CType(m_ds.Tables("Tbl_HaitiItiran").Rows(i)("SUR_4"), Decimal)

                        End Select
                    End If

                    ' The cancel check runs after every row. DoEvents lets the Cancel button be
                    ' processed first.
                    If Not MDL_LG06_Main.m_frmSyori Is Nothing Then
                        '進捗
                        MDL_LG06_Main.m_frmSyori.CountUp(0)
                        Application.DoEvents()
                        If MDL_LG06_Main.m_frmSyori.CancelClicked Then
                            PO_ErrMsg = "処理を中止しました。"

                            ' Exit Try leaves the With block before Page.End and Report.End.
                            ' Finally ends them, and intRtn stays -255.
                            Exit Try
                        End If
                    End If
                Next

                '最後の事業所の合計フォーマットを伝票レイアウトに設定
                SetExcelCellFormat(CType(enmLG06_PtnIdx.HaitiItiran, Integer), cy, FKDef.genmCarSyuFl.None)

                '総計行
                '総事業所数
                .Cell("**事業所数", 0, 0).Value = lstJigyouCd.Count

                ' Each total is written only when it is non-zero, so a quarter with no vehicles of
                ' a type leaves its template cell as it is.
                If Not res_09_sur_1 = 0 Then
                    .Cell("**乗用車１期_総計", 0, 0).Value = res_09_sur_1
                End If
                If Not res_09_sur_2 = 0 Then
                    .Cell("**乗用車２期_総計", 0, 0).Value = res_09_sur_2
                End If
                If Not res_09_sur_3 = 0 Then
                    .Cell("**乗用車３期_総計", 0, 0).Value = res_09_sur_3
                End If
                If Not res_09_sur_4 = 0 Then
                    .Cell("**乗用車４期_総計", 0, 0).Value = res_09_sur_4
                End If

                If Not res_09_mic_1 = 0 Then
                .Cell("**マイクロバス１期_総計", 0, 0).Value = res_09_mic_1
                End If
                If Not res_09_mic_2 = 0 Then
                .Cell("**マイクロバス２期_総計", 0, 0).Value = res_09_mic_2
                End If
                If Not res_09_mic_3 = 0 Then
                .Cell("**マイクロバス３期_総計", 0, 0).Value = res_09_mic_3
                End If
                If Not res_09_mic_4 = 0 Then
                .Cell("**マイクロバス４期_総計", 0, 0).Value = res_09_mic_4
                End If

                If Not res_09_tru_1 = 0 Then
                .Cell("**トラック１期_総計", 0, 0).Value = res_09_tru_1
                End If
                If Not res_09_tru_2 = 0 Then
                .Cell("**トラック２期_総計", 0, 0).Value = res_09_tru_2
                End If
                If Not res_09_tru_3 = 0 Then
                .Cell("**トラック３期_総計", 0, 0).Value = res_09_tru_3
                End If
                If Not res_09_tru_4 = 0 Then
                .Cell("**トラック４期_総計", 0, 0).Value = res_09_tru_4
                End If

                If Not res_09_spa_1 = 0 Then
                .Cell("**特殊用途車１期_総計", 0, 0).Value = res_09_spa_1
                End If
                If Not res_09_spa_2 = 0 Then
                .Cell("**特殊用途車２期_総計", 0, 0).Value = res_09_spa_2
                End If
                If Not res_09_spa_3 = 0 Then
                .Cell("**特殊用途車３期_総計", 0, 0).Value = res_09_spa_3
                End If
                If Not res_09_spa_4 = 0 Then
                .Cell("**特殊用途車４期_総計", 0, 0).Value = res_09_spa_4
                End If

                If Not res_09_two_1 = 0 Then
                .Cell("**二輪車１期_総計", 0, 0).Value = res_09_two_1
                End If
                If Not res_09_two_2 = 0 Then
                .Cell("**二輪車２期_総計", 0, 0).Value = res_09_two_2
                End If
                If Not res_09_two_3 = 0 Then
                .Cell("**二輪車３期_総計", 0, 0).Value = res_09_two_3
                End If
                If Not res_09_two_4 = 0 Then
                .Cell("**二輪車４期_総計", 0, 0).Value = res_09_two_4
                End If


                ' Office total columns follow the same rule: a zero total is not written.
                If Not res_09_tot_1 = 0 Then
                .Cell("**１期事業所合計_総計", 0, 0).Value = res_09_tot_1
                End If
                If Not res_09_tot_2 = 0 Then
                .Cell("**２期事業所合計_総計", 0, 0).Value = res_09_tot_2
                End If
                If Not res_09_tot_3 = 0 Then
                .Cell("**３期事業所合計_総計", 0, 0).Value = res_09_tot_3
                End If
                If Not res_09_tot_4 = 0 Then
                .Cell("**４期事業所合計_総計", 0, 0).Value = res_09_tot_4
                End If

                '最後の行の出力
                If Not MDL_LG06_Main.m_frmSyori Is Nothing Then
                    '進捗　　最終行出力
                    MDL_LG06_Main.m_frmSyori.CountUp(0)
                    Application.DoEvents()
                    ' Last progress step, taken for the totals line and checked for cancel before
                    ' the document is ended.
                    If MDL_LG06_Main.m_frmSyori.CancelClicked Then
                        PO_ErrMsg = "処理を中止しました。"

                        Exit Try
                    End If
                End If

                ' Closes the last page and the document so that GetDocument in the caller can read
                ' it.
                .Page.End()
                .Report.End()


            End With

            ' On success the progress window is closed here. On cancel or exception it stays open
            ' for the caller's Finally to close.
            If Not MDL_LG06_Main.m_frmSyori Is Nothing Then
                '最前面画面にする。
                FK01_FncToTopGamen(Me.Handle, PO_ErrMsg)

                MDL_LG06_Main.m_frmSyori.Close()
                MDL_LG06_Main.m_frmSyori = Nothing
            End If

            intRtn = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().ReflectedType.ToString & vbCrLf & CType(New StackTrace, StackTrace).GetFrame(0).GetMethod().Name
        Finally
            ' Ends the page and document again on every path, ignoring any exception, so no exit
            ' path leaves the report open.
            Try
                XlsxReport1.Page.End()
            Catch ex As Exception
            End Try

            Try
                XlsxReport1.Report.End()
            Catch ex As Exception
            End Try
        End Try

        Return intRtn
    End Function

    ''' <summary>
    '''  改頁
    ''' </summary>
    Private Sub MakeNewPageHaitiItiran(ByVal PI_PageNo As Integer)
        ' Opens the sheet for page 1, or continues onto a new page for later pages, and writes the
        ' per-page header cells. It must run before any row of that page is filled, because the
        ' detail rows are addressed by the cy offset within the page.
        With XlsxReport1

            ' Only the first page names the sheet; later pages come from Page.Next.
            If PI_PageNo = 1 Then
                Dim strPageName As String = ""

                strPageName = C_XLS_SHEET_HAITIITIRAN
                .Page.Start(strPageName, "1")
            Else
                .Page.Next(True)
            End If

            ' Called with 1 and the page row constant each time a page is opened, before the page
            ' cells are set.
            .Page.Repeat(1, C_DSN_PAGEROW_HAITIITIRAN)
            ' The page number is written on each page, so page N shows N.
            .Cell("**Page").Value = PI_PageNo

            '日付　ここでセットしないと罫線がおかしくなる
            .Cell("**年度", 0, 0).Value = Com10_SeirekiToNengo(Me.m_NengoLst, txtNendo.Text & "0401", True) & "年度"

        End With
    End Sub


    ''' <summary>
    ''' Any error raised by the report component is passed to the shared judging routine together
    ''' with the component.
    ''' </summary>
    Private Sub XlsxReport1_Error(sender As Object, e As AdvanceSoftware.VBReport.ReportErrorEventArgs) Handles XlsxReport1.Error
        Com02_JudgeVBReportError(XlsxReport1, e)
    End Sub

    ''' <summary>
    ''' Prepares cells before values are written. For the performance report it works at row 0 and
    ''' ignores PI_cy; for the placement list it formats every figure and total cell at row PI_cy.
    ''' </summary>
    Private Sub SetExcelCellFormat(ByVal PI_chkInsatuOn As Integer, ByVal PI_cy As Integer, Optional ByVal PI_CarSyuFl As FKDef.genmCarSyuFl = FKDef.genmCarSyuFl.None)

        With XlsxReport1
            '薄い網掛けどうしようかと思ったけど帳票上網掛けは無視でおkらしい
            If PI_chkInsatuOn = CInt(enmLG06_PtnIdx.JissekiHoukoku) Then
                ' With None, formats everything and zeroes the totals. With a vehicle type, zeroes
                ' only that type's figure cells. Bus has no light-vehicle cells, so it zeroes 5
                ' cells where the other types zero 10.
                Select Case PI_CarSyuFl
                    Case FKDef.genmCarSyuFl.None
                        ' "#,##0" shows thousands separators and no decimals, so 1234567 is
                        ' displayed as 1,234,567.
                        .Cell("**乗用車_車両数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**乗用車_延貸渡回数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**乗用車_延貸渡日車数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**乗用車_延走行キロ", 0, 0).Attr.Format = "#,##0"
                        .Cell("**乗用車_総貸渡料金", 0, 0).Attr.Format = "#,##0"
                        .Cell("**乗用車_軽自動車_車両数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**乗用車_軽自動車_延貸渡回数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**乗用車_軽自動車_延貸渡日車数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**乗用車_軽自動車_延走行キロ", 0, 0).Attr.Format = "#,##0"
                        .Cell("**乗用車_軽自動車_総貸渡料金", 0, 0).Attr.Format = "#,##0"
                        .Cell("**マイクロバス_車両数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**マイクロバス_延貸渡回数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**マイクロバス_延貸渡日車数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**マイクロバス_延走行キロ", 0, 0).Attr.Format = "#,##0"
                        .Cell("**マイクロバス_総貸渡料金", 0, 0).Attr.Format = "#,##0"
                        .Cell("**トラック_車両数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**トラック_延貸渡回数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**トラック_延貸渡日車数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**トラック_延走行キロ", 0, 0).Attr.Format = "#,##0"
                        .Cell("**トラック_総貸渡料金", 0, 0).Attr.Format = "#,##0"
                        .Cell("**トラック_軽自動車_車両数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**トラック_軽自動車_延貸渡回数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**トラック_軽自動車_延貸渡日車数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**トラック_軽自動車_延走行キロ", 0, 0).Attr.Format = "#,##0"
                        .Cell("**トラック_軽自動車_総貸渡料金", 0, 0).Attr.Format = "#,##0"
                        .Cell("**特殊用途車_車両数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**特殊用途車_延貸渡回数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**特殊用途車_延貸渡日車数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**特殊用途車_延走行キロ", 0, 0).Attr.Format = "#,##0"
                        .Cell("**特殊用途車_総貸渡料金", 0, 0).Attr.Format = "#,##0"
                        .Cell("**特殊用途車_軽自動車_車両数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**特殊用途車_軽自動車_延貸渡回数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**特殊用途車_軽自動車_延貸渡日車数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**特殊用途車_軽自動車_延走行キロ", 0, 0).Attr.Format = "#,##0"
                        .Cell("**特殊用途車_軽自動車_総貸渡料金", 0, 0).Attr.Format = "#,##0"
                        .Cell("**二輪車_車両数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**二輪車_延貸渡回数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**二輪車_延貸渡日車数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**二輪車_延走行キロ", 0, 0).Attr.Format = "#,##0"
                        .Cell("**二輪車_総貸渡料金", 0, 0).Attr.Format = "#,##0"
                        .Cell("**二輪車_軽自動車_車両数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**二輪車_軽自動車_延貸渡回数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**二輪車_軽自動車_延貸渡日車数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**二輪車_軽自動車_延走行キロ", 0, 0).Attr.Format = "#,##0"
                        .Cell("**二輪車_軽自動車_総貸渡料金", 0, 0).Attr.Format = "#,##0"
                        .Cell("**合計_車両数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**合計_延貸渡回数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**合計_延貸渡日車数", 0, 0).Attr.Format = "#,##0"
                        .Cell("**合計_延走行キロ", 0, 0).Attr.Format = "#,##0"
                        .Cell("**合計_総貸渡料金", 0, 0).Attr.Format = "#,##0"
                        ' Totals start at 0. PrintDataJissekiHoukoku later overwrites them with
                        ' its sums, even when a sum is zero.
                        .Cell("**合計_車両数", 0, 0).Value = 0
                        .Cell("**合計_延貸渡回数", 0, 0).Value = 0
                        .Cell("**合計_延貸渡日車数", 0, 0).Value = 0
                        .Cell("**合計_延走行キロ", 0, 0).Value = 0
                        .Cell("**合計_総貸渡料金", 0, 0).Value = 0

                    ' Values are zeroed without setting a format, relying on the earlier None call
                    ' having already formatted these cells.
                    Case FKDef.genmCarSyuFl.Normal
                        .Cell("**乗用車_車両数", 0, 0).Value = 0
                        .Cell("**乗用車_延貸渡回数", 0, 0).Value = 0
                        .Cell("**乗用車_延貸渡日車数", 0, 0).Value = 0
                        .Cell("**乗用車_延走行キロ", 0, 0).Value = 0
                        .Cell("**乗用車_総貸渡料金", 0, 0).Value = 0
                        .Cell("**乗用車_軽自動車_車両数", 0, 0).Value = 0
                        .Cell("**乗用車_軽自動車_延貸渡回数", 0, 0).Value = 0
                        .Cell("**乗用車_軽自動車_延貸渡日車数", 0, 0).Value = 0
                        .Cell("**乗用車_軽自動車_延走行キロ", 0, 0).Value = 0
                        .Cell("**乗用車_軽自動車_総貸渡料金", 0, 0).Value = 0

                    ' Only the five bus cells are zeroed.
                    Case FKDef.genmCarSyuFl.Bus
                        .Cell("**マイクロバス_車両数", 0, 0).Value = 0
                        .Cell("**マイクロバス_延貸渡回数", 0, 0).Value = 0
                        .Cell("**マイクロバス_延貸渡日車数", 0, 0).Value = 0
                        .Cell("**マイクロバス_延走行キロ", 0, 0).Value = 0
                        .Cell("**マイクロバス_総貸渡料金", 0, 0).Value = 0

                    Case FKDef.genmCarSyuFl.Truck
                        .Cell("**トラック_車両数", 0, 0).Value = 0
                        .Cell("**トラック_延貸渡回数", 0, 0).Value = 0
                        .Cell("**トラック_延貸渡日車数", 0, 0).Value = 0
                        .Cell("**トラック_延走行キロ", 0, 0).Value = 0
                        .Cell("**トラック_総貸渡料金", 0, 0).Value = 0
                        .Cell("**トラック_軽自動車_車両数", 0, 0).Value = 0
                        .Cell("**トラック_軽自動車_延貸渡回数", 0, 0).Value = 0
                        .Cell("**トラック_軽自動車_延貸渡日車数", 0, 0).Value = 0
                        .Cell("**トラック_軽自動車_延走行キロ", 0, 0).Value = 0
                        .Cell("**トラック_軽自動車_総貸渡料金", 0, 0).Value = 0

                    Case FKDef.genmCarSyuFl.SpecialCar
                        .Cell("**特殊用途車_車両数", 0, 0).Value = 0
                        .Cell("**特殊用途車_延貸渡回数", 0, 0).Value = 0
                        .Cell("**特殊用途車_延貸渡日車数", 0, 0).Value = 0
                        .Cell("**特殊用途車_延走行キロ", 0, 0).Value = 0
                        .Cell("**特殊用途車_総貸渡料金", 0, 0).Value = 0
                        .Cell("**特殊用途車_軽自動車_車両数", 0, 0).Value = 0
                        .Cell("**特殊用途車_軽自動車_延貸渡回数", 0, 0).Value = 0
                        .Cell("**特殊用途車_軽自動車_延貸渡日車数", 0, 0).Value = 0
                        .Cell("**特殊用途車_軽自動車_延走行キロ", 0, 0).Value = 0
                        .Cell("**特殊用途車_軽自動車_総貸渡料金", 0, 0).Value = 0

                    Case FKDef.genmCarSyuFl.Bike
                        .Cell("**二輪車_車両数", 0, 0).Value = 0
                        .Cell("**二輪車_延貸渡回数", 0, 0).Value = 0
                        .Cell("**二輪車_延貸渡日車数", 0, 0).Value = 0
                        .Cell("**二輪車_延走行キロ", 0, 0).Value = 0
                        .Cell("**二輪車_総貸渡料金", 0, 0).Value = 0
                        .Cell("**二輪車_軽自動車_車両数", 0, 0).Value = 0
                        .Cell("**二輪車_軽自動車_延貸渡回数", 0, 0).Value = 0
                        .Cell("**二輪車_軽自動車_延貸渡日車数", 0, 0).Value = 0
                        .Cell("**二輪車_軽自動車_延走行キロ", 0, 0).Value = 0
                        .Cell("**二輪車_軽自動車_総貸渡料金", 0, 0).Value = 0
                    ' Values outside the listed types change no cell.
                    Case Else
                        'ここには来ない想定
                End Select

            Else    '配置車両一覧表の場合

                '一覧表の場合は縦幅を超えることは無いので月途中でのフォーマット設定は不要
                .Cell("**乗用車１期", 0, PI_cy).Attr.Format = "#,##0"
                ' Every figure cell on the office row gets the number format, whatever vehicle
                ' types that office actually has rows for.
                .Cell("**乗用車２期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**乗用車３期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**乗用車４期", 0, PI_cy).Attr.Format = "#,##0"

                .Cell("**トラック１期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**トラック２期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**トラック３期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**トラック４期", 0, PI_cy).Attr.Format = "#,##0"

                .Cell("**特殊用途車１期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**特殊用途車２期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**特殊用途車３期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**特殊用途車４期", 0, PI_cy).Attr.Format = "#,##0"

                .Cell("**マイクロバス１期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**マイクロバス２期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**マイクロバス３期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**マイクロバス４期", 0, PI_cy).Attr.Format = "#,##0"

                .Cell("**二輪車１期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**二輪車２期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**二輪車３期", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**二輪車４期", 0, PI_cy).Attr.Format = "#,##0"

                .Cell("**１期事業所合計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**２期事業所合計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**３期事業所合計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**４期事業所合計", 0, PI_cy).Attr.Format = "#,##0"

                ' The total cells are formatted at the same PI_cy offset as the detail row.
                .Cell("**乗用車１期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**乗用車２期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**乗用車３期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**乗用車４期_総計", 0, PI_cy).Attr.Format = "#,##0"

                .Cell("**トラック１期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**トラック２期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**トラック３期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**トラック４期_総計", 0, PI_cy).Attr.Format = "#,##0"

                .Cell("**特殊用途車１期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**特殊用途車２期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**特殊用途車３期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**特殊用途車４期_総計", 0, PI_cy).Attr.Format = "#,##0"

                .Cell("**マイクロバス１期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**マイクロバス２期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**マイクロバス３期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**マイクロバス４期_総計", 0, PI_cy).Attr.Format = "#,##0"

                .Cell("**二輪車１期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**二輪車２期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**二輪車３期_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**二輪車４期_総計", 0, PI_cy).Attr.Format = "#,##0"

                .Cell("**１期事業所合計_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**２期事業所合計_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**３期事業所合計_総計", 0, PI_cy).Attr.Format = "#,##0"
                .Cell("**４期事業所合計_総計", 0, PI_cy).Attr.Format = "#,##0"
            End If

        End With

    End Sub

End Class

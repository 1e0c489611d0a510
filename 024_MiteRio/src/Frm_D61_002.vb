' Shows a pick list of repair destinations read from the D61_SYURI table and hands the chosen row
' back to the caller through the public SYRSK_ fields. The constructor stores an excluded DATA_NO
' and an item code, then MyInitialize lays out the spread. The Load event runs SearchData.
' SearchData builds the query with MakeSqlRead, fills m_ds through FK01.gcnnMain.ExecuteAdapter
' and binds m_ds to spd1_Main. SelectData reads the active row of m_ds.Tables(0) into the public
' fields and closes with DialogResult OK, so a caller should read those fields only after an OK
' result.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports GrapeCity.Win.Editors

''' <summary>
''' DialogResult is set to OK only by SelectData and to Abort only when the constructor's
''' initialization fails; cancel and Escape close the form without setting either.
''' </summary>
Public Class FRM_D61_002

    'ACCESS～"VB.NET"への移行。yyyyMMdd。

    '***************************************************************
    '処  理  名 : 修理先参照
    '***************************************************************

    '定数定義
    Private Const C_GAMEN_NAME As String = "修理先参照" '自機能名称。"～検索"。適宜定義
    ''' <summary>
    ''' The ColumnWidthChanged handler uses this as a floor, so a visible column dragged to width 0
    ''' snaps back to 2 and can still be grabbed and widened.
    ''' </summary>
    Private Const C_DISPCOL_WIDTH_MIN As Integer = 2 'スプレッドの表示列幅の最小値

    'ワーク変数
    Private m_ds As DataSet = Nothing '検索結果データセット
    ''' <summary>
    ''' Holds the text produced by the last MakeSqlRead call; it is overwritten on every search.
    ''' </summary>
    Private m_sSql As String = "" '実行したＳＱＬ文
    ''' <summary>
    ''' Holds the DATA_NO that MakeSqlRead leaves out of the results; 0 means no row is excluded.
    ''' </summary>
    Private m_jogaiDataNo As Integer

    '「spd設定操作共通」を元に作成。画面項目による。
    Private Enum colIdx
        ''' <summary>
        ''' Each member's position is its spread column index and its name is the DataField it binds
        ''' to, so a member must match a result column name exactly. SYRSK_POST_NO is selected and
        ''' returned but has no member, so it is not displayed.
        ''' </summary>
        SYRSK_NM1       'SYRSK_NM1
        SYRSK_NM2       'SYRSK_NM2
        SYRSK_ADR1       'SYRSK_ADR1
        SYRSK_ADR2       'SYRSK_ADR2
        SYRSK_TELNO      'SYRSK_TELNO
        SYRSK_FAXNO      'SYRSK_FAXNO
        SYRSK_GOTANTOU      'SYRSK_GOTANTOU
        NAIYOU
        ColCnt
    End Enum

    '終了時パラメータ
    Public SYRSK_NM1 As String
    ''' <summary>
    ''' These public fields are the dialog's output. The constructor resets them to empty strings,
    ''' and only SelectData fills them.
    ''' </summary>
    Public SYRSK_NM2 As String
    Public SYRSK_POST_NO As String
    Public SYRSK_ADR1 As String
    Public SYRSK_ADR2 As String
    Public SYRSK_TELNO As String
    Public SYRSK_FAXNO As String
    Public SYRSK_GOTANTOU As String

    Private Declare Ansi Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    '===============================================================
    '処理名 : コンストラクタ
    '機能説明 : 
    '   パラメータ:
    '   戻値:
    '===============================================================
    Public Sub New(ByVal PI_JogaiDataNo As Integer, ByVal PI_HinCd As String)

        ' On a MyInitialize failure, Exit Sub still runs the Finally block with sErr set, so the
        ' error is shown and the form is marked Abort before the exclusion number and item code
        ' are stored.
        Dim ProcName As String = "New"
        Dim sErr As String = ""

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化処理を追加します。
        Try
            '初期処理
            If MyInitialize(sErr) <> 0 Then Exit Sub

            ' The item code must be assigned after MyInitialize, because InitJoken inside it
            ' clears txtHinCd; in the other order the passed code would be erased before the first
            ' search.
            m_jogaiDataNo = PI_JogaiDataNo
            txtHinCd.Text = PI_HinCd
            txtHinCd.CdCheck()

            ' Resetting here means a caller that gets any result other than OK still reads empty
            ' strings rather than Nothing.
            SYRSK_NM1 = ""
            SYRSK_NM2 = ""
            SYRSK_POST_NO = ""
            SYRSK_ADR1 = ""
            SYRSK_ADR2 = ""
            SYRSK_TELNO = ""
            SYRSK_FAXNO = ""
            SYRSK_GOTANTOU = ""

            '正常
        Catch ex As Exception
            ' A new StackTrace's frame 0 is the current method, so the message carries the
            ' exception text followed by this class's type name and the method name.
            sErr = ex.Message() & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' エラーがある場合はメッセージを出して中断にする
            If sErr <> "" Then
                MessageBox.Show(sErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Abort is how a failed setup is reported to the caller, alongside the message
                ' box.
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            Else
            End If
        End Try
    End Sub

    '===============================================================
    '処理名 : 初期処理
    '機能説明 :
    '   パラメータ:
    '   　戻値: 0:正常、負数:異常
    '===============================================================
    Private Function MyInitialize(ByRef PO_ErrMsg As String) As Integer

        Dim ProcName As String = "MyInitialize"
        ' Starts at -255 and becomes 0 only if every setup step completes, so an early Exit Try or
        ' an exception leaves it negative.
        Dim RtnSts As Integer = -255

        Try

            PO_ErrMsg = ""

            'スプレッドの初期化
            spd1.TabStripPolicy = TabStripPolicy.Always
            spd1.Dock = DockStyle.Fill
            SpdComm.SetFocusIndicator(spd1) '選択行の明示
            SpdComm.ChangeInputmap(spd1) 'スプレッドの入力モード変更

            With spd1_Main
                .Columns(-1).Resizable = True 'すべての列の幅・行の高さの変更を許可
                .RowHeader.Columns(-1).Resizable = False 'ロウヘッダは幅の変更を許可しない
                .Rows.Default.Height = 20
                .Rows(-1).Resizable = False 'すべての行の高さの変更を許可しない
                .ColumnHeader.Rows(-1).Resizable = False 'カラムヘッダは高さの変更を許可しない

                spd1.SelectionBlockOptions = SelectionBlockOptions.Columns

                '行列選択モード
                .OperationMode = OperationMode.RowMode


                '列のオートマッピング領域の初期クリア
                '  オートカラムにすると「列幅を調整」が不要なため「有」(スプレッドの基本仕様)
                .AutoGenerateColumns = False
                .DataAutoCellTypes = False
                .DataAutoSizeColumns = False 'データバインド完了後の自動幅調整なし
                ' ColCnt is the enum's last member, so its value (8) equals the number of columns
                ' before it, indexes 0 to 7.
                .ColumnCount = colIdx.ColCnt
                For i As Integer = 0 To colIdx.ColCnt - 1
                    ' With automatic column generation off, binding matches columns by these
                    ' names; column 0 gets "SYRSK_NM1", column 7 gets "NAIYOU".
                    .Columns(i).DataField = CType(i, colIdx).ToString()
                Next
                ' Clears any earlier binding and rows so the grid starts empty until SearchData
                ' binds m_ds.
                .DataSource = Nothing 'リセット
                .RowCount = 0

            End With
            SetNrmCtlProperty()


            '汎用コントロールを除くショートカットはすべて無効
            If SetShortcutsAll(PO_ErrMsg) <> 0 Then Exit Try

            '汎用コントロール以外の条件入力項目の初期化
            InitJoken()

            '各種ボタンの初期状態を無効に
            btnSelect.Enabled = False

            ' Reaching this line means every step above succeeded.
            RtnSts = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

        Return RtnSts
    End Function

    '===============================================================
    'イベント名 : フォームロード
    '機能説明 : 
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub FRM_D61_002_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        'フォームの位置調整
        Com09.COM09_LocateForm(Me, Com09.Com09_PosH.Right, Com09.Com09_PosV.Top)

        '検索処理
        SearchData()
    End Sub

    '===============================================================
    'イベント名 : フォームの使用不可
    '機能説明 : 
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub FRM_D61_002_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        ' SearchData toggles Enabled around the query, so this handler ties the wait cursor and
        ' the progress animation to the time the form is disabled.
        If Me.Enabled Then
            Me.Cursor = Cursors.Default
            Ani_ProgressRev1.EndDsp()
        Else
            Me.Cursor = Cursors.WaitCursor '虹。使用不可の末に初期化※2。
            Ani_ProgressRev1.StartDsp()
        End If
    End Sub

    '===============================================================
    'イベント名 : フォームキーダウン
    '機能説明 : 
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub FRM_D61_002_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Each key acts only while its button is enabled, matching what a click could do;
        ' e.Handled stops further handling and focus moves to the button first. F5 therefore does
        ' nothing when the last search returned no rows.
        Select Case e.KeyCode
            Case Keys.F1
                If btnSearch.Enabled = True Then
                    e.Handled = True
                    btnSearch.Focus()
                    SearchData()
                End If
            Case Keys.F5
                If btnSelect.Enabled = True Then
                    e.Handled = True
                    btnSelect.Focus()
                    SelectData()
                End If
            Case Keys.Escape
                If btnCancel.Enabled = True Then
                    e.Handled = True
                    btnCancel.Focus()
                    Me.Close()
                End If
        End Select

    End Sub

    '===============================================================
    'イベント名 : フォーム終了
    '機能説明 : 
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub FRM_D61_002_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Select Case e.CloseReason
            Case CloseReason.WindowsShutDown,
                 CloseReason.MdiFormClosing
            Case Else
        End Select
    End Sub

    '===============================================================
    '処理名 : フォーム破棄
    '機能説明 : 
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub FRM_D61_002_Disposed(sender As Object, e As System.EventArgs) Handles MyBase.Disposed
        Try
            ' Releases the DataSet bound to the grid when the form goes away; errors here are
            ' ignored so disposal cannot fail.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
        Catch ex As Exception
            'ログへの記録は行わない
        End Try
    End Sub

    '===============================================================
    'イベント名 : コントロールがフォーカス取得
    '機能説明 : カーソルを年月の「月」の部分に自動移動
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub NrmCtl_GotFocus(sender As Object, e As System.EventArgs)
        ' Only date controls are affected. When a value exists, two characters starting at offset
        ' 4 are selected, and empty dates are left alone.
        If TypeOf (sender) Is Ctl_GcColorDate Then
            With CType(sender, Ctl_GcColorDate)
                'ValueChangedイベントで変更すると、確定時に動作しない事あり。
                If Not IsNothing(.Value) Then
                    .SelectionStart = 4
                    .SelectionLength = 2
                End If
            End With
        End If
    End Sub

    '===============================================================
    'イベント名 : 非編集コンボコントロールがキーダウン
    '機能説明 : キーで空行を選択
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub cboUnEditableFirstBlank_KeyDown(sender As Object, e As KeyEventArgs)

        ' While the dropdown list is open, the keys are left to the combo so its own navigation
        ' still works.
        If CtlDef.GetCustomControlIsDroppedDown(sender) = True Then Exit Sub

        Select Case e.KeyCode
            Case Keys.Back,
                 Keys.Delete
                e.Handled = True 'この後、入力されるので不要だと「ピー」となる

                With CType(sender, Ctl_GcColorCombo)
                    If .Enabled = True Then
                        If .ReadOnly = False Then
                            ' Back and Delete move to entry 0, the first blank entry. Modified is
                            ' set only when the index actually changes, and disabled or read-only
                            ' combos are left untouched.
                            If .SelectedIndex = 0 Then
                            Else
                                .SelectedIndex = 0
                                .Modified = True
                            End If
                        End If
                    End If
                End With
        End Select

    End Sub

    '===============================================================
    '処理名 : 検索ボタンクリック
    '機能説明 :
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub btnSearch_Click(sender As Object, e As System.EventArgs) Handles btnSearch.Click
        SearchData()
    End Sub

    '===============================================================
    'イベント名 : 結果スプレッドダブルクリック
    '機能説明 :
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub spd1_CellDoubleClick(ByVal sender As Object, ByVal e As CellClickEventArgs) Handles spd1.CellDoubleClick

        ' btnSelect is enabled only when the last search returned rows, so double-clicking an
        ' empty grid does nothing.
        If btnSelect.Enabled Then
            SelectData()
        End If

    End Sub

    '===============================================================
    'イベント名 : 列幅変更
    '機能説明 :
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub spd1_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles spd1.ColumnWidthChanged
        With spd1_Main
            ' Each extent is an inclusive range of column indexes, so the inner loop visits
            ' FirstColumn through LastColumn. Hidden columns are skipped so they can stay at width
            ' 0.
            For Each ext As ColumnWidthChangeExtents In e.ColumnList
                For ci As Integer = ext.FirstColumn To ext.LastColumn
                    With .Columns(ci)
                        If .Visible = True Then
                            If .Width < C_DISPCOL_WIDTH_MIN Then
                                .Width = C_DISPCOL_WIDTH_MIN
                            End If
                        End If
                    End With
                Next
            Next
        End With
    End Sub

    '===============================================================
    'イベント名 : スプレッドがキーダウン
    '機能説明 : 
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub spd1_KeyDown(
                    ByVal sender As Object,
                    ByVal e As System.Windows.Forms.KeyEventArgs) _
                Handles spd1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter in the grid selects the active row instead of moving to the next cell, but
                ' only while results exist.
                If btnSelect.Enabled Then
                    e.Handled = True
                    SelectData()
                End If
        End Select
    End Sub

    '===============================================================
    '処理名 : 選択ボタンクリック
    '機能説明 :
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click

        SelectData()

    End Sub

    '===============================================================
    '処理名 : キャンセルボタンクリック
    '機能説明 :
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    '===============================================================
    '処理名 : 標準の汎コンのプロパティを設定
    '機能説明 : 単独項目
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub SetNrmCtlProperty()

    End Sub

    '===============================================================
    '処理名 : 全ショートカットキー無効
    '機能説明 : 戻値 0:正常、負数:異常
    '   パラメータ:
    '   戻値:
    '===============================================================
    Private Function SetShortcutsAll(ByRef PO_ErrMsg As String) As Integer

        Dim procName As String = "SetShortcutsAll"
        Dim rtnSTS As Integer = -255

        ' An empty list is passed, so no shortcut is named to be kept when CtlDef.SetShortcuts
        ' runs over the form's GcShortcut1.
        Dim keepShortcutsList As New List(Of String) '残すショートカット

        Try
            PO_ErrMsg = ""

            keepShortcutsList.Clear()

            '※条件に合わない場合、当該キーは無効にならない
            CtlDef.SetShortcuts(Me, GcShortcut1, keepShortcutsList.ToArray, True)

            rtnSTS = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

        Return rtnSTS

    End Function

    '===============================================================
    '処理名 : 条件クリア
    '機能説明 :
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub InitJoken()

        ' Clears the item code condition; a failure is reported here directly rather than returned
        ' to the caller.
        Dim procName As String = "InitJoken"
        Dim sErr As String = ""

        Try
            With txtHinCd
                'クリア
                .Text = ""
                .CdCheck()
            End With

        Catch ex As Exception
            sErr = ex.Message() & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If sErr <> "" Then
                MessageBox.Show(sErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try

    End Sub

    '===============================================================
    '処理名 : 伝票機能別の表示設定
    '機能説明 : 
    '   パラメータ:
    '   戻り値: 0:正常、負数:異常
    '===============================================================
    Private Function DispSetting_By_DenpyoKinou(ByRef PO_ErrMsg As String) As Integer

        Dim procName As String = "DispSetting_By_DenpyoKinou"
        ' Returns 0 unless an exception occurs, in which case it returns -255 with the message in
        ' PO_ErrMsg.
        Dim RtnSts As Integer = -255

        Try
            PO_ErrMsg = ""

            RtnSts = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

        Return RtnSts

    End Function

    '===============================================================
    '処理名 : 条件入力のエラーチェック
    '機能説明 : 
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Function ErrCheck_Joken(ByRef PO_FocusCtl As Control, ByRef PO_ErrMsg As String) As Integer

        Dim procName As String = "ErrCheck_Joken"
        Dim RtnSts As Integer = -255

        Try
            ' No field check sets a focus target yet, so callers always get Nothing here along
            ' with a return of 0 unless an exception occurs.
            PO_FocusCtl = Nothing '返却値用初期化
            '単項目チェック
            PO_ErrMsg = ""

            With txtHinCd
                ' Trims the item code in place so the control shows the same value MakeSqlRead
                ' will use.
                .Text = .Text.Trim
            End With

            RtnSts = 0
        Catch ex As Exception
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

        Return RtnSts
    End Function

    '===============================================================
    '処理名 : 検索処理
    '機能説明 :
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub SearchData()

        Dim ProcName As String = "SearchData"
        Dim sErr As String = ""

        Try
            ' Disabling the form starts the wait cursor and progress animation through the
            ' EnabledChanged handler; the Finally block always re-enables it, even on early exits.
            Me.Enabled = False
            ' A failed SQL build leaves sErr set, and Exit Sub still runs Finally, which shows the
            ' message.
            If MakeSqlRead(m_sSql, sErr) <> 0 Then
                Exit Sub
            End If

            ' The previous result set is disposed before a new one is created, so each search owns
            ' exactly one DataSet in m_ds.
            If m_ds IsNot Nothing Then
                m_ds.Dispose()
                m_ds = Nothing
            End If
            m_ds = New DataSet
            Dim rtn As Com01Def.Com01Err

            ' The returned Com01Err decides the path: Nml goes on to bind, Inv ends quietly
            ' without a message, and any other value reports a read failure.
            rtn = FK01.gcnnMain.ExecuteAdapter(m_sSql, m_ds, "")

            Select Case rtn
                Case Com01Def.Com01Err.Nml
                Case Com01Def.Com01Err.Inv '中断時の復帰時は無処理終了
                    Exit Sub
                Case Else
                    sErr = "データの読み込みに失敗しました。"
                    Exit Sub
            End Select

            With spd1_Main
                ' Clearing the rows before assigning DataSource drops old rows; the grid then
                ' takes its rows from m_ds in table order.
                .RowCount = 0
                .DataSource = m_ds

                ' btnSelect is enabled only when rows came back, and F5, Enter and double-click
                ' all check it, so zero results disable every select path.
                btnSelect.Enabled = spd1_Main.RowCount > 0

            End With

            Me.Enabled = True
            Me.Show()

            '正常
        Catch ex As Exception
            sErr = ex.Message() & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            ' Runs on every path, including Exit Sub and exceptions, so the form never stays
            ' disabled after a search.
            Me.Enabled = True
            If sErr <> "" Then
                MessageBox.Show(sErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            '検索結果があればフォーカス設定
            Try
                ' Focus goes to the grid when there are results; otherwise SelectNextControl moves
                ' forward among tab stops inside pnlJoken1, wrapping, so the user lands back on
                ' the condition input.
                If spd1_Main.RowCount > 0 Then
                    spd1.Focus()
                Else
                    SelectNextControl(pnlJoken1, True, True, True, True)
                    ' A focus failure here is ignored so it cannot hide the search result or its
                    ' message.
                    ActiveControl.Focus()
                End If
            Catch ex As Exception
                'ログへの記録は行わない
            End Try
            '----------------
        End Try

    End Sub

    '===============================================================
    '処理名 : 選択処理
    '機能説明 :
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Sub SelectData()

        Dim ProcName As String = "SelectData"
        Dim sErr As String = ""

        Try
            ' Any of these conditions means there is no row to return, so the method exits and the
            ' public fields keep their previous values.
            If m_ds Is Nothing OrElse
                m_ds.Tables.Count = 0 OrElse
                m_ds.Tables(0).Rows.Count = 0 OrElse
                spd1_Main.ActiveRowIndex < 0 Then

                Exit Sub
            End If

            ' Indexing m_ds.Tables(0) by the grid's ActiveRowIndex relies on grid row order
            ' matching table row order. A DBNull column makes CStr throw, which shows a message
            ' and keeps the form open.
            SYRSK_NM1 = CStr(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("SYRSK_NM1")).Trim()
            SYRSK_NM2 = CStr(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("SYRSK_NM2")).Trim()
            SYRSK_POST_NO = CStr(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("SYRSK_POST_NO")).Trim()
            SYRSK_ADR1 = CStr(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("SYRSK_ADR1")).Trim()
            SYRSK_ADR2 = CStr(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("SYRSK_ADR2")).Trim()
            SYRSK_TELNO = CStr(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("SYRSK_TELNO")).Trim()
            SYRSK_FAXNO = CStr(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("SYRSK_FAXNO")).Trim()
            SYRSK_GOTANTOU = CStr(m_ds.Tables(0).Rows(spd1_Main.ActiveRowIndex).Item("SYRSK_GOTANTOU")).Trim()


            ' Setting OK before Close is what tells the caller the public fields hold a selection.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()

            '終了
        Catch ex As Exception
            sErr = ex.Message() & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        Finally
            If sErr <> "" Then
                MessageBox.Show(sErr, C_GAMEN_NAME, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            '------------------
        End Try


    End Sub

    '===============================================================
    '処理名 : 検索用SQL作成
    '機能説明 :
    '   パラメータ:
    '   　戻値:
    '===============================================================
    Private Function MakeSqlRead(
                        ByRef PO_Sql As String,
                        ByRef PO_ErrMsg As String
                        ) As Integer


        Dim sql As String = ""
        Dim rtnSts As Integer = -255
        Dim ProcName As String = "MakeSqlRead"

        Try
            PO_Sql = ""
            PO_ErrMsg = ""

            '---- SELECT区の作成 ----
            sql = ""


            ' DISTINCT removes rows whose eight selected columns are all equal, and TOP 100 caps
            ' the list, so at most 100 destinations appear even if more match.
            sql = sql & "SELECT DISTINCT TOP 100  " & vbCrLf
            sql = sql & " SYRSK_NM1, " & vbCrLf
            sql = sql & " SYRSK_NM2, " & vbCrLf
            sql = sql & " SYRSK_POST_NO, " & vbCrLf
            sql = sql & " SYRSK_ADR1, " & vbCrLf
            sql = sql & " SYRSK_ADR2, " & vbCrLf
            sql = sql & " SYRSK_TELNO, " & vbCrLf
            sql = sql & " SYRSK_FAXNO, " & vbCrLf
            sql = sql & " SYRSK_GOTANTOU " & vbCrLf

            '---- FROM区の作成 ----
            sql = sql & "FROM " & vbCrLf
            sql = sql & " D61_SYURI AS SR " & vbCrLf

            '---- WHERE区の作成 ----
            sql = sql & "WHERE " & vbCrLf
            ' Rows with an empty first name are never offered.
            sql = sql & " SR.SYRSK_NM1 <> '' AND " & vbCrLf
            ' Each optional condition ends with AND because the company code condition always
            ' comes last; for example, m_jogaiDataNo = 15 adds " SR.DATA_NO <> 15 AND" before it.
            If m_jogaiDataNo <> 0 Then
                sql = sql & " SR.DATA_NO <> " & CStr(m_jogaiDataNo) & " AND " & vbCrLf
            End If
            ' 商品コードと一致するもの 
            If Trim(txtHinCd.Text) <> "" Then
                ' Single quotes are doubled so the value stays inside the literal, for example A'1
                ' becomes 'A''1'. A blank item code adds no condition, so all items for the
                ' company are searched.
                sql = sql & " SR.HIN_CD = '" & Replace(Trim(txtHinCd.Text), "'", "''") & "' AND " & vbCrLf
            End If
            ' The company code FK01.gstrKaiCd always limits the results and closes the WHERE
            ' clause without a trailing AND.
            sql = sql & " SR.KAISYA_CD = '" & Replace(FK01.gstrKaiCd, "'", "''") & "' " & vbCrLf

            '---- ORDERBY区の作成 ----
            sql = sql & "ORDER BY " & vbCrLf
            ' Sorting by both name columns keeps the list in a stable order on each search.
            sql = sql & " SYRSK_NM1,SYRSK_NM2 " & vbCrLf

            PO_Sql = sql
            rtnSts = 0

        Catch ex As Exception
            PO_ErrMsg = ex.Message() & vbCrLf & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().ReflectedType.ToString() & vbCrLf & New System.Diagnostics.StackTrace().GetFrame(0).GetMethod().Name
        End Try

        ' Returns 0 with the text in PO_Sql, or -255 with PO_Sql left empty and the message in
        ' PO_ErrMsg.
        Return rtnSts


    End Function

End Class

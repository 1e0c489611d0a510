''' <summary>
''' マスタ一覧出力　出力項目選択画面
''' 呼び出し側が m_List に出力できる項目を入れて開き、OK で選ばれた項目（m_SelCol）と
''' 出力ファイル名・見出し有無・区切り文字・囲み文字を返す。
''' </summary>
Public Class FRM_FK09_001
    Inherits System.Windows.Forms.Form

#Region "公開変数"
    ''' <summary>出力できる項目（呼び出し側が設定）</summary>
    Public m_List As New List(Of MstDef.gtypMstListKoumoku)
    ''' <summary>選ばれた項目（並びは m_List の順）</summary>
    Public m_SelCol As New List(Of MstDef.gtypMstListKoumoku)
    ''' <summary>出力ファイル名</summary>
    Public m_FileName As String = ""
    ''' <summary>見出し行を出力する</summary>
    Public m_ColTitle As Boolean = True
    ''' <summary>区切り文字</summary>
    Public m_Kugiri As String = vbTab
    ''' <summary>囲み文字</summary>
    Public m_Kakomi As String = ""
#End Region

#Region "変数"
    ''' <summary>
    ''' The constructor sets this before calling InitializeComponent, which reads it to decide
    ''' whether the text-only controls are added.
    ''' </summary>
    Private m_OutType As MstDef.defMstOutListType
    ''' <summary>
    ''' Index i here matches item i of cboKugiri: 0 is tab, 1 is comma.
    ''' </summary>
    Private ReadOnly m_strKugiri() As String = {vbTab, ","}
    ''' <summary>
    ''' Matches cboKakomi item by item: なし is the empty string, then double quote, then single
    ''' quote.
    ''' </summary>
    Private ReadOnly m_strKakomi() As String = {"", """", "'"}
    Friend WithEvents lstKoumoku As CheckedListBox
    Friend WithEvents btnAllOn As Button
    Friend WithEvents btnAllOff As Button
    Friend WithEvents txtFileName As TextBox
    Friend WithEvents btnSansyo As Button
    Friend WithEvents chkColTitle As CheckBox
    Friend WithEvents cboKugiri As ComboBox
    Friend WithEvents cboKakomi As ComboBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
#End Region

#Region "コンストラクタ"
    ''' <param name="PI_OutType">Excel 出力 / テキスト出力</param>
    ''' <param name="PI_MstNm">マスタ名（画面タイトル・既定のファイル名）</param>
    Public Sub New(ByVal PI_OutType As MstDef.defMstOutListType, ByVal PI_MstNm As String)
        m_OutType = PI_OutType
        InitializeComponent()
        Me.Text = PI_MstNm & IIf(PI_OutType = MstDef.defMstOutListType.Excel, "　エクセル出力", "　テキスト出力").ToString
        ' The default name is the master name plus .xlsx or .txt in the temp directory. Load shows
        ' whatever m_FileName holds, so a caller may replace it before showing the form.
        Com05_PathBuild(gstrMyTmpDirNm, PI_MstNm & IIf(PI_OutType = MstDef.defMstOutListType.Excel, ".xlsx", ".txt").ToString, m_FileName)
    End Sub

    Private Sub InitializeComponent()
        Dim lbl As Label
        Me.lstKoumoku = New CheckedListBox With {.Location = New Point(10, 10), .Size = New Size(260, 300), .CheckOnClick = True}
        Me.btnAllOn = New Button With {.Location = New Point(280, 10), .Size = New Size(90, 26), .Text = "全て選択"}
        Me.btnAllOff = New Button With {.Location = New Point(280, 40), .Size = New Size(90, 26), .Text = "全て解除"}
        lbl = New Label With {.Location = New Point(10, 322), .Size = New Size(80, 20), .Text = "出力ファイル"}
        Me.txtFileName = New TextBox With {.Location = New Point(90, 320), .Size = New Size(230, 22)}
        Me.btnSansyo = New Button With {.Location = New Point(325, 318), .Size = New Size(45, 24), .Text = "参照"}
        Me.chkColTitle = New CheckBox With {.Location = New Point(280, 80), .Size = New Size(100, 22), .Text = "見出し出力", .Checked = True}
        Me.cboKugiri = New ComboBox With {.Location = New Point(280, 130), .Size = New Size(90, 22), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.cboKugiri.Items.AddRange({"タブ", "カンマ"})
        Me.cboKakomi = New ComboBox With {.Location = New Point(280, 180), .Size = New Size(90, 22), .DropDownStyle = ComboBoxStyle.DropDownList}
        Me.cboKakomi.Items.AddRange({"なし", """", "'"})
        Me.btnOK = New Button With {.Location = New Point(200, 352), .Size = New Size(80, 28), .Text = "OK"}
        Me.btnCancel = New Button With {.Location = New Point(290, 352), .Size = New Size(80, 28), .Text = "キャンセル", .DialogResult = DialogResult.Cancel}
        Me.Controls.AddRange({Me.lstKoumoku, Me.btnAllOn, Me.btnAllOff, lbl, Me.txtFileName, Me.btnSansyo, Me.btnOK, Me.btnCancel})
        'テキスト出力のみ：見出し・区切り・囲み
        If m_OutType = MstDef.defMstOutListType.Text Then
            Me.Controls.AddRange({Me.chkColTitle, Me.cboKugiri, Me.cboKakomi,
                                  New Label With {.Location = New Point(280, 110), .Size = New Size(90, 18), .Text = "区切り文字"},
                                  New Label With {.Location = New Point(280, 160), .Size = New Size(90, 18), .Text = "囲み文字"}})
        End If
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New Size(380, 390)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_FK09_001"
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub
#End Region

#Region "イベント"
    Private Sub FRM_FK09_001_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Items are added in m_List order. btnOK_Click relies on list index i matching m_List(i).
        lstKoumoku.Items.Clear()
        For Each typKoumoku As MstDef.gtypMstListKoumoku In m_List
            lstKoumoku.Items.Add(typKoumoku.JpnColNm, typKoumoku.checked)
        Next
        txtFileName.Text = m_FileName
        chkColTitle.Checked = m_ColTitle
        ' IndexOf gives -1 for a value not in the array, and Math.Max turns that into 0. For
        ' example, m_Kugiri = ";" selects タブ.
        cboKugiri.SelectedIndex = Math.Max(0, Array.IndexOf(m_strKugiri, m_Kugiri))
        cboKakomi.SelectedIndex = Math.Max(0, Array.IndexOf(m_strKakomi, m_Kakomi))
    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAllOn.Click, btnAllOff.Click
        For i As Integer = 0 To lstKoumoku.Items.Count - 1
            ' One handler serves both buttons. Whether the sender is btnAllOn decides checked or
            ' unchecked.
            lstKoumoku.SetItemChecked(i, sender Is btnAllOn)
        Next
    End Sub

    Private Sub btnSansyo_Click(sender As Object, e As EventArgs) Handles btnSansyo.Click
        Using dlg As New SaveFileDialog
            dlg.FileName = txtFileName.Text
            dlg.Filter = IIf(m_OutType = MstDef.defMstOutListType.Excel, "Excel ファイル|*.xlsx", "テキスト ファイル|*.txt;*.csv|すべてのファイル|*.*").ToString
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtFileName.Text = dlg.FileName
        End Using
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim strErr As String = ""
        Try
            ' Exit Try goes to the Finally, which shows strErr. DialogResult is left unset, so the
            ' form stays open.
            If lstKoumoku.CheckedIndices.Count = 0 Then
                strErr = "出力する項目を選択して下さい。"
                Exit Try
            End If
            If txtFileName.Text.Trim = "" Then
                strErr = "出力ファイルを指定して下さい。"
                Exit Try
            End If

            ' Checked states are written back into m_List, so reopening the dialog with the same
            ' list restores them. m_SelCol keeps m_List order.
            m_SelCol = New List(Of MstDef.gtypMstListKoumoku)
            For i As Integer = 0 To m_List.Count - 1
                Dim typKoumoku As MstDef.gtypMstListKoumoku = m_List(i)
                typKoumoku.checked = lstKoumoku.GetItemChecked(i)
                m_List(i) = typKoumoku
                If typKoumoku.checked Then m_SelCol.Add(typKoumoku)
            Next
            m_FileName = txtFileName.Text.Trim
            m_ColTitle = chkColTitle.Checked
            ' SelectedIndex was set in Load and a DropDownList cannot be cleared by typing, so the
            ' index is in range here.
            m_Kugiri = m_strKugiri(cboKugiri.SelectedIndex)
            m_Kakomi = m_strKakomi(cboKakomi.SelectedIndex)
            ' Assigning DialogResult closes the modal form and reports OK to the caller.
            Me.DialogResult = DialogResult.OK

        Finally
            If strErr <> "" Then
                MessageBox.Show(strErr, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End Try
    End Sub
#End Region

End Class

' Part of the FRM_M52_001 form that handles several item-screen details. A checkbox unlocks or
' clears three text boxes. A query counts unreturned shipment rows for a code. An image is loaded
' from a file path or an http address into a picture box and can be opened with its associated
' application. The form also chooses which grid columns are visible. ReadSetteiFile fills
' m_itiranColSelect from a config file, or from m_itiranColList when the file cannot be opened.
' SetColumnHyoji_Itiran applies that list together with m_itiranColHyojiOff to the sheet, and
' WriteSetteiFile saves the list's item ids back to the same file. Checkbox and image edits made
' while lblMode shows "修正" call SubChangeMode(MyMode.KobetuEditChanged).
Imports System.IO
Imports FarPoint.Win.Spread

Partial Public Class FRM_M52_001
    Inherits FRM_COM01_001

    'Windows フォーム デザイナーで必要です。

    ''' <summary>
    ''' Handles the CheckedChanged event of the chkKariHjoFl control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
    Private Sub chkKariHjoFl_CheckedChanged(sender As Object, e As EventArgs) Handles chkKariHjoFl.CheckedChanged
        ' When checked, the three text boxes become editable and reachable with Tab. When
        ' unchecked they are also cleared, so no value stays hidden behind a locked field.
        If chkKariHjoFl.Checked Then
            txtYayoiKariHjo.ReadOnly = False
            txtYayoiKariHjo.TabStop = True
            txtBugyoKariHjo.ReadOnly = False
            txtBugyoKariHjo.TabStop = True
            txtDaijinKariHjo.ReadOnly = False
            txtDaijinKariHjo.TabStop = True
        Else
            txtYayoiKariHjo.Text = ""
            txtYayoiKariHjo.ReadOnly = True
            txtYayoiKariHjo.TabStop = False
            txtBugyoKariHjo.Text = ""
            txtBugyoKariHjo.ReadOnly = True
            txtBugyoKariHjo.TabStop = False
            txtDaijinKariHjo.Text = ""
            txtDaijinKariHjo.ReadOnly = True
            txtDaijinKariHjo.TabStop = False
        End If

        'メニューだけの判定だとヌル参照のためやめ変更モードの判定追加
        If lblMode.Text = "修正" Then SubChangeMode(MyMode.KobetuEditChanged)

    End Sub


    ''' <summary>
    ''' 指定された商品コードの、未返却の受注出荷データ件数を取得します。
    ''' </summary>
    ''' <returns>件数、エラー:-255</returns>
    Public Function FncKasiCheck(ByVal PI_ChkCd As String, ByRef PO_ErrMsg As String) As Integer

        Dim SqlStr As String
        Dim objDataSet As DataSet = Nothing
        ' -255 is the default result and stays in place if the query fails or an exception is
        ' caught, so callers can tell it apart from a real count of 0 or more.
        FncKasiCheck = -255

        Try

            PO_ErrMsg = ""
            SqlStr = ""

            SqlStr = "SELECT * "
            SqlStr = SqlStr + "FROM D08_JYU_SYUKKA "
            ' Single quotes are doubled so the values stay inside the SQL literals; for example, a
            ' code O'K becomes 'O''K'. Only rows with HEN_SUMI_FL = 0 for the current company code
            ' are matched.
            SqlStr = SqlStr + "WHERE HIN_CD = '" & Replace(PI_ChkCd, "'", "''") & "' AND HEN_SUMI_FL = 0 AND KAISYA_CD = '" & Replace(gstrKaiCd, "'", "''") & "' "

            objDataSet = New DataSet
            ' A negative return from ExecuteAdapter counts as failure. The filled table is named
            ' "Mihen" and read back by that name below.
            If gcnnMain.ExecuteAdapter(SqlStr, objDataSet, "Mihen") < 0 Then
                PO_ErrMsg = "受注出荷データの読み込みに失敗しました"
                Exit Function
            End If

            ' The result is the row count of the filled table, so 0 means the code has no
            ' unreturned rows.
            FncKasiCheck = objDataSet.Tables("Mihen").Rows.Count

        Catch ex As Exception
            ' Frame 0 is this method itself, so the message ends with this class and FncKasiCheck.
            ' The return value stays -255.
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            PO_ErrMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & _
            sf.GetMethod().Name
        End Try

    End Function

    ''' <summary>
    ''' 商品画像パスを変更したら、商品画像を表示する
    ''' </summary>
    Private Sub txtGazoPath_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGazoPath.Validated

        Dim strMsg As String = ""

        Try

            ' An empty path skips loading and simply clears the picture.
            If txtGazoPath.Text <> "" Then
                picHinGazo.SizeMode = PictureBoxSizeMode.Zoom
                ' Text that begins with "http" (which also covers https) is handed to LoadAsync.
                ' Any other text is opened as a file path.
                If txtGazoPath.Text.IndexOf("http") = 0 Then
                    'LoadAsyncだと読込状況をtimerで監視できる
                    picHinGazo.LoadAsync(txtGazoPath.Text)
                Else
                    ' The file is copied into memory and then closed. Image.FromStream needs the
                    ' memory stream for as long as the image is in use.
                    Dim ms As New MemoryStream()
                    ' A missing file or directory throws here and is handled by the matching Catch
                    ' blocks below.
                    Using fs As New FileStream(txtGazoPath.Text, FileMode.Open, FileAccess.Read)
                        fs.CopyTo(ms)
                    End Using
                    ' The copy leaves the position at the end, so it is rewound before FromStream
                    ' reads the bytes.
                    ms.Position = 0
                    picHinGazo.Image = Image.FromStream(ms)
                End If

                '商品画像も編集対象のため(手動変更モードにしないと、他項目のみ変更⇒登録で商品画像が戻る)
                If lblMode.Text = "修正" Then SubChangeMode(MyMode.KobetuEditChanged)
            Else
                picHinGazo.Image = Nothing
            End If

        Catch ex_Web As System.Net.WebException
            ' The web, directory and file-not-found cases reset the screen without a message box:
            ' path cleared, focus returned to the path box, and ErrorImage shown centered.
            txtGazoPath.Text = ""
            Me.ActiveControl = txtGazoPath
            picHinGazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
            picHinGazo.Image = picHinGazo.ErrorImage

        Catch ex As DirectoryNotFoundException
            picHinGazo.Image = Nothing
            txtGazoPath.Text = ""
            Me.ActiveControl = txtGazoPath
            picHinGazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
            picHinGazo.Image = picHinGazo.ErrorImage

        Catch ex_File As FileNotFoundException
            'エラーメッセージ表示せず表示エリアをクリア
            picHinGazo.Image = Nothing
            txtGazoPath.Text = ""
            Me.ActiveControl = txtGazoPath
            picHinGazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
            picHinGazo.Image = picHinGazo.ErrorImage

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & _
            sf.GetMethod().Name
        Finally
            ' strMsg is set only in the general Catch, so a message box appears only for
            ' exceptions the specific handlers do not cover.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtGazoPath.Text = ""
                Me.ActiveControl = txtGazoPath
                picHinGazo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
                picHinGazo.Image = picHinGazo.ErrorImage
            End If
        End Try

    End Sub


    ''' <summary>
    ''' 商品画像パスのファイルを関連付けられたアプリケーションで開く。
    ''' </summary>
    Private Sub picHinGazo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles picHinGazo.DoubleClick

        Dim strMsg As String = ""

        Try
            'トリム後にブランクでなければ……
            If Trim(txtGazoPath.Text) <> "" Then
                ' The trimmed path is opened with its associated application. Process.Start can
                ' return Nothing when no new process is started, hence the ?. before Dispose.
                System.Diagnostics.Process.Start(Trim(txtGazoPath.Text))?.Dispose()
            End If

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine & _
            sf.GetMethod().Name
        Finally
            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Columns 2, 3 and 6, and any column listed in m_itiranColHyojiOff, are skipped and keep their
    ''' current visibility. Every other column is shown only if its id is in m_itiranColSelect.
    ''' Columns 32–35 are also shown whenever id 31 is selected; for example, a selection of {31}
    ''' shows 31 and 32–35 and hides column 10.
    ''' </summary>
    Private Sub SetColumnHyoji_Itiran()

        Dim objSheet As SheetView
        objSheet = spdMaster.ActiveSheet

        Dim idxS As Integer
        idxS = 0

        For intCol As Integer = 0 To objSheet.ColumnCount - 1
            '一部NO処理固定以外
            If intCol >= 2 AndAlso intCol <= 3 _
            OrElse intCol = 6 _
            Then

            Else
                Dim blnOff As Boolean
                blnOff = False
                For idxHyoji As Integer = 0 To m_itiranColHyojiOff.Count - 1
                    If intCol = m_itiranColHyojiOff(idxHyoji).itemId Then
                        blnOff = True
                        Exit For
                    End If
                Next

                'ver1.21 初期状態の一覧項目追加
                If blnOff = True Then
                    'この項目は常に非表示
                    Continue For
                End If

                Dim blnOn As Boolean
                blnOn = False

                'まずは選択された項目から
                If idxS < m_itiranColSelect.Count Then
                    For idxOn As Integer = 0 To m_itiranColSelect.Count - 1
                        If intCol = m_itiranColSelect(idxOn).itemId Then
                            blnOn = True
                            Exit For
                        End If
                    Next
                End If

                ' blnOn is only ever raised here, never reset, so a column 32–35 that is selected
                ' directly stays visible even without id 31.
                If intCol >= 32 AndAlso intCol <= 35 Then
                    '背景色の項目は〇表示項目に背景色があれば表示
                    'ver1.21
                    For idxOn As Integer = 0 To m_itiranColSelect.Count - 1
                        If m_itiranColSelect(idxOn).itemId = 31 Then
                            blnOn = True
                            Exit For
                        End If
                    Next
                End If

                ' Visibility is assigned on every pass, so a column dropped from the selection is
                ' hidden again on the next call.
                objSheet.Columns(intCol).Visible = blnOn

                'ver1.21
            End If

        Next

    End Sub


    ''' <summary>
    ''' 一覧選択項目設定ファイル書込処理
    ''' </summary>
    ''' <returns>正常終了:0、エラー:-255</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function WriteSetteiFile() As Integer

        Dim strMsg As String = ""

        'ver1.21
        WriteSetteiFile = -255
        Dim stwSetteiFile As StreamWriter = Nothing
        Dim strFilePath As String = ""

        Try
            If m_itiranColSelect Is Nothing Then
                Return 0
            End If

            ' ReadSetteiFile builds its path from the same arguments, so both methods read and
            ' write one file.
            Com05.Com05_PathBuild(gstrMyRegDirNm, "M52_Config_ItiranCol", strFilePath)

            'ファイルを上書きモード
            stwSetteiFile = New System.IO.StreamWriter(strFilePath, False)

            ' One item id per line, in list order. ReadSetteiFile adds them back in file order, so
            ' the saved order becomes the selection order.
            For i As Integer = 0 To m_itiranColSelect.Count - 1
                stwSetteiFile.WriteLine(m_itiranColSelect(i).itemId)
            Next i

            'ver1.21
            stwSetteiFile.Close()
            stwSetteiFile.Dispose()
            ' Clearing the variable after closing stops Finally from closing the writer a second
            ' time.
            stwSetteiFile = Nothing

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine &
            sf.GetMethod().Name

        Finally
            'Finallyは、例外が発生しているかに関わらず、必ず実行される。
            'ver1.21
            If stwSetteiFile IsNot Nothing Then
                ' Reached only when an exception left the writer open, so the file handle is
                ' released on that path too.
                stwSetteiFile.Close()
                stwSetteiFile.Dispose()
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try


    End Function


    ''' <summary>
    ''' 一覧選択項目設定ファイル読込処理
    ''' </summary>
    ''' <returns>正常終了:0、エラー:-255</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function ReadSetteiFile() As Integer

        Dim strMsg As String = ""

        'ver1.21
        ReadSetteiFile = -255
        Dim srSetteiFile As StreamReader = Nothing
        Dim strFilePath As String = ""

        Try
            Dim tmpItem As typItiranItem

            'ver1.21
            m_itiranColSelect = New List(Of typItiranItem)

            ' m_itiranColSelect has already been replaced with an empty list, so even an error
            ' return leaves it non-Nothing.
            Com05.Com05_PathBuild(gstrMyRegDirNm, "M52_Config_ItiranCol", strFilePath)

            ' Any failure to open the file, such as a missing file, falls back to selecting every
            ' item of m_itiranColList and returns 0.
            Try
                srSetteiFile = New System.IO.StreamReader(strFilePath)
            Catch ex As Exception
                'ない場合は、初期値をset
                For i As Integer = 0 To m_itiranColList.Count - 1
                    tmpItem = New typItiranItem
                    tmpItem.Initialize(m_itiranColList(i).itemId, m_itiranColList(i).itemNm)
                    m_itiranColSelect.Add(tmpItem)
                Next i
                Return 0
            End Try

            Dim recJkns As String
            recJkns = srSetteiFile.ReadLine

            ' ReadLine returns Nothing at end of file, which compares equal to "" in VB. Reading
            ' therefore stops at the end or at the first blank line, and lines after a blank line
            ' are ignored.
            Do Until recJkns = ""
                Try
                    Dim colId As Integer

                    ' A line that is not an integer throws and is skipped by the empty Catch. An
                    ' id missing from m_itiranColList is dropped, and a repeated id is added
                    ' again. For example, lines "5", "x", "99" with 99 unknown give a selection of
                    ' just 5.
                    colId = Integer.Parse(recJkns)

                    For i As Integer = 0 To m_itiranColList.Count - 1
                        If m_itiranColList(i).itemId = colId Then
                            tmpItem = New typItiranItem
                            tmpItem.Initialize(m_itiranColList(i).itemId, m_itiranColList(i).itemNm)
                            m_itiranColSelect.Add(tmpItem)
                            Exit For
                        End If
                    Next i

                Catch ex As Exception
                End Try

                recJkns = srSetteiFile.ReadLine

            Loop

            'ver1.21
            srSetteiFile.Close()
            srSetteiFile.Dispose()
            ' Clearing the variable leaves nothing for Finally to close on the success path.
            srSetteiFile = Nothing

            Return 0

        Catch ex As Exception
            Dim st As New StackTrace()
            Dim sf As StackFrame = st.GetFrame(0)
            strMsg = ex.Message & vbNewLine & vbNewLine & sf.GetMethod().ReflectedType.ToString() & vbNewLine &
            sf.GetMethod().Name

        Finally
            'Finallyは、例外が発生しているかに関わらず、必ず実行される。
            'ver1.21
            If srSetteiFile IsNot Nothing Then
                ' Closes the reader only when an exception ended the loop early.
                srSetteiFile.Close()
                srSetteiFile.Dispose()
            End If

            If strMsg <> "" Then
                MessageBox.Show(strMsg, "商品登録", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If

        End Try

    End Function

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The designer's component container is disposed only on an explicit Dispose, then the
        ' base form cleans up its own resources.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class

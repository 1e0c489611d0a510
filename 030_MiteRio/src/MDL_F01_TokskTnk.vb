' Imports one delimited text file of prices keyed by customer code and product code, inserting new
' rows and updating existing ones inside a single transaction. Import_TokskTnk first checks the
' update permission for program ID "M54" and reads every line of the file. It then calls
' GetMasterList_NeedAlways to create the data-access objects and load the customer and product
' code lists. For each data row, CheckDataLine maps each field to the ColumnId at the same
' position in m_arrID, validates it and sets m_existMyRec; Kousin reads that flag next to choose
' insert or update, so the two must run in that order for every row. SetListTokskTnkItem fills a
' ListView with the selectable price columns, each tagged with its ColumnId.
Imports System.IO
Imports System.Text

Module MDL_F01_TokskTnk
    ''' <summary>
    ''' Program ID passed to FK01_GetKengen so that the permission lookup is made for this import.
    ''' </summary>
    Private Const C_PG_ID As String = "M54"

    ''' <summary>
    ''' Created in GetMasterList_NeedAlways on gcnnMain, then used for the lock check, the lookup of
    ''' an existing row, and the insert or update of every data row.
    ''' </summary>
    Private m_clsTokskTnk As CLS_M54_TokskTnk = Nothing
    Private m_clsToksk As CLS_M32_Toksk = Nothing
    Private m_clsHin As CLS_M52_Hin = Nothing
    ''' <summary>
    ''' Filled by GetMasterList_NeedAlways and scanned linearly by CheckDataLine, so each row costs
    ''' one pass over the customer list and one over the product list.
    ''' </summary>
    Private m_lstToksk As New List(Of CLS_M32_Toksk.gtypToksk)
    Private m_lstHin As New List(Of CLS_M52_Hin.gtypHin)
    Private m_zeiritA2 As Integer

    ''' <summary>
    ''' Set only by CheckDataLine when it reaches the ProductCode column, and read by Kousin for the
    ''' same row: True selects update, False selects insert.
    ''' </summary>
    Private m_existMyRec As Boolean
    ''' <summary>
    ''' Set to True when m_arrID contains URI_TNK_NUKI, and recomputed on each import.
    ''' </summary>
    Private m_existIdNuki As Boolean

    ''' <summary>
    ''' The implicit values 0 to 7 are the IDs compared against m_arrID and stored in
    ''' ListViewItem.Tag. ListEnd (8) is a count sentinel that bounds the loop in
    ''' SetListTokskTnkItem, so any new column must be declared before it.
    ''' </summary>
    Private Enum ColumnId
        TOKSK_CD
        ProductCode
        URI_TNK_NUKI
        URI_TNK_NUKI_RENT
        URI_TNK_NUKI_HI
        URI_TNK_NUKI_TUKI
        URI_TNK_NUKI_KIHON
        URI_TNK_NUKI_HOSYO
        ListEnd
    End Enum

    ''' <summary>
    ''' インポート実行ボタン処理（CSVファイル１つ分の処理）
    ''' </summary>
    ''' <param name="PI_FilePath">(INPUT)インポートするファイルのフルパス</param>
    ''' <param name="PI_IdLineNo">(INPUT)項目ID確認行</param>
    ''' <param name="PO_ErrMsg">(OUTPUT)エラーメッセージ</param>
    ''' <returns>
    ''' 0:OK
    ''' 0以外:NG
    ''' </returns>
    Public Function Import_TokskTnk(ByVal PI_FilePath As String,
                                    ByVal PI_IdLineNo As Integer,
                                    ByRef PO_ErrMsg As String) As Integer

        Dim intKengen As Integer
        ' Stays -255 unless every step succeeds; the Finally block treats any nonzero value as
        ' failure and rolls back an open transaction.
        Dim Ret As Integer = -255
        ' Tracks whether a transaction is open, so the rollback runs only after BeginTrans has
        ' succeeded and before Commit has succeeded.
        Dim blnTrans As Boolean = False

        Try
            PO_ErrMsg = ""

            m_insCnt = 0
            m_updCnt = 0

            '----------------------------------------------
            '権限チェック（更新権限）
            '----------------------------------------------
            If FK01_GetKengen(C_PG_ID, gstrInpMan, intKengen, PO_ErrMsg) < 0 Then
                Exit Try
            Else
                ' A negative return from FK01_GetKengen has already filled PO_ErrMsg; otherwise
                ' the returned level must pass FK01_Kengen_CanExecute before the file is touched.
                If FK01_Kengen_CanExecute(intKengen) = False Then
                    PO_ErrMsg = "得意先別商品単価登録の更新権限がありません"
                    Exit Try
                End If
            End If

            '----------------------------------------------
            'パラメータチェック
            '----------------------------------------------
            If PI_FilePath = "" Then
                PO_ErrMsg = "得意先別商品単価マスタインポートのファイルパスが指定されていません"
                Exit Try
            End If

            '----------------------------------------------
            'インポートファイルをメモリへ格納
            '----------------------------------------------
            m_frmSyori.SetBarValue(1, 0, 0)
            Dim Lines As String()
            ' Code page 932 (Shift_JIS) or 65001 (UTF-8) is chosen by m_txtCharactorCode. The
            ' whole file is loaded before any row is checked, so an unreadable file fails before a
            ' transaction exists.
            If m_txtCharactorCode = enmTextCharactorCode.Sjis Then
                Lines = File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(932))
            Else
                Lines = File.ReadAllLines(PI_FilePath, Encoding.GetEncoding(65001))
            End If
            m_frmSyori.CountUp(0)
            Application.DoEvents()
            ' A cancel here leaves Ret at -255, and no rollback is needed because no transaction
            ' has been started yet.
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '----------------------------------------------
            '変更になる可能性のないマスタを取得
            '----------------------------------------------
            If GetMasterList_NeedAlways(PO_ErrMsg) <> 0 Then
                Exit Try
            End If

            '---------------------------------------------------------------
            '種別ID
            '---------------------------------------------------------------
            m_existIdNuki = False
            For i As Integer = 0 To m_arrID.Count - 1
                If m_arrID(i) = ColumnId.URI_TNK_NUKI Then
                    m_existIdNuki = True
                End If
            Next

            m_frmSyori.SetBarValue(Lines.Length, 0, 0)

            '----------------------------------------------
            '読みだした内容を順にチェック
            '----------------------------------------------
            If gcnnMain.BeginTrans() <> 0 Then
                PO_ErrMsg = "トランザクションの開始に失敗しました。"
                Exit Try
            End If
            blnTrans = True

            ' PI_IdLineNo is the zero-based index of the first data row. With PI_IdLineNo = 1 the
            ' line at index 0 is skipped, and an error on index 1 is reported as "2行目" because ln
            ' + 1 gives the one-based line number.
            For ln As Integer = PI_IdLineNo To Lines.Length - 1
                Dim typData As New CLS_M54_TokskTnk.gtypTokskTnk
                '----------------------------------------------
                'データチェック
                '----------------------------------------------
                If CheckDataLine(Lines(ln), typData, PO_ErrMsg) <> 0 Then
                    PO_ErrMsg = CStr(ln + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Try
                End If

                If Kousin(typData, PO_ErrMsg) <> 0 Then
                    PO_ErrMsg = CStr(ln + 1) & "行目" & vbCrLf & PO_ErrMsg
                    Exit Try
                End If

                m_frmSyori.CountUp(3)
                Application.DoEvents()
                If m_frmSyori.CancelClicked = True Then
                    PO_ErrMsg = "処理を中止しました。"
                    Exit Try
                End If
            Next
            If gcnnMain.Commit() <> 0 Then
                PO_ErrMsg = "コミットに失敗しました。"
                Exit Try
            End If
            blnTrans = False

            Ret = 0

        Catch ex As Exception
            ' GetFrame(0) is the frame of the current method, so the message adds this module's
            ' type and method name to the exception text.
            Dim SF As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & SF.GetMethod.ReflectedType.ToString & vbCrLf _
            & SF.GetMethod.Name
        Finally
            ' The rollback runs only when the import did not finish with Ret = 0 and a transaction
            ' is still open; after a successful Commit, blnTrans is already False.
            If Ret <> 0 And blnTrans = True Then
                gcnnMain.RollBack()
                blnTrans = False
            End If
        End Try

        Return Ret

    End Function


    ''' <summary>
    ''' ファイルチェック時に必要なマスタを取得する
    ''' </summary>
    ''' <param name="PO_ErrMsg">(OUTPUT)エラーメッセージ</param>
    ''' <returns>
    ''' 0:OK
    ''' 0以外:NG
    ''' </returns>
    Private Function GetMasterList_NeedAlways(ByRef PO_ErrMsg As String) As Integer

        Dim Ret As Integer = -255

        Try
            PO_ErrMsg = ""

            m_frmSyori.SetBarValue(3, 0, 0)
            '----------------------------------------------
            '得意先別商品単価
            '----------------------------------------------
            m_clsTokskTnk = New CLS_M54_TokskTnk(gcnnMain)
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            ' A cancel between loads returns -255, and Import_TokskTnk then stops before starting
            ' the transaction.
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '----------------------------------------------
            '得意先
            '----------------------------------------------
            m_clsToksk = New CLS_M32_Toksk(gcnnMain)
            ' A negative return stops the load, with PO_ErrMsg already filled by GetToksk.
            If m_clsToksk.GetToksk(m_lstToksk, PO_ErrMsg) < 0 Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            '----------------------------------------------
            '品名マスタ
            '----------------------------------------------
            m_clsHin = New CLS_M52_Hin(gcnnMain)
            If m_clsHin.GetHin(m_lstHin, PO_ErrMsg) < 0 Then
                Exit Try
            End If
            m_frmSyori.CountUp(1)
            Application.DoEvents()
            If m_frmSyori.CancelClicked = True Then
                PO_ErrMsg = "処理を中止しました。"
                Exit Try
            End If

            Ret = 0

        Catch ex As Exception
            Dim SF As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & SF.GetMethod.ReflectedType.ToString & vbCrLf _
            & SF.GetMethod.Name
        End Try
        Return Ret

    End Function

    ''' <summary>
    ''' データの行をチェック
    ''' </summary>
    ''' <param name="PI_Line">(INPUT)データの行（1行）</param>
    ''' <param name="PO_Struct">(INPUT-OUTPUT)データ格納クラス</param>
    ''' <param name="PO_ErrMsg">(OUTPUT)エラーメッセージ</param>
    ''' <returns>
    ''' 0:OK
    ''' 0以外:NG
    ''' </returns>
    Private Function CheckDataLine(ByVal PI_Line As String,
                                   ByRef PO_Struct As CLS_M54_TokskTnk.gtypTokskTnk,
                                   ByRef PO_ErrMsg As String) As Integer
        Dim intRtn As Integer

        Dim Ret As Integer = -255
        Dim sjisEnc As Encoding

        sjisEnc = Encoding.GetEncoding("Shift_JIS")
        Try
            PO_ErrMsg = ""

            ' Resets the structure before this row's fields are assigned.
            PO_Struct.Initialize()

            Dim arrLine As String() = Nothing

            ' m_txtSeparator selects tab or comma; the split is plain, with no handling of
            ' separators inside quotes.
            If m_txtSeparator = enmTextSeparator.Tab Then
                arrLine = PI_Line.Split(CChar(vbTab))
            Else
                arrLine = PI_Line.Split(CChar(","))
            End If

            '----------------------------------------------
            '項目数が足りない場合
            '----------------------------------------------
            If arrLine.Length < m_arrID.Count Then
                PO_ErrMsg = "ファイルの項目数が足りません"
                Exit Try
            End If

            Dim strColName As String    'エラーメッセージに使用する項目名称（前に列名も入る）
            Dim blnCanImport As Boolean 'インポート可能かどうかを返す（たとえばコードが存在しないなど）

            For inloop As Integer = 0 To m_arrID.Count - 1
                '----------------------------------------------
                'とりあえず空白を除去
                '----------------------------------------------
                arrLine(inloop) = arrLine(inloop).Trim

                '----------------------------------------------
                'value getting
                '----------------------------------------------
                Dim strItem As String = arrLine(inloop).Trim

                '左右に " があれば削除
                If strItem <> "" Then
                    If strItem.Substring(0, 1) = """" Then
                        strItem = strItem.Substring(1)
                    End If
                    If strItem.Substring(strItem.Length - 1, 1) = """" Then
                        strItem = strItem.Substring(0, strItem.Length - 1)
                    End If
                End If

                '----------------------------------------------
                '設定したフォーマットによってカラム数が変化するので、
                'LineでのIndex値ではなく、マッチングの為の内部IDでチェックを行う
                '----------------------------------------------
                Select Case m_arrID(inloop)
                    Case ColumnId.TOKSK_CD
                        strColName = "得意先コード  (" & CStr(inloop + 1) & "列目)  "
                        If strItem = "" Then
                            PO_ErrMsg = strColName & "が指定されていません"
                            Exit Try
                        End If
                        blnCanImport = False
                        ' The comparison is exact and case-sensitive against each trimmed master
                        ' code, so a code that differs only in letter case is reported as
                        ' unregistered.
                        For cnt As Integer = 0 To m_lstToksk.Count - 1
                            If m_lstToksk(cnt).CD.Trim = strItem Then
                                blnCanImport = True
                                Exit For
                            End If
                        Next
                        If blnCanImport = False Then
                            PO_ErrMsg = strColName & "に未登録のコードが指定されています     値 = " & strItem
                            Exit Try
                        End If
                        PO_Struct.TOKSK_CD = strItem

                    Case ColumnId.ProductCode
                        strColName = "商品コード  (" & CStr(inloop + 1) & "列目)  "
                        If strItem = "" Then
                            PO_ErrMsg = strColName & "が指定されていません"
                            Exit Try
                        End If
                        blnCanImport = False
                        For cnt As Integer = 0 To m_lstHin.Count - 1
                            If m_lstHin(cnt).CD.Trim = strItem Then
                                blnCanImport = True
                                Exit For
                            End If
                        Next
                        If blnCanImport = False Then
                            PO_ErrMsg = strColName & "に未登録のコードが指定されています     値 = " & strItem
                            Exit Try
                        End If
                        PO_Struct.HIN_CD = strItem

                        '既存レコードの確認
                        m_existMyRec = False
                        intRtn = m_clsTokskTnk.FncLockMyRec(PO_Struct, PO_ErrMsg, -1)
                        If intRtn = 0 Then
                            m_existMyRec = True
                            intRtn = m_clsTokskTnk.GetOneTokskTnk(PO_Struct.TOKSK_CD, PO_Struct.HIN_CD, PO_Struct, PO_ErrMsg)
                            If intRtn < 0 Then
                                Exit Try
                            End If
                        ElseIf intRtn = -150 Then
                            m_existMyRec = False
                        Else
                            Exit Try
                        End If

                    Case ColumnId.URI_TNK_NUKI_RENT _
                        , ColumnId.URI_TNK_NUKI_HI _
                        , ColumnId.URI_TNK_NUKI_TUKI _
                        , ColumnId.URI_TNK_NUKI_KIHON _
                        , ColumnId.URI_TNK_NUKI_HOSYO _
                        , ColumnId.URI_TNK_NUKI

                        Select Case m_arrID(inloop)
                            Case ColumnId.URI_TNK_NUKI_RENT : strColName = "一括単価(税抜) (" & CStr(inloop + 1) & "列目) "
                            Case ColumnId.URI_TNK_NUKI_HI : strColName = "日単価(税抜) (" & CStr(inloop + 1) & "列目) "
                            Case ColumnId.URI_TNK_NUKI_TUKI : strColName = "月単価(税抜) (" & CStr(inloop + 1) & "列目) "
                            Case ColumnId.URI_TNK_NUKI_KIHON : strColName = "基本料単価(税抜) (" & CStr(inloop + 1) & "列目) "
                            Case ColumnId.URI_TNK_NUKI_HOSYO : strColName = "補償料単価(税抜) (" & CStr(inloop + 1) & "列目) "
                            Case Else : strColName = "販売単価(税抜) (" & CStr(inloop + 1) & "列目) "
                        End Select
                        ' IsNumeric is checked before CDec, so a non-numeric field produces this
                        ' message instead of an exception.
                        If Not IsNumeric(strItem) Then
                            PO_ErrMsg = strColName & "が数値ではありません     値 = " & strItem
                            Exit Try
                        End If
                        ' The bounds are inclusive: 0 and 999999999 pass, while -1 and 999999999.5
                        ' fail.
                        If CDec(strItem) < 0 Or CDec(strItem) > 999999999D Then
                            PO_ErrMsg = strColName & "が範囲外です(指定可能範囲　0～" & CStr(999999999D) & ")     値 = " & strItem
                            Exit Try
                        End If
                        Select Case m_arrID(inloop)
                            Case ColumnId.URI_TNK_NUKI_RENT : PO_Struct.URI_TNK_NUKI_RENT = CDec(strItem)
                            Case ColumnId.URI_TNK_NUKI_HI : PO_Struct.URI_TNK_NUKI_HI = CDec(strItem)
                            Case ColumnId.URI_TNK_NUKI_TUKI : PO_Struct.URI_TNK_NUKI_TUKI = CDec(strItem)
                            Case ColumnId.URI_TNK_NUKI_KIHON : PO_Struct.URI_TNK_NUKI_KIHON = CDec(strItem)
                            Case ColumnId.URI_TNK_NUKI_HOSYO : PO_Struct.URI_TNK_NUKI_HOSYO = CDec(strItem)
                            Case Else : PO_Struct.URI_TNK_NUKI = CDec(strItem)
                        End Select

                    ' Any ID without a case above, such as ListEnd, rejects the row.
                    Case Else
                        PO_ErrMsg = "指定された項目IDが見つかりません"
                        Exit Try
                End Select
            Next

            ' Both branches stamp MNT_YMD and INPMAN with the server time and gstrInpMan; only a
            ' new row also gets TRK_YMD.
            If m_existMyRec = True Then
                '更新
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            Else
                '新規
                PO_Struct.MNT_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.TRK_YMD = gcnnMain.GetSvrTime(False)
                PO_Struct.INPMAN = gstrInpMan
            End If

            Ret = 0

        Catch ex As Exception
            Dim SF As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & SF.GetMethod.ReflectedType.ToString & vbCrLf _
            & SF.GetMethod.Name
        End Try

        Return Ret

    End Function

    ''' <summary>
    ''' DBへの登録
    ''' </summary>
    ''' <param name="PI_Struct">(INPUT)データ格納構造体</param>
    ''' <param name="PO_ErrMsg">(OUTPUT)エラーメッセージ</param>
    ''' <returns>
    ''' 0:OK
    ''' 0以外:NG
    ''' </returns>
    Private Function Kousin(ByRef PI_Struct As CLS_M54_TokskTnk.gtypTokskTnk,
                             ByRef PO_ErrMsg As String) As Integer
        Dim Ret As Integer = -255

        Try
            PO_ErrMsg = ""

            ' m_existMyRec comes from the CheckDataLine call for this same row.
            If m_existMyRec = False Then
                If m_clsTokskTnk.FncInsert(PI_Struct, False, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
                ' A failed insert or update exits before the count, so the counters include only
                ' calls that returned a non-negative result.
                m_insCnt += 1
            Else
                If m_clsTokskTnk.FncUpdate(PI_Struct, False, PO_ErrMsg) < 0 Then
                    Exit Try
                End If
                m_updCnt += 1
            End If

            Ret = 0

        Catch ex As Exception
            Dim SF As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & SF.GetMethod.ReflectedType.ToString & vbCrLf _
            & SF.GetMethod.Name
        End Try

        Return Ret

    End Function

    ''' <summary>
    ''' 項目（列）一覧の設定（１行目に冠する項目）
    ''' </summary>
    ''' <param name="PO_ListView">リストビュー</param>
    ''' <returns>
    ''' 0:OK
    ''' 0以外:NG
    ''' </returns>
    Public Function SetListTokskTnkItem(ByRef PO_ListView As ListView,
                                        ByRef PO_ErrMsg As String) As Integer
        Dim Ret As Integer = -255
        Try
            PO_ErrMsg = ""

            ' A missing ListView is reported through PO_ErrMsg with Ret = -255, not thrown.
            If PO_ListView Is Nothing Then
                PO_ErrMsg = "システムエラーです。インポート項目の設定先がNothingです"
                Exit Try
            End If

            ' Clearing first lets repeated calls rebuild the list without duplicate items.
            PO_ListView.Items.Clear()

            ' The loop runs over values 0 to 7. The two code columns are skipped, so only the six
            ' price columns are offered, each with a tooltip showing the same 0 to 999999999 range
            ' that CheckDataLine enforces.
            For inloop As Integer = 0 To ColumnId.ListEnd - 1
                Dim lstItem As ListViewItem = New ListViewItem
                Select Case inloop
                    Case ColumnId.TOKSK_CD, ColumnId.ProductCode
                        Continue For

                    Case ColumnId.URI_TNK_NUKI_RENT _
                        , ColumnId.URI_TNK_NUKI_HI _
                        , ColumnId.URI_TNK_NUKI_TUKI _
                        , ColumnId.URI_TNK_NUKI_KIHON _
                        , ColumnId.URI_TNK_NUKI_HOSYO _
                        , ColumnId.URI_TNK_NUKI

                        Select Case inloop
                            Case ColumnId.URI_TNK_NUKI_RENT : lstItem.Text = "一括単価(税抜)"
                            Case ColumnId.URI_TNK_NUKI_HI : lstItem.Text = "日単価(税抜)"
                            Case ColumnId.URI_TNK_NUKI_TUKI : lstItem.Text = "月単価(税抜)"
                            Case ColumnId.URI_TNK_NUKI_KIHON : lstItem.Text = "基本料単価(税抜)"
                            Case ColumnId.URI_TNK_NUKI_HOSYO : lstItem.Text = "補償料単価(税抜)"
                            Case Else : lstItem.Text = "販売単価(税抜)"
                        End Select
                        lstItem.ToolTipText &= vbCrLf & "数値を指定"
                        lstItem.ToolTipText &= vbCrLf & "0～" & CStr(999999999D)
                End Select
                ' Tag holds the ColumnId value, so a selected item can be mapped back to its
                ' column ID independently of its position in the list.
                lstItem.Tag = inloop
                PO_ListView.Items.Add(lstItem)
            Next

            Ret = 0

        Catch ex As Exception
            Dim SF As System.Diagnostics.StackFrame = New System.Diagnostics.StackTrace().GetFrame(0)
            PO_ErrMsg = ex.Message & vbCrLf & vbCrLf _
            & SF.GetMethod.ReflectedType.ToString & vbCrLf _
            & SF.GetMethod.Name
        End Try

        Return Ret

    End Function

End Module
